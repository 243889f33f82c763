/* Stand-in de la asociación de ficheros del shell de Windows, que abre un .pdf con su visor.
 * Process.Start(<carpeta del exe>\AYUDA.pdf) llega en Mono a su propio process_create, que rechaza
 * un fichero sin permiso de ejecución y no lo pasa a xdg-open. Cargada con LD_PRELOAD, un .pdf
 * legible cuenta como ejecutable (access X_OK) y su execve arranca xdg-open con él, que lo abre con
 * el visor del sistema. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

static int es_pdf(const char *ruta)
{
    size_t n = ruta ? strlen(ruta) : 0;

    return n > 4 && strcasecmp(ruta + n - 4, ".pdf") == 0;
}

int access(const char *ruta, int modo)
{
    static int (*real)(const char *, int);

    if (!real)
        real = (int (*)(const char *, int))dlsym(RTLD_NEXT, "access");
    if ((modo & X_OK) && es_pdf(ruta))
        return real(ruta, R_OK);
    return real(ruta, modo);
}

int execve(const char *ruta, char *const argv[], char *const envp[])
{
    static int (*real)(const char *, char *const[], char *const[]);
    char *const visor[] = {"xdg-open", (char *)ruta, NULL};

    if (!real)
        real = (int (*)(const char *, char *const[], char *const[]))dlsym(RTLD_NEXT, "execve");
    if (es_pdf(ruta))
        return execvpe("xdg-open", visor, envp);
    return real(ruta, argv, envp);
}
