/* Stand-in for bass.dll (BASS 2.4 audio library), only the functions the BASSMain module declares.
   It does the library's work for them: push streams (FIFO) and 16-bit PCM WAV file streams, playing
   or decoding; channel data, available bytes and FFT magnitudes (Hann window, 0..1); recording;
   DX8 effects are kept (handles and parameters) and the audio passes through them unchanged.
   The output device is a file: an output thread takes every playing stream in real time, mixes it
   to 16-bit stereo at the BASS_Init rate (44100 Hz) and appends it to the WAV file named by the
   environment variable SELVIZO_AUDIO_OUT (header completed at BASS_Free); without it the sound is
   discarded. The recording device (listed only when SELVIZO_MIC_WAV is set) is the 16-bit PCM WAV
   file named by SELVIZO_MIC_WAV, delivered at the real-time rate and looped.
   Built as libbassstub.so. */
#include <math.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define BASS_OK 0
#define BASS_ERROR_FILEOPEN 2
#define BASS_ERROR_HANDLE 5
#define BASS_ERROR_FORMAT 6
#define BASS_ERROR_POSITION 7
#define BASS_ERROR_INIT 8
#define BASS_ERROR_ALREADY 14
#define BASS_ERROR_ILLTYPE 19
#define BASS_ERROR_ILLPARAM 20
#define BASS_ERROR_DEVICE 23
#define BASS_ERROR_NOTFILE 27
#define BASS_ERROR_CREATE 33
#define BASS_ERROR_NOTAVAIL 37
#define BASS_ERROR_DECODE 38
#define BASS_ERROR_FILEFORM 41
#define BASS_ERROR_ENDED 45

#define BASS_DEVICE_ENABLED 1
#define BASS_DEVICE_DEFAULT 2
#define BASS_DEVICE_INIT 4

#define BASS_SAMPLE_8BITS 1
#define BASS_SAMPLE_LOOP 4
#define BASS_SAMPLE_FLOAT 256
#define BASS_RECORD_PAUSE 0x8000
#define BASS_STREAM_DECODE 0x200000
#define BASS_STREAMPROC_END 0x80000000u
#define BASS_DATA_FFT256 0x80000000u
#define BASS_DATA_FFT_NOWINDOW 0x20
#define BASS_DATA_FFT_REMOVEDC 0x40
#define BASS_DATA_FFT_NYQUIST 0x100
#define BASS_DATA_FLOAT 0x40000000u
#define BASS_DATA_FIXED 0x20000000u
#define BASS_POS_BYTE 0

#define MAX_CHANNELS 256
#define MAX_FX 1024
#define RECORD_BUFFER_MS 2000

typedef struct {
    const char *name;
    const char *driver;
    uint32_t flags;
} BASS_DEVICEINFO;

enum { K_PUSH = 1, K_FILE, K_RECORD };

typedef struct {
    uint32_t handle;
    int kind, freq, chans, decode, loop, playing, ended;
    unsigned char *data;      /* push: queue data[rd..len); file/record: whole sound */
    size_t len, cap, rd;      /* file: rd is the position */
    uint64_t pos;             /* push: bytes taken */
    double frac;              /* output resampler */
    float prev[2], cur[2];
    uint64_t rec_base, rec_taken; /* record: bytes made before this run, bytes taken or dropped */
    double rec_t0;                /* record: start of this run, 0 while stopped */
} chan_t;

typedef struct {
    uint32_t handle, chan;
    int type, priority;
    unsigned char params[64];
} fx_t;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static __thread int last_error;
static chan_t *chans[MAX_CHANNELS];
static fx_t fxs[MAX_FX];
static uint32_t next_handle = 0x10000, next_fx = 0x40000000;
static int initialized, out_freq, out_running, rec_initialized;
static pthread_t out_thread;
static FILE *out_file;
static uint64_t out_bytes;

static int fail(int code) { last_error = code; return 0; }
static int ok(int v) { last_error = BASS_OK; return v; }

static double now_s(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec + t.tv_nsec / 1e9;
}

static chan_t *find(uint32_t h)
{
    int i;
    for (i = 0; i < MAX_CHANNELS; i++)
        if (chans[i] && chans[i]->handle == h) return chans[i];
    return NULL;
}

