/* Stand-in for avifil32.dll: AVIFileInit/AVIFileOpenA/AVIFileInfoA/AVIFileRelease/AVIFileExit as
 * PharUploader.GetAVIFileRecTime calls them. Open reads the AVI's own header (RIFF 'AVI ', the
 * 'hdrl' list with 'avih' and each stream's 'strh') and fails with an AVIERR HRESULT on a file
 * that can't be read or isn't an AVI. Info fills AVIFILEINFO: rate/scale/length from the first
 * video stream (frames per second = rate / scale), the rest from the main header. Read only. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>

#define AVIERR_BADFORMAT ((int32_t)0x80044066)
#define AVIERR_BADHANDLE ((int32_t)0x8004406C)
#define AVIERR_BADPARAM ((int32_t)0x8004406A)
#define AVIERR_FILEOPEN ((int32_t)0x8004406F)
#define AVIERR_UNSUPPORTED ((int32_t)0x80044065)
#define AVIFILECAPS_CANREAD 1
#define OF_WRITE 1
#define OF_READWRITE 2
#define OF_CREATE 0x1000

typedef struct {
    uint32_t dwMaxBytesPerSec, dwFlags, dwCaps, dwStreams, dwSuggestedBufferSize;
    uint32_t dwWidth, dwHeight, dwScale, dwRate, dwLength, dwEditCount;
    char szFileType[64];
} AVIFILEINFOA;

#define MAX_FILES 16
static struct { int used; AVIFILEINFOA info; } files[MAX_FILES];

static uint32_t u32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24; }

void AVIFileInit(void) {}
void AVIFileExit(void) {}

static int read_header(FILE *f, AVIFILEINFOA *fi)
{
    unsigned char h[12], c[8], body[64];
    uint32_t list_end, usec = 0, total = 0;
    int have_avih = 0, have_video = 0;
    if (fread(h, 1, 12, f) != 12 || memcmp(h, "RIFF", 4) || memcmp(h + 8, "AVI ", 4)) return 0;
    /* the first chunk is LIST 'hdrl' */
    if (fread(h, 1, 12, f) != 12 || memcmp(h, "LIST", 4) || memcmp(h + 8, "hdrl", 4)) return 0;
    list_end = 12 + 8 + u32(h + 4);
    memset(fi, 0, sizeof *fi);
    while ((uint32_t)ftell(f) + 8 <= list_end && fread(c, 1, 8, f) == 8) {
        uint32_t size = u32(c + 4), next = (uint32_t)ftell(f) + size + (size & 1);
        if (!memcmp(c, "LIST", 4)) {                   /* 'strl': step into it */
            next = (uint32_t)ftell(f) + 4;
        } else if (!memcmp(c, "avih", 4) && size >= 40 && fread(body, 1, 40, f) == 40) {
            usec = u32(body); fi->dwMaxBytesPerSec = u32(body + 4); fi->dwFlags = u32(body + 12);
            total = u32(body + 16); fi->dwStreams = u32(body + 24); fi->dwSuggestedBufferSize = u32(body + 28);
            fi->dwWidth = u32(body + 32); fi->dwHeight = u32(body + 36);
            have_avih = 1;
        } else if (!memcmp(c, "strh", 4) && size >= 36 && !have_video && fread(body, 1, 36, f) == 36) {
            if (!memcmp(body, "vids", 4) && u32(body + 20)) {
                fi->dwScale = u32(body + 20); fi->dwRate = u32(body + 24); fi->dwLength = u32(body + 32);
                have_video = 1;
            }
        }
        if (fseek(f, next, SEEK_SET)) break;
    }
    if (!have_avih) return 0;
    if (!have_video) { fi->dwScale = usec; fi->dwRate = 1000000; fi->dwLength = total; }
    fi->dwCaps = AVIFILECAPS_CANREAD;
    snprintf(fi->szFileType, sizeof fi->szFileType, "AVI file");
    return 1;
}

int32_t AVIFileOpenA(int32_t *ppfile, const char *name, int32_t mode, void *handler)
{
    int i;
    FILE *f;
    AVIFILEINFOA fi;
    if (!ppfile || !name) return AVIERR_BADPARAM;
    *ppfile = 0;
    if (mode & (OF_WRITE | OF_READWRITE | OF_CREATE)) return AVIERR_UNSUPPORTED;
    if (!(f = fopen(name, "rb"))) return AVIERR_FILEOPEN;
    i = read_header(f, &fi);
    fclose(f);
    if (!i) return AVIERR_BADFORMAT;
    for (i = 0; i < MAX_FILES && files[i].used; i++) {}
    if (i == MAX_FILES) return AVIERR_FILEOPEN;
    files[i].used = 1;
    files[i].info = fi;
    *ppfile = i + 1;
    (void)handler;
    return 0;
}

int32_t AVIFileInfoA(int32_t pfile, AVIFILEINFOA *pfi, int32_t size)
{
    if (pfile < 1 || pfile > MAX_FILES || !files[pfile - 1].used) return AVIERR_BADHANDLE;
    if (!pfi || size < 0) return AVIERR_BADPARAM;
    memcpy(pfi, &files[pfile - 1].info, (size_t)size < sizeof *pfi ? (size_t)size : sizeof *pfi);
    return 0;
}

/* Returns the references left: 0 once released. */
int32_t AVIFileRelease(int32_t pfile)
{
    if (pfile >= 1 && pfile <= MAX_FILES) files[pfile - 1].used = 0;
    return 0;
}
