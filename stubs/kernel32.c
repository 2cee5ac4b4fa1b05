/*
 * Stand-in for Windows' kernel32 serial, timer and memory calls, for running the
 * program on Linux (Mono).  It provides only the entry points B310CTRL declares,
 * and those DORVONIA declares from kernel32, advapi32, user32, winmm, ewfapi.dll (EWF)
 * and Susi.dll (GPIO); DORVONIA.exe.config maps those DLL names to this library.
 *
 * Build: gcc -shared -fPIC -O2 -o <outdir>/libkernel32.so stubs/kernel32.c -lpthread
 * Use:   LD_PRELOAD=<outdir>/libkernel32.so LD_LIBRARY_PATH=<outdir> mono Prog.exe
 *
 * - CreateFile("COMn" or "\\.\COMn") opens the file named "COMn" in the current
 *   working folder (e.g. a socat pty link); any other name opens as that file.
 * - File handles are the Linux fds of files opened here (CloseHandle closes only
 *   those); event handles start at 0x40000000, above any fd number.
 * - OVERLAPPED is the 20-byte layout clsRS232 uses: five int32s, hEvent at offset 16.
 * - A pending overlapped read has no thread of its own: its bytes are moved by
 *   whoever waits for it (WaitForSingleObject on its event, GetOverlappedResult),
 *   with the COMMTIMEOUTS in force when ReadFile was called.  Writes finish inside
 *   WriteFile (bounded by the write timeouts) and signal the event at once.
 *
 * DORVONIA's calls answer as the vessel's PC, whose C: the Enhanced Write Filter protects
 * (enabled; open, commit and close succeed), without GPIO (SusiDllInit succeeds,
 * SusiIOAvailable is false).  They never touch this machine:
 * - GetDriveType: no root dir unless the path (e.g. the folder "E:\" in the working
 *   folder) is a directory; removable when it lies under /media or /run/media or on a
 *   block device that sysfs calls removable; fixed otherwise.
 * - GetComputerName: the name held here, at first $COMPUTERNAME or else this machine's
 *   host name (as a NetBIOS name); SetComputerName only replaces the name held here.
 * - The reboot (ExitWindowsEx, once the token holds SeShutdownPrivilege), EWF commit,
 *   computer name, screensaver (SystemParametersInfo, kept here) and sound calls are only recorded:
 *   one line each, appended to the file $STANDIN_LOG, or to stderr when it is unset.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <poll.h>
#include <pthread.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/file.h>
#include <sys/ioctl.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

#pragma pack(push, 1)
typedef struct {
    uint32_t DCBlength, BaudRate, Flags;   /* Flags: the DCB bit fields */
    uint16_t wReserved, XonLim, XoffLim;
    uint8_t ByteSize, Parity, StopBits;
    char XonChar, XoffChar, ErrorChar, EofChar, EvtChar;
    uint16_t wReserved1;
} DCB;
typedef struct {
    uint32_t ReadIntervalTimeout, ReadTotalTimeoutMultiplier, ReadTotalTimeoutConstant;
    uint32_t WriteTotalTimeoutMultiplier, WriteTotalTimeoutConstant;
} COMMTIMEOUTS;
typedef struct { int32_t Internal, InternalHigh, Offset, OffsetHigh, hEvent; } OVL;
#pragma pack(pop)
_Static_assert(sizeof(DCB) == 28, "DCB is 28 bytes");
_Static_assert(sizeof(OVL) == 20, "OVERLAPPED as clsRS232 lays it out");

/* DCB bit fields */
#define F_BINARY   (1u << 0)
#define F_PARITY   (1u << 1)
#define F_OUTXCTS  (1u << 2)
#define F_OUTXDSR  (1u << 3)
#define DTR_SHIFT  4
#define F_OUTX     (1u << 8)
#define F_INX      (1u << 9)
#define RTS_SHIFT  12

#define MAXD 0xFFFFFFFFu
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_PATH_NOT_FOUND 3
#define ERROR_ACCESS_DENIED 5
#define ERROR_INVALID_HANDLE 6
#define ERROR_NOT_ENOUGH_MEMORY 8
#define ERROR_GEN_FAILURE 31
#define ERROR_SHARING_VIOLATION 32
#define ERROR_HANDLE_EOF 38
#define ERROR_FILE_EXISTS 80
#define ERROR_INVALID_PARAMETER 87
#define ERROR_BUFFER_OVERFLOW 111
#define ERROR_OPERATION_ABORTED 995
#define ERROR_IO_INCOMPLETE 996
#define ERROR_IO_PENDING 997
#define ERROR_NOACCESS 998
#define ERROR_NO_SUCH_PRIVILEGE 1313
#define ERROR_PRIVILEGE_NOT_HELD 1314
/* NTSTATUS values kept in OVERLAPPED.Internal */
#define ST_OK 0
#define ST_PENDING 0x103
#define ST_EOF ((int32_t)0xC0000011)
#define ST_FAIL ((int32_t)0xC0000001)
#define ST_CANCELLED ((int32_t)0xC0000120)

#define EV_RXCHAR 0x1
#define EV_TXEMPTY 0x4
#define EV_BASE 0x40000000
#define PROCESS_H (-1)       /* GetCurrentProcess' pseudo handle */
#define TOKEN_H 0x50000000   /* the one process token handle */
#define WAIT_TIMEOUT 258
#define WAIT_FAILED (-1)
#define INF INT64_MAX
#define SLICE 20000000LL /* ns; how often a blocked read or write looks for cancel/close */

struct res { int done; int32_t st; uint32_t got; };
struct port {
    int fd, is_tty, is_reg, closing, busy, mstat, tx_empty;
    uint32_t mask, mask_gen, seq;
    DCB dcb;
    COMMTIMEOUTS to;
    pthread_mutex_t wlock;
    struct {               /* the one pending read of this port */
        int active, driving, cancel;
        uint8_t *buf;
        uint32_t n, got, seq;
        OVL *ovl;
        int32_t ev;
        int64_t start, last;
        COMMTIMEOUTS to;
        struct res *res;
    } rd;
};
struct event { int manual, signaled; };

static pthread_mutex_t L = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t C;
static struct port **ports;
static int nports;
static struct event **evs;
static int nevs;
static __thread int last_error;
static char computer_name[16];
static int shutdown_priv, ss_timeout = 600, ss_active;

__attribute__((constructor)) static void k32_init(void)
{
    pthread_condattr_t a;
    pthread_condattr_init(&a);
    pthread_condattr_setclock(&a, CLOCK_MONOTONIC);
    pthread_cond_init(&C, &a);
    const char *n = getenv("COMPUTERNAME");
    char host[256] = "";
    if (n && *n) snprintf(computer_name, sizeof computer_name, "%s", n);
    else if (gethostname(host, sizeof host - 1) == 0)
        for (int i = 0; i < 15 && host[i] && host[i] != '.'; i++)
            computer_name[i] = (char)toupper((unsigned char)host[i]);
}