static chan_t *add_chan(int kind, int freq, int nch)
{
    int i;
    for (i = 0; i < MAX_CHANNELS; i++)
        if (!chans[i]) {
            chan_t *c = calloc(1, sizeof(chan_t));
            c->handle = next_handle++;
            c->kind = kind;
            c->freq = freq;
            c->chans = nch;
            chans[i] = c;
            return c;
        }
    return NULL;
}

static void free_chan(chan_t *c)
{
    int i;
    for (i = 0; i < MAX_FX; i++)
        if (fxs[i].handle && fxs[i].chan == c->handle) memset(&fxs[i], 0, sizeof(fx_t));
    for (i = 0; i < MAX_CHANNELS; i++)
        if (chans[i] == c) chans[i] = NULL;
    free(c->data);
    free(c);
}

static size_t frame_size(const chan_t *c) { return (size_t)c->chans * 2; }

/* Recording: bytes the clock has made so far, frame aligned; the oldest beyond the buffer are
   dropped. */
static size_t rec_available(chan_t *c)
{
    size_t fs = frame_size(c);
    uint64_t made = c->rec_base, avail, cap;
    if (c->rec_t0 > 0) made += (uint64_t)((now_s() - c->rec_t0) * c->freq) * fs;
    cap = (uint64_t)c->freq * RECORD_BUFFER_MS / 1000 * fs;
    avail = made - c->rec_taken;
    if (avail > cap) { c->rec_taken += avail - cap; avail = cap; }
    return (size_t)avail;
}

/* Reads up to bytes (frame aligned) from the channel into dst (NULL discards); consume = 0 only
   looks at the data about to be played. */
static size_t read_chan(chan_t *c, unsigned char *dst, size_t bytes, int consume)
{
    size_t got = 0, n, p;
    bytes -= bytes % frame_size(c);
    if (c->kind == K_PUSH) {
        n = c->len - c->rd;
        if (n > bytes) n = bytes;
        if (dst) memcpy(dst, c->data + c->rd, n);
        if (consume) {
            c->rd += n;
            c->pos += n;
            if (c->rd > 65536 && c->rd * 2 > c->len) {
                memmove(c->data, c->data + c->rd, c->len - c->rd);
                c->len -= c->rd;
                c->rd = 0;
            }
        }
        return n;
    }
    if (c->kind == K_FILE) {
        p = c->rd;
        while (got < bytes) {
            if (p >= c->len) {
                if (!c->loop || c->len == 0) break;
                p = 0;
            }
            n = c->len - p;
            if (n > bytes - got) n = bytes - got;
            if (dst) memcpy(dst + got, c->data + p, n);
            p += n;
            got += n;
        }
        if (consume) c->rd = p;
        return got;
    }
    n = rec_available(c);
    if (n > bytes) n = bytes;
    while (got < n && c->len) {
        p = (size_t)((c->rec_taken + got) % c->len);
        size_t k = c->len - p;
        if (k > n - got) k = n - got;
        if (dst) memcpy(dst + got, c->data + p, k);
        got += k;
    }
    if (consume) c->rec_taken += got;
    return got;
}

/* ---- WAV files ---- */

static uint32_t rd32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24; }
static uint16_t rd16(const unsigned char *p) { return (uint16_t)(p[0] | p[1] << 8); }

