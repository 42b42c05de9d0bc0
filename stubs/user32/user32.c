/* Stand-in for Windows' user32.dll (a part of the operating system that Linux lacks), built into
 * libuser32.so next to ElviLin.exe, where Mono looks for "user32". GetWindowLong/SetWindowLong keep
 * each window's long values; SetWindowLong returns the previous value, as Windows does. keybd_event
 * injects nothing: Mono's WinForms keeps its own keyboard state. */
#include <stdint.h>
#include <stdlib.h>

struct window_long { intptr_t hwnd; int index; int value; struct window_long *next; };
static struct window_long *longs;

static struct window_long *find(intptr_t hwnd, int index, int create)
{
    struct window_long *w;
    for (w = longs; w; w = w->next)
        if (w->hwnd == hwnd && w->index == index) return w;
    if (!create) return NULL;
    w = calloc(1, sizeof *w);
    w->hwnd = hwnd; w->index = index; w->next = longs; longs = w;
    return w;
}

int GetWindowLong(intptr_t hwnd, int index)
{
    struct window_long *w = find(hwnd, index, 0);
    return w ? w->value : 0;
}

int SetWindowLong(intptr_t hwnd, int index, int value)
{
    struct window_long *w = find(hwnd, index, 1);
    int previous = w->value;
    w->value = value;
    return previous;
}

void keybd_event(unsigned char vk, unsigned char scan, int flags, int extra)
{
    (void)vk; (void)scan; (void)flags; (void)extra;
}
