/* STAND-IN for the two calls PerfTimer makes into the Windows DLL Kernel32, not part of
 * BRARANIX Utilities. Mono loads it as libKernel32.so. The counter is the system's monotonic
 * clock in nanoseconds, so the frequency is 10^9 counts a second. */
#include <stdint.h>
#include <time.h>

short QueryPerformanceCounter(int64_t *count)
{
    struct timespec now;

    if (clock_gettime(CLOCK_MONOTONIC, &now) != 0)
        return 0;
    *count = (int64_t)now.tv_sec * 1000000000 + now.tv_nsec;
    return 1;
}

short QueryPerformanceFrequency(int64_t *frequency)
{
    *frequency = 1000000000;
    return 1;
}
