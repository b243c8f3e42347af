/* Stand-in for a null-modem serial cable between the two ends of a socat pty pair.
 * Loaded with LD_PRELOAD into each program that opens an end, it answers the modem-line ioctls
 * (TIOCMGET, TIOCMSET, TIOCMBIS, TIOCMBIC) for ptys, which the kernel refuses with ENOTTY. Each
 * end's RTS and DTR are kept in a file named after its pty, in $MODEMLINES_DIR (default
 * /tmp/modemlines), so they cross processes; the file <pty>.peer names the other end of the pair.
 * Lines cross as in a null-modem cable: the peer's RTS reads as CTS, its DTR as DSR and DCD.
 * The machine's own serial ports (/dev/ttyS*, the console among them) are not on this cable:
 * opening one fails as busy, so a program that tries every port it lists leaves them alone. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <termios.h>
#include <unistd.h>

static const char *lines_dir(void) {
    const char *dir = getenv("MODEMLINES_DIR");
    return dir ? dir : "/tmp/modemlines";
}

/* The pty number behind fd, or -1 when fd is not a pty. */
static int pty_number(int fd) {
    char path[64], target[256];
    snprintf(path, sizeof path, "/proc/self/fd/%d", fd);
    ssize_t n = readlink(path, target, sizeof target - 1);
    if (n < 0) return -1;
    target[n] = 0;
    return strncmp(target, "/dev/pts/", 9) == 0 ? atoi(target + 9) : -1;
}

static int read_number(const char *name, int pty, int missing) {
    char path[512];
    int value = missing;
    snprintf(path, sizeof path, "%s/%d%s", lines_dir(), pty, name);
    FILE *f = fopen(path, "r");
    if (f) {
        if (fscanf(f, "%d", &value) != 1) value = missing;
        fclose(f);
    }
    return value;
}

static void write_lines(int pty, int bits) {
    char path[512], temp[520];
    snprintf(path, sizeof path, "%s/%d", lines_dir(), pty);
    snprintf(temp, sizeof temp, "%s.%d", path, getpid());
    FILE *f = fopen(temp, "w");
    if (!f) return;
    fprintf(f, "%d\n", bits & (TIOCM_RTS | TIOCM_DTR));
    fclose(f);
    rename(temp, path);
}

int ioctl(int fd, unsigned long request, ...) {
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl) real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int pty;
    if ((request != TIOCMGET && request != TIOCMSET && request != TIOCMBIS && request != TIOCMBIC) || (pty = pty_number(fd)) < 0)
        return real_ioctl(fd, request, arg);
    int own = read_number("", pty, 0), *bits = arg;
    if (request == TIOCMGET) {
        int peer = read_number(".peer", pty, -1), theirs = peer < 0 ? 0 : read_number("", peer, 0);
        *bits = own | (theirs & TIOCM_RTS ? TIOCM_CTS : 0) | (theirs & TIOCM_DTR ? TIOCM_DSR | TIOCM_CAR : 0);
        return 0;
    }
    write_lines(pty, request == TIOCMSET ? *bits : request == TIOCMBIS ? own | *bits : own & ~*bits);
    return 0;
}

static int open_port(const char *name, const char *path, int flags, va_list args) {
    int (*real_open)(const char *, int, ...) = (int (*)(const char *, int, ...))dlsym(RTLD_NEXT, name);
    mode_t mode = flags & (O_CREAT | O_TMPFILE) ? va_arg(args, mode_t) : 0;
    if (strncmp(path, "/dev/ttyS", 9) == 0) {
        errno = EBUSY;
        return -1;
    }
    return real_open(path, flags, mode);
}

int open(const char *path, int flags, ...) {
    va_list args;
    va_start(args, flags);
    int fd = open_port("open", path, flags, args);
    va_end(args);
    return fd;
}

int open64(const char *path, int flags, ...) {
    va_list args;
    va_start(args, flags);
    int fd = open_port("open64", path, flags, args);
    va_end(args);
    return fd;
}
