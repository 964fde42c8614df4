/* Stand-in of a serial port driver's modem lines for the pseudo-terminals that stand for SyveRix's serial
   devices (a pty pair from socat). Mono's SerialPort sets DTR and RTS when it opens a port and reads CTS
   for the statistics; a pty refuses those ioctls, so the open fails. Preloaded into mono
   (LD_PRELOAD=libptyserial.so; cc -shared -fPIC -o libptyserial.so ptyserial.c -ldl), it keeps the lines
   that the program sets for each such descriptor and reports them back; every other call goes on. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

#define MAX_FDS 4096

static int lines[MAX_FDS];

int ioctl(int fd, unsigned long request, ...)
{
    static int (*next_ioctl)(int, unsigned long, ...);
    va_list ap;
    int *arg;
    int result;

    va_start(ap, request);
    arg = va_arg(ap, int *);
    va_end(ap);
    if (!next_ioctl)
        next_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = next_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY && fd >= 0 && fd < MAX_FDS && isatty(fd)) {
        switch (request) {
        case TIOCMGET: *arg = lines[fd]; return 0;
        case TIOCMSET: lines[fd] = *arg; return 0;
        case TIOCMBIS: lines[fd] |= *arg; return 0;
        case TIOCMBIC: lines[fd] &= ~*arg; return 0;
        }
    }
    return result;
}
