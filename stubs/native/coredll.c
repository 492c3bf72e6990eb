/*
 * Stand-in for Windows CE's coredll (built as libcoredll.so and libCoreDll.so, the two spellings
 * the program's DllImports use). It covers only the calls the code makes:
 *   PlaySound      "plays" a WAV file by printing one line to standard error (name, sync/async).
 *   GetSystemTime  the device clock: this machine's UTC time plus the offset SetSystemTime set.
 *   SetSystemTime  keeps the difference to this machine's clock (which it never changes).
 *   GetLastError   the last error recorded here, 0 when none.
 *   FindWindow     there are no other programs' windows here, so it finds none.
 */
#include <stdio.h>
#include <string.h>
#include <stdlib.h>
#include <time.h>

#define SND_ASYNC 0x1
#define SND_FILENAME 0x20000
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INVALID_PARAMETER 87

typedef struct {
    unsigned short wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
} SYSTEMTIME;

static unsigned int last_error = 0;
static time_t clock_offset = 0;

/* Windows accepts both separators; this machine only the forward one. */
static void unix_path(const char *in, char *out, size_t size)
{
    size_t i;
    for (i = 0; in[i] && i + 1 < size; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = 0;
}

int PlaySound(const char *sound, void *hmod, int flags)
{
    char path[4096], head[12];
    FILE *f;
    (void)hmod;
    if (!sound || !(flags & SND_FILENAME)) {
        last_error = ERROR_INVALID_PARAMETER;
        return 0;
    }
    unix_path(sound, path, sizeof path);
    f = fopen(path, "rb");
    if (!f) {
        last_error = ERROR_FILE_NOT_FOUND;
        return 0;
    }
    if (fread(head, 1, sizeof head, f) != sizeof head || memcmp(head, "RIFF", 4) || memcmp(head + 8, "WAVE", 4)) {
        fclose(f);
        last_error = ERROR_INVALID_PARAMETER;
        return 0;
    }
    fclose(f);
    fprintf(stderr, "PlaySound: %s (%s)\n", sound, (flags & SND_ASYNC) ? "async" : "sync");
    fflush(stderr);
    last_error = 0;
    return 1;
}

int GetSystemTime(SYSTEMTIME *st)
{
    struct timespec ts;
    struct tm tm;
    time_t t;
    clock_gettime(CLOCK_REALTIME, &ts);
    t = ts.tv_sec + clock_offset;
    gmtime_r(&t, &tm);
    st->wYear = tm.tm_year + 1900;
    st->wMonth = tm.tm_mon + 1;
    st->wDayOfWeek = tm.tm_wday;
    st->wDay = tm.tm_mday;
    st->wHour = tm.tm_hour;
    st->wMinute = tm.tm_min;
    st->wSecond = tm.tm_sec;
    st->wMilliseconds = ts.tv_nsec / 1000000;
    return 1;
}

int SetSystemTime(const SYSTEMTIME *st)
{
    struct tm tm;
    time_t t;
    if (!st || st->wMonth < 1 || st->wMonth > 12 || st->wDay < 1 || st->wDay > 31 || st->wHour > 23 || st->wMinute > 59 || st->wSecond > 59) {
        last_error = ERROR_INVALID_PARAMETER;
        return 0;
    }
    memset(&tm, 0, sizeof tm);
    tm.tm_year = st->wYear - 1900;
    tm.tm_mon = st->wMonth - 1;
    tm.tm_mday = st->wDay;
    tm.tm_hour = st->wHour;
    tm.tm_min = st->wMinute;
    tm.tm_sec = st->wSecond;
    t = timegm(&tm);
    clock_offset = t - time(NULL);
    fprintf(stderr, "SetSystemTime: %04u-%02u-%02u %02u:%02u:%02u UTC\n", st->wYear, st->wMonth, st->wDay, st->wHour, st->wMinute, st->wSecond);
    fflush(stderr);
    last_error = 0;
    return 1;
}

unsigned int GetLastError(void)
{
    return last_error;
}

int FindWindow(const char *className, const char *windowName)
{
    (void)className;
    (void)windowName;
    return 0;
}