/* 16-bit PCM WAV from offset (length 0 = to the end of the file). */
static int load_wav(const char *path, uint64_t offset, uint64_t length, int *freq, int *nch,
                    unsigned char **data, size_t *len)
{
    char name[4096];
    FILE *f;
    unsigned char *buf, *p, *end;
    /* Windows paths: "\\" separates folders as "/" does. */
    snprintf(name, sizeof name, "%s", path);
    for (char *q = name; *q; q++) if (*q == '\\') *q = '/';
    f = fopen(name, "rb");
    long size;
    int fmt_ok = 0;
    if (!f) return BASS_ERROR_FILEOPEN;
    fseek(f, 0, SEEK_END);
    size = ftell(f);
    if ((uint64_t)size < offset) { fclose(f); return BASS_ERROR_FILEFORM; }
    size -= (long)offset;
    if (length && (uint64_t)size > length) size = (long)length;
    buf = malloc(size ? size : 1);
    fseek(f, (long)offset, SEEK_SET);
    if (fread(buf, 1, size, f) != (size_t)size) { fclose(f); free(buf); return BASS_ERROR_FILEOPEN; }
    fclose(f);
    if (size < 12 || memcmp(buf, "RIFF", 4) || memcmp(buf + 8, "WAVE", 4)) { free(buf); return BASS_ERROR_FILEFORM; }
    p = buf + 12;
    end = buf + size;
    while (p + 8 <= end) {
        uint32_t id_len = rd32(p + 4);
        unsigned char *body = p + 8;
        if (id_len > (size_t)(end - body)) id_len = (uint32_t)(end - body);
        if (!memcmp(p, "fmt ", 4) && id_len >= 16) {
            int tag = rd16(body);
            if (tag == 0xFFFE && id_len >= 26) tag = rd16(body + 24);
            *nch = rd16(body + 2);
            *freq = (int)rd32(body + 4);
            fmt_ok = tag == 1 && rd16(body + 14) == 16 && *nch > 0 && *freq > 0;
            if (!fmt_ok) break;
        } else if (!memcmp(p, "data", 4) && fmt_ok) {
            *len = id_len - id_len % (size_t)(*nch * 2);
            *data = malloc(*len ? *len : 1);
            memcpy(*data, body, *len);
            free(buf);
            return BASS_OK;
        }
        p = body + id_len + (id_len & 1);
    }
    free(buf);
    return BASS_ERROR_FILEFORM;
}

static void put32(FILE *f, uint32_t v) { unsigned char b[4] = { v, v >> 8, v >> 16, v >> 24 }; fwrite(b, 1, 4, f); }
static void put16(FILE *f, uint16_t v) { unsigned char b[2] = { v, v >> 8 }; fwrite(b, 1, 2, f); }

static void wav_header(FILE *f, int freq, int nch, uint32_t data_bytes)
{
    fwrite("RIFF", 1, 4, f);
    put32(f, 36 + data_bytes);
    fwrite("WAVEfmt ", 1, 8, f);
    put32(f, 16);
    put16(f, 1);
    put16(f, (uint16_t)nch);
    put32(f, (uint32_t)freq);
    put32(f, (uint32_t)freq * nch * 2);
    put16(f, (uint16_t)(nch * 2));
    put16(f, 16);
    fwrite("data", 1, 4, f);
    put32(f, data_bytes);
}

/* ---- output device ---- */

static void frame_to_stereo(const chan_t *c, const unsigned char *fr, float *lr)
{
    lr[0] = (int16_t)rd16(fr);
    lr[1] = c->chans > 1 ? (int16_t)rd16(fr + 2) : lr[0];
}

/* Adds n output frames of a playing stream to mix, resampled to the output rate. */
static void mix_chan(chan_t *c, int32_t *mix, int n)
{
    unsigned char fr[64];
    double step = (double)c->freq / out_freq;
    int i;
    if (frame_size(c) > sizeof fr) return;
    for (i = 0; i < n; i++) {
        while (c->frac >= 1.0) {
            if (!read_chan(c, fr, frame_size(c), 1)) {
                if (c->kind == K_FILE) { c->playing = 0; c->ended = 1; }
                return; /* a push stream waits for more data */
            }
            c->prev[0] = c->cur[0];
            c->prev[1] = c->cur[1];
            frame_to_stereo(c, fr, c->cur);
            c->frac -= 1.0;
        }
        mix[2 * i] += (int32_t)(c->prev[0] + (c->cur[0] - c->prev[0]) * c->frac);
        mix[2 * i + 1] += (int32_t)(c->prev[1] + (c->cur[1] - c->prev[1]) * c->frac);
        c->frac += step;
    }
}

