/*
 * Stand-in for the modem-control lines (DTR, RTS, CTS, DSR, CD) of a serial port, for a
 * pseudo-terminal that stands in for the port (socat pty,...). Linux ptys have no such lines and
 * refuse the modem ioctls (ENOTTY), and Mono's SerialPort.Open, which sets DTR and RTS, then
 * fails. Loaded with LD_PRELOAD=libptymodem.so, this answers TIOCMGET, TIOCMSET, TIOCMBIS and
 * TIOCMBIC on a pty as a port on a null-modem cable would: DTR and RTS keep what was set, and the
 * other end's lines (CTS, DSR, CD) are up. Every other ioctl, and these on any other device, go to
 * the C library unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <stddef.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>
#include <termios.h>

#define MAX_FDS 1024
#define PTY_SLAVE_MAJOR_FIRST 136
#define PTY_SLAVE_MAJOR_LAST 143

typedef int (*ioctl_fn)(int, unsigned long, ...);

static int set_lines[MAX_FDS];

static int is_pty(int fd)
{
    struct stat st;
    unsigned int m;
    if (fd < 0 || fd >= MAX_FDS || fstat(fd, &st) != 0 || !S_ISCHR(st.st_mode)) return 0;
    m = major(st.st_rdev);
    return (m >= PTY_SLAVE_MAJOR_FIRST && m <= PTY_SLAVE_MAJOR_LAST) || (m == 5 && minor(st.st_rdev) == 2);
}

int ioctl(int fd, unsigned long request, ...)
{
    static ioctl_fn real_ioctl;
    va_list ap;
    void *arg;
    int result;
    int *bits;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (real_ioctl == NULL) real_ioctl = (ioctl_fn)dlsym(RTLD_NEXT, "ioctl");

    result = real_ioctl(fd, request, arg);
    if (result == 0 || errno != ENOTTY || !is_pty(fd)) return result;
    if (request != TIOCMGET && request != TIOCMSET && request != TIOCMBIS && request != TIOCMBIC) return result;

    bits = (int *)arg;
    switch (request) {
    case TIOCMGET:
        *bits = (set_lines[fd] & (TIOCM_DTR | TIOCM_RTS)) | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        break;
    case TIOCMSET:
        set_lines[fd] = *bits & (TIOCM_DTR | TIOCM_RTS);
        break;
    case TIOCMBIS:
        set_lines[fd] |= *bits & (TIOCM_DTR | TIOCM_RTS);
        break;
    case TIOCMBIC:
        set_lines[fd] &= ~(*bits & (TIOCM_DTR | TIOCM_RTS));
        break;
    }
    errno = 0;
    return 0;
}
