/* Stand-in for coredll.dll, the Windows CE system library, built into libcoredll.so.
   It serves the calls the programs P/Invoke:
   - PlaySound: checks that the file exists and appends its path to the log file named by
     COREDLL_SOUND_LOG (nothing is heard); fails for a missing file.
   - The serial API of gpscar/SerialPort.cs: "COMn:" opens the path given by the
     environment variable COREDLL_COMn (for example a pty made by socat), in raw mode. As on the
     device, a COM port that is open can't be opened again until its handle is closed.
     Events made by CreateEvent live in this library.
   - KernelIoControl: this host has no device id, so it fails with ERROR_NOT_SUPPORTED. */
#include <errno.h>
#include <fcntl.h>
#include <poll.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

#define MAXH 256
#define HBASE 0x100
#define ERROR_NOT_SUPPORTED 50
#define EV_RXCHAR 1

typedef struct { int used, fd, isevent, manual; volatile int signaled; int mask, rtimeout, port;
    volatile unsigned id, maskset; } handle_t;
static unsigned lastid;
static handle_t H[MAXH];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

typedef struct { int DCBlength, BaudRate, Bits1; short wReserved, XonLim, XoffLim;
    unsigned char ByteSize, Parity, StopBits; char XonChar, XoffChar, ErrorChar, EofChar, EvtChar;
    short wReserved2; } DCB;
typedef struct { int ReadIntervalTimeout, ReadTotalTimeoutMultiplier, ReadTotalTimeoutConstant,
    WriteTotalTimeoutMultiplier, WriteTotalTimeoutConstant; } COMMTIMEOUTS;
typedef struct { int Internal, InternalHigh, Offset, OffsetHigh; intptr_t hEvent; } OVERLAPPED;
typedef struct { int fBitFields, cbInQue, cbOutQue; } COMSTAT;

static handle_t *get(intptr_t h)
{
    if (h < HBASE || h >= HBASE + MAXH || !H[h - HBASE].used) return NULL;
    return &H[h - HBASE];
}
static handle_t *getcom(intptr_t h) { handle_t *p = get(h); return p && !p->isevent ? p : NULL; }

/* port: the COM port's number, or 0 for an event; fails while that port has a handle */
static intptr_t alloc(int fd, int isevent, int port)
{
    intptr_t r = -1;
    pthread_mutex_lock(&lock);
    for (int i = 0; port && i < MAXH; i++)
        if (H[i].used && H[i].port == port) { pthread_mutex_unlock(&lock); return -1; }
    for (int i = 0; i < MAXH; i++)
        if (!H[i].used) {
            memset(&H[i], 0, sizeof H[i]);
            H[i].used = 1; H[i].fd = fd; H[i].isevent = isevent; H[i].rtimeout = 1500; H[i].port = port;
            H[i].id = ++lastid;
            r = HBASE + i; break;
        }
    pthread_mutex_unlock(&lock);
    return r;
}

static void sleep_ms(int ms) { struct timespec t = { ms / 1000, (ms % 1000) * 1000000L }; nanosleep(&t, NULL); }

/* Windows CE paths use backslashes. */
static void unixpath(const char *in, char *out, size_t n)
{
    snprintf(out, n, "%s", in);
    for (char *c = out; *c; c++) if (*c == '\\') *c = '/';
}

int PlaySound(const char *sound, intptr_t hmod, int flags)
{
    char path[4096];
    struct stat st;
    (void)hmod;
    if (!sound || (flags & 4)) return 0; /* no sound given, or SND_MEMORY: nothing to check */
    unixpath(sound, path, sizeof path);
    if (stat(path, &st) != 0 || !S_ISREG(st.st_mode)) { errno = 2; return 0; }
    const char *log = getenv("COREDLL_SOUND_LOG");
    if (log && *log) {
        FILE *f = fopen(log, "a");
        if (f) { fprintf(f, "%s\n", path); fclose(f); }
    }
    return 1;
}

int KernelIoControl(int code, intptr_t in, int insize, void *out, int outsize, int *returned)
{
    (void)code; (void)in; (void)insize; (void)out; (void)outsize;
    if (returned) *returned = 0;
    errno = ERROR_NOT_SUPPORTED;
    return 0;
}