static int64_t now_ns(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (int64_t)t.tv_sec * 1000000000LL + t.tv_nsec;
}
static int64_t ms_after(int64_t base, uint64_t ms) /* INF when 0 or absurdly large */
{
    if (ms == 0 || ms > 1000000000000ULL) return INF;
    return base + (int64_t)ms * 1000000LL;
}
static int poll_ms(int64_t until)
{
    int64_t d = until - now_ns();
    if (d <= 0) return 0;
    if (d > SLICE) d = SLICE;
    return (int)((d + 999999) / 1000000);
}
static void wait_until(int64_t until)   /* on C, lock L held */
{
    if (until == INF) { pthread_cond_wait(&C, &L); return; }
    struct timespec t = { until / 1000000000LL, until % 1000000000LL };
    pthread_cond_timedwait(&C, &L, &t);
}
static int fail(int e) { last_error = e; return 0; }
static int werr(int e)
{
    switch (e) {
    case ENOENT: return ERROR_FILE_NOT_FOUND;
    case ENOTDIR: case ENAMETOOLONG: return ERROR_PATH_NOT_FOUND;
    case EACCES: case EPERM: case EROFS: case EISDIR: return ERROR_ACCESS_DENIED;
    case EEXIST: return ERROR_FILE_EXISTS;
    case EBADF: return ERROR_INVALID_HANDLE;
    case ENOMEM: return ERROR_NOT_ENOUGH_MEMORY;
    case EINVAL: return ERROR_INVALID_PARAMETER;
    default: return ERROR_GEN_FAILURE;
    }
}
static int flag_on(int *v) { return __atomic_load_n(v, __ATOMIC_ACQUIRE); }

/* ---- handle tables (lock L held) ---- */
static struct port *port_get(int h)
{
    return (h >= 0 && h < nports && ports[h] && !ports[h]->closing) ? ports[h] : NULL;
}
static struct event *ev_get(int h)
{
    return (h >= EV_BASE && h - EV_BASE < nevs) ? evs[h - EV_BASE] : NULL;
}
static void ev_set(int h, int on)
{
    struct event *e = ev_get(h);
    if (e) e->signaled = on;
    if (on) pthread_cond_broadcast(&C);
}

/* ---- termios <-> DCB ---- */
static const struct { uint32_t rate; speed_t sp; } bauds[] = {
    {50, B50}, {75, B75}, {110, B110}, {134, B134}, {150, B150}, {200, B200}, {300, B300},
    {600, B600}, {1200, B1200}, {1800, B1800}, {2400, B2400}, {4800, B4800}, {9600, B9600},
    {19200, B19200}, {38400, B38400}, {57600, B57600}, {115200, B115200}, {230400, B230400},
    {460800, B460800}, {500000, B500000}, {576000, B576000}, {921600, B921600},
    {1000000, B1000000}, {1152000, B1152000}, {1500000, B1500000}, {2000000, B2000000},
    {2500000, B2500000}, {3000000, B3000000}, {3500000, B3500000}, {4000000, B4000000},
};
#define NBAUDS (sizeof bauds / sizeof bauds[0])

static void line_from_termios(DCB *d, const struct termios *t)
{
    speed_t sp = cfgetospeed(t);
    for (size_t i = 0; i < NBAUDS; i++)
        if (bauds[i].sp == sp) d->BaudRate = bauds[i].rate;
    switch (t->c_cflag & CSIZE) {
    case CS5: d->ByteSize = 5; break;
    case CS6: d->ByteSize = 6; break;
    case CS7: d->ByteSize = 7; break;
    default: d->ByteSize = 8;
    }
    if (!(t->c_cflag & PARENB)) d->Parity = 0;
    else if (t->c_cflag & CMSPAR) d->Parity = (t->c_cflag & PARODD) ? 3 : 4;
    else d->Parity = (t->c_cflag & PARODD) ? 1 : 2;
    d->StopBits = (t->c_cflag & CSTOPB) ? 2 : 0;
}
static void make_raw(struct termios *t)
{
    t->c_iflag &= ~(IGNBRK | BRKINT | PARMRK | ISTRIP | INLCR | IGNCR | ICRNL | IXON | IXOFF | IXANY);
    t->c_oflag &= ~OPOST;
    t->c_lflag &= ~(ECHO | ECHONL | ICANON | ISIG | IEXTEN);
    t->c_cflag |= CLOCAL | CREAD;
    t->c_cc[VMIN] = 0;
    t->c_cc[VTIME] = 0;
}
/* modem line set/clear; a pty or file has no lines, then the state is only kept here */
static void mline(struct port *p, int bit, int on)
{
    if (on) p->mstat |= bit; else p->mstat &= ~bit;
    if (p->is_tty) ioctl(p->fd, on ? TIOCMBIS : TIOCMBIC, &bit);
}

