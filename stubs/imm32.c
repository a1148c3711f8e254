/*
 * Stand-in for imm32.dll, the Windows input method library, which Mono on Linux does not have.
 * It keeps one input context and the reading of its last finished composition: the input-method
 * side sets that reading with ImmSetCompositionStringW, and ImmGetCompositionStringW answers it
 * for GCS_RESULTREADSTR, in bytes, its size alone when given no buffer. It converts nothing.
 */
#include <stdint.h>
#include <string.h>

#define GCS_RESULTREADSTR 0x200
#define SCS_SETSTR 9

static unsigned char reading[4096];
static uint32_t reading_size;

void *ImmGetContext(void *window)
{
    return (void *)1;
}

int ImmReleaseContext(void *window, void *context)
{
    return 1;
}

int ImmSetCompositionStringW(void *context, uint32_t index, const void *composition,
                             uint32_t composition_size, const void *read, uint32_t read_size)
{
    if (index != SCS_SETSTR || read_size > sizeof reading)
        return 0;
    memcpy(reading, read, read_size);
    reading_size = read_size;
    return 1;
}

int32_t ImmGetCompositionStringW(void *context, uint32_t index, void *buffer, uint32_t buffer_size)
{
    if (index != GCS_RESULTREADSTR)
        return 0;
    if (buffer == NULL || buffer_size == 0)
        return reading_size;
    if (buffer_size > reading_size)
        buffer_size = reading_size;
    memcpy(buffer, reading, buffer_size);
    return buffer_size;
}
