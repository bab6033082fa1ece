/* Stand-in for the Windows call LoadLibraryExA (kernel32), which SEERResourceClass declares; not
 * Windows. Built as libkernel32.so. A resource module here is a UTF-8 text file whose line N holds
 * string N; its text is kept in a table that LoadStringW (user32.c, libUser32.so) reads too. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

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

/* Reads the module file at path ("\" taken as "/"); a path already loaded gives its handle again.
 * Returns a handle from 1 to MAX_MODULES, or 0 when no regular file can be read there or the table
 * is full. */
long long LoadLibraryExA(const char *path, long long file, int flags)
{
    char *unix_path, *p, *text = NULL;
    FILE *f;
    struct stat st;
    int i;

    (void)file;
    (void)flags;
    unix_path = strdup(path);
    for (p = unix_path; *p; p++)
        if (*p == '\\')
            *p = '/';
    for (i = 0; i < MAX_MODULES && modules[i].path != NULL; i++)
        if (strcmp(modules[i].path, unix_path) == 0) {
            free(unix_path);
            return i + 1;
        }
    f = i < MAX_MODULES ? fopen(unix_path, "rb") : NULL;
    if (f != NULL && fstat(fileno(f), &st) == 0 && S_ISREG(st.st_mode) && (text = malloc(st.st_size + 1)) != NULL)
        text[fread(text, 1, st.st_size, f)] = '\0';
    if (f != NULL)
        fclose(f);
    if (text == NULL) {
        free(unix_path);
        return 0;
    }
    modules[i].path = unix_path;
    modules[i].text = text;
    return i + 1;
}
