/* Stand-in for the Windows calls LoadLibraryExA and FreeLibrary (kernel32), which SEERResourceClass
 * declares; not Windows. Built as libkernel32.so. A resource module here is a UTF-8 text file whose
 * line N holds string N; its text is kept in a table that LoadStringW (user32.c, libUser32.so) reads
 * too. As on Windows, a module handle is an address: that of the module's entry in the table. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define MAX_MODULES 64

static struct module {
    char *path;
    char *text;
    int loads;
} modules[MAX_MODULES];

/* The entry behind a handle, or NULL for an unknown or freed handle. */
static struct module *find_module(intptr_t handle)
{
    int i;

    for (i = 0; i < MAX_MODULES; i++)
        if (handle == (intptr_t)&modules[i] && modules[i].loads > 0)
            return &modules[i];
    return NULL;
}

/* The text of the module behind a handle, or NULL for an unknown handle. */
const char *seer_module_text(intptr_t handle)
{
    struct module *m = find_module(handle);

    return m != NULL ? m->text : NULL;
}

/* Reads the module file at path ("\" taken as "/"); a path already loaded gives its handle again
 * and counts one more load. Returns the handle, or 0 when no regular file can be read there or the
 * table is full. */
intptr_t LoadLibraryExA(const char *path, intptr_t file, int flags)
{
    char *unix_path, *p, *text = NULL;
    FILE *f;
    struct stat st;
    int i, free_slot = -1;

    (void)file;
    (void)flags;
    unix_path = strdup(path);
    for (p = unix_path; *p; p++)
        if (*p == '\\')
            *p = '/';
    for (i = 0; i < MAX_MODULES; i++) {
        if (modules[i].loads > 0 && strcmp(modules[i].path, unix_path) == 0) {
            free(unix_path);
            modules[i].loads++;
            return (intptr_t)&modules[i];
        }
        if (modules[i].loads == 0 && free_slot < 0)
            free_slot = i;
    }
    f = free_slot >= 0 ? fopen(unix_path, "rb") : NULL;
    if (f != NULL && fstat(fileno(f), &st) == 0 && S_ISREG(st.st_mode) && (text = malloc(st.st_size + 1)) != NULL)
        text[fread(text, 1, st.st_size, f)] = '\0';
    if (f != NULL)
        fclose(f);
    if (text == NULL) {
        free(unix_path);
        return 0;
    }
    modules[free_slot].path = unix_path;
    modules[free_slot].text = text;
    modules[free_slot].loads = 1;
    return (intptr_t)&modules[free_slot];
}

/* Counts one load of the module less, and drops it after its last. Returns 0 for an unknown handle. */
int FreeLibrary(intptr_t handle)
{
    struct module *m = find_module(handle);

    if (m == NULL)
        return 0;
    if (--m->loads == 0) {
        free(m->path);
        free(m->text);
        m->path = m->text = NULL;
    }
    return 1;
}
