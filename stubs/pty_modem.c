/* Stand-in for the modem lines of a serial port, for the Modbus slave stand-in's pty: Mono's
 * SerialPort.Open sets RTS and DTR with TIOCMGET/TIOCMSET, which a pty refuses with ENOTTY.
 * Loaded with LD_PRELOAD, this answers those requests with success (no line set) when the real
 * call fails so; every other call goes through unchanged.
 *   gcc -shared -fPIC -o pty_modem.so pty_modem.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
