/*
 * Stands in for the modem-control lines (DTR, RTS, CTS, DSR, DCD) of the USB serial adapter inside
 * the waiter-lock key reader, for the simulated reader's pseudo-terminal (stubs/AddimatReader).
 * Mono's SerialPort sets DTR and RTS when it opens a port; a pseudo-terminal has no such lines and
 * this kernel answers ENOTTY, which Mono 6.8 takes as a failed open. Loaded with LD_PRELOAD, this
 * library answers TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC on a pseudo-terminal's slave side from lines
 * it keeps per descriptor, as an adapter would; every other ioctl goes to the C library unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <stddef.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>

#define MAX_FDS 4096
#define PTY_SLAVE_MAJOR_FIRST 136
#define PTY_SLAVE_MAJOR_LAST 143

static int lines[MAX_FDS];
static unsigned char known[MAX_FDS];

static int is_pty_slave(int fd)
{
    struct stat st;
    if (fstat(fd, &st) != 0 || !S_ISCHR(st.st_mode))
        return 0;
    return major(st.st_rdev) >= PTY_SLAVE_MAJOR_FIRST && major(st.st_rdev) <= PTY_SLAVE_MAJOR_LAST;
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int result;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (real_ioctl == NULL)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");

    result = real_ioctl(fd, request, arg);
    if (result != -1 || errno != ENOTTY || fd < 0 || fd >= MAX_FDS || arg == NULL
        || (request != TIOCMGET && request != TIOCMSET && request != TIOCMBIS && request != TIOCMBIC)
        || !is_pty_slave(fd))
        return result;

    if (!known[fd]) {
        /* the reader is on the other end: it holds CTS, DSR and carrier up */
        lines[fd] = TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        known[fd] = 1;
    }
    switch (request) {
    case TIOCMGET: *(int *)arg = lines[fd]; break;
    case TIOCMSET: lines[fd] = (lines[fd] & ~(TIOCM_DTR | TIOCM_RTS)) | (*(int *)arg & (TIOCM_DTR | TIOCM_RTS)); break;
    case TIOCMBIS: lines[fd] |= *(int *)arg & (TIOCM_DTR | TIOCM_RTS); break;
    case TIOCMBIC: lines[fd] &= ~(*(int *)arg & (TIOCM_DTR | TIOCM_RTS)); break;
    }
    errno = 0;
    return 0;
}
