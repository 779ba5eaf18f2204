/*
 * Stands in for tg_lpu237_ibutton.dll, the driver of the LPU237 iButton (Dallas key) reader that
 * 003_BradaRen's AOIButtonController loads: XHidDev_LoadDriver(callback) and XHidDev_UnloadDriver().
 * Built by 003's project into libtg_lpu237_ibutton.so; BradaRen.dll.config maps the DLL and its
 * decorated entry points (_XHidDev_LoadDriver@4, _XHidDev_UnloadDriver@0) to it.
 *
 * The reader is simulated: its wire is the file named by LPU237_IBUTTON (else "lpu237_ibutton" in
 * the current folder), normally a FIFO. Each line written to it is one report of the reader: the
 * 8 bytes of the key touched, as 16 hex digits; a key taken away reports 8 zero bytes. Loading the
 * driver fails when the reader is not there. While loaded, a reader thread hands each report to
 * the callback, as the driver does.
 */
#include <ctype.h>
#include <fcntl.h>
#include <poll.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

typedef void (*key_callback)(unsigned char *buffer, unsigned char length);

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_t reader;
static int reader_fd = -1;
static volatile int running;
static key_callback on_key;

static const char *reader_path(void)
{
    const char *path = getenv("LPU237_IBUTTON");
    return (path != NULL && *path != '\0') ? path : "lpu237_ibutton";
}

static void report(const char *line, size_t length)
{
    unsigned char key[8];
    size_t i, n = 0;
    char digits[3] = { 0, 0, 0 };
    for (i = 0; i < length && n < 16; i++) {
        if (isspace((unsigned char)line[i]))
            continue;
        if (!isxdigit((unsigned char)line[i]))
            return;
        digits[n % 2] = line[i];
        if (n % 2 == 1)
            key[n / 2] = (unsigned char)strtoul(digits, NULL, 16);
        n++;
    }
    if (n == 16 && on_key != NULL)
        on_key(key, 8);
}

static void *read_reports(void *unused)
{
    char buffer[256];
    size_t used = 0;
    (void)unused;
    while (running) {
        struct pollfd pfd = { reader_fd, POLLIN, 0 };
        ssize_t got;
        char *end;
        if (poll(&pfd, 1, 100) <= 0 || !(pfd.revents & POLLIN))
            continue;
        got = read(reader_fd, buffer + used, sizeof buffer - 1 - used);
        if (got <= 0)
            continue;
        used += (size_t)got;
        while ((end = memchr(buffer, '\n', used)) != NULL) {
            size_t length = (size_t)(end - buffer);
            report(buffer, length);
            used -= length + 1;
            memmove(buffer, end + 1, used);
        }
        if (used == sizeof buffer - 1)
            used = 0;
    }
    return NULL;
}

int XHidDev_LoadDriver(key_callback callback)
{
    int ok = 0;
    pthread_mutex_lock(&lock);
    if (reader_fd >= 0) {
        on_key = callback;
        ok = 1;
    } else {
        /* read and write, so that the FIFO never reads as ended between two writers */
        reader_fd = open(reader_path(), O_RDWR | O_NONBLOCK);
        if (reader_fd >= 0) {
            on_key = callback;
            running = 1;
            if (pthread_create(&reader, NULL, read_reports, NULL) == 0)
                ok = 1;
            else {
                running = 0;
                close(reader_fd);
                reader_fd = -1;
            }
        }
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

void XHidDev_UnloadDriver(void)
{
    pthread_mutex_lock(&lock);
    if (reader_fd >= 0) {
        running = 0;
        pthread_join(reader, NULL);
        close(reader_fd);
        reader_fd = -1;
        on_key = NULL;
    }
    pthread_mutex_unlock(&lock);
}
