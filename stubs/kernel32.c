/* Stand-in for Windows' kernel32 GetTickCount, which Wait() (frmHOME.Bus.vb) calls and Mono cannot
   load: built as libkernel32.so beside DalreNo.exe. Milliseconds from a monotonic clock. */
#include <time.h>

int GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (int)(ts.tv_sec * 1000LL + ts.tv_nsec / 1000000);
}