/* ---- CreateFile / CloseHandle ---- */
int CreateFileA(const char *name, int access, int share, int sa, int disp, int flags, int tmpl)
{
    (void)sa; (void)flags; (void)tmpl;
    if (!name || !*name) { last_error = ERROR_PATH_NOT_FOUND; return -1; }
    char com[40];
    const char *s = name, *path = name;
    int is_com = 0;
    if (!strncmp(s, "\\\\.\\", 4)) s += 4;
    if (!strncasecmp(s, "COM", 3) && isdigit((unsigned char)s[3])) {
        size_t k = 3;
        while (isdigit((unsigned char)s[k])) k++;
        if ((s[k] == 0 || (s[k] == ':' && s[k + 1] == 0)) && k < 20) {
            snprintf(com, sizeof com, "COM%.*s", (int)(k - 3), s + 3);
            path = com;
            is_com = 1;
        }
    }
    uint32_t acc = (uint32_t)access;
    int rd = (acc & 0x80000000u) || (acc & 0x10000000u) || (acc & 1);
    int wr = (acc & 0x40000000u) || (acc & 0x10000000u) || (acc & 6);
    int of = (rd && wr) ? O_RDWR : wr ? O_WRONLY : O_RDONLY;
    if (!is_com) {
        switch (disp) {
        case 1: of |= O_CREAT | O_EXCL; break;  /* CREATE_NEW */
        case 2: of |= O_CREAT | O_TRUNC; break; /* CREATE_ALWAYS */
        case 3: break;                           /* OPEN_EXISTING */
        case 4: of |= O_CREAT; break;            /* OPEN_ALWAYS */
        case 5: of |= O_TRUNC; break;            /* TRUNCATE_EXISTING */
        default: last_error = ERROR_INVALID_PARAMETER; return -1;
        }
    }
    int fd = open(path, of | O_NOCTTY | O_NONBLOCK | O_CLOEXEC, 0666);
    if (fd < 0) { last_error = werr(errno); return -1; }
    struct stat st;
    if (fstat(fd, &st) || S_ISDIR(st.st_mode)) { close(fd); last_error = ERROR_ACCESS_DENIED; return -1; }
    /* share mode 0 (and any COM port) is exclusive; others share */
    if (flock(fd, ((is_com || share == 0) ? LOCK_EX : LOCK_SH) | LOCK_NB)) {
        close(fd);
        last_error = is_com ? ERROR_ACCESS_DENIED : ERROR_SHARING_VIOLATION;
        return -1;
    }
    struct port *p = calloc(1, sizeof *p);
    if (!p) { close(fd); last_error = ERROR_NOT_ENOUGH_MEMORY; return -1; }
    p->fd = fd;
    p->is_reg = S_ISREG(st.st_mode);
    p->is_tty = isatty(fd);
    pthread_mutex_init(&p->wlock, NULL);
    p->dcb = (DCB){ .DCBlength = sizeof(DCB), .BaudRate = 9600, .ByteSize = 8, .XonLim = 2048,
                    .XoffLim = 512, .XonChar = 0x11, .XoffChar = 0x13,
                    .Flags = F_BINARY | (1u << DTR_SHIFT) | (1u << RTS_SHIFT) };
    if (p->is_tty) {
        struct termios t;
        if (tcgetattr(fd, &t) == 0) {
            line_from_termios(&p->dcb, &t);
            if (t.c_cflag & CRTSCTS) p->dcb.Flags = (p->dcb.Flags & ~(3u << RTS_SHIFT)) | F_OUTXCTS | (2u << RTS_SHIFT);
            make_raw(&t); /* a Windows port never cooks its input */
            tcsetattr(fd, TCSANOW, &t);
        }
        int m;
        if (ioctl(fd, TIOCMGET, &m) == 0) p->mstat = m;
    }
    pthread_mutex_lock(&L);
    if (fd >= nports) {
        int n = fd + 16;
        struct port **np = realloc(ports, n * sizeof *np);
        if (!np) {
            pthread_mutex_unlock(&L);
            close(fd); free(p);
            last_error = ERROR_NOT_ENOUGH_MEMORY;
            return -1;
        }
        memset(np + nports, 0, (n - nports) * sizeof *np);
        ports = np;
        nports = n;
    }
    ports[fd] = p;
    pthread_mutex_unlock(&L);
    last_error = 0;
    return fd;
}
int CreateFile(const char *name, int access, int share, int sa, int disp, int flags, int tmpl)
{
    return CreateFileA(name, access, share, sa, disp, flags, tmpl);
}

static void rd_complete(struct port *p, int32_t st) /* lock held */
{
    if (p->rd.ovl) { p->rd.ovl->Internal = st; p->rd.ovl->InternalHigh = (int32_t)p->rd.got; }
    if (p->rd.res) { p->rd.res->done = 1; p->rd.res->st = st; p->rd.res->got = p->rd.got; }
    p->rd.active = 0;
    p->rd.res = NULL;
    __atomic_store_n(&p->rd.cancel, 0, __ATOMIC_RELEASE);
    if (p->rd.ev) ev_set(p->rd.ev, 1);
    pthread_cond_broadcast(&C);
}
static void rd_abort(struct port *p) /* lock held; ends the pending read as cancelled */
{
    if (!p->rd.active) return;
    if (p->rd.driving) __atomic_store_n(&p->rd.cancel, 1, __ATOMIC_RELEASE);
    else rd_complete(p, ST_CANCELLED);
}

int CloseHandle(int h)
{
    if (h == PROCESS_H || h == TOKEN_H) return 1;
    pthread_mutex_lock(&L);
    struct event *e = ev_get(h);
    if (e) {
        free(e);
        evs[h - EV_BASE] = NULL; /* event numbers are not reused */
        pthread_cond_broadcast(&C);
        pthread_mutex_unlock(&L);
        return 1;
    }
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    __atomic_store_n(&p->closing, 1, __ATOMIC_RELEASE);
    rd_abort(p);
    pthread_cond_broadcast(&C);
    while (p->busy) wait_until(INF);
    if (p->rd.active) rd_complete(p, ST_CANCELLED);
    ports[h] = NULL;
    pthread_mutex_unlock(&L);
    close(p->fd);
    pthread_mutex_destroy(&p->wlock);
    free(p);
    return 1;
}

/* ---- events ---- */
int CreateEventA(int sa, int manual, int initial, const char *name)
{
    (void)sa; (void)name; /* names are not shared between processes here */
    struct event *e = calloc(1, sizeof *e);
    if (!e) return fail(ERROR_NOT_ENOUGH_MEMORY);
    e->manual = manual != 0;
    e->signaled = initial != 0;
    pthread_mutex_lock(&L);
    struct event **ne = realloc(evs, (nevs + 1) * sizeof *ne);
    if (!ne) { pthread_mutex_unlock(&L); free(e); return fail(ERROR_NOT_ENOUGH_MEMORY); }
    evs = ne;
    evs[nevs] = e;
    int h = EV_BASE + nevs++;
    pthread_mutex_unlock(&L);
    last_error = 0;
    return h;
}
int CreateEvent(int sa, int manual, int initial, const char *name)
{
    return CreateEventA(sa, manual, initial, name);
}

/* ---- reading ---- */
/* Moves bytes for p's pending read, without the lock, until it is complete (returns 1,
 * status in *st) or `limit` has passed (returns 0).  Always makes at least one attempt. */
