/*
 * Stands in for: FTD2XX.DLL, the FTDI D2XX driver of the scan tool's USB chip, with the FT_*
 * functions that 001_OBDScanV420/src/FTDI_USB.vb declares.
 *
 * Device 0 is the scan tool stand-in (stubs/obdtool): FT_Open opens the pseudo-terminal (or its
 * COM link) named by the environment variable FTD2XX_PORT; without it, or when it cannot be
 * opened, FT_Open reports FT_DEVICE_NOT_FOUND. Mono finds this library under the declared name
 * "FTD2XX.DLL" through the dllmap in build/mono.config (MONO_CONFIG).
 *
 * Calling as the VB Declare statements are marshalled by Mono: Integer -> int, Short -> short,
 * Byte -> unsigned char, ByRef Integer -> int *, and ByVal String -> a VBByRefStr buffer of the
 * string in UTF-8 that Mono copies back into the string after the call (the first "length of the
 * string" bytes). On Windows that buffer is the string in the ANSI code page (1252), which is
 * what the device sees. So FT_Write sends the string's characters as code page 1252 bytes (Chr(&HC9)
 * goes out as the byte 0xC9) and FT_Read hands the received bytes back as code page 1252 characters
 * (Asc gives back the byte), both encoded in UTF-8 for Mono.
 */
#include <errno.h>
#include <fcntl.h>
#include <poll.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

#define FT_OK 0
#define FT_INVALID_HANDLE 1
#define FT_DEVICE_NOT_FOUND 2
#define FT_DEVICE_NOT_OPENED 3
#define FT_IO_ERROR 4
#define FT_INVALID_PARAMETER 6

#define HANDLE 1

static int dev_fd = -1;
static int read_timeout_ms; /* 0: wait until the bytes asked for arrive, as the driver does */

/* code page 1252 characters 0x80..0x9F (the rest of 0x00..0xFF equals Unicode) */
static const unsigned short cp1252[32] = {
	0x20AC, 0x0081, 0x201A, 0x0192, 0x201E, 0x2026, 0x2020, 0x2021,
	0x02C6, 0x2030, 0x0160, 0x2039, 0x0152, 0x008D, 0x017D, 0x008F,
	0x0090, 0x2018, 0x2019, 0x201C, 0x201D, 0x2022, 0x2013, 0x2014,
	0x02DC, 0x2122, 0x0161, 0x203A, 0x0153, 0x009D, 0x017E, 0x0178,
};

static unsigned int byte_to_char(unsigned char b)
{
	return b >= 0x80 && b < 0xA0 ? cp1252[b - 0x80] : b;
}

static unsigned char char_to_byte(unsigned int c)
{
	int i;

	if (c < 0x80 || (c >= 0xA0 && c < 0x100))
		return (unsigned char)c;
	for (i = 0; i < 32; i++)
		if (cp1252[i] == c)
			return (unsigned char)(0x80 + i);
	return '?';
}

/** Decodes one UTF-8 character at *p, advancing *p. */
static unsigned int utf8_next(const unsigned char **p)
{
	const unsigned char *s = *p;
	unsigned int c = *s++;
	int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;

	if (more)
		c &= 0x3F >> more;
	while (more-- && (*s & 0xC0) == 0x80)
		c = c << 6 | (*s++ & 0x3F);
	*p = s;
	return c;
}

static int utf8_put(unsigned int c, char *out)
{
	if (c < 0x80) {
		out[0] = (char)c;
		return 1;
	}
	if (c < 0x800) {
		out[0] = (char)(0xC0 | c >> 6);
		out[1] = (char)(0x80 | (c & 0x3F));
		return 2;
	}
	out[0] = (char)(0xE0 | c >> 12);
	out[1] = (char)(0x80 | ((c >> 6) & 0x3F));
	out[2] = (char)(0x80 | (c & 0x3F));
	return 3;
}

static int valid(int h)
{
	return h == HANDLE && dev_fd >= 0;
}

static long ms_now(void)
{
	struct timespec ts;

	clock_gettime(CLOCK_MONOTONIC, &ts);
	return ts.tv_sec * 1000L + ts.tv_nsec / 1000000L;
}

int FT_Open(short device, int *handle)
{
	const char *port = getenv("FTD2XX_PORT");
	struct termios tio;

	if (device != 0 || !port || !*port)
		return FT_DEVICE_NOT_FOUND;
	if (dev_fd >= 0)
		return FT_DEVICE_NOT_OPENED;
	dev_fd = open(port, O_RDWR | O_NOCTTY);
	if (dev_fd < 0)
		return FT_DEVICE_NOT_FOUND;
	if (tcgetattr(dev_fd, &tio) == 0) {
		cfmakeraw(&tio);
		tcsetattr(dev_fd, TCSANOW, &tio);
	}
	tcflush(dev_fd, TCIFLUSH);
	read_timeout_ms = 0;
	*handle = HANDLE;
	return FT_OK;
}

int FT_Close(int h)
{
	if (!valid(h))
		return FT_INVALID_HANDLE;
	close(dev_fd);
	dev_fd = -1;
	return FT_OK;
}

/**
 * Reads size bytes, waiting up to the read timeout, into the string buffer (as UTF-8 of code page
 * 1252 characters, no longer than the string it replaces).
 */