intptr_t CreateFile(const char *name, int access, int share, int sec, int disp, int flags, int tmpl)
{
    char var[64], path[4096];
    int n;
    (void)access; (void)share; (void)sec; (void)disp; (void)flags; (void)tmpl;
    if (!name || sscanf(name, "COM%d:", &n) != 1) { errno = 2; return -1; }
    snprintf(var, sizeof var, "COREDLL_COM%d", n);
    const char *dev = getenv(var);
    if (!dev || !*dev) { errno = 2; return -1; }
    unixpath(dev, path, sizeof path);
    int fd = open(path, O_RDWR | O_NOCTTY | O_NONBLOCK);
    if (fd < 0) return -1;
    intptr_t h = alloc(fd, 0, n);
    if (h < 0) { close(fd); return -1; } /* the port is open already, or no handle is free */
    struct termios t;
    if (tcgetattr(fd, &t) == 0) { cfmakeraw(&t); tcsetattr(fd, TCSANOW, &t); }
    return h;
}

int CloseHandle(intptr_t h)
{
    handle_t *p = get(h);
    if (!p) return 0;
    pthread_mutex_lock(&lock);
    if (!p->isevent && p->fd >= 0) close(p->fd);
    p->used = 0; p->fd = -1;
    pthread_mutex_unlock(&lock);
    return 1;
}

static speed_t speed(int baud)
{
    switch (baud) {
    case 1200: return B1200; case 2400: return B2400; case 4800: return B4800;
    case 19200: return B19200; case 38400: return B38400; case 57600: return B57600;
    case 115200: return B115200; default: return B9600;
    }
}

int GetCommState(intptr_t h, DCB *d)
{
    handle_t *p = getcom(h);
    struct termios t;
    if (!p || tcgetattr(p->fd, &t) != 0) return 0;
    d->DCBlength = sizeof(DCB);
    d->BaudRate = 9600;
    d->ByteSize = 8;
    d->Parity = 0;
    d->StopBits = 0;
    return 1;
}

int SetCommState(intptr_t h, DCB *d)
{
    handle_t *p = getcom(h);
    struct termios t;
    if (!p || tcgetattr(p->fd, &t) != 0) return 0;
    cfsetispeed(&t, speed(d->BaudRate));
    cfsetospeed(&t, speed(d->BaudRate));
    t.c_cflag &= ~(CSIZE | PARENB | PARODD | CSTOPB);
    t.c_cflag |= d->ByteSize == 7 ? CS7 : d->ByteSize == 6 ? CS6 : d->ByteSize == 5 ? CS5 : CS8;
    if (d->Parity == 1) t.c_cflag |= PARENB | PARODD;
    if (d->Parity == 2) t.c_cflag |= PARENB;
    if (d->StopBits == 2) t.c_cflag |= CSTOPB;
    return tcsetattr(p->fd, TCSANOW, &t) == 0;
}

int SetupComm(intptr_t h, int inq, int outq) { (void)inq; (void)outq; return getcom(h) != NULL; }

int PurgeComm(intptr_t h, int flags)
{
    handle_t *p = getcom(h);
    if (!p) return 0;
    if (flags & 8) tcflush(p->fd, TCIFLUSH);
    if (flags & 4) tcflush(p->fd, TCOFLUSH);
    return 1;
}

int SetCommMask(intptr_t h, int mask) { handle_t *p = getcom(h); if (!p) return 0; p->mask = mask; p->maskset++; return 1; }
int GetCommMask(intptr_t h, int *mask) { handle_t *p = getcom(h); if (!p) return 0; *mask = p->mask; return 1; }

int SetCommTimeouts(intptr_t h, COMMTIMEOUTS *t)
{
    handle_t *p = getcom(h);
    if (!p) return 0;
    p->rtimeout = t->ReadTotalTimeoutConstant;
    return 1;
}

int GetCommTimeouts(intptr_t h, COMMTIMEOUTS *t)
{
    handle_t *p = getcom(h);
    if (!p) return 0;
    memset(t, 0, sizeof *t);
    t->ReadTotalTimeoutConstant = p->rtimeout;
    return 1;
}