static int drive(struct port *p, int64_t limit, int32_t *st)
{
    uint32_t iv = p->rd.to.ReadIntervalTimeout, mu = p->rd.to.ReadTotalTimeoutMultiplier;
    uint32_t co = p->rd.to.ReadTotalTimeoutConstant, n = p->rd.n;
    int immediate = iv == MAXD && mu == 0 && co == 0;   /* return what is queued */
    int first = iv == MAXD && mu == MAXD && co != 0 && co != MAXD; /* return on first byte */
    int64_t end = first ? ms_after(p->rd.start, co)
                : immediate ? INF : ms_after(p->rd.start, (uint64_t)mu * n + co);
    int64_t ivl = (immediate || first || iv == 0) ? 0 : (int64_t)iv * 1000000LL;
    *st = ST_OK;
    for (;;) {
        ssize_t r = read(p->fd, p->rd.buf + p->rd.got, n - p->rd.got);
        if (r > 0) { p->rd.got += r; p->rd.last = now_ns(); }
        else if (r == 0) { if (!p->is_tty) return 1; } /* end of file; a raw tty reads 0 when empty */
        else if (errno != EAGAIN && errno != EINTR) { if (!p->rd.got) *st = ST_FAIL; return 1; }
        if (p->rd.got == n || immediate || (first && p->rd.got)) return 1;
        int64_t now = now_ns();
        if (now >= end || (ivl && p->rd.got && now - p->rd.last >= ivl)) return 1;
        if (flag_on(&p->rd.cancel) || flag_on(&p->closing)) { *st = ST_CANCELLED; return 1; }
        if (now >= limit) return 0;
        int64_t wake = end < limit ? end : limit;
        if (ivl && p->rd.got && p->rd.last + ivl < wake) wake = p->rd.last + ivl;
        struct pollfd pf = { p->fd, POLLIN, 0 };
        if (poll(&pf, 1, poll_ms(wake)) > 0 && !(pf.revents & POLLIN)
            && (pf.revents & (POLLHUP | POLLERR | POLLNVAL))) {
            if (!p->rd.got) *st = ST_FAIL; /* line gone */
            return 1;
        }
    }
}
/* Lock held.  Works on read number `seq` of p until it completes or `limit` passes. */
static void pump(struct port *p, uint32_t seq, int64_t limit)
{
    int tried = 0;
    p->busy++; /* keeps p alive while the lock is let go */
    while (p->rd.active && p->rd.seq == seq) {
        if (tried && now_ns() >= limit) break;
        if (!p->rd.driving) {
            int32_t st;
            p->rd.driving = 1;
            pthread_mutex_unlock(&L);
            int done = drive(p, limit, &st);
            pthread_mutex_lock(&L);
            p->rd.driving = 0;
            if (done) rd_complete(p, st);
            else if (p->rd.cancel) rd_complete(p, ST_CANCELLED);
            pthread_cond_broadcast(&C);
        } else if (limit != 0) {
            wait_until(limit);
        }
        tried = 1;
    }
    p->busy--;
    pthread_cond_broadcast(&C);
}

static int file_io(struct port *p, uint8_t *buf, uint32_t n, OVL *ovl, int wr, uint32_t *done)
{
    off_t off = ovl ? (off_t)(((uint64_t)(uint32_t)ovl->OffsetHigh << 32) | (uint32_t)ovl->Offset) : -1;
    *done = 0;
    while (*done < n) {
        ssize_t r;
        if (off >= 0) r = wr ? pwrite(p->fd, buf + *done, n - *done, off + *done)
                             : pread(p->fd, buf + *done, n - *done, off + *done);
        else r = wr ? write(p->fd, buf + *done, n - *done) : read(p->fd, buf + *done, n - *done);
        if (r < 0 && errno == EINTR) continue;
        if (r < 0) return errno;
        if (r == 0) break;
        *done += r;
    }
    return 0;
}

/* Status -> BOOL result, filling the count and GetLastError */
static int finish(int32_t st, uint32_t got, int *count)
{
    if (count) *count = (int)got;
    switch (st) {
    case ST_OK: last_error = 0; return 1;
    case ST_CANCELLED: return fail(ERROR_OPERATION_ABORTED);
    case ST_EOF: return fail(ERROR_HANDLE_EOF);
    default: return fail(ERROR_GEN_FAILURE);
    }
}

int ReadFile(int h, void *buf, int n, int *nread, void *lpo)
{
    OVL *ovl = lpo;
    if (nread) *nread = 0;
    if (n < 0 || (!buf && n)) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    p->busy++;
    /* a read still pending (abandoned by its caller) is ended before the new one starts */
    while (p->rd.active) { rd_abort(p); if (p->rd.active) wait_until(INF); }
    if (p->closing) {
        p->busy--;
        pthread_cond_broadcast(&C);
        pthread_mutex_unlock(&L);
        return fail(ERROR_INVALID_HANDLE);
    }
    if (ovl) { ovl->Internal = ST_PENDING; ovl->InternalHigh = 0; ev_set(ovl->hEvent, 0); }
    if (p->is_reg || n == 0) {
        uint32_t got = 0;
        int32_t st = ST_OK;
        pthread_mutex_unlock(&L);
        int e = n ? file_io(p, buf, n, ovl, 0, &got) : 0;
        if (e) st = ST_FAIL;
        else if (ovl && n && !got) st = ST_EOF;
        pthread_mutex_lock(&L);
        p->busy--;
        if (ovl) { ovl->Internal = st; ovl->InternalHigh = got; ev_set(ovl->hEvent, 1); }
        pthread_cond_broadcast(&C);
        pthread_mutex_unlock(&L);
        if (e) return fail(werr(e));
        return finish(st, got, nread);
    }
    struct res r = { 0, 0, 0 };
    uint32_t seq = ++p->seq;
    p->rd.active = 1; p->rd.driving = 0; p->rd.cancel = 0;
    p->rd.buf = buf; p->rd.n = n; p->rd.got = 0; p->rd.seq = seq;
    p->rd.ovl = ovl; p->rd.ev = ovl ? ovl->hEvent : 0;
    p->rd.start = p->rd.last = now_ns();
    p->rd.to = p->to;
    p->rd.res = &r;
    pump(p, seq, ovl ? 0 : INF); /* overlapped: one try now, the rest when waited for */
    p->busy--;
    pthread_cond_broadcast(&C);
    if (!r.done) {
        p->rd.res = NULL;
        pthread_mutex_unlock(&L);
        return fail(ERROR_IO_PENDING);
    }
    pthread_mutex_unlock(&L);
    return finish(r.st, r.got, nread);
}

/* ---- writing ---- */
static int32_t tx(struct port *p, const uint8_t *buf, uint32_t n, OVL *ovl, uint32_t *done)
{
    *done = 0;
    if (p->is_reg) return file_io(p, (uint8_t *)buf, n, ovl, 1, done) ? ST_FAIL : ST_OK;
    int64_t end = ms_after(now_ns(), (uint64_t)p->to.WriteTotalTimeoutMultiplier * n
                                     + p->to.WriteTotalTimeoutConstant);
    while (*done < n) {
        ssize_t r = write(p->fd, buf + *done, n - *done);
        if (r > 0) { *done += r; continue; }
        if (r < 0 && errno != EAGAIN && errno != EINTR) return ST_FAIL;
        if (flag_on(&p->closing)) return ST_CANCELLED;
        if (now_ns() >= end) break; /* write timeout: success with fewer bytes */
        struct pollfd pf = { p->fd, POLLOUT, 0 };
        poll(&pf, 1, poll_ms(end));
    }
    return ST_OK;
}

int WriteFile(int h, const void *buf, int n, int *nwritten, void *lpo)
{
    OVL *ovl = lpo;
    if (nwritten) *nwritten = 0;
    if (n < 0 || (!buf && n)) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    p->busy++;
    if (ovl) { ovl->Internal = ST_PENDING; ovl->InternalHigh = 0; ev_set(ovl->hEvent, 0); }
    pthread_mutex_unlock(&L);

    uint32_t done = 0;
    pthread_mutex_lock(&p->wlock);
    int32_t st = tx(p, buf, (uint32_t)n, ovl, &done);
    pthread_mutex_unlock(&p->wlock);

    pthread_mutex_lock(&L);
    p->busy--;
    if (st == ST_OK) p->tx_empty = 1;
    if (ovl) { ovl->Internal = st; ovl->InternalHigh = done; ev_set(ovl->hEvent, 1); }
    pthread_cond_broadcast(&C);
    pthread_mutex_unlock(&L);
    return finish(st, done, nwritten);
}

