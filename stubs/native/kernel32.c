/* Stand-in for the Windows call LoadLibraryExA (kernel32), which SEERResourceClass declares; not
 * Windows. Built as libkernel32.so. A resource module here is a UTF-8 text file whose line N holds
 * string N; its text is kept in a table that LoadStringW (user32.c, libUser32.so) reads too. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_MODULES 64

static struct {
    char *path;
    char *text;
} modules[MAX_MODULES];

/* The text of the module behind a handle, or NULL for an unknown handle. */
const char *seer_module_text(long long handle)
{
    if (handle < 1 || handle > MAX_MODULES)
        return NULL;
    return modules[handle - 1].text;
}

/* Reads the module at path ("\" taken as "/"); a path already loaded gives its handle again.
 * Returns a handle from 1 to MAX_MODULES, or 0 when the file can't be read or the table is full. */
long long LoadLibraryExA(const char *path, long long file, int flags)
{
    char *unix_path, *p, *text;
    FILE *f;
    long size;
    int i;

    (void)file;
    (void)flags;
    if (path == NULL)
        return 0;
    unix_path = strdup(path);
    for (p = unix_path; *p; p++)
        if (*p == '\\')
            *p = '/';
    for (i = 0; i < MAX_MODULES && modules[i].path != NULL; i++)
        if (strcmp(modules[i].path, unix_path) == 0) {
            free(unix_path);
            return i + 1;
        }
    f = fopen(unix_path, "rb");
    if (i == MAX_MODULES || f == NULL || fseek(f, 0, SEEK_END) != 0 || (size = ftell(f)) < 0) {
        if (f != NULL)
            fclose(f);
        free(unix_path);
        return 0;
    }
    rewind(f);
    text = malloc(size + 1);
    size = (long)fread(text, 1, size, f);
    text[size] = '\0';
    fclose(f);
    modules[i].path = unix_path;
    modules[i].text = text;
    return i + 1;
}
