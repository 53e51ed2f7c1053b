/*
 * Stands in for: the modem lines of a real serial port (RS-232 DTR/RTS/CTS/DSR/CD), on a pseudo-terminal.
 *
 * Mono's SerialPort (libMonoPosixHelper, serial.c) reads and sets the modem lines with
 * ioctl(TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC) when the port is opened (DtrEnable/RtsEnable), and a
 * pseudo-terminal refuses those requests with ENOTTY, so SerialPort.Open throws
 * "Inappropriate ioctl for device". Loaded with LD_PRELOAD into the Mono process, this library wraps
 * ioctl: when the real call fails with ENOTTY for one of those requests it succeeds instead, and
 * TIOCMGET reports the lines of a connected tool (CTS, DSR, CD, DTR, RTS). Every other call passes
 * through unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

typedef int (*ioctl_fn)(int, unsigned long, void *);

int ioctl(int fd, unsigned long request, ...)
{
	static ioctl_fn real_ioctl;
	va_list ap;
	void *arg;
	int rc;

	va_start(ap, request);
	arg = va_arg(ap, void *);
	va_end(ap);

	if (!real_ioctl)
		real_ioctl = (ioctl_fn)dlsym(RTLD_NEXT, "ioctl");
	rc = real_ioctl(fd, request, arg);
	if (rc == -1 && errno == ENOTTY) {
		switch (request) {
		case TIOCMGET:
			if (arg)
				*(int *)arg = TIOCM_CTS | TIOCM_DSR | TIOCM_CD | TIOCM_DTR | TIOCM_RTS;
			return 0;
		case TIOCMSET:
		case TIOCMBIS:
		case TIOCMBIC:
			return 0;
		}
	}
	return rc;
}