int FT_Read(int h, char *buffer, int size, int *returned)
{
	const unsigned char *p = (const unsigned char *)buffer;
	int room = 0, got = 0, used = 0;
	long deadline = ms_now() + read_timeout_ms;

	*returned = 0;
	if (!valid(h))
		return FT_INVALID_HANDLE;
	while (*p) {                    /* the string's length in characters */
		utf8_next(&p);
		room++;
	}
	while (got < size) {
		struct pollfd pf = { dev_fd, POLLIN, 0 };
		long left = read_timeout_ms ? deadline - ms_now() : -1;
		unsigned char b;
		char enc[3];
		int n;

		if (read_timeout_ms && left <= 0)
			break;
		if (poll(&pf, 1, (int)left) <= 0)
			break;
		if (read(dev_fd, &b, 1) != 1)
			return FT_IO_ERROR;
		n = utf8_put(byte_to_char(b), enc);
		if (used + n > room)
			break;
		memcpy(buffer + used, enc, n);
		used += n;
		got++;
	}
	*returned = got;
	return FT_OK;
}

/** Sends size characters of the string as code page 1252 bytes. */
int FT_Write(int h, char *buffer, int size, int *written)
{
	const unsigned char *p = (const unsigned char *)buffer;
	unsigned char *out;
	int n = 0, off = 0, i;

	*written = 0;
	if (!valid(h))
		return FT_INVALID_HANDLE;
	if (size < 0)
		return FT_INVALID_PARAMETER;
	out = malloc(size + 1);
	if (!out)
		return FT_IO_ERROR;
	while (n < size)                /* the string may hold NUL characters */
		out[n++] = char_to_byte(utf8_next(&p));
	while (off < n) {
		ssize_t w = write(dev_fd, out + off, n - off);

		if (w < 0 && errno != EINTR) {
			free(out);
			return FT_IO_ERROR;
		}
		if (w > 0)
			off += (int)w;
	}
	/* Mono copies the buffer back into the string: leave it valid (ASCII, same length) */
	for (i = 0; buffer + i < (char *)p; i++)
		if ((unsigned char)buffer[i] >= 0x80)
			buffer[i] = '?';
	free(out);
	*written = n;
	return FT_OK;
}

int FT_SetBaudRate(int h, int baud)
{
	(void)baud;
	return valid(h) ? FT_OK : FT_INVALID_HANDLE;
}

int FT_SetDataCharacteristics(int h, unsigned char bits, unsigned char stop, unsigned char parity)
{
	(void)bits; (void)stop; (void)parity;
	return valid(h) ? FT_OK : FT_INVALID_HANDLE;
}

int FT_SetFlowControl(int h, short flow, unsigned char xon, unsigned char xoff)
{
	(void)flow; (void)xon; (void)xoff;
	return valid(h) ? FT_OK : FT_INVALID_HANDLE;
}

int FT_ResetDevice(int h)
{
	return valid(h) ? FT_OK : FT_INVALID_HANDLE;
}

int FT_SetDtr(int h) { return valid(h) ? FT_OK : FT_INVALID_HANDLE; }
int FT_ClrDtr(int h) { return valid(h) ? FT_OK : FT_INVALID_HANDLE; }
int FT_SetRts(int h) { return valid(h) ? FT_OK : FT_INVALID_HANDLE; }
int FT_ClrRts(int h) { return valid(h) ? FT_OK : FT_INVALID_HANDLE; }
int FT_SetBreakOn(int h) { return valid(h) ? FT_OK : FT_INVALID_HANDLE; }
int FT_SetBreakOff(int h) { return valid(h) ? FT_OK : FT_INVALID_HANDLE; }

/** CTS, DSR and DCD of a connected tool. */
int FT_GetModemStatus(int h, int *status)
{
	if (!valid(h))
		return FT_INVALID_HANDLE;
	*status = 0x10 | 0x20 | 0x80;
	return FT_OK;
}

/** Mask 1 empties the receive queue, 2 the transmit queue. */
int FT_Purge(int h, int mask)
{
	if (!valid(h))
		return FT_INVALID_HANDLE;
	if (mask & 1)
		tcflush(dev_fd, TCIFLUSH);
	if (mask & 2)
		tcflush(dev_fd, TCOFLUSH);
	return FT_OK;
}

int FT_GetQueueStatus(int h, int *rx)
{
	if (!valid(h))
		return FT_INVALID_HANDLE;
	if (ioctl(dev_fd, FIONREAD, rx) < 0)
		return FT_IO_ERROR;
	return FT_OK;
}

int FT_GetStatus(int h, int *rx, int *tx, int *events)
{
	int rc = FT_GetQueueStatus(h, rx);

	if (rc != FT_OK)
		return rc;
	*tx = 0;
	*events = 0;
	return FT_OK;
}

int FT_GetEventStatus(int h, int *events)
{
	if (!valid(h))
		return FT_INVALID_HANDLE;
	*events = 0;
	return FT_OK;
}

int FT_SetChars(int h, unsigned char event, unsigned char event_on, unsigned char error, unsigned char error_on)
{
	(void)event; (void)event_on; (void)error; (void)error_on;
	return valid(h) ? FT_OK : FT_INVALID_HANDLE;
}

/** The read timeout bounds FT_Read; writes always complete. */
int FT_SetTimeouts(int h, int read_ms, int write_ms)
{
	(void)write_ms;
	if (!valid(h))
		return FT_INVALID_HANDLE;
	read_timeout_ms = read_ms;
	return FT_OK;
}

int FT_SetLatencyTimer(int h, unsigned char ms)
{
	(void)ms;
	return valid(h) ? FT_OK : FT_INVALID_HANDLE;
}
