/* Stand-in of Windows' user32.dll for SyveRix under Mono, which finds it as libuser32.so beside SyveRix.exe
   (cc -shared -fPIC -o libuser32.so user32.c). There are no Windows windows here, so FindWindowA finds none. */
#include <stddef.h>

void *FindWindowA(const char *class_name, const char *window_name)
{
    return NULL;
}
