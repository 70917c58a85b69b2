/* Replacement for AquesTalk.dll, the speech synthesizer of one voice folder (built once per voice
   with VOICE set to an espeak-ng voice and variant). AquesTalk_Synthe hands the kana it is given
   on to the espeak-ng library and returns a WAV in memory: a 44-byte header, then 8000 Hz mono
   16-bit samples, its length in *size. Speed 100 is normal. The accent and phrase marks ' / + ;
   are not read; 、 。 ？ and , are pauses. Text holding anything but kana, ー and those marks is
   refused: a null pointer, and an error code in *size. Each text is written to standard error.
   AquesTalk_FreeWave frees what AquesTalk_Synthe returned. */
#include <espeak-ng/speak_lib.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define RATE 8000

static short *samples;
static size_t count, capacity;
static int source_rate;

static int collect(short *wav, int n, espeak_EVENT *events)
{
    if (count + n > capacity) {
        capacity = (count + n) * 2;
        samples = realloc(samples, capacity * sizeof *samples);
    }
    memcpy(samples + count, wav, n * sizeof *samples);
    count += n;
    return 0;
}

/* Decodes one UTF-8 character and steps past it. */
static uint32_t next_char(const unsigned char **s)
{
    const unsigned char *p = *s;
    uint32_t c = *p++;
    int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
    if (more) c &= 0x3F >> more;
    while (more-- && (*p & 0xC0) == 0x80) c = c << 6 | (*p++ & 0x3F);
    *s = p;
    return c;
}

/* Builds espeak-ng's text from the kana; returns 0 when a character is not allowed. */
static int espeak_text(const char *koe, char *out, size_t size)
{
    const unsigned char *p = (const unsigned char *)koe;
    size_t o = 0;
    while (*p && o + 8 < size) {
        const unsigned char *start = p;
        uint32_t c = next_char(&p);
        if ((c >= 0x3041 && c <= 0x3096) || (c >= 0x30A1 && c <= 0x30FA) || c == 0x30FC) {
            memcpy(out + o, start, p - start);
            o += p - start;
        } else if (c == 0x3001 || c == ',') {
            memcpy(out + o, ", ", 2); o += 2;
        } else if (c == 0x3002) {
            memcpy(out + o, ". ", 2); o += 2;
        } else if (c == 0xFF1F) {
            memcpy(out + o, "? ", 2); o += 2;
        } else if (c >= 0x80 || !strchr("'/+;", (int)c)) {
            return 0;
        }
    }
    out[o] = 0;
    return 1;
}

unsigned char *AquesTalk_Synthe(const char *koe, short speed, int *size)
{
    char text[8192];
    fprintf(stderr, "[%s] %s\n", VOICE, koe);
    if (!espeak_text(koe, text, sizeof text)) { *size = 105; return NULL; }
    if (!source_rate) source_rate = espeak_Initialize(AUDIO_OUTPUT_SYNCHRONOUS, 0, NULL, 0);
    /* The voice libraries share one espeak-ng: each call sets its own voice and callback. */
    if (source_rate <= 0 || espeak_SetVoiceByName(VOICE) != EE_OK) { source_rate = 0; *size = 100; return NULL; }
    espeak_SetSynthCallback(collect);
    int wpm = 175 * speed / 100;
    espeak_SetParameter(espeakRATE, wpm < 80 ? 80 : wpm > 450 ? 450 : wpm, 0);
    count = 0;
    espeak_Synth(text, strlen(text) + 1, 0, POS_CHARACTER, 0, espeakCHARS_UTF8, NULL, NULL);

    /* Resampled to 8000 Hz by linear interpolation. */
    uint32_t n = (uint32_t)((uint64_t)count * RATE / source_rate), bytes = n * 2;
    unsigned char *wav = calloc(44 + bytes, 1);
    uint32_t header[] = { 36 + bytes, 16, 0x00010001, RATE, RATE * 2, 0x00100002, bytes };
    memcpy(wav, "RIFF", 4); memcpy(wav + 4, &header[0], 4);
    memcpy(wav + 8, "WAVEfmt ", 8); memcpy(wav + 16, &header[1], 20);
    memcpy(wav + 36, "data", 4); memcpy(wav + 40, &header[6], 4);
    for (uint32_t i = 0; i < n; i++) {
        double at = (double)i * source_rate / RATE;
        size_t j = (size_t)at;
        double f = at - j, next = j + 1 < count ? samples[j + 1] : samples[j];
        int16_t v = (int16_t)(samples[j] * (1 - f) + next * f);
        memcpy(wav + 44 + i * 2, &v, 2);
    }
    *size = 44 + bytes;
    return wav;
}

void AquesTalk_FreeWave(unsigned char *wav)
{
    free(wav);
}
