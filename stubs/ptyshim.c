/*
 * Stand-in part of the serial line, for this machine only: an LD_PRELOAD library that lets Mono's
 * SerialPort open a pseudo-terminal. Mono reads and sets the modem signals with TIOCMGET and
 * TIOCMSET, which a pty does not support; on a terminal where they fail, TIOCMGET answers "no
 * signals" and the setting calls succeed. Every other call goes to the C library unchanged.
 * Built by tests/run and stubs/start: gcc -shared -fPIC -o ptyshim.so ptyshim.c -ldl
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int saved = errno;
    int result = real_ioctl(fd, request, arg);
    if (result == -1 && (errno == ENOTTY || errno == EINVAL) && isatty(fd)) {
        if (request == TIOCMGET) {
            *(int *)arg = 0;
            errno = saved;
            return 0;
        }
        if (request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC) {
            errno = saved;
            return 0;
        }
    }
    return result;
}