int TransmitCommChar(int h, unsigned char c)
{
    int n = 0;
    return WriteFile(h, &c, 1, &n, NULL) && n == 1 ? 1 : (last_error ? 0 : fail(ERROR_GEN_FAILURE));
}

/* ---- waiting ---- */
int WaitForSingleObject(int h, int ms)
{
    int64_t deadline = (uint32_t)ms == MAXD ? INF : now_ns() + (int64_t)(uint32_t)ms * 1000000LL;
    int tried = 0;
    pthread_mutex_lock(&L);
    for (;;) {
        struct event *e = ev_get(h);
        if (!e) { pthread_mutex_unlock(&L); last_error = ERROR_INVALID_HANDLE; return WAIT_FAILED; }
        if (e->signaled) {
            if (!e->manual) e->signaled = 0;
            pthread_mutex_unlock(&L);
            return 0;
        }
        if (tried && now_ns() >= deadline) { pthread_mutex_unlock(&L); return WAIT_TIMEOUT; }
        struct port *p = NULL;
        for (int i = 0; i < nports && !p; i++)
            if (ports[i] && ports[i]->rd.active && ports[i]->rd.ev == h) p = ports[i];
        if (p) pump(p, p->rd.seq, deadline); /* the wait moves the read's bytes */
        else wait_until(deadline);
        tried = 1;
    }
}

int GetOverlappedResult(int h, void *lpo, int *count, int bWait)
{
    OVL *ovl = lpo;
    if (!ovl) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    if (p->rd.active && p->rd.ovl == ovl) pump(p, p->rd.seq, bWait ? INF : 0);
    int32_t st = ovl->Internal;
    uint32_t got = (uint32_t)ovl->InternalHigh;
    pthread_mutex_unlock(&L);
    if (st == ST_PENDING) return fail(ERROR_IO_INCOMPLETE);
    return finish(st, got, count);
}

/* ---- comm state ---- */
int GetCommState(int h, DCB *d)
{
    if (!d) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    *d = p->dcb; /* as set; a pty itself keeps only speed and stop bits (always 8N) */
    pthread_mutex_unlock(&L);
    last_error = 0;
    return 1;
}

int SetCommState(int h, DCB *d)
{
    if (!d || d->ByteSize < 5 || d->ByteSize > 8 || d->Parity > 4 || d->StopBits > 2)
        return fail(ERROR_INVALID_PARAMETER);
    speed_t sp = 0;
    for (size_t i = 0; i < NBAUDS; i++)
        if (bauds[i].rate == d->BaudRate) sp = bauds[i].sp;
    if (!sp) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    if (p->is_tty) {
        struct termios t;
        if (tcgetattr(p->fd, &t)) { int e = errno; pthread_mutex_unlock(&L); return fail(werr(e)); }
        make_raw(&t);
        cfsetispeed(&t, sp);
        cfsetospeed(&t, sp);
        static const tcflag_t cs[] = { CS5, CS6, CS7, CS8 };
        t.c_cflag = (t.c_cflag & ~(CSIZE | PARENB | PARODD | CMSPAR | CSTOPB | CRTSCTS)) | cs[d->ByteSize - 5];
        if (d->Parity) t.c_cflag |= PARENB;
        if (d->Parity == 1 || d->Parity == 3) t.c_cflag |= PARODD;
        if (d->Parity >= 3) t.c_cflag |= CMSPAR;
        if (d->StopBits) t.c_cflag |= CSTOPB; /* 1.5 and 2 */
        if ((d->Flags & F_OUTXCTS) || ((d->Flags >> RTS_SHIFT) & 3) == 2) t.c_cflag |= CRTSCTS;
        t.c_iflag &= ~INPCK;
        if ((d->Flags & F_PARITY) && d->Parity) t.c_iflag |= INPCK;
        if (d->Flags & F_OUTX) t.c_iflag |= IXON;
        if (d->Flags & F_INX) t.c_iflag |= IXOFF;
        t.c_cc[VSTART] = d->XonChar;
        t.c_cc[VSTOP] = d->XoffChar;
        if (tcsetattr(p->fd, TCSANOW, &t)) { int e = errno; pthread_mutex_unlock(&L); return fail(werr(e)); }
    }
    unsigned dtr = (d->Flags >> DTR_SHIFT) & 3, rts = (d->Flags >> RTS_SHIFT) & 3;
    if (dtr < 2) mline(p, TIOCM_DTR, dtr == 1);
    if (rts < 2) mline(p, TIOCM_RTS, rts == 1);
    p->dcb = *d;
    p->dcb.DCBlength = sizeof(DCB);
    pthread_mutex_unlock(&L);
    last_error = 0;
    return 1;
}

/* "baud=38400 parity=N data=8 stop=1" (also to/xon/odsr/octs/dtr/rts/idsr=...),
 * or the old MODE form "9600,n,8,1"; a leading "COMn:" is skipped.  */
static int onoff(const char *v, int *on)
{
    if (!strcasecmp(v, "on")) *on = 1;
    else if (!strcasecmp(v, "off")) *on = 0;
    else return 0;
    return 1;
}
static int set_parity(DCB *d, const char *v)
{
    const char *l = strchr("noems", tolower((unsigned char)v[0]));
    if (!v[0] || v[1] || !l) return 0;
    d->Parity = (uint8_t)(l - "noems");
    return 1;
}
static int set_stop(DCB *d, const char *v)
{
    if (!strcmp(v, "1")) d->StopBits = 0;
    else if (!strcmp(v, "1.5")) d->StopBits = 1;
    else if (!strcmp(v, "2")) d->StopBits = 2;
    else return 0;
    return 1;
}
static int set_num(const char *v, long lo, long hi, long *out)
{
    char *e;
    long x = strtol(v, &e, 10);
    if (!*v || *e || x < lo || x > hi) return 0;
    *out = x;
    return 1;
}

