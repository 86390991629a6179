/* Stand-in for winmm.dll: the MCI command strings PSRecMic sends to a "waveaudio" device
 * (OPEN NEW ... ALIAS, SET, RECORD, PAUSE, RESUME, STOP, SAVE, CLOSE) and mciGetErrorString.
 * A plain sound device with a silent input: SAVE writes a PCM WAV in the SET format whose length
 * is the time spent recording (pauses excluded, monotonic clock). Wrong orders answer MCI error
 * codes. Exported under the plain and the ...A names (PSRecMic marshals ANSI strings). */
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define MCIERR_BASE 256
#define MCIERR_UNRECOGNIZED_KEYWORD (MCIERR_BASE + 3)
#define MCIERR_UNRECOGNIZED_COMMAND (MCIERR_BASE + 5)
#define MCIERR_INVALID_DEVICE_NAME (MCIERR_BASE + 7)
#define MCIERR_DEVICE_OPEN (MCIERR_BASE + 9)
#define MCIERR_MISSING_COMMAND_STRING (MCIERR_BASE + 11)
#define MCIERR_BAD_INTEGER (MCIERR_BASE + 14)
#define MCIERR_MISSING_PARAMETER (MCIERR_BASE + 17)
#define MCIERR_OUTOFRANGE (MCIERR_BASE + 26)
#define MCIERR_FILE_NOT_SAVED (MCIERR_BASE + 30)
#define MCIERR_DEVICE_TYPE_REQUIRED (MCIERR_BASE + 31)
#define MCIERR_DUPLICATE_ALIAS (MCIERR_BASE + 33)
#define MCIERR_BAD_TIME_FORMAT (MCIERR_BASE + 37)
#define MCIERR_NO_CLOSING_QUOTE (MCIERR_BASE + 38)
#define MCIERR_NEW_REQUIRES_ALIAS (MCIERR_BASE + 43)

static const struct { int code; const char *text; } messages[] = {
    { MCIERR_UNRECOGNIZED_KEYWORD, "The specified command contains an unrecognized parameter." },
    { MCIERR_UNRECOGNIZED_COMMAND, "The specified command is not recognized by MCI." },
    { MCIERR_INVALID_DEVICE_NAME, "The specified device is not open or is not recognized by MCI." },
    { MCIERR_DEVICE_OPEN, "The sound input device is already in use." },
    { MCIERR_MISSING_COMMAND_STRING, "No command was specified." },
    { MCIERR_BAD_INTEGER, "The command contains an invalid integer value." },
    { MCIERR_MISSING_PARAMETER, "The command requires a parameter that was not given." },
    { MCIERR_OUTOFRANGE, "The specified parameter is out of range for the command." },
    { MCIERR_FILE_NOT_SAVED, "The file was not saved." },
    { MCIERR_DEVICE_TYPE_REQUIRED, "The device type is missing or not supported." },
    { MCIERR_DUPLICATE_ALIAS, "The specified alias is already used by an open device." },
    { MCIERR_BAD_TIME_FORMAT, "The specified time format is invalid." },
    { MCIERR_NO_CLOSING_QUOTE, "A closing double quotation mark is missing." },
    { MCIERR_NEW_REQUIRES_ALIAS, "An alias must be given with the \"new\" device name." },
};

enum { CLOSED, STOPPED, RECORDING, PAUSED };

static struct {
    int state;
    char alias[128];
    int bits, channels, rate, bytes_per_sec;
    double recorded;      /* seconds recorded before the current stretch */
    double since;         /* start of the current recording stretch */
} dev;

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec / 1e9;
}

static double recorded_seconds(void)
{
    return dev.recorded + (dev.state == RECORDING ? now() - dev.since : 0);
}

