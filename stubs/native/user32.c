/* Stand-in for the Windows call LoadStringW (User32), which SEERResourceClass declares; not
 * Windows. Built as libUser32.so, linked to libkernel32.so, whose table of modules it reads:
 * string N is line N of the module's UTF-8 text, copied out as UTF-16. */
#include <stddef.h>
#include <stdint.h>

const char *seer_module_text(intptr_t handle);

/* Copies string id of the module into buffer, at most max - 1 UTF-16 units and a closing 0.
 * Returns the units copied; 0 for an unknown handle or id. */
int LoadStringW(intptr_t handle, int id, uint16_t *buffer, int max)
{
    const unsigned char *s = (const unsigned char *)seer_module_text(handle);
    int line = 1, n = 0;

    if (s == NULL || id < 1 || buffer == NULL || max < 1)
        return 0;
    for (; *s && line < id; s++)
        if (*s == '\n')
            line++;
    if (line < id)
        return 0;
    while (*s && *s != '\n' && *s != '\r') {
        uint32_t c = *s++;
        int extra = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;

        if (extra)
            c &= 0x3F >> extra;
        for (; extra > 0 && (*s & 0xC0) == 0x80; extra--)
            c = (c << 6) | (*s++ & 0x3F);
        if (c >= 0x10000) {
            if (n + 2 > max - 1)
                break;
            c -= 0x10000;
            buffer[n++] = (uint16_t)(0xD800 | (c >> 10));
            buffer[n++] = (uint16_t)(0xDC00 | (c & 0x3FF));
        } else {
            if (n + 1 > max - 1)
                break;
            buffer[n++] = (uint16_t)c;
        }
    }
    buffer[n] = 0;
    return n;
}
