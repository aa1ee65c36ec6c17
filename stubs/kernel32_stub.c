/*
 * Stand-in for the Windows serial port calls of kernel32.dll, for running SYVETO under Mono on
 * Linux. SYVETO.exe.config maps "kernel32.dll" to this library (dllmap, only off Windows). Only
 * the calls the program makes are here: CreateFile, GetCommState, SetCommState,
 * GetCommTimeouts, SetCommTimeouts, ReadFile, WriteFile, TransmitCommChar, ClearCommError and
 * CloseHandle.
 * A port name such as "COM3" or "\\.\COM12" is opened as a path relative to the working folder,
 * where a device stand-in links its pseudo-terminal. Handles are file descriptors (above 0),
 * -1 means failure.
 *
 * Loaded with LD_PRELOAD, the same library also lets the modem-line ioctls succeed on a
 * pseudo-terminal, so that Mono's System.IO.Ports.SerialPort can open it.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <poll.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

typedef struct {
    int32_t DCBlength, BaudRate, fBitFields;
    int16_t wReserved, XonLim, XoffLim;
    uint8_t ByteSize, Parity, StopBits, XonChar, XoffChar, ErrorChar, EofChar, EvtChar;
    int16_t wReserved1;
} DCB;

typedef struct {
    uint32_t ReadIntervalTimeout, ReadTotalTimeoutMultiplier, ReadTotalTimeoutConstant;
    uint32_t WriteTotalTimeoutMultiplier, WriteTotalTimeoutConstant;
} COMMTIMEOUTS;

#define MAX_PORTS 64

static struct {
    int fd;
    dev_t dev;
    ino_t ino;
    COMMTIMEOUTS timeouts;
} ports[MAX_PORTS];
static int port_count;

static int find(intptr_t handle)
{
    for (int i = 0; i < port_count; i++)
        if (ports[i].fd == handle)
            return i;
    return -1;
}

intptr_t CreateFile(const char *name, int access, int share, void *security, int disposition,
                    int flags, void *template_file)
{
    struct stat st;
    if (strncmp(name, "\\\\.\\", 4) == 0)
        name += 4;
    if (port_count == MAX_PORTS || stat(name, &st) != 0 || !S_ISCHR(st.st_mode))
        return -1;
    for (int i = 0; i < port_count; i++)
        if (ports[i].dev == st.st_rdev && ports[i].ino == st.st_ino)
            return -1; /* share mode 0: the port is already held */
    int fd = open(name, O_RDWR | O_NOCTTY);
    if (fd < 0)
        return -1;
    if (!isatty(fd)) {
        close(fd);
        return -1;
    }
    struct termios tio;
    tcgetattr(fd, &tio);
    cfmakeraw(&tio);
    tio.c_cc[VMIN] = 0;
    tio.c_cc[VTIME] = 0;
    tcsetattr(fd, TCSANOW, &tio);
    tcflush(fd, TCIOFLUSH);
    memset(&ports[port_count], 0, sizeof ports[0]);
    ports[port_count].fd = fd;
    ports[port_count].dev = st.st_rdev;
    ports[port_count].ino = st.st_ino;
    port_count++;
    return fd;
}

int CloseHandle(intptr_t handle)
{
    int i = find(handle);
    if (i < 0)
        return 0;
    close(ports[i].fd);
    ports[i] = ports[--port_count];
    return 1;
}

static const struct { int rate; speed_t speed; } speeds[] = {
    {1200, B1200}, {2400, B2400}, {4800, B4800}, {9600, B9600},
    {19200, B19200}, {38400, B38400}, {57600, B57600}, {115200, B115200}};

int GetCommState(intptr_t handle, DCB *dcb)
{
    struct termios tio;
    if (find(handle) < 0 || tcgetattr(handle, &tio) != 0)
        return 0;
    memset(dcb, 0, sizeof *dcb);
    dcb->DCBlength = sizeof *dcb;
    for (unsigned i = 0; i < sizeof speeds / sizeof speeds[0]; i++)
        if (cfgetospeed(&tio) == speeds[i].speed)
            dcb->BaudRate = speeds[i].rate;
    dcb->ByteSize = (tio.c_cflag & CSIZE) == CS7 ? 7 : 8;
    dcb->Parity = !(tio.c_cflag & PARENB) ? 0 : (tio.c_cflag & PARODD) ? 1 : 2;
    dcb->StopBits = (tio.c_cflag & CSTOPB) ? 2 : 0;
    return 1;
}

