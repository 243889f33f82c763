/* Stand-in para abrir un pseudo-terminal como puerto serie con el SerialPort de Mono.
 * Mono lee y cambia las líneas RTS/DTR (TIOCMGET/TIOCMSET, TIOCMBIS/TIOCMBIC) y, para
 * velocidades sin constante B como 128000, usa TIOCGSERIAL/TIOCSSERIAL; un pty no admite ninguna y
 * Open() falla. Cargada con LD_PRELOAD, esta ioctl deja pasar esas peticiones cuando la real falla
 * (TIOCMGET contesta con todas las líneas a cero).
 * Además, lo que se escribe en un pty está ya en la entrada del otro lado, y DiscardOutBuffer
 * (tcflush TCOFLUSH) lo borraría de allí; en una línea real esos bytes ya habrían salido. En un pty,
 * tcflush no vacía la salida. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <termios.h>
#include <unistd.h>

int ioctl(int fd, unsigned long peticion, ...)
{
    static int (*real)(int, unsigned long, void *);
    va_list ap;
    void *arg;
    int r;

    va_start(ap, peticion);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    r = real(fd, peticion, arg);
    if (r == -1 && peticion == TIOCMGET) {
        *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    if (r == -1 && (peticion == TIOCMSET || peticion == TIOCMBIS || peticion == TIOCMBIC || peticion == TIOCGSERIAL || peticion == TIOCSSERIAL)) {
        errno = 0;
        return 0;
    }
    return r;
}

int tcflush(int fd, int cola)
{
    static int (*real)(int, int);
    const char *nombre = ttyname(fd);

    if (!real)
        real = (int (*)(int, int))dlsym(RTLD_NEXT, "tcflush");
    if (nombre && strncmp(nombre, "/dev/pts/", 9) == 0) {
        if (cola == TCOFLUSH)
            return 0;
        if (cola == TCIOFLUSH)
            cola = TCIFLUSH;
    }
    return real(fd, cola);
}
