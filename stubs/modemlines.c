/* Stand-in for what a pseudo-terminal lacks of a real serial port, so ET Standard and the timer
 * device stand-in can use the two ends of a socat pty pair as a serial line. Loaded with LD_PRELOAD:
 * - Modem lines: Mono's SerialPort reads and sets them (ioctl TIOCMGET, TIOCMSET, TIOCMBIS,
 *   TIOCMBIC); a pty answers ENOTTY and the port does not open. Those four requests succeed here
 *   (no lines set) when the real call gives ENOTTY.
 * - Draining on close: a real port's close waits until what was written has gone out, so the
 *   output discard that follows the next open finds nothing. On a pty the bytes may still wait for
 *   socat to read them and that discard (tcflush TCOFLUSH) would drop a whole frame, so it is
 *   passed over on a pty.
 *   gcc -shared -fPIC -o modemlines.so modemlines.c -ldl
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <termios.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list args;
    void *argument;
    int result;

    va_start(args, request);
    argument = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, argument);
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)argument = 0;
        return 0;
    }
    return result;
}

int tcflush(int fd, int queue)
{
    static int (*real_tcflush)(int, int);
    const char *name = ttyname(fd);

    if (!real_tcflush)
        real_tcflush = (int (*)(int, int))dlsym(RTLD_NEXT, "tcflush");
    if (queue == TCOFLUSH && name && strncmp(name, "/dev/pts/", 9) == 0)
        return 0;
    return real_tcflush(fd, queue);
}