/* Splits a command into words; a "quoted" word keeps its spaces. */
static int split(const char *cmd, char words[][512], int max, int *count)
{
    int n = 0;
    while (*cmd) {
        while (isspace((unsigned char)*cmd)) cmd++;
        if (!*cmd) break;
        if (n == max) return MCIERR_UNRECOGNIZED_KEYWORD;
        int len = 0;
        if (*cmd == '"') {
            const char *end = strchr(cmd + 1, '"');
            if (!end) return MCIERR_NO_CLOSING_QUOTE;
            len = (int)(end - cmd - 1);
            if (len > 511) len = 511;
            memcpy(words[n], cmd + 1, len);
            cmd = end + 1;
        } else {
            while (*cmd && !isspace((unsigned char)*cmd)) { if (len < 511) words[n][len++] = *cmd; cmd++; }
        }
        words[n++][len] = 0;
    }
    *count = n;
    return 0;
}

static int number(const char *s, int *v)
{
    char *end;
    long x = strtol(s, &end, 10);
    if (!*s || *end || x < 0 || x > 0x7fffffff) return MCIERR_BAD_INTEGER;
    *v = (int)x;
    return 0;
}

static void put32(unsigned char *p, uint32_t v) { p[0] = v; p[1] = v >> 8; p[2] = v >> 16; p[3] = v >> 24; }
static void put16(unsigned char *p, uint16_t v) { p[0] = v; p[1] = v >> 8; }

static int save(const char *path)
{
    int align = dev.channels * dev.bits / 8;
    uint32_t data = (uint32_t)(recorded_seconds() * dev.bytes_per_sec) / align * align;
    unsigned char h[44], silence[4096];
    FILE *f = fopen(path, "wb");
    if (!f) return MCIERR_FILE_NOT_SAVED;
    memcpy(h, "RIFF", 4); put32(h + 4, 36 + data); memcpy(h + 8, "WAVEfmt ", 8);
    put32(h + 16, 16); put16(h + 20, 1); put16(h + 22, dev.channels); put32(h + 24, dev.rate);
    put32(h + 28, dev.bytes_per_sec); put16(h + 32, align); put16(h + 34, dev.bits);
    memcpy(h + 36, "data", 4); put32(h + 40, data);
    memset(silence, dev.bits == 8 ? 0x80 : 0, sizeof silence);
    int ok = fwrite(h, 1, 44, f) == 44;
    for (uint32_t left = data; ok && left; ) {
        uint32_t n = left < sizeof silence ? left : sizeof silence;
        ok = fwrite(silence, 1, n, f) == n;
        left -= n;
    }
    if (fclose(f) != 0) ok = 0;
    return ok ? 0 : MCIERR_FILE_NOT_SAVED;
}

static int set(char w[][512], int n)
{
    int bits = dev.bits, channels = dev.channels, rate = dev.rate, bps = -1, v, err, i;
    for (i = 2; i < n; i++) {
        if (!strcasecmp(w[i], "TIME") && i + 1 < n && !strcasecmp(w[i + 1], "FORMAT")) {
            if (i + 2 >= n) return MCIERR_MISSING_PARAMETER;
            if (strcasecmp(w[i + 2], "MS") && strcasecmp(w[i + 2], "MILLISECONDS") &&
                strcasecmp(w[i + 2], "BYTES") && strcasecmp(w[i + 2], "SAMPLES"))
                return MCIERR_BAD_TIME_FORMAT;
            i += 2;
            continue;
        }
        int *target = !strcasecmp(w[i], "BITSPERSAMPLE") ? &bits : !strcasecmp(w[i], "CHANNELS") ? &channels :
                      !strcasecmp(w[i], "SAMPLESPERSEC") ? &rate : !strcasecmp(w[i], "BYTESPERSEC") ? &bps : NULL;
        if (!target) return MCIERR_UNRECOGNIZED_KEYWORD;
        if (i + 1 >= n) return MCIERR_MISSING_PARAMETER;
        if ((err = number(w[++i], &v))) return err;
        *target = v;
    }
    if ((bits != 8 && bits != 16) || channels < 1 || channels > 2 || rate < 1) return MCIERR_OUTOFRANGE;
    dev.bits = bits; dev.channels = channels; dev.rate = rate;
    dev.bytes_per_sec = bps > 0 ? bps : rate * channels * bits / 8;
    return 0;
}