int BuildCommDCBA(const char *def, DCB *out)
{
    if (!def || !out) return fail(ERROR_INVALID_PARAMETER);
    char s[256];
    snprintf(s, sizeof s, "%s", def);
    DCB d = *out;
    char *q = s;
    while (isspace((unsigned char)*q)) q++;
    if (!strncasecmp(q, "COM", 3)) {
        char *c = strchr(q, ':');
        if (!c) return fail(ERROR_INVALID_PARAMETER);
        q = c + 1;
    }
    int baud_set = 0, stop_set = 0, ok = 1;
    long x;
    if (strchr(q, '=')) {
        for (char *sv, *tok = strtok_r(q, " \t", &sv); tok && ok; tok = strtok_r(NULL, " \t", &sv)) {
            char *v = strchr(tok, '=');
            if (!v) { ok = 0; break; }
            *v++ = 0;
            int on;
            if (!strcasecmp(tok, "baud")) {
                ok = set_num(v, 1, 0x7FFFFFFF, &x);
                if (ok) { d.BaudRate = (uint32_t)x; baud_set = 1; }
            } else if (!strcasecmp(tok, "parity")) ok = set_parity(&d, v);
            else if (!strcasecmp(tok, "data")) { ok = set_num(v, 5, 8, &x); if (ok) d.ByteSize = (uint8_t)x; }
            else if (!strcasecmp(tok, "stop")) { ok = set_stop(&d, v); stop_set = ok; }
            else if (!strcasecmp(tok, "to")) ok = onoff(v, &on);
            else if (!strcasecmp(tok, "xon")) {
                ok = onoff(v, &on);
                if (ok) d.Flags = on ? (d.Flags | F_OUTX | F_INX) : (d.Flags & ~(F_OUTX | F_INX));
            } else if (!strcasecmp(tok, "odsr")) {
                ok = onoff(v, &on);
                if (ok) d.Flags = on ? (d.Flags | F_OUTXDSR) : (d.Flags & ~F_OUTXDSR);
            } else if (!strcasecmp(tok, "octs")) {
                ok = onoff(v, &on);
                if (ok) d.Flags = on ? (d.Flags | F_OUTXCTS) : (d.Flags & ~F_OUTXCTS);
            } else if (!strcasecmp(tok, "idsr")) {
                ok = onoff(v, &on);
                if (ok) d.Flags = on ? (d.Flags | (1u << 6)) : (d.Flags & ~(1u << 6));
            } else if (!strcasecmp(tok, "dtr")) {
                unsigned m = !strcasecmp(v, "off") ? 0 : !strcasecmp(v, "on") ? 1 : !strcasecmp(v, "hs") ? 2 : 9;
                ok = m != 9;
                if (ok) d.Flags = (d.Flags & ~(3u << DTR_SHIFT)) | (m << DTR_SHIFT);
            } else if (!strcasecmp(tok, "rts")) {
                unsigned m = !strcasecmp(v, "off") ? 0 : !strcasecmp(v, "on") ? 1
                           : !strcasecmp(v, "hs") ? 2 : !strcasecmp(v, "tg") ? 3 : 9;
                ok = m != 9;
                if (ok) d.Flags = (d.Flags & ~(3u << RTS_SHIFT)) | (m << RTS_SHIFT);
            } else ok = 0;
        }
    } else {
        /* baud[,parity[,data[,stop]]]; two-digit bauds are the MODE abbreviations */
        char *sv, *f[5] = { 0 };
        int nf = 0;
        for (char *tok = strtok_r(q, ", \t", &sv); tok; tok = strtok_r(NULL, ", \t", &sv))
            if (nf < 5) f[nf++] = tok; else ok = 0;
        if (nf < 1 || nf > 4 || !set_num(f[0], 1, 0x7FFFFFFF, &x)) ok = 0;
        if (ok) {
            static const long ab[][2] = { {11, 110}, {15, 150}, {30, 300}, {60, 600}, {12, 1200},
                                          {24, 2400}, {48, 4800}, {96, 9600}, {19, 19200} };
            for (size_t i = 0; i < sizeof ab / sizeof ab[0]; i++)
                if (x == ab[i][0]) x = ab[i][1];
            d.BaudRate = (uint32_t)x;
            baud_set = 1;
        }
        if (ok && nf > 1) ok = set_parity(&d, f[1]);
        if (ok && nf > 2) { ok = set_num(f[2], 5, 8, &x); if (ok) d.ByteSize = (uint8_t)x; }
        if (ok && nf > 3) { ok = set_stop(&d, f[3]); stop_set = ok; }
    }
    if (!ok) return fail(ERROR_INVALID_PARAMETER);
    if (baud_set && d.BaudRate == 110 && !stop_set) d.StopBits = 2;
    d.DCBlength = sizeof(DCB);
    d.Flags |= F_BINARY;
    d.Flags = (d.Flags & ~F_PARITY) | (d.Parity ? F_PARITY : 0);
    if (!strchr(def, '=') || !strcasestr(def, "xon=")) d.Flags &= ~(F_OUTX | F_INX);
    if (!strcasestr(def, "octs=")) d.Flags &= ~F_OUTXCTS;
    if (!strcasestr(def, "odsr=")) d.Flags &= ~F_OUTXDSR;
    *out = d;
    last_error = 0;
    return 1;
}
int BuildCommDCB(const char *def, DCB *out) { return BuildCommDCBA(def, out); }

int GetCommTimeouts(int h, COMMTIMEOUTS *t)
{
    if (!t) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (p) *t = p->to;
    pthread_mutex_unlock(&L);
    return p ? 1 : fail(ERROR_INVALID_HANDLE);
}

int SetCommTimeouts(int h, COMMTIMEOUTS *t)
{
    if (!t || (t->ReadIntervalTimeout == MAXD && t->ReadTotalTimeoutMultiplier == MAXD
               && t->ReadTotalTimeoutConstant == MAXD))
        return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (p) p->to = *t; /* a read already pending keeps the timeouts it started with */
    pthread_mutex_unlock(&L);
    return p ? 1 : fail(ERROR_INVALID_HANDLE);
}

/* Linux tty queues have fixed sizes; the call only checks the handle. */
int SetupComm(int h, int in_q, int out_q)
{
    (void)in_q; (void)out_q;
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    pthread_mutex_unlock(&L);
    return p ? 1 : fail(ERROR_INVALID_HANDLE);
}

int PurgeComm(int h, int flags)
{
    if (flags & ~0xF) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    if (flags & 0x2) rd_abort(p); /* PURGE_RXABORT; writes never stay pending (TXABORT) */
    if (p->is_tty && (flags & 0xC))
        tcflush(p->fd, (flags & 0xC) == 0xC ? TCIOFLUSH : (flags & 0x8) ? TCIFLUSH : TCOFLUSH);
    pthread_mutex_unlock(&L);
    last_error = 0;
    return 1;
}

/* The error and status pointers come as 32-bit Integers from clsRS232 and are not written. */
int ClearCommError(int h, int lpErrors, int lpStat)
{
    (void)lpErrors; (void)lpStat;
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    pthread_mutex_unlock(&L);
    return p ? 1 : fail(ERROR_INVALID_HANDLE);
}

