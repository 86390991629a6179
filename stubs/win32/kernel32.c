/* Stand-in for kernel32.dll's serial-port calls that ContTool's C232C_Open/Read/Write/close make
 * (CreateFileA, SetupComm, ClearCommBreak, Get/SetCommState, SetCommTimeouts, ReadFile,
 * WriteFile, CloseHandle). Each COMn (1-255) is a loopback port: bytes written are read back.
 * Anything else fails as Windows would: INVALID_HANDLE_VALUE from CreateFileA, FALSE elsewhere.
 * Handles are 32-bit (the Declares pass them As Integer). */
#include <ctype.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define INVALID_HANDLE_VALUE (-1)
#define OPEN_EXISTING 3
#define HANDLE_BASE 0x1000

typedef struct {
    uint32_t DCBlength, BaudRate, fBitFields;
    uint16_t wReserved, XonLim, XoffLim;
    uint8_t ByteSize, Parity, StopBits;
    char XonChar, XoffChar, ErrorChar, EofChar, EvtChar;
    uint16_t wReserved1;
} DCB;

typedef struct {
    uint32_t ReadIntervalTimeout, ReadTotalTimeoutMultiplier, ReadTotalTimeoutConstant;
    uint32_t WriteTotalTimeoutMultiplier, WriteTotalTimeoutConstant;
} COMMTIMEOUTS;

static struct port {
    int open;
    DCB dcb;
    COMMTIMEOUTS timeouts;
    unsigned char *queue;
    uint32_t size, head, count;
} ports[256];

static struct port *port_of(int32_t h)
{
    if (h <= HANDLE_BASE || h >= HANDLE_BASE + 256 || !ports[h - HANDLE_BASE].open) return NULL;
    return &ports[h - HANDLE_BASE];
}

static int set_queue(struct port *p, uint32_t size)
{
    unsigned char *q = calloc(size, 1);
    if (!q) return 0;
    free(p->queue);
    p->queue = q; p->size = size; p->head = p->count = 0;
    return 1;
}

int32_t CreateFileA(const char *name, int32_t access, int32_t share, int32_t sa, int32_t disposition, int32_t flags, int32_t tmpl)
{
    char *end;
    long n;
    struct port *p;
    if (!name) return INVALID_HANDLE_VALUE;
    if (!strncmp(name, "\\\\.\\", 4)) name += 4;
    if (strncasecmp(name, "COM", 3) || !isdigit((unsigned char)name[3])) return INVALID_HANDLE_VALUE;
    n = strtol(name + 3, &end, 10);
    if (*end || n < 1 || n > 255 || disposition != OPEN_EXISTING) return INVALID_HANDLE_VALUE;
    p = &ports[n];
    if (p->open) return INVALID_HANDLE_VALUE;                /* a port opens once (access denied) */
    memset(p, 0, sizeof *p);
    if (!set_queue(p, 4096)) return INVALID_HANDLE_VALUE;
    p->dcb.DCBlength = sizeof(DCB); p->dcb.BaudRate = 9600; p->dcb.fBitFields = 1;   /* fBinary */
    p->dcb.XonLim = 2048; p->dcb.XoffLim = 512; p->dcb.ByteSize = 8;
    p->dcb.XonChar = 0x11; p->dcb.XoffChar = 0x13;
    p->open = 1;
    (void)access; (void)share; (void)sa; (void)flags; (void)tmpl;
    return HANDLE_BASE + (int32_t)n;
}

int32_t CloseHandle(int32_t h)
{
    struct port *p = port_of(h);
    if (!p) return 0;
    free(p->queue);
    memset(p, 0, sizeof *p);
    return 1;
}

int32_t SetupComm(int32_t h, int32_t in, int32_t out)
{
    struct port *p = port_of(h);
    (void)out;
    return p && in > 0 && set_queue(p, (uint32_t)in);
}

int32_t ClearCommBreak(int32_t h) { return port_of(h) != NULL; }

int32_t GetCommState(int32_t h, DCB *dcb)
{
    struct port *p = port_of(h);
    if (!p || !dcb) return 0;
    *dcb = p->dcb;
    return 1;
}

/* Rejects what a serial driver rejects: no baud rate, 5-8 data bits, parity 0-4, stop bits 0-2. */
int32_t SetCommState(int32_t h, const DCB *dcb)
{
    struct port *p = port_of(h);
    if (!p || !dcb || dcb->BaudRate == 0 || dcb->ByteSize < 5 || dcb->ByteSize > 8 || dcb->Parity > 4 || dcb->StopBits > 2)
        return 0;
    p->dcb = *dcb;
    return 1;
}

int32_t SetCommTimeouts(int32_t h, const COMMTIMEOUTS *t)
{
    struct port *p = port_of(h);
    if (!p || !t) return 0;
    p->timeouts = *t;
    return 1;
}

int32_t WriteFile(int32_t h, const char *buf, int32_t n, int32_t *written, int32_t overlapped)
{
    struct port *p = port_of(h);
    int32_t i;
    if (written) *written = 0;
    if (!p || !buf || n < 0 || overlapped) return 0;
    for (i = 0; i < n && p->count < p->size; i++) p->queue[(p->head + p->count++) % p->size] = buf[i];
    if (written) *written = i;
    return 1;
}

/* Takes what is queued; with nothing there it waits out the total read timeout and reads 0 bytes,
 * since nothing else can write to the loopback meanwhile. */
int32_t ReadFile(int32_t h, unsigned char *buf, int32_t n, int32_t *got, int32_t overlapped)
{
    struct port *p = port_of(h);
    int32_t i;
    if (got) *got = 0;
    if (!p || !buf || n < 0 || overlapped) return 0;
    if (p->count == 0 && n > 0) {
        uint32_t ms = p->timeouts.ReadTotalTimeoutMultiplier * (uint32_t)n + p->timeouts.ReadTotalTimeoutConstant;
        if (p->timeouts.ReadIntervalTimeout != 0xFFFFFFFFu && ms > 0) {
            struct timespec ts = { ms / 1000, (long)(ms % 1000) * 1000000L };
            nanosleep(&ts, NULL);
        }
    }
    for (i = 0; i < n && p->count > 0; i++, p->count--) {
        buf[i] = p->queue[p->head];
        p->head = (p->head + 1) % p->size;
    }
    if (got) *got = i;
    return 1;
}
