/* Stand-in for the two Windows DLL calls of CarWebCheck, which Mono does not have:
   kernel32 GetEnvironmentVariableA and winmm PlaySoundA. The program's .exe.config maps
   kernel32.dll and winmm.dll to this library. This machine has no sound device, so PlaySoundA
   plays nothing and only takes the sound's length. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

/* The variable's value with its terminating zero when it fits (returns its length), else the
   size needed; 0 when it is not set. */
int GetEnvironmentVariableA(const char *name, char *buffer, int size)
{
    const char *value = getenv(name);
    size_t len;

    if (value == NULL)
        return 0;
    len = strlen(value);
    if (buffer == NULL || size < 0 || (size_t)size <= len)
        return (int)len + 1;
    memcpy(buffer, value, len + 1);
    return (int)len;
}

static uint32_t le32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (uint32_t)p[3] << 24; }

/* The length of a WAV file in milliseconds, or -1 when it can't be read as one. */
static long wav_length_ms(const char *path)
{
    unsigned char head[12], chunk[8], fmt[16];
    uint32_t byte_rate = 0, size;
    long ms = -1;
    FILE *f = fopen(path, "rb");

    if (f == NULL)
        return -1;
    if (fread(head, 1, 12, f) == 12 && memcmp(head, "RIFF", 4) == 0 && memcmp(head + 8, "WAVE", 4) == 0) {
        while (fread(chunk, 1, 8, f) == 8) {
            size = le32(chunk + 4);
            if (memcmp(chunk, "fmt ", 4) == 0 && size >= 16) {
                if (fread(fmt, 1, 16, f) != 16)
                    break;
                byte_rate = le32(fmt + 8);
                size -= 16;
            } else if (memcmp(chunk, "data", 4) == 0) {
                if (byte_rate > 0)
                    ms = (long)((uint64_t)size * 1000 / byte_rate);
                break;
            }
            if (fseek(f, size + (size & 1), SEEK_CUR) != 0)
                break;
        }
    }
    fclose(f);
    return ms;
}

/* Flags 0 (synchronous) returns after the sound's length, SND_ASYNC (1) at once. */
int PlaySoundA(const char *name, int module, int flags)
{
    long ms;
    struct timespec left;

    (void)module;
    if (name == NULL || (ms = wav_length_ms(name)) < 0)
        return 0;
    left.tv_sec = ms / 1000;
    left.tv_nsec = ms % 1000 * 1000000L;
    /* Mono's runtime signals can wake the sleep early; it sleeps on for what is left. */
    if ((flags & 1) == 0)
        while (nanosleep(&left, &left) != 0)
            ;
    return 1;
}
