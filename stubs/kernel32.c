/* Stand-in for the one kernel32 call Form1 makes, LoadLibraryA, built as libkernel32.so beside the
 * program where Mono looks for "kernel32": it loads the library at a Windows-style path. */
#include <dlfcn.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

intptr_t LoadLibraryA(const char *path)
{
    char *unix_path = strdup(path);
    if (!unix_path) return 0;
    for (char *c = unix_path; *c; c++)
        if (*c == '\\') *c = '/';
    void *library = dlopen(unix_path, RTLD_NOW | RTLD_GLOBAL);
    free(unix_path);
    return (intptr_t)library;
}
