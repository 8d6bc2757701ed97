/* Stand-in for basswma.dll (BASS WMA encoder), only the encoding functions the BASSWMA module
   declares. Windows Media encoding is not available here: the file named at
   BASS_WMA_EncodeOpenFile receives the 16-bit PCM audio it is given as a WAV file (whatever its
   extension), and BASS_WMA_EncodeClose completes the header. Built as libbasswmastub.so. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

#define BASS_ERROR_HANDLE 5
#define BASS_ERROR_FORMAT 6
#define BASS_ERROR_CREATE 33
#define BASS_SAMPLE_8BITS 1
#define BASS_SAMPLE_FLOAT 256
#define MAX_ENCODERS 16

typedef struct {
    FILE *f;
    int freq, chans;
    uint32_t bytes;
} encoder_t;

static encoder_t encoders[MAX_ENCODERS];
static __thread int last_error;

static void put32(FILE *f, uint32_t v) { unsigned char b[4] = { v, v >> 8, v >> 16, v >> 24 }; fwrite(b, 1, 4, f); }
static void put16(FILE *f, uint16_t v) { unsigned char b[2] = { v, v >> 8 }; fwrite(b, 1, 2, f); }

static void wav_header(encoder_t *e)
{
    fseek(e->f, 0, SEEK_SET);
    fwrite("RIFF", 1, 4, e->f);
    put32(e->f, 36 + e->bytes);
    fwrite("WAVEfmt ", 1, 8, e->f);
    put32(e->f, 16);
    put16(e->f, 1);
    put16(e->f, (uint16_t)e->chans);
    put32(e->f, (uint32_t)e->freq);
    put32(e->f, (uint32_t)e->freq * e->chans * 2);
    put16(e->f, (uint16_t)(e->chans * 2));
    put16(e->f, 16);
    fwrite("data", 1, 4, e->f);
    put32(e->f, e->bytes);
}

static encoder_t *find(uint32_t h) { return h >= 1 && h <= MAX_ENCODERS && encoders[h - 1].f ? &encoders[h - 1] : NULL; }

/* The bitrate only applies to WMA; flags 0 or BASS_WMA_ENCODE_STANDARD etc. take 16-bit data. */
uint32_t BASS_WMA_EncodeOpenFile(uint32_t freq, uint32_t chans, uint32_t flags, uint32_t bitrate, const char *file)
{
    int i;
    (void)bitrate;
    if (!freq || !chans || flags & (BASS_SAMPLE_8BITS | BASS_SAMPLE_FLOAT)) { last_error = BASS_ERROR_FORMAT; return 0; }
    for (i = 0; i < MAX_ENCODERS; i++)
        if (!encoders[i].f) {
            encoders[i].f = file ? fopen(file, "wb") : NULL;
            if (!encoders[i].f) break;
            encoders[i].freq = (int)freq;
            encoders[i].chans = (int)chans;
            encoders[i].bytes = 0;
            wav_header(&encoders[i]);
            last_error = 0;
            return (uint32_t)i + 1;
        }
    last_error = BASS_ERROR_CREATE;
    return 0;
}

int BASS_WMA_EncodeWrite(uint32_t handle, const void *buffer, uint32_t length)
{
    encoder_t *e = find(handle);
    if (!e) { last_error = BASS_ERROR_HANDLE; return 0; }
    if (buffer && length) {
        length -= length % (uint32_t)(e->chans * 2);
        if (fwrite(buffer, 1, length, e->f) != length) { last_error = BASS_ERROR_CREATE; return 0; }
        e->bytes += length;
    }
    last_error = 0;
    return 1;
}

int BASS_WMA_EncodeClose(uint32_t handle)
{
    encoder_t *e = find(handle);
    if (!e) { last_error = BASS_ERROR_HANDLE; return 0; }
    wav_header(e);
    fclose(e->f);
    e->f = NULL;
    last_error = 0;
    return 1;
}