static void *output_main(void *arg)
{
    double t0 = now_s();
    uint64_t done = 0;
    int32_t *mix = NULL;
    int16_t *out = NULL;
    int cap = 0;
    (void)arg;
    for (;;) {
        int n, i, k, run;
        pthread_mutex_lock(&lock);
        run = out_running;
        pthread_mutex_unlock(&lock);
        if (!run) break;
        usleep(10000);
        n = (int)((uint64_t)((now_s() - t0) * out_freq) - done);
        if (n <= 0) continue;
        if (n > out_freq) { done += n - out_freq; n = out_freq; } /* too late: that part is lost */
        if (n > cap) {
            cap = n;
            mix = realloc(mix, sizeof(int32_t) * 2 * cap);
            out = realloc(out, sizeof(int16_t) * 2 * cap);
        }
        memset(mix, 0, sizeof(int32_t) * 2 * n);
        pthread_mutex_lock(&lock);
        for (k = 0; k < MAX_CHANNELS; k++)
            if (chans[k] && chans[k]->playing && !chans[k]->decode && chans[k]->kind != K_RECORD)
                mix_chan(chans[k], mix, n);
        for (i = 0; i < 2 * n; i++)
            out[i] = (int16_t)(mix[i] > 32767 ? 32767 : mix[i] < -32768 ? -32768 : mix[i]);
        if (out_file) {
            fwrite(out, sizeof(int16_t), 2 * n, out_file);
            fflush(out_file);
            out_bytes += (uint64_t)n * 4;
        }
        pthread_mutex_unlock(&lock);
        done += n;
    }
    free(mix);
    free(out);
    return NULL;
}

uint32_t BASS_GetVersion(void) { return 0x02040000; }

int BASS_ErrorGetCode(void) { return last_error; }

int BASS_GetDeviceInfo(uint32_t device, BASS_DEVICEINFO *info)
{
    if (device != 1) return fail(BASS_ERROR_DEVICE);
    info->name = "WAV file output";
    info->driver = "selviZo";
    pthread_mutex_lock(&lock);
    info->flags = BASS_DEVICE_ENABLED | BASS_DEVICE_DEFAULT | (initialized ? BASS_DEVICE_INIT : 0);
    pthread_mutex_unlock(&lock);
    return ok(1);
}

int BASS_Init(int device, uint32_t freq, uint32_t flags, intptr_t win, intptr_t clsid)
{
    const char *path = getenv("SELVIZO_AUDIO_OUT");
    (void)flags; (void)win; (void)clsid;
    if (device != -1 && device != 1) return fail(BASS_ERROR_DEVICE);
    pthread_mutex_lock(&lock);
    if (initialized) { pthread_mutex_unlock(&lock); return fail(BASS_ERROR_ALREADY); }
    out_freq = freq ? (int)freq : 44100;
    out_file = NULL;
    out_bytes = 0;
    if (path && *path) {
        out_file = fopen(path, "wb");
        if (!out_file) { pthread_mutex_unlock(&lock); return fail(BASS_ERROR_CREATE); }
        wav_header(out_file, out_freq, 2, 0);
    }
    initialized = 1;
    out_running = 1;
    pthread_mutex_unlock(&lock);
    pthread_create(&out_thread, NULL, output_main, NULL);
    return ok(1);
}

int BASS_Free(void)
{
    int i;
    pthread_mutex_lock(&lock);
    if (!initialized) { pthread_mutex_unlock(&lock); return fail(BASS_ERROR_INIT); }
    out_running = 0;
    pthread_mutex_unlock(&lock);
    pthread_join(out_thread, NULL);
    pthread_mutex_lock(&lock);
    if (out_file) {
        fseek(out_file, 0, SEEK_SET);
        wav_header(out_file, out_freq, 2, (uint32_t)out_bytes);
        fclose(out_file);
        out_file = NULL;
    }
    for (i = 0; i < MAX_CHANNELS; i++)
        if (chans[i] && chans[i]->kind != K_RECORD) free_chan(chans[i]);
    initialized = 0;
    pthread_mutex_unlock(&lock);
    return ok(1);
}

int BASS_GetDevice(void)
{
    int r;
    pthread_mutex_lock(&lock);
    r = initialized;
    pthread_mutex_unlock(&lock);
    if (!r) { last_error = BASS_ERROR_INIT; return -1; }
    return ok(1);
}

int BASS_SetDevice(uint32_t device)
{
    int r;
    pthread_mutex_lock(&lock);
    r = initialized;
    pthread_mutex_unlock(&lock);
    if (device != 1) return fail(BASS_ERROR_DEVICE);
    return r ? ok(1) : fail(BASS_ERROR_INIT);
}

int BASS_Start(void) { return BASS_SetDevice(1); }