int EscapeCommFunction(int h, int func)
{
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    int ok = 1;
    switch (func) {
    case 1: if (p->is_tty) tcflow(p->fd, TCOOFF); break; /* SETXOFF */
    case 2: if (p->is_tty) tcflow(p->fd, TCOON); break;  /* SETXON */
    case 3: mline(p, TIOCM_RTS, 1); break;
    case 4: mline(p, TIOCM_RTS, 0); break;
    case 5: mline(p, TIOCM_DTR, 1); break;
    case 6: mline(p, TIOCM_DTR, 0); break;
    case 7: break;                                        /* RESETDEV */
    case 8: if (p->is_tty) ioctl(p->fd, TIOCSBRK); break;
    case 9: if (p->is_tty) ioctl(p->fd, TIOCCBRK); break;
    default: ok = 0;
    }
    pthread_mutex_unlock(&L);
    return ok ? 1 : fail(ERROR_INVALID_PARAMETER);
}

int GetCommModemStatus(int h, int *status)
{
    if (!status) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    int m = 0, s = 0;
    if (p->is_tty && ioctl(p->fd, TIOCMGET, &m) == 0) { /* a pty has no lines: all off */
        if (m & TIOCM_CTS) s |= 0x10;
        if (m & TIOCM_DSR) s |= 0x20;
        if (m & TIOCM_RNG) s |= 0x40;
        if (m & TIOCM_CAR) s |= 0x80;
    }
    pthread_mutex_unlock(&L);
    *status = s;
    return 1;
}

int SetCommMask(int h, int mask)
{
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (p) { p->mask = (uint32_t)mask; p->mask_gen++; p->tx_empty = 0; }
    pthread_mutex_unlock(&L);
    return p ? 1 : fail(ERROR_INVALID_HANDLE);
}

/* Completes before returning, also when given an OVERLAPPED (its event is then set).
 * EV_RXCHAR reports bytes waiting in the input queue; EV_TXEMPTY follows each
 * completed write.  A SetCommMask or CloseHandle meanwhile ends it with mask 0. */
int WaitCommEvent(int h, int *mask, OVL *ovl)
{
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    if (!p) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_HANDLE); }
    if (!p->mask) { pthread_mutex_unlock(&L); return fail(ERROR_INVALID_PARAMETER); }
    uint32_t gen = p->mask_gen, ev = 0;
    p->busy++;
    for (;;) {
        uint32_t m = p->mask;
        int avail = 0;
        if ((m & EV_TXEMPTY) && p->tx_empty) { ev |= EV_TXEMPTY; p->tx_empty = 0; }
        if ((m & EV_RXCHAR) && ioctl(p->fd, FIONREAD, &avail) == 0 && avail > 0) ev |= EV_RXCHAR;
        if (ev || p->closing || p->mask_gen != gen) break;
        pthread_mutex_unlock(&L);
        struct pollfd pf = { p->fd, (m & EV_RXCHAR) ? POLLIN : 0, 0 };
        if (poll(&pf, 1, (int)(SLICE / 1000000)) > 0 && !(pf.revents & POLLIN))
            usleep(SLICE / 1000); /* hung-up line: do not spin */
        pthread_mutex_lock(&L);
    }
    p->busy--;
    if (mask) *mask = (int)ev;
    if (ovl) { ovl->Internal = ST_OK; ovl->InternalHigh = 0; ev_set(ovl->hEvent, 1); }
    pthread_cond_broadcast(&C);
    pthread_mutex_unlock(&L);
    last_error = 0;
    return 1;
}

/* A serial port drains its output; any other fd (Mono's FileStream handles are fds) is fsync'd. */
int FlushFileBuffers(int h)
{
    pthread_mutex_lock(&L);
    struct port *p = port_get(h);
    int tty = p && p->is_tty;
    if (p) p->busy++;
    pthread_mutex_unlock(&L);
    int r = tty ? tcdrain(h) : fsync(h), e = errno;
    if (p) {
        pthread_mutex_lock(&L);
        p->busy--;
        pthread_cond_broadcast(&C);
        pthread_mutex_unlock(&L);
    }
    if (r) return fail(werr(e));
    last_error = 0;
    return 1;
}

int GetLastError(void) { return last_error; }

int QueryPerformanceFrequency(int64_t *f)
{
    if (!f) return fail(ERROR_NOACCESS);
    *f = 1000000000LL; /* nanoseconds of CLOCK_MONOTONIC */
    return 1;
}
int QueryPerformanceCounter(int64_t *c)
{
    if (!c) return fail(ERROR_NOACCESS);
    *c = now_ns();
    return 1;
}

void RtlMoveMemory(void *dst, const void *src, int64_t len)
{
    if (len > 0) memmove(dst, src, (size_t)len);
}

__attribute__((noreturn)) void ExitProcess(int code) { exit(code); }

/* ---- DORVONIA: processes, reboot and machine settings ---- */
static void note(const char *fmt, ...)
{
    const char *f = getenv("STANDIN_LOG");
    FILE *o = f && *f ? fopen(f, "a") : stderr;
    if (!o) return;
    va_list a;
    va_start(a, fmt);
    vfprintf(o, fmt, a);
    va_end(a);
    fputc('\n', o);
    if (o != stderr) fclose(o);
}

int GetCurrentProcess(void) { return PROCESS_H; }

int OpenProcessToken(int process, int access, int *token)
{
    (void)access;
    if (process != PROCESS_H) return fail(ERROR_INVALID_HANDLE);
    *token = TOKEN_H;
    last_error = 0;
    return 1;
}

#pragma pack(push, 1)
typedef struct { uint32_t LowPart; int32_t HighPart; } LUID;
typedef struct { uint32_t PrivilegeCount; LUID Luid; uint32_t Attributes; } TOKEN_PRIVILEGES1;
#pragma pack(pop)
#define SE_SHUTDOWN_PRIVILEGE 19

int LookupPrivilegeValueA(const char *system, const char *name, LUID *luid)
{
    (void)system;
    if (!name || strcasecmp(name, "SeShutdownPrivilege")) return fail(ERROR_NO_SUCH_PRIVILEGE);
    *luid = (LUID){ SE_SHUTDOWN_PRIVILEGE, 0 };
    last_error = 0;
    return 1;
}

int AdjustTokenPrivileges(int token, int disable_all, TOKEN_PRIVILEGES1 *ps, int len, int prev, int ret_len)
{
    (void)len; (void)prev; (void)ret_len;
    if (token != TOKEN_H) return fail(ERROR_INVALID_HANDLE);
    if (disable_all) shutdown_priv = 0;
    else if (ps && ps->PrivilegeCount && ps->Luid.LowPart == SE_SHUTDOWN_PRIVILEGE && !ps->Luid.HighPart)
        shutdown_priv = (ps->Attributes & 2) != 0; /* SE_PRIVILEGE_ENABLED */
    last_error = 0;
    return 1;
}

/* Shutdown, reboot and power-off (not log-off) need the privilege enabled. */
int ExitWindowsEx(int flags, int reason)
{
    if ((flags & 0xB) && !shutdown_priv) return fail(ERROR_PRIVILEGE_NOT_HELD);
    note("ExitWindowsEx %d %d", flags, reason);
    last_error = 0;
    return 1;
}

