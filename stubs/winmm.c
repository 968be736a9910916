/*
 * Stand-in for the sound-input device: the winmm waveIn calls that the detector (gt.exe) makes,
 * for machines with no microphone and no Windows DLLs. Built as libwinmm.so beside gt.exe.
 *
 * Its microphone is the WAV file named by the environment variable GT_WAVE_IN. Once waveInStart
 * runs, a thread hands the queued buffers back one by one, each filled with the file's next
 * samples, one buffer's length of real time apart, going round to the start of the file at its
 * end. Signatures follow the Declare lines in clsGuitarTuner.vb.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define MMSYSERR_NOERROR 0
#define MMSYSERR_ERROR 1
#define MMSYSERR_INVALHANDLE 5
#define MMSYSERR_NODRIVER 6
#define WAVERR_BADFORMAT 32
#define WIM_DATA 0x3C0
#define WHDR_DONE 1
#define WHDR_PREPARED 2
#define QUEUE_SIZE 16
#define DEVICE_HANDLE 1

typedef struct {
    int16_t wFormatTag;
    int16_t nChannels;
    int32_t nSamplesPerSec;
    int32_t nAvgBytesPerSec;
    int16_t nBlockAlign;
    int16_t wBitsPerSample;
    int16_t cbSize;
} WAVEFORMATEX;

/* Eight 4-byte fields, as clsGuitarTuner declares it: lpData is an address under 2^31. */
typedef struct {
    int32_t lpData;
    int32_t dwBufferLength;
    int32_t dwBytesRecorded;
    int32_t dwUser;
    int32_t dwFlags;
    int32_t dwLoops;
    int32_t reserved;
    int32_t lpNext;
} WAVEHDR;

typedef void (*waveCallbackProc)(int32_t hwi, uint32_t uMsg, int32_t dwInstance, WAVEHDR *dwParam1,
                                 int32_t dwParam2);

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int isOpen, isStarted;
static waveCallbackProc callback;
static int32_t instance, bytesPerSec;
static unsigned char *samples;
static long sampleCount, position;
/* Copies of the queued headers, oldest first; each one's lpData is the buffer to fill. */
static WAVEHDR queue[QUEUE_SIZE];
static int queueHead, queueCount;

static uint32_t le(const unsigned char *p, int bytes)
{
    uint32_t v = 0;
    while (bytes--) v = (v << 8) | p[bytes];
    return v;
}

/* Reads the file's format and samples; returns 0, or an error code. */
static int readWave(const char *path, WAVEFORMATEX *format)
{
    FILE *file = fopen(path, "rb");
    unsigned char *data = NULL, *p;
    long size;
    int haveFormat = 0;

    if (!file) return MMSYSERR_ERROR;
    fseek(file, 0, SEEK_END);
    size = ftell(file);
    rewind(file);
    if (size < 12 || !(data = malloc(size)) || fread(data, 1, size, file) != (size_t)size
        || memcmp(data, "RIFF", 4) || memcmp(data + 8, "WAVE", 4)) {
        fclose(file);
        free(data);
        return MMSYSERR_ERROR;
    }
    fclose(file);
    for (p = data + 12; p + 8 <= data + size; p += 8 + ((le(p + 4, 4) + 1) & ~1u)) {
        uint32_t length = le(p + 4, 4);
        if (length > (uint32_t)(data + size - p - 8)) break;
        if (!memcmp(p, "fmt ", 4) && length >= 16) {
            format->wFormatTag = le(p + 8, 2);
            format->nChannels = le(p + 10, 2);
            format->nSamplesPerSec = le(p + 12, 4);
            format->wBitsPerSample = le(p + 22, 2);
            haveFormat = 1;
        } else if (!memcmp(p, "data", 4) && length > 0 && !samples) {
            samples = malloc(length);
            memcpy(samples, p + 8, length);
            sampleCount = length;
        }
    }
    free(data);
    return haveFormat && samples ? MMSYSERR_NOERROR : MMSYSERR_ERROR;
}