int BASS_ChannelSetDevice(uint32_t handle, uint32_t device)
{
    chan_t *c;
    int r;
    pthread_mutex_lock(&lock);
    c = find(handle);
    r = c && c->kind != K_RECORD ? (device == 1 && initialized ? ok(1) : fail(device == 1 ? BASS_ERROR_INIT : BASS_ERROR_DEVICE)) : fail(BASS_ERROR_HANDLE);
    pthread_mutex_unlock(&lock);
    return r;
}

/* ---- streams ---- */

uint32_t BASS_StreamCreate(uint32_t freq, uint32_t nch, uint32_t flags, intptr_t proc, intptr_t user)
{
    chan_t *c;
    (void)user;
    if (proc != -1) return fail(BASS_ERROR_NOTAVAIL); /* only STREAMPROC_PUSH */
    if (flags & (BASS_SAMPLE_8BITS | BASS_SAMPLE_FLOAT) || !freq || !nch || nch > 32) return fail(BASS_ERROR_FORMAT);
    pthread_mutex_lock(&lock);
    if (!initialized) { pthread_mutex_unlock(&lock); return fail(BASS_ERROR_INIT); }
    c = add_chan(K_PUSH, (int)freq, (int)nch);
    if (c) c->decode = (flags & BASS_STREAM_DECODE) != 0;
    pthread_mutex_unlock(&lock);
    return c ? (uint32_t)ok((int)c->handle) : (uint32_t)fail(BASS_ERROR_NOTAVAIL);
}

int BASS_StreamPutData(uint32_t handle, const void *buffer, uint32_t length)
{
    chan_t *c;
    size_t n = length & ~BASS_STREAMPROC_END;
    int r;
    pthread_mutex_lock(&lock);
    c = find(handle);
    if (!c || c->kind != K_PUSH) { pthread_mutex_unlock(&lock); fail(BASS_ERROR_HANDLE); return -1; }
    if (c->ended && n) { pthread_mutex_unlock(&lock); fail(BASS_ERROR_ENDED); return -1; }
    if (buffer && n) {
        if (c->len + n > c->cap) {
            c->cap = (c->len + n) * 2;
            c->data = realloc(c->data, c->cap);
        }
        memcpy(c->data + c->len, buffer, n);
        c->len += n;
    }
    if (length & BASS_STREAMPROC_END) c->ended = 1;
    r = (int)(c->len - c->rd);
    pthread_mutex_unlock(&lock);
    return ok(r);
}

uint32_t BASS_StreamCreateFile(int mem, const char *file, uint64_t offset, uint64_t length, uint32_t flags)
{
    int freq = 0, nch = 0, e;
    unsigned char *data = NULL;
    size_t len = 0;
    chan_t *c;
    if (mem || !file) return fail(BASS_ERROR_ILLPARAM);
    pthread_mutex_lock(&lock);
    e = initialized;
    pthread_mutex_unlock(&lock);
    if (!e) return fail(BASS_ERROR_INIT);
    e = load_wav(file, offset, length, &freq, &nch, &data, &len);
    if (e) return fail(e);
    pthread_mutex_lock(&lock);
    c = add_chan(K_FILE, freq, nch);
    if (c) {
        c->data = data;
        c->len = len;
        c->decode = (flags & BASS_STREAM_DECODE) != 0;
        c->loop = (flags & BASS_SAMPLE_LOOP) != 0;
    } else free(data);
    pthread_mutex_unlock(&lock);
    return c ? (uint32_t)ok((int)c->handle) : (uint32_t)fail(BASS_ERROR_NOTAVAIL);
}

int BASS_StreamFree(uint32_t handle)
{
    chan_t *c;
    pthread_mutex_lock(&lock);
    c = find(handle);
    if (c && c->kind != K_RECORD) free_chan(c);
    pthread_mutex_unlock(&lock);
    return c && c->kind != K_RECORD ? ok(1) : fail(BASS_ERROR_HANDLE);
}