int GetComputerNameA(char *buf, int *size)
{
    if (!size) return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    int n = (int)strlen(computer_name);
    if (!buf || *size <= n) {
        *size = n + 1;
        pthread_mutex_unlock(&L);
        return fail(ERROR_BUFFER_OVERFLOW);
    }
    memcpy(buf, computer_name, n + 1);
    pthread_mutex_unlock(&L);
    *size = n;
    last_error = 0;
    return 1;
}

/* At most 15 characters: letters, digits and ! @ # $ % ^ & ' ) ( . - _ { } ~ */
int SetComputerNameA(const char *name)
{
    size_t n = name ? strlen(name) : 0;
    if (!n || n > 15) return fail(ERROR_INVALID_PARAMETER);
    for (size_t i = 0; i < n; i++)
        if (!isalnum((unsigned char)name[i]) && !strchr("!@#$%^&')(.-_{}~", name[i]))
            return fail(ERROR_INVALID_PARAMETER);
    pthread_mutex_lock(&L);
    memcpy(computer_name, name, n + 1);
    pthread_mutex_unlock(&L);
    note("SetComputerName %s", name);
    last_error = 0;
    return 1;
}

/* The clock is only recorded, never set: SYSTEMTIME year, month, day of week, day, hour, minute,
   second, milliseconds. */
int SetLocalTime(const uint16_t *st)
{
    static const int days[] = { 31, 29, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31 };
    if (!st || st[0] < 1601 || st[0] > 30827 || st[1] < 1 || st[1] > 12 || st[3] < 1 ||
        st[3] > days[st[1] - 1] || st[4] > 23 || st[5] > 59 || st[6] > 59 || st[7] > 999)
        return fail(ERROR_INVALID_PARAMETER);
    note("SetLocalTime %04u-%02u-%02u %02u:%02u:%02u", st[0], st[1], st[3], st[4], st[5], st[6]);
    last_error = 0;
    return 1;
}

/* The screensaver timeout (seconds) and on/off switch, kept here. */
int SystemParametersInfoA(int action, int param, void *pv, int winini)
{
    switch (action) {
    case 14: if (!pv) return fail(ERROR_INVALID_PARAMETER); *(int *)pv = ss_timeout; break; /* SPI_GETSCREENSAVETIMEOUT */
    case 15: ss_timeout = param; break;                                                    /* SPI_SETSCREENSAVETIMEOUT */
    case 16: if (!pv) return fail(ERROR_INVALID_PARAMETER); *(int *)pv = ss_active; break;  /* SPI_GETSCREENSAVEACTIVE */
    case 17: ss_active = param != 0; break;                                                /* SPI_SETSCREENSAVEACTIVE */
    default: return fail(ERROR_INVALID_PARAMETER);
    }
    if (action == 15 || action == 17) note("SystemParametersInfo %d %d %d", action, param, winini);
    last_error = 0;
    return 1;
}

#define DRIVE_NO_ROOT_DIR 1
#define DRIVE_REMOVABLE 2
#define DRIVE_FIXED 3
static int sys_removable(const char *fmt, dev_t d)
{
    char path[96], c = 0;
    snprintf(path, sizeof path, fmt, major(d), minor(d));
    FILE *f = fopen(path, "r");
    if (f) { c = (char)fgetc(f); fclose(f); }
    return c == '1';
}
int GetDriveTypeA(const char *root)
{
    const char *p = root && *root ? root : ".";
    struct stat st;
    char real[PATH_MAX];
    if (stat(p, &st) || !S_ISDIR(st.st_mode) || !realpath(p, real)) return DRIVE_NO_ROOT_DIR;
    if (!strncmp(real, "/media/", 7) || !strncmp(real, "/run/media/", 11)
        || sys_removable("/sys/dev/block/%u:%u/removable", st.st_dev)
        || sys_removable("/sys/dev/block/%u:%u/../removable", st.st_dev)) /* a partition's disk */
        return DRIVE_REMOVABLE;
    return DRIVE_FIXED;
}

/* ---- DORVONIA: sound (winmm), accepted and recorded ---- */
int PlaySoundA(const char *sound, int hmod, int flags)
{
    (void)hmod;
    note("PlaySound %s 0x%x", sound ? sound : "(null)", flags);
    return 1;
}
int waveOutSetVolume(int hwo, int volume)
{
    note("waveOutSetVolume %d 0x%08x", hwo, volume);
    return 0; /* MMSYSERR_NOERROR */
}
int auxSetVolume(int device, int volume)
{
    note("auxSetVolume %d 0x%08x", device, volume);
    return 0;
}

/* ---- DORVONIA: Enhanced Write Filter (ewfapi.dll); C: is the PC's protected volume ---- */
#define EWF_HANDLE 0x3F000000 /* below the event handles, above any fd */
static int ewf_handle(int h) { return h == EWF_HANDLE ? 1 : fail(ERROR_INVALID_HANDLE); }
/* volume: UTF-16 "\\.\C:" */
int EwfMgrOpenProtected(const uint16_t *volume)
{
    static const char c[] = "\\\\.\\C:";
    for (int i = 0; i < (int)sizeof c; i++)
        if (!volume || volume[i] > 127 || tolower(volume[i]) != tolower((unsigned char)c[i])) {
            last_error = ERROR_FILE_NOT_FOUND;
            return -1; /* INVALID_HANDLE_VALUE */
        }
    last_error = 0;
    return EWF_HANDLE;
}
/* EWF_VOLUME_CONFIG begins with Type (EWF_RAM 1) and State (EWF_ENABLED 0).  It lies in the low
   2 GB, as on the 32-bit PC, since the program reads the pointer with IntPtr.ToInt32. */
void *EwfMgrGetProtectedVolumeConfig(int h)
{
    static int32_t *cfg;
    if (!ewf_handle(h)) return NULL;
    if (!cfg) {
        void *p = mmap(NULL, 4096, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
        if (p == MAP_FAILED) { last_error = ERROR_NOT_ENOUGH_MEMORY; return NULL; }
        cfg = p;
        cfg[0] = 1;
    }
    last_error = 0;
    return cfg;
}
int EwfMgrCommit(int h)
{
    if (!ewf_handle(h)) return 0;
    note("EwfMgrCommit C:");
    last_error = 0;
    return 1;
}
int EwfMgrEnable(int h) { if (!ewf_handle(h)) return 0; last_error = 0; return 1; }
int EwfMgrClose(int h) { if (!ewf_handle(h)) return 0; last_error = 0; return 1; }

/* ---- DORVONIA: SUSI GPIO (Susi.dll); the library loads, this PC has no GPIO ---- */
int SusiDllInit(void) { return 1; }
int SusiIOAvailable(void) { return 0; }
int SusiIOSetDirection(uint8_t pin, uint8_t io, int *mask) { (void)pin; (void)io; (void)mask; return 0; }
int SusiIOWriteEx(uint8_t pin, int status) { (void)pin; (void)status; return 0; }
