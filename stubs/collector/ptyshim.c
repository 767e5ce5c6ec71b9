/* Stand-in help for serial collectors: LD_PRELOAD shim that lets Mono's SerialPort open a pseudo
 * terminal (socat pty). A pty has no modem lines, so TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC fail with
 * ENOTTY and SerialPort.Open throws "Inappropriate ioctl for device"; here they succeed (TIOCMGET
 * reports DSR, CTS and CD set). Every other ioctl goes to the C library. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long anfrage, ...)
{
    static int (*echt)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int r;

    va_start(ap, anfrage);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!echt)
        echt = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    r = echt(fd, anfrage, arg);
    if (r == -1 && errno == ENOTTY &&
        (anfrage == TIOCMGET || anfrage == TIOCMSET || anfrage == TIOCMBIS || anfrage == TIOCMBIC)) {
        if (anfrage == TIOCMGET && arg)
            *(int *)arg = TIOCM_DSR | TIOCM_CTS | TIOCM_CD;
        return 0;
    }
    return r;
}
