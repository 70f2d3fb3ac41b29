/* Stand-in shim, not part of the program: an LD_PRELOAD library for Mono's SerialPort on a
 * pseudo-terminal.
 * 1. Mono sets DTR and RTS with the modem-line ioctls, which a pseudo-terminal refuses with
 *    ENOTTY; here those calls report success (and no lines set) instead, so that Open works.
 * 2. Mono's SerialPort.ReadExisting with nothing waiting reads zero bytes after an endless poll
 *    for input, and so hangs where Windows returns "" at once. An endless poll for input on one
 *    terminal with nothing waiting is answered as ready here, so the zero-byte read returns. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <poll.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY) {
        if (request == TIOCMGET) {
            *(int *)arg = 0;
            return 0;
        }
        if (request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)
            return 0;
    }
    return result;
}

int poll(struct pollfd *fds, nfds_t nfds, int timeout)
{
    static int (*real_poll)(struct pollfd *, nfds_t, int);
    int result;

    if (!real_poll)
        real_poll = (int (*)(struct pollfd *, nfds_t, int))dlsym(RTLD_NEXT, "poll");
    if (nfds != 1 || timeout >= 0 || fds[0].events != POLLIN || fds[0].fd <= 2 || !isatty(fds[0].fd))
        return real_poll(fds, nfds, timeout);
    result = real_poll(fds, nfds, 0);
    if (result == 0) {
        fds[0].revents = POLLIN;
        return 1;
    }
    return result;
}
