/* Stand-in for the sound device behind winmm's mciSendStringW. It plays no sound: it keeps each
   opened WAV file's play clock from the file's header, so that "status <alias> mode" answers
   "playing" (or "paused") until the file's length has played, then "stopped". It takes the
   commands clsSTKWAV sends: open "<file>" type waveaudio alias A, play, status A mode, pause,
   resume, stop and close. Paths arrive with backslashes. Returns 0 on success. */
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <time.h>

enum { STOPPED, PLAYING, PAUSED };
typedef struct { char alias[64]; double length, played, started; int mode, used; } Device;
static Device devices[16];

static double now(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec + t.tv_nsec / 1e9;
}

static Device *find(const char *alias)
{
    for (int i = 0; i < 16; i++)
        if (devices[i].used && strcmp(devices[i].alias, alias) == 0) return &devices[i];
    return NULL;
}

/* Seconds of sound in a WAV file: data bytes over the header's byte rate. */
static double wav_length(const char *path)
{
    unsigned char h[44];
    FILE *f = fopen(path, "rb");
    if (!f) return -1;
    size_t n = fread(h, 1, 44, f);
    fseek(f, 0, SEEK_END);
    long size = ftell(f);
    fclose(f);
    uint32_t rate = h[28] | h[29] << 8 | h[30] << 16 | (uint32_t)h[31] << 24;
    if (n < 44 || memcmp(h, "RIFF", 4) != 0 || rate == 0) return -1;
    return (double)(size - 44) / rate;
}

static double elapsed(Device *d)
{
    return d->played + (d->mode == PLAYING ? now() - d->started : 0);
}

/* UTF-16 to UTF-8, with backslashes turned into slashes. */
static void narrow(const uint16_t *in, char *out, size_t size)
{
    size_t o = 0;
    for (; *in && o + 4 < size; in++) {
        uint32_t c = *in;
        if (c >= 0xD800 && c < 0xDC00 && in[1] >= 0xDC00 && in[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++in - 0xDC00);
        if (c == '\\') c = '/';
        if (c < 0x80) out[o++] = c;
        else if (c < 0x800) { out[o++] = 0xC0 | c >> 6; out[o++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { out[o++] = 0xE0 | c >> 12; out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
        else { out[o++] = 0xF0 | c >> 18; out[o++] = 0x80 | (c >> 12 & 0x3F); out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
    }
    out[o] = 0;
}

static int reply(uint16_t *buffer, int size, const char *text)
{
    int i = 0;
    if (!buffer || size <= 0) return 0;
    for (; text[i] && i < size - 1; i++) buffer[i] = (unsigned char)text[i];
    buffer[i] = 0;
    return 0;
}

int mciSendStringW(const uint16_t *command, uint16_t *buffer, int size, void *callback)
{
    char cmd[4096], verb[16] = "", alias[64] = "";
    narrow(command, cmd, sizeof cmd);
    if (strncmp(cmd, "open ", 5) == 0) {
        char *path = strchr(cmd, '"'), *end = path ? strchr(path + 1, '"') : NULL;
        char *as = strstr(cmd, " alias ");
        if (!end || !as || sscanf(as + 7, "%63s", alias) != 1 || find(alias)) return 263;
        *end = 0;
        double length = wav_length(path + 1);
        if (length < 0) return 275;
        for (int i = 0; i < 16; i++)
            if (!devices[i].used) {
                devices[i] = (Device){ .length = length, .mode = STOPPED, .used = 1 };
                strcpy(devices[i].alias, alias);
                return 0;
            }
        return 263;
    }
    if (sscanf(cmd, "%15s %63s", verb, alias) != 2) return 263;
    Device *d = find(alias);
    if (!d) return 263;
    if (strcmp(verb, "play") == 0) {
        d->played = 0; d->started = now(); d->mode = PLAYING;
    } else if (strcmp(verb, "pause") == 0) {
        if (d->mode == PLAYING) { d->played = elapsed(d); d->mode = PAUSED; }
    } else if (strcmp(verb, "resume") == 0) {
        if (d->mode == PAUSED) { d->started = now(); d->mode = PLAYING; }
    } else if (strcmp(verb, "stop") == 0) {
        d->played = elapsed(d); d->mode = STOPPED;
    } else if (strcmp(verb, "close") == 0) {
        d->used = 0;
    } else if (strcmp(verb, "status") == 0) {
        if (d->mode != STOPPED && elapsed(d) >= d->length) { d->played = d->length; d->mode = STOPPED; }
        return reply(buffer, size, d->mode == PLAYING ? "playing" : d->mode == PAUSED ? "paused" : "stopped");
    } else {
        return 263;
    }
    return 0;
}