int32_t mciSendString(const char *command, char *ret, int32_t retlen, intptr_t callback)
{
    char w[24][512];
    int n, err;
    if (ret && retlen > 0) ret[0] = 0;
    if (!command) return MCIERR_MISSING_COMMAND_STRING;
    if ((err = split(command, w, 24, &n))) return err;
    if (n == 0) return MCIERR_MISSING_COMMAND_STRING;
    if (n < 2) return MCIERR_UNRECOGNIZED_COMMAND;
    if (!strcasecmp(w[0], "OPEN")) {
        const char *type = NULL, *alias = NULL;
        for (int i = 2; i < n; i++) {
            if (!strcasecmp(w[i], "TYPE") && i + 1 < n) type = w[++i];
            else if (!strcasecmp(w[i], "ALIAS") && i + 1 < n) alias = w[++i];
            else return MCIERR_UNRECOGNIZED_KEYWORD;
        }
        if (strcasecmp(w[1], "NEW") || !type || strcasecmp(type, "WAVEAUDIO")) return MCIERR_DEVICE_TYPE_REQUIRED;
        if (!alias) return MCIERR_NEW_REQUIRES_ALIAS;
        if (dev.state != CLOSED) return !strcasecmp(alias, dev.alias) ? MCIERR_DUPLICATE_ALIAS : MCIERR_DEVICE_OPEN;
        memset(&dev, 0, sizeof dev);
        snprintf(dev.alias, sizeof dev.alias, "%s", alias);
        dev.state = STOPPED;
        dev.bits = 8; dev.channels = 1; dev.rate = 11025; dev.bytes_per_sec = 11025;
        return 0;
    }
    if (strcasecmp(w[0], "SET") && strcasecmp(w[0], "RECORD") && strcasecmp(w[0], "PAUSE") &&
        strcasecmp(w[0], "RESUME") && strcasecmp(w[0], "STOP") && strcasecmp(w[0], "SAVE") && strcasecmp(w[0], "CLOSE"))
        return MCIERR_UNRECOGNIZED_COMMAND;
    if (dev.state == CLOSED || strcasecmp(w[1], dev.alias)) return MCIERR_INVALID_DEVICE_NAME;
    if (!strcasecmp(w[0], "SET")) return set(w, n);
    if (!strcasecmp(w[0], "SAVE")) return n < 3 ? MCIERR_MISSING_PARAMETER : n > 3 ? MCIERR_UNRECOGNIZED_KEYWORD : save(w[2]);
    if (n > 2) return MCIERR_UNRECOGNIZED_KEYWORD;
    if (!strcasecmp(w[0], "RECORD") || !strcasecmp(w[0], "RESUME")) {
        if (dev.state != RECORDING && (dev.state == PAUSED || !strcasecmp(w[0], "RECORD"))) {
            dev.state = RECORDING;
            dev.since = now();
        }
    } else if (!strcasecmp(w[0], "PAUSE") || !strcasecmp(w[0], "STOP")) {
        if (dev.state == RECORDING) dev.recorded += now() - dev.since;
        if (dev.state == RECORDING || !strcasecmp(w[0], "STOP"))
            dev.state = !strcasecmp(w[0], "PAUSE") ? PAUSED : STOPPED;
    } else {                     /* CLOSE */
        dev.state = CLOSED;
    }
    (void)callback;
    return 0;
}

int32_t mciSendStringA(const char *command, char *ret, int32_t retlen, intptr_t callback)
{
    return mciSendString(command, ret, retlen, callback);
}

/* TRUE with the text for a known code, FALSE (empty text) otherwise. */
int32_t mciGetErrorString(int32_t code, char *text, int32_t len)
{
    if (!text || len <= 0) return 0;
    text[0] = 0;
    for (size_t i = 0; i < sizeof messages / sizeof messages[0]; i++)
        if (messages[i].code == code) {
            snprintf(text, len, "%s", messages[i].text);
            return 1;
        }
    return 0;
}

int32_t mciGetErrorStringA(int32_t code, char *text, int32_t len)
{
    return mciGetErrorString(code, text, len);
}