int BASS_ChannelPlay(uint32_t handle, int restart)
{
    chan_t *c;
    int r;
    pthread_mutex_lock(&lock);
    c = find(handle);
    if (!c) r = fail(BASS_ERROR_HANDLE);
    else if (c->kind == K_RECORD) {
        if (c->rec_t0 == 0) c->rec_t0 = now_s();
        r = ok(1);
    } else if (c->decode) r = fail(BASS_ERROR_DECODE);
    else {
        if (restart) {
            if (c->kind == K_FILE) c->rd = 0;
            else c->rd = c->len = 0;
            c->ended = 0;
        }
        if (!c->playing) { c->frac = 1.0; c->cur[0] = c->cur[1] = 0; }
        c->playing = 1;
        r = ok(1);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

int BASS_ChannelStop(uint32_t handle)
{
    chan_t *c;
    int r;
    pthread_mutex_lock(&lock);
    c = find(handle);
    if (!c) r = fail(BASS_ERROR_HANDLE);
    else {
        if (c->kind == K_RECORD) {
            if (c->rec_t0 > 0) c->rec_base += (uint64_t)((now_s() - c->rec_t0) * c->freq) * frame_size(c);
            c->rec_t0 = 0;
        } else if (c->kind == K_PUSH) c->rd = c->len = 0; /* a user stream's queue is cleared */
        c->playing = 0;
        r = ok(1);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

/* ---- channel data ---- */

static void fft(double *re, double *im, int n)
{
    int i, j, k, len;
    for (i = 1, j = 0; i < n; i++) {
        int bit = n >> 1;
        for (; j & bit; bit >>= 1) j ^= bit;
        j ^= bit;
        if (i < j) {
            double t = re[i]; re[i] = re[j]; re[j] = t;
            t = im[i]; im[i] = im[j]; im[j] = t;
        }
    }
    for (len = 2; len <= n; len <<= 1) {
        double a = -2 * M_PI / len;
        for (i = 0; i < n; i += len)
            for (k = 0; k < len / 2; k++) {
                double wr = cos(a * k), wi = sin(a * k);
                double xr = re[i + k + len / 2] * wr - im[i + k + len / 2] * wi;
                double xi = re[i + k + len / 2] * wi + im[i + k + len / 2] * wr;
                re[i + k + len / 2] = re[i + k] - xr;
                im[i + k + len / 2] = im[i + k] - xi;
                re[i + k] += xr;
                im[i + k] += xi;
            }
    }
}

/* FFT of n frames (channels mixed), n/2 magnitudes (n/2+1 with NYQUIST): |X| * 2 / n, so a
   full-scale sine gives 1 without a window and 0.5 with the Hann window. */
static int get_fft(chan_t *c, float *out, uint32_t flags)
{
    int n = 256 << (flags & 7), i, ch, got, bins;
    size_t fs = frame_size(c);
    unsigned char *raw = calloc(n, fs);
    double *re = calloc(n, sizeof(double)), *im = calloc(n, sizeof(double)), mean = 0;
    int consume = c->decode || c->kind == K_RECORD;
    got = (int)(read_chan(c, raw, n * fs, consume) / fs);
    for (i = 0; i < got; i++) {
        double s = 0;
        for (ch = 0; ch < c->chans; ch++) s += (int16_t)rd16(raw + i * fs + ch * 2);
        re[i] = s / c->chans / 32768.0;
        mean += re[i];
    }
    if (flags & BASS_DATA_FFT_REMOVEDC && got) {
        mean /= got;
        for (i = 0; i < got; i++) re[i] -= mean;
    }
    if (!(flags & BASS_DATA_FFT_NOWINDOW))
        for (i = 0; i < n; i++) re[i] *= 0.5 * (1 - cos(2 * M_PI * i / (n - 1)));
    fft(re, im, n);
    bins = n / 2 + ((flags & BASS_DATA_FFT_NYQUIST) ? 1 : 0);
    if (out)
        for (i = 0; i < bins; i++) {
            double m = sqrt(re[i] * re[i] + im[i] * im[i]) * 2 / n;
            out[i] = (float)(m > 1 ? 1 : m);
        }
    free(raw); free(re); free(im);
    if (!got && c->kind == K_FILE && consume && c->rd >= c->len) { last_error = BASS_ERROR_ENDED; return -1; }
    last_error = BASS_OK;
    return got * (int)fs;
}

int BASS_ChannelGetData(uint32_t handle, void *buffer, uint32_t length)
{
    chan_t *c;
    int r;
    pthread_mutex_lock(&lock);
    c = find(handle);
    if (!c) { r = -1; last_error = BASS_ERROR_HANDLE; }
    else if (length == 0) { /* BASS_DATA_AVAILABLE */
        if (c->kind == K_RECORD) r = ok((int)rec_available(c));
        else if (c->kind == K_PUSH) r = ok((int)(c->len - c->rd));
        else if (c->decode) { r = -1; last_error = BASS_ERROR_DECODE; }
        else r = ok(0);
    } else if (length & BASS_DATA_FFT256) r = get_fft(c, buffer, length);
    else if (length & (BASS_DATA_FLOAT | BASS_DATA_FIXED)) { r = -1; last_error = BASS_ERROR_ILLPARAM; }
    else {
        int consume = c->decode || c->kind == K_RECORD;
        size_t n = read_chan(c, buffer, length, consume);
        if (!n && c->kind != K_RECORD && (c->kind == K_FILE ? c->rd >= c->len && !c->loop : c->ended)) { r = -1; last_error = BASS_ERROR_ENDED; }
        else r = ok((int)n);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

int64_t BASS_ChannelGetPosition(uint32_t handle, uint32_t mode)
{
    chan_t *c;
    int64_t r;
    pthread_mutex_lock(&lock);
    c = find(handle);
    if (!c) { r = -1; last_error = BASS_ERROR_HANDLE; }
    else if (mode != BASS_POS_BYTE) { r = -1; last_error = BASS_ERROR_NOTAVAIL; }
    else { r = c->kind == K_FILE ? (int64_t)c->rd : c->kind == K_PUSH ? (int64_t)c->pos : (int64_t)c->rec_taken; last_error = BASS_OK; }
    pthread_mutex_unlock(&lock);
    return r;
}

int BASS_ChannelSetPosition(uint32_t handle, uint64_t pos, uint32_t mode)
{
    chan_t *c;
    int r;
    pthread_mutex_lock(&lock);
    c = find(handle);
    if (!c) r = fail(BASS_ERROR_HANDLE);
    else if (c->kind != K_FILE) r = fail(BASS_ERROR_NOTFILE);
    else if (mode != BASS_POS_BYTE) r = fail(BASS_ERROR_NOTAVAIL);
    else if (pos > c->len) r = fail(BASS_ERROR_POSITION);
    else { c->rd = (size_t)(pos - pos % frame_size(c)); c->ended = 0; r = ok(1); }
    pthread_mutex_unlock(&lock);
    return r;
}

/* ---- recording ---- */

int BASS_RecordGetDeviceInfo(uint32_t device, BASS_DEVICEINFO *info)
{
    const char *path = getenv("SELVIZO_MIC_WAV");
    if (device != 0 || !path || !*path) return fail(BASS_ERROR_DEVICE);
    info->name = "WAV file input";
    info->driver = "selviZo";
    pthread_mutex_lock(&lock);
    info->flags = BASS_DEVICE_ENABLED | BASS_DEVICE_DEFAULT | (rec_initialized ? BASS_DEVICE_INIT : 0);
    pthread_mutex_unlock(&lock);
    return ok(1);
}

int BASS_RecordInit(int device)
{
    const char *path = getenv("SELVIZO_MIC_WAV");
    int r;
    if ((device != -1 && device != 0) || !path || !*path) return fail(BASS_ERROR_DEVICE);
    pthread_mutex_lock(&lock);
    if (rec_initialized) r = fail(BASS_ERROR_ALREADY);
    else { rec_initialized = 1; r = ok(1); }
    pthread_mutex_unlock(&lock);
    return r;
}

int BASS_RecordFree(void)
{
    int i, r;
    pthread_mutex_lock(&lock);
    if (!rec_initialized) r = fail(BASS_ERROR_INIT);
    else {
        for (i = 0; i < MAX_CHANNELS; i++)
            if (chans[i] && chans[i]->kind == K_RECORD) free_chan(chans[i]);
        rec_initialized = 0;
        r = ok(1);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

/* The microphone's sound: the WAV file, channels mixed or copied and resampled (linear) to the
   recording format. */
uint32_t BASS_RecordStart(uint32_t freq, uint32_t nch, uint32_t flags, intptr_t proc, intptr_t user)
{
    int wfreq = 0, wch = 0, e, ch;
    unsigned char *wav = NULL;
    size_t wlen = 0, in_frames, out_frames, i;
    int16_t *out;
    chan_t *c;
    (void)proc; (void)user;
    pthread_mutex_lock(&lock);
    e = rec_initialized;
    pthread_mutex_unlock(&lock);
    if (!e) return fail(BASS_ERROR_INIT);
    if (flags & (BASS_SAMPLE_8BITS | BASS_SAMPLE_FLOAT) || !freq || !nch || nch > 2) return fail(BASS_ERROR_FORMAT);
    e = load_wav(getenv("SELVIZO_MIC_WAV"), 0, 0, &wfreq, &wch, &wav, &wlen);
    if (e) return fail(e);
    in_frames = wlen / (wch * 2);
    out_frames = (size_t)((double)in_frames * freq / wfreq);
    out = malloc(out_frames * nch * 2 + 2);
    for (i = 0; i < out_frames; i++) {
        double t = (double)i * wfreq / freq, v[2] = { 0, 0 };
        size_t i0 = (size_t)t, i1 = i0 + 1 < in_frames ? i0 + 1 : i0;
        double f = t - i0;
        for (ch = 0; ch < wch; ch++) {
            double s = (int16_t)rd16(wav + (i0 * wch + ch) * 2) * (1 - f) + (int16_t)rd16(wav + (i1 * wch + ch) * 2) * f;
            if (nch == 1) v[0] += s / wch;
            else v[ch < 2 ? ch : 1] += s;
        }
        if (nch == 2 && wch == 1) v[1] = v[0];
        for (ch = 0; ch < (int)nch; ch++) out[i * nch + ch] = (int16_t)(v[ch] > 32767 ? 32767 : v[ch] < -32768 ? -32768 : v[ch]);
    }
    free(wav);
    pthread_mutex_lock(&lock);
    c = add_chan(K_RECORD, (int)freq, (int)nch);
    if (c) {
        c->data = (unsigned char *)out;
        c->len = out_frames * nch * 2;
        c->rec_t0 = (flags & BASS_RECORD_PAUSE) ? 0 : now_s();
        c->playing = 1;
    } else free(out);
    pthread_mutex_unlock(&lock);
    return c ? (uint32_t)ok((int)c->handle) : (uint32_t)fail(BASS_ERROR_NOTAVAIL);
}

/* ---- DX8 effects: kept, the audio passes unchanged ---- */

static const int fx_param_size[9] = { 28, 24, 20, 20, 28, 8, 48, 12, 16 };

uint32_t BASS_ChannelSetFX(uint32_t handle, uint32_t type, int priority)
{
    int i, e = BASS_ERROR_NOTAVAIL;
    uint32_t r = 0;
    pthread_mutex_lock(&lock);
    if (!find(handle)) e = BASS_ERROR_HANDLE;
    else if (type > 8) e = BASS_ERROR_ILLTYPE;
    else
        for (i = 0; i < MAX_FX; i++)
            if (!fxs[i].handle) {
                fxs[i].handle = r = next_fx++;
                fxs[i].chan = handle;
                fxs[i].type = (int)type;
                fxs[i].priority = priority;
                e = BASS_OK;
                break;
            }
    pthread_mutex_unlock(&lock);
    last_error = e;
    return r;
}

int BASS_ChannelRemoveFX(uint32_t handle, uint32_t fx)
{
    int i, r = fail(BASS_ERROR_HANDLE);
    pthread_mutex_lock(&lock);
    for (i = 0; i < MAX_FX; i++)
        if (fxs[i].handle == fx && fx && fxs[i].chan == handle) {
            memset(&fxs[i], 0, sizeof(fx_t));
            r = ok(1);
        }
    pthread_mutex_unlock(&lock);
    return r;
}

int BASS_FXSetParameters(uint32_t fx, const void *params)
{
    int i, r = fail(BASS_ERROR_HANDLE);
    pthread_mutex_lock(&lock);
    for (i = 0; i < MAX_FX; i++)
        if (fxs[i].handle == fx && fx) {
            if (!params) { r = fail(BASS_ERROR_ILLPARAM); break; }
            memcpy(fxs[i].params, params, fx_param_size[fxs[i].type]);
            r = ok(1);
        }
    pthread_mutex_unlock(&lock);
    return r;
}
