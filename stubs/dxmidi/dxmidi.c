/* Stand-in for dxmidi.dll (DirectMusic MIDI output), the entry points DxMidiApiClass declares;
   app.config maps their decorated names (_Z4Initv@0 ...) to the dx_* functions below.
   It is one MIDI output device that accepts every message. When the environment variable
   SELVIZO_MIDI_OUT names a file, each MIDI message the device receives is written there as one
   line: milliseconds since Init, then the message bytes in hex (e.g. "1520 90 3C 64").
   The program passes addresses as 32-bit integers, which cannot hold a 64-bit address, so the
   device list and GUID buffers are never read or written. Built as libdxmidistub.so. */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <time.h>

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static FILE *log_file;
static struct timespec t0;
static int initialized;

static void send_msg(int n, int status, int b1, int b2)
{
    const char *path = getenv("SELVIZO_MIDI_OUT");
    struct timespec t;
    unsigned ms;
    if (!path || !*path) return;
    pthread_mutex_lock(&lock);
    if (!log_file) log_file = fopen(path, "a");
    if (log_file) {
        clock_gettime(CLOCK_MONOTONIC, &t);
        ms = (unsigned)((t.tv_sec - t0.tv_sec) * 1000 + (t.tv_nsec - t0.tv_nsec) / 1000000);
        if (n == 2) fprintf(log_file, "%u %02X %02X\n", ms, status & 0xFF, b1 & 0x7F);
        else fprintf(log_file, "%u %02X %02X %02X\n", ms, status & 0xFF, b1 & 0x7F, b2 & 0x7F);
        fflush(log_file);
    }
    pthread_mutex_unlock(&lock);
}

void dx_Init(void)
{
    const char *path = getenv("SELVIZO_MIDI_OUT");
    pthread_mutex_lock(&lock);
    clock_gettime(CLOCK_MONOTONIC, &t0);
    if (log_file) fclose(log_file);
    log_file = path && *path ? fopen(path, "w") : NULL;
    initialized = 1;
    pthread_mutex_unlock(&lock);
}

void dx_Free(void)
{
    pthread_mutex_lock(&lock);
    if (log_file) fclose(log_file);
    log_file = NULL;
    pthread_mutex_unlock(&lock);
}

/* Number of output devices: one. */
int dx_GetDeviceInfo(int array_address) { (void)array_address; return 1; }

int dx_ActivateDevice(int guid_address)
{
    int r;
    (void)guid_address;
    pthread_mutex_lock(&lock);
    r = initialized;
    pthread_mutex_unlock(&lock);
    return r;
}

void dx_msgNoteOn(int channel, int note, int velocity) { send_msg(3, 0x90 | (channel & 15), note, velocity); }

void dx_msgSetPatch(int channel, int program, int bank_msb, int bank_lsb)
{
    send_msg(3, 0xB0 | (channel & 15), 0, bank_msb);
    send_msg(3, 0xB0 | (channel & 15), 32, bank_lsb);
    send_msg(2, 0xC0 | (channel & 15), program, 0);
}

void dx_msgChannelCustom(int channel, int status, int b1, int b2) { send_msg(3, (status & 0xF0) | (channel & 15), b1, b2); }

/* 1: the device has the General MIDI set only (no extended GS variations). */
int dx_useStandardGMSet(void) { return 1; }