int ClearCommError(intptr_t h, int *errors, COMSTAT *st)
{
    handle_t *p = getcom(h);
    int in = 0, out = 0;
    if (!p) return 0;
    ioctl(p->fd, FIONREAD, &in);
    ioctl(p->fd, TIOCOUTQ, &out);
    if (errors) *errors = 0;
    if (st) { st->fBitFields = 0; st->cbInQue = in; st->cbOutQue = out; }
    return 1;
}

int WriteFile(intptr_t h, const unsigned char *buf, int n, int *written, OVERLAPPED ov)
{
    handle_t *p = getcom(h);
    int done = 0;
    (void)ov;
    if (!p) return 0;
    while (done < n) {
        ssize_t r = write(p->fd, buf + done, n - done);
        if (r > 0) { done += r; continue; }
        if (r < 0 && errno != EAGAIN && errno != EINTR) break;
        struct pollfd pf = { p->fd, POLLOUT, 0 };
        if (poll(&pf, 1, 1000) <= 0) break;
    }
    if (written) *written = done;
    return done == n;
}

/* Waits up to the read timeout for data, then reads what is there (possibly nothing). */
int ReadFile(intptr_t h, unsigned char *buf, int n, int *nread, OVERLAPPED *ov)
{
    handle_t *p = getcom(h);
    (void)ov;
    if (nread) *nread = 0;
    if (!p) return 0;
    if (n <= 0) return 1;
    struct pollfd pf = { p->fd, POLLIN, 0 };
    if (poll(&pf, 1, p->rtimeout) > 0 && (pf.revents & POLLIN)) {
        ssize_t r = read(p->fd, buf, n);
        if (r > 0 && nread) *nread = (int)r;
    }
    return 1;
}

/* Blocks until bytes arrive (EV_RXCHAR). As on the device, the OVERLAPPED is not used (the port
   is not opened for overlapped I/O); the wait fails at once without a mask, and ends with mask 0
   when SetCommMask sets a new mask or the handle is closed. */
int WaitCommEvent(intptr_t h, int *mask, OVERLAPPED *ov)
{
    handle_t *p = getcom(h);
    (void)ov;
    *mask = 0;
    if (!p || !p->mask) return 0;
    unsigned id = p->id, maskset = p->maskset;
    for (;;) {
        if (!p->used || p->id != id || p->maskset != maskset) return 0;
        struct pollfd pf = { p->fd, POLLIN, 0 };
        int r = poll(&pf, 1, 50);
        if (r > 0 && (pf.revents & POLLIN)) { *mask = EV_RXCHAR; return 1; }
        if (r > 0) sleep_ms(50); /* hang-up: the other end is gone for now */
    }
}

intptr_t CreateEvent(intptr_t attrs, int manual, int initial, const void *name)
{
    (void)attrs; (void)name;
    intptr_t h = alloc(-1, 1, 0);
    if (h > 0) { H[h - HBASE].manual = manual; H[h - HBASE].signaled = initial; }
    return h < 0 ? 0 : h;
}

/* 1 pulse, 2 reset, 3 set */
int EventModify(intptr_t h, int func)
{
    handle_t *p = get(h);
    if (!p || !p->isevent) return 0;
    p->signaled = func != 2;
    return 1;
}

int WaitForSingleObject(intptr_t h, int ms)
{
    for (int waited = 0;; waited += 10) {
        handle_t *p = get(h);
        if (!p) return -1;
        if (p->signaled) { if (!p->manual) p->signaled = 0; return 0; }
        if (ms >= 0 && waited >= ms) return 258;
        sleep_ms(10);
    }
}

int GetOverlappedResult(intptr_t h, OVERLAPPED *ov, int *n, int wait)
{
    (void)wait;
    if (!getcom(h)) return 0;
    if (n && ov) *n = ov->InternalHigh;
    return 1;
}

int EscapeCommFunction(intptr_t h, int func) { (void)func; return getcom(h) != NULL; }

int GetCommModemStatus(intptr_t h, int *status)
{
    if (!getcom(h)) return 0;
    *status = 0x30;
    return 1;
}
