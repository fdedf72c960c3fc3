/*
 * Part of the GPS receiver stand-in. Mono's SerialPort sets and reads the modem lines of the port
 * it opens; a pseudo-terminal has none, and those ioctl calls fail with "Inappropriate ioctl for
 * device". Loaded with LD_PRELOAD, this library answers those four requests as a receiver wired
 * with DSR, CTS and CD up would, and hands every other request to the real ioctl.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *) = 0;
    va_list args;
    void *argument;
    va_start(args, request);
    argument = va_arg(args, void *);
    va_end(args);
    switch (request) {
    case TIOCMGET:
        *(int *)argument = TIOCM_DSR | TIOCM_CTS | TIOCM_CD;
        return 0;
    case TIOCMSET:
    case TIOCMBIS:
    case TIOCMBIC:
        return 0;
    }
    if (!real_ioctl) real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    return real_ioctl(fd, request, argument);
}
