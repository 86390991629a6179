#!/bin/sh
# Stands in for FFMPEG.exe beside the program: hands every argument on to Debian's ffmpeg,
# dropping -sameq, which that version no longer has, and turning the Windows path separator
# "\" (the callers build paths with it) into "/".
for a
do
    shift
    [ "$a" = "-sameq" ] || set -- "$@" "$(printf '%s' "$a" | tr '\\' /)"
done
exec /usr/bin/ffmpeg "$@"
