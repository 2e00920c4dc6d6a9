/* Loader shim for Magick.NET's native library (preloaded by stubs/env.sh; not a stand-in).
 * Magick.Native-Q8-*.dll.so carries its own GLib, and exports it. In a Windows Forms process
 * libgdiplus has already loaded the system GLib, so the library's GLib start-up binds to the
 * system copy and aborts ("cannot register existing type 'gchar'"). Opened with RTLD_DEEPBIND,
 * the library uses its own copy first and both live side by side; every other dlopen is
 * passed on unchanged. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <string.h>

void *dlopen(const char *fichier, int mode)
{
    static void *(*suivant)(const char *, int);
    if (!suivant) suivant = (void *(*)(const char *, int))dlsym(RTLD_NEXT, "dlopen");
    if (fichier && strstr(fichier, "Magick.Native")) mode |= RTLD_DEEPBIND;
    return suivant(fichier, mode);
}
