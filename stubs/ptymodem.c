/* Stand-in for the modem lines of the RS-232 cable (stubs/, not part of the program).
   A pty has no modem lines, so Mono's SerialPort.Open fails on it ("Inappropriate ioctl for
   device"). Loaded with LD_PRELOAD, this wraps ioctl: where the modem-line calls fail on a tty,
   it answers them as a cable to a ready programmer would (CTS, DSR and CD high; RTS and DTR as
   last set). Every other call passes through.  Build: gcc -shared -fPIC -o ptymodem.so ptymodem.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

#define READY (TIOCM_CTS | TIOCM_DSR | TIOCM_CD)
#define OURS (TIOCM_RTS | TIOCM_DTR)
static int lines = READY;

int ioctl(int fd, unsigned long req, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, req);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, req, arg), e = errno;
    if (r < 0 && e == ENOTTY && isatty(fd)) {
        int *v = arg;
        switch (req) {
        case TIOCMGET: *v = lines; return 0;
        case TIOCMSET: lines = (*v & OURS) | READY; return 0;
        case TIOCMBIS: lines |= *v & OURS; return 0;
        case TIOCMBIC: lines &= ~(*v & OURS); return 0;
        }
    }
    errno = e;
    return r;
}
