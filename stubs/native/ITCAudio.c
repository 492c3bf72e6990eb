/*
 * Stand-in for the device's audio driver ITCAudio.dll (built as libITCAudio.so), answering the
 * one call Intermec.Device.Audio.Tone makes:
 *   PlayTone(frequency, duration, volume)
 *     frequency in Hz and duration in milliseconds must be positive; volume runs from 0 (silent)
 *     to 10 (loudest), the range of the program's Volume setting. Arguments outside that are
 *     refused with ITC_ERROR; a played tone returns ITC_SUCCESS and prints one line to standard
 *     error: "PlayTone: <frequency> Hz <duration> ms volume <volume>".
 */
#include <stdio.h>

#define ITC_SUCCESS 0x01910000
#define ITC_ERROR ((int)0xC1910000)
#define VOLUME_MIN 0
#define VOLUME_MAX 10

int PlayTone(int frequency, int duration, int volume)
{
    if (frequency <= 0 || duration <= 0 || volume < VOLUME_MIN || volume > VOLUME_MAX)
        return ITC_ERROR;
    fprintf(stderr, "PlayTone: %d Hz %d ms volume %d\n", frequency, duration, volume);
    fflush(stderr);
    return ITC_SUCCESS;
}
