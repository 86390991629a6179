#!/bin/sh
# Stands in for FFMPEG.exe beside the program: hands every argument on to Debian's ffmpeg,
# dropping -sameq, which that version no longer has.
for a
do
    shift
    [ "$a" = "-sameq" ] || set -- "$@" "$a"
done
exec /usr/bin/ffmpeg "$@"