int SetCommState(intptr_t handle, const DCB *dcb)
{
    struct termios tio;
    if (find(handle) < 0 || tcgetattr(handle, &tio) != 0)
        return 0;
    for (unsigned i = 0; i < sizeof speeds / sizeof speeds[0]; i++)
        if (dcb->BaudRate == speeds[i].rate)
            cfsetspeed(&tio, speeds[i].speed);
    tio.c_cflag &= ~(CSIZE | PARENB | PARODD | CSTOPB);
    tio.c_cflag |= (dcb->ByteSize == 7 ? CS7 : CS8) | CREAD | CLOCAL;
    if (dcb->Parity == 1)
        tio.c_cflag |= PARENB | PARODD;
    if (dcb->Parity == 2)
        tio.c_cflag |= PARENB;
    if (dcb->StopBits == 2)
        tio.c_cflag |= CSTOPB;
    return tcsetattr(handle, TCSANOW, &tio) == 0;
}

int GetCommTimeouts(intptr_t handle, COMMTIMEOUTS *timeouts)
{
    int i = find(handle);
    if (i < 0)
        return 0;
    *timeouts = ports[i].timeouts;
    return 1;
}

int SetCommTimeouts(intptr_t handle, const COMMTIMEOUTS *timeouts)
{
    int i = find(handle);
    if (i < 0)
        return 0;
    ports[i].timeouts = *timeouts;
    return 1;
}

static long long now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1000LL + ts.tv_nsec / 1000000;
}

/* Win32 rules: the total timeout is multiplier x bytes + constant (none when both are 0); the
 * interval timeout runs between two bytes once the first has come; MAXDWORD as interval with
 * both totals 0 returns at once with what is there. A timeout is no error. */
int ReadFile(intptr_t handle, uint8_t *buffer, int count, int *read_count)
{
    int i = find(handle);
    if (read_count)
        *read_count = 0;
    if (i < 0)
        return 0;
    COMMTIMEOUTS t = ports[i].timeouts;
    int immediate = t.ReadIntervalTimeout == UINT32_MAX && !t.ReadTotalTimeoutMultiplier &&
                    !t.ReadTotalTimeoutConstant;
    int total = t.ReadTotalTimeoutMultiplier || t.ReadTotalTimeoutConstant;
    long long deadline = now_ms() + (long long)t.ReadTotalTimeoutMultiplier * count +
                         t.ReadTotalTimeoutConstant;
    int done = 0;
    while (done < count) {
        int wait = -1;
        if (immediate)
            wait = 0;
        else if (total)
            wait = (int)(deadline - now_ms() > 0 ? deadline - now_ms() : 0);
        if (done > 0 && t.ReadIntervalTimeout && !immediate &&
            (wait < 0 || (uint32_t)wait > t.ReadIntervalTimeout))
            wait = (int)t.ReadIntervalTimeout;
        struct pollfd p = {(int)handle, POLLIN, 0};
        int r = poll(&p, 1, wait);
        if (r < 0 && errno == EINTR)
            continue;
        if (r <= 0)
            break;
        ssize_t n = read((int)handle, buffer + done, count - done);
        if (n <= 0)
            break;
        done += n;
    }
    if (read_count)
        *read_count = done;
    return 1;
}

int WriteFile(intptr_t handle, const uint8_t *buffer, int count, int *written)
{
    int done = 0;
    if (find(handle) >= 0)
        while (done < count) {
            ssize_t n = write((int)handle, buffer + done, count - done);
            if (n <= 0)
                break;
            done += n;
        }
    if (written)
        *written = done;
    return done == count;
}

int TransmitCommChar(intptr_t handle, uint8_t c)
{
    return find(handle) >= 0 && write((int)handle, &c, 1) == 1;
}

/* No line errors here: errors are 0 and the COMSTAT is flags, input queue, output queue. */
int ClearCommError(intptr_t handle, uint32_t *errors, uint32_t *stat)
{
    int in = 0, out = 0;
    if (find(handle) < 0 || ioctl((int)handle, FIONREAD, &in) != 0)
        return 0;
    ioctl((int)handle, TIOCOUTQ, &out);
    if (errors)
        *errors = 0;
    if (stat) {
        stat[0] = 0;
        stat[1] = (uint32_t)in;
        stat[2] = (uint32_t)out;
    }
    return 1;
}

/* Preloaded: Mono's SerialPort sets DTR and RTS, which a pseudo-terminal refuses. */
int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int r = real_ioctl(fd, request, arg);
    if (r == -1 && (errno == ENOTTY || errno == EINVAL) &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        errno = 0;
        return 0;
    }
    return r;
}
