/* Stands in for a real serial adapter's parity and modem lines when the "serial port" is a pty.
   Preloaded (LD_PRELOAD) into Mono so SerialPort.Open works on a socat pty pair:
   - a pty drops odd parity, so tcsetattr fails with EINVAL: retry it without PARENB/PARODD;
   - a pty has no modem lines, so TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC fail with ENOTTY:
     on a tty that answers so, they succeed, and TIOCMGET reports the lines last set
     plus CTS, DSR and CD as a connected adapter would. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <termios.h>
#include <unistd.h>

static int lines = TIOCM_DTR | TIOCM_RTS;

int tcsetattr(int fd, int act, const struct termios *t)
{
	static int (*real)(int, int, const struct termios *);
	if (!real)
		real = dlsym(RTLD_NEXT, "tcsetattr");
	int r = real(fd, act, t);
	if (r == -1 && errno == EINVAL && (t->c_cflag & (PARENB | PARODD))) {
		struct termios c = *t;
		c.c_cflag &= ~(PARENB | PARODD);
		r = real(fd, act, &c);
	}
	return r;
}

int ioctl(int fd, unsigned long req, ...)
{
	static int (*real)(int, unsigned long, ...);
	va_list ap;
	va_start(ap, req);
	void *arg = va_arg(ap, void *);
	va_end(ap);
	if (!real)
		real = dlsym(RTLD_NEXT, "ioctl");
	int r = real(fd, req, arg);
	if (r == -1 && errno == ENOTTY && isatty(fd) &&
	    (req == TIOCMGET || req == TIOCMSET || req == TIOCMBIS || req == TIOCMBIC)) {
		int *bits = arg;
		if (!bits)
			return 0;
		if (req == TIOCMGET)
			*bits = lines | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
		else if (req == TIOCMSET)
			lines = *bits;
		else if (req == TIOCMBIS)
			lines |= *bits;
		else
			lines &= ~*bits;
		return 0;
	}
	return r;
}
