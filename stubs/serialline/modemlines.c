/* Stand-in for the modem control lines of a serial line. The serial line here is a pair of
 * pseudo-terminals from socat, and a pseudo-terminal has no modem lines: Mono's SerialPort sets
 * DTR and RTS when it opens a port, and the terminal refuses that with ENOTTY. Loaded with
 * LD_PRELOAD, this answers those requests on a pseudo-terminal as a port with no lines raised. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
	static int (*next_ioctl)(int, unsigned long, void *);
	va_list args;
	void *arg;
	int result;

	va_start(args, request);
	arg = va_arg(args, void *);
	va_end(args);
	if (!next_ioctl)
		next_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
	result = next_ioctl(fd, request, arg);
	if (result == -1 && errno == ENOTTY
	    && (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
		if (request == TIOCMGET)
			*(int *)arg = 0;
		return 0;
	}
	return result;
}
