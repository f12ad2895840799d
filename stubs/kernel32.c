/* Stand-in for Windows' kernel32.dll, which is not to be had here: frmVMon declares
   Sleep from "kernel32", and Mono loads libkernel32.so from the program's folder.
   The build compiles this file into it. Sleep sleeps the given milliseconds. */
#include <time.h>

void Sleep(unsigned int milliseconds)
{
    struct timespec wait = { milliseconds / 1000, (milliseconds % 1000) * 1000000L };
    nanosleep(&wait, 0);
}
