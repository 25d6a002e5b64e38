/*
 * ptyshim: an LD_PRELOAD shim for Mono's native serial port code on this Linux host; not part of
 * SelmeZo itself and the one file here not in Visual Basic. Mono's SerialPort.Open sets DTR/RTS with
 * TIOCMGET/TIOCMSET (and TIOCMBIS/TIOCMBIC), which a pseudo-terminal (the socat link that stands in
 * for COM3) refuses with ENOTTY, so Open fails with "Inappropriate ioctl for device". Only those four
 * ioctls, and only when they fail with ENOTTY, are made to succeed; TIOCMGET then reports DTR, RTS,
 * CTS, DSR and CD set. Everything else goes to the real ioctl.
 * Build: gcc -shared -fPIC -O2 -o stubs/ptyshim.so stubs/ptyshim.c -ldl
 * Use:   LD_PRELOAD=/abs/path/ptyshim.so mono ...   (on the mono processes only)
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int rc;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    rc = real_ioctl(fd, request, arg);
    if (rc == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        errno = 0;
        return 0;
    }
    return rc;
}
