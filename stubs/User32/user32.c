/*
 * Stand-in for the user32.dll entry points the IDE (003) declares, for Mono on Linux, where the
 * IDE's windows are Mono's own and no Windows window manager exists. Built as libUser32.so and
 * reached through the dllmap in prog-studio.exe.config.
 *
 * It keeps the state these calls manage for each window handle and answers from it:
 *   LockWindowUpdate   one locked window at a time (0 unlocks); locking while another window
 *                      is locked fails, as on Windows
 *   GetWindowLongA / SetWindowLongA   the long values of a window (SetWindowLongA returns the
 *                      previous value, 0 for a value never set)
 *   GetScrollPos / SetScrollPos       the scroll position of a window's bar (SetScrollPos returns
 *                      the previous position)
 *   ShowScrollBar      records whether a window's bar is shown
 * Painting, messages and window updates are Mono's: BeginPaint, EndPaint and GetUpdateRect report
 * no update region, and SendMessageA reaches no window procedure (0, message not handled).
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

typedef struct Entry { intptr_t hwnd; int32_t index; int32_t value; struct Entry *next; } Entry;

static Entry *longs = NULL;      /* GetWindowLong / SetWindowLong */
static Entry *scrolls = NULL;    /* GetScrollPos / SetScrollPos, index = bar */
static Entry *bars = NULL;       /* ShowScrollBar, index = bar, value = shown */
static intptr_t locked = 0;

static Entry *find(Entry **list, intptr_t hwnd, int32_t index, int create)
{
    for (Entry *e = *list; e; e = e->next)
        if (e->hwnd == hwnd && e->index == index) return e;
    if (!create) return NULL;
    Entry *e = calloc(1, sizeof(Entry));
    e->hwnd = hwnd; e->index = index; e->next = *list; *list = e;
    return e;
}

int32_t LockWindowUpdate(int32_t hwnd)
{
    if (hwnd == 0) { int32_t wasLocked = locked != 0; locked = 0; return wasLocked; }
    if (locked != 0 && locked != hwnd) return 0;
    locked = hwnd;
    return 1;
}

int32_t GetWindowLongA(intptr_t hwnd, int32_t index)
{
    Entry *e = find(&longs, hwnd, index, 0);
    return e ? e->value : 0;
}

int32_t SetWindowLongA(intptr_t hwnd, int32_t index, int32_t value)
{
    Entry *e = find(&longs, hwnd, index, 1);
    int32_t previous = e->value;
    e->value = value;
    return previous;
}

int32_t GetScrollPos(int32_t hwnd, int32_t bar)
{
    Entry *e = find(&scrolls, hwnd, bar, 0);
    return e ? e->value : 0;
}

int32_t SetScrollPos(int32_t hwnd, int32_t bar, int32_t pos, int32_t redraw)
{
    Entry *e = find(&scrolls, hwnd, bar, 1);
    int32_t previous = e->value;
    e->value = pos;
    return previous;
}

int32_t ShowScrollBar(intptr_t hwnd, int32_t bar, int32_t show)
{
    find(&bars, hwnd, bar, 1)->value = show != 0;
    return 1;
}

int32_t SendMessageA(int32_t hwnd, int32_t msg, int32_t wparam, int32_t lparam)
{
    return 0;
}

typedef struct { int32_t left, top, right, bottom; } RECT;

int32_t GetUpdateRect(intptr_t hwnd, RECT *rect, int32_t erase)
{
    if (rect) memset(rect, 0, sizeof(RECT));
    return 0;
}

intptr_t BeginPaint(intptr_t hwnd, void *paint)
{
    return 0;
}

int32_t EndPaint(intptr_t hwnd, void *paint)
{
    return 1;
}