int32_t waveInOpen(int32_t *phwi, int32_t uDeviceID, WAVEFORMATEX *lpFormat, waveCallbackProc dwCallback,
                   uint32_t dwInstance, int32_t dwFlags)
{
    const char *path = getenv("GT_WAVE_IN");
    WAVEFORMATEX file = {0};
    int result;

    if (!path || !*path) return MMSYSERR_NODRIVER;
    free(samples);
    samples = NULL;
    result = readWave(path, &file);
    if (result) return result;
    if (file.wFormatTag != lpFormat->wFormatTag || file.nChannels != lpFormat->nChannels
        || file.nSamplesPerSec != lpFormat->nSamplesPerSec || file.wBitsPerSample != lpFormat->wBitsPerSample)
        return WAVERR_BADFORMAT;
    callback = dwCallback;
    instance = dwInstance;
    bytesPerSec = lpFormat->nAvgBytesPerSec;
    position = 0;
    isOpen = 1;
    *phwi = DEVICE_HANDLE;
    return MMSYSERR_NOERROR;
}

int32_t waveInPrepareHeader(int32_t hwi, WAVEHDR *lpWaveInHdr, uint32_t uSize)
{
    if (!isOpen || hwi != DEVICE_HANDLE) return MMSYSERR_INVALHANDLE;
    lpWaveInHdr->dwFlags |= WHDR_PREPARED;
    return MMSYSERR_NOERROR;
}

int32_t waveInAddBuffer(int32_t hwi, WAVEHDR *lpWaveInHdr, uint32_t uSize)
{
    int result = MMSYSERR_NOERROR;

    if (!isOpen || hwi != DEVICE_HANDLE) return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&lock);
    if (queueCount == QUEUE_SIZE) {
        result = MMSYSERR_ERROR;
    } else {
        lpWaveInHdr->dwFlags &= ~WHDR_DONE;
        queue[(queueHead + queueCount++) % QUEUE_SIZE] = *lpWaveInHdr;
    }
    pthread_mutex_unlock(&lock);
    return result;
}

static void *record(void *unused)
{
    for (;;) {
        WAVEHDR header;
        unsigned char *buffer;
        struct timespec wait = {0, 10000000};
        int32_t i;

        pthread_mutex_lock(&lock);
        if (queueCount == 0) {
            pthread_mutex_unlock(&lock);
            nanosleep(&wait, NULL);
            continue;
        }
        header = queue[queueHead];
        pthread_mutex_unlock(&lock);

        /* The buffer comes back after as long as it takes to record it. */
        wait.tv_sec = header.dwBufferLength / bytesPerSec;
        wait.tv_nsec = (long)(header.dwBufferLength % bytesPerSec) * 1000000000L / bytesPerSec;
        nanosleep(&wait, NULL);

        buffer = (unsigned char *)(uintptr_t)(uint32_t)header.lpData;
        for (i = 0; i < header.dwBufferLength; i++) {
            buffer[i] = samples[position];
            position = (position + 1) % sampleCount;
        }
        header.dwBytesRecorded = header.dwBufferLength;
        header.dwFlags |= WHDR_DONE;
        pthread_mutex_lock(&lock);
        queueHead = (queueHead + 1) % QUEUE_SIZE;
        queueCount--;
        pthread_mutex_unlock(&lock);
        callback(DEVICE_HANDLE, WIM_DATA, instance, &header, 0);
    }
    return NULL;
}

int32_t waveInStart(int32_t hwi)
{
    pthread_t thread;

    if (!isOpen || hwi != DEVICE_HANDLE) return MMSYSERR_INVALHANDLE;
    if (!isStarted) {
        if (pthread_create(&thread, NULL, record, NULL)) return MMSYSERR_ERROR;
        pthread_detach(thread);
        isStarted = 1;
    }
    return MMSYSERR_NOERROR;
}

int32_t waveInGetErrorTextA(int32_t err, char *lpText, int32_t uSize)
{
    const char *text;

    switch (err) {
    case MMSYSERR_NOERROR: text = "The command completed."; break;
    case MMSYSERR_ERROR: text = "The WAV file named by GT_WAVE_IN cannot be read."; break;
    case MMSYSERR_INVALHANDLE: text = "The handle is not that of an open sound input."; break;
    case MMSYSERR_NODRIVER: text = "No sound input: set GT_WAVE_IN to a WAV file."; break;
    case WAVERR_BADFORMAT: text = "The WAV file named by GT_WAVE_IN is not 8-bit mono 44100 Hz PCM."; break;
    default: text = "Unknown sound input error."; break;
    }
    if (uSize > 0) snprintf(lpText, uSize, "%s", text);
    return MMSYSERR_NOERROR;
}
