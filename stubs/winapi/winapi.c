/*
 * Stand-in for the Windows window functions (user32, kernel32, ole32) that PDFView's Declares call,
 * and for the reader plug-in's windows that the control drives through them. This machine has no
 * Windows DLL and no reader: GardeVel.dll.config maps the Declares here.
 *
 * While the browser stand-in (mono-webkit) shows a document, the reader's windows stand under any
 * window this file does not know: the boxes that show the current page, 60 pixels wide, that the
 * control types a page into (AVL_AVPageView) and reads the page from (MsoCommandBar), the zoom
 * box (PAGE_CLASS) that shows the zoom as "100%." and takes a percentage typed in, and a
 * trackbar the page view walkers enable and disable. Its dialogs stand open, top-level, until
 * closed. Each change is written to standard error as one "reader: ..." line.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define WM_SETTEXT 12
#define WM_GETTEXT 13
#define WM_GETTEXTLENGTH 14
#define WM_CLOSE 16
#define WM_KEYDOWN 256
#define VK_RETURN 13
#define GW_HWNDNEXT 2
#define GW_CHILD 5
#define BASE 0x7F000000L

typedef struct {
    const char *cls;
    char text[256];
    int top;        /* a top-level dialog, found by FindWindow */
    int width;
    int enabled;
    int open;
} Wnd;

static Wnd wnds[] = {
    {"msctls_trackbar32", "", 0, 120, 1, 0},
    {"AVL_AVPageView", "", 0, 60, 1, 0},
    {"MsoCommandBar", "", 0, 60, 1, 0},
    {"PAGE_CLASS", "", 0, 80, 1, 0},
    {"#32770", "Print", 1, 400, 1, 0},
    {"#32770", "Save a Copy", 1, 500, 1, 0},
    {"#32770", "Save As", 1, 500, 1, 0},
    {"#32770", "Document Properties", 1, 450, 1, 0},
};
#define COUNT ((int)(sizeof wnds / sizeof wnds[0]))

static Wnd *find(long h)
{
    long i = h - BASE - 1;
    return (i >= 0 && i < COUNT) ? &wnds[i] : NULL;
}

static long handle(int i) { return BASE + 1 + i; }

static void show_page(int page)
{
    for (int i = 0; i < COUNT; i++)
        if (!wnds[i].top && wnds[i].width == 60)
            snprintf(wnds[i].text, sizeof wnds[i].text, "%d", page);
}

static void show_zoom(int zoom)
{
    for (int i = 0; i < COUNT; i++)
        if (strcmp(wnds[i].cls, "PAGE_CLASS") == 0)
            snprintf(wnds[i].text, sizeof wnds[i].text, "%d%%.", zoom);
}

/* Called by the browser stand-in: a document loaded (its address), or none (NULL). */
void ReaderLoad(const char *url)
{
    for (int i = 0; i < COUNT; i++) {
        wnds[i].open = url != NULL;
        wnds[i].enabled = 1;
    }
    if (url == NULL) {
        fprintf(stderr, "reader: closed\n");
        return;
    }
    show_page(1);
    show_zoom(100);
    fprintf(stderr, "reader: open %s\nreader: page 1\n", url);
}

static long next_open(int from, int top)
{
    for (int i = from; i < COUNT; i++)
        if (wnds[i].open && wnds[i].top == top)
            return handle(i);
    return 0;
}

long GetWindow(long hwnd, int cmd)
{
    Wnd *w = find(hwnd);
    if (w == NULL)
        return cmd == GW_CHILD ? next_open(0, 0) : 0;
    return cmd == GW_HWNDNEXT ? next_open((int)(hwnd - BASE), w->top) : 0;
}

long FindWindow(const char *cls, const char *name)
{
    for (int i = 0; i < COUNT; i++)
        if (wnds[i].open && wnds[i].top && (cls == NULL || strcmp(cls, wnds[i].cls) == 0)
            && (name == NULL || strcmp(name, wnds[i].text) == 0))
            return handle(i);
    return 0;
}

static int copy(char *buf, int max, const char *s)
{
    if (buf == NULL || max <= 0)
        return 0;
    int n = (int)strlen(s);
    if (n > max - 1)
        n = max - 1;
    memcpy(buf, s, n);
    buf[n] = 0;
    return n;
}

int GetClassNameA(long hwnd, char *buf, int max)
{
    Wnd *w = find(hwnd);
    return w ? copy(buf, max, w->cls) : 0;
}

int GetWindowText(long hwnd, char *buf, int max)
{
    Wnd *w = find(hwnd);
    return w ? copy(buf, max, w->text) : 0;
}

static int close_window(Wnd *w)
{
    if (!w->open)
        return 1;
    w->open = 0;
    fprintf(stderr, "reader: %s \"%s\" closed\n", w->cls, w->text);
    return 0;
}

long SendMessage(long hwnd, int msg, int wparam, char *lparam)
{
    Wnd *w = find(hwnd);
    if (w == NULL)
        return 0;
    switch (msg) {
    case WM_GETTEXTLENGTH:
        return (long)strlen(w->text);
    case WM_GETTEXT:
        return copy(lparam, wparam, w->text);
    case WM_SETTEXT:
        copy(w->text, sizeof w->text, lparam ? lparam : "");
        fprintf(stderr, "reader: %s text \"%s\"\n", w->cls, w->text);
        return 1;
    case WM_CLOSE:
        return close_window(w);
    }
    return 0;
}

int PostMessageA(long hwnd, int msg, int wparam, int lparam)
{
    Wnd *w = find(hwnd);
    (void)lparam;
    if (w == NULL)
        return 0;
    if (msg == WM_CLOSE)
        close_window(w);
    if (msg == WM_KEYDOWN && wparam == VK_RETURN && w->width == 60 && !w->top) {
        int page = atoi(w->text);
        if (page > 0) {
            show_page(page);
            fprintf(stderr, "reader: page %d\n", page);
        }
    }
    if (msg == WM_KEYDOWN && wparam == VK_RETURN && strcmp(w->cls, "PAGE_CLASS") == 0) {
        int zoom = atoi(w->text);
        if (zoom > 0) {
            show_zoom(zoom);
            fprintf(stderr, "reader: zoom %d%%\n", zoom);
        }
    }
    return 1;
}

int EnableWindow(long hwnd, int enable)
{
    Wnd *w = find(hwnd);
    if (w == NULL)
        return 0;
    int was_disabled = !w->enabled;
    if (w->enabled != (enable != 0)) {
        w->enabled = enable != 0;
        fprintf(stderr, "reader: %s %s\n", w->cls, w->enabled ? "enabled" : "disabled");
    }
    return was_disabled;
}

int IsWindowEnabled(long hwnd)
{
    Wnd *w = find(hwnd);
    return w != NULL && w->enabled;
}

/* The caller's RECT: LEFT, TOP, RIGHT, Bottom. */
int GetWindowRect(long hwnd, int *rect)
{
    Wnd *w = find(hwnd);
    if (w == NULL)
        return 0;
    rect[0] = 0;
    rect[1] = 0;
    rect[2] = w->width;
    rect[3] = 20;
    return 1;
}

int GetTickCount(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (int)(t.tv_sec * 1000 + t.tv_nsec / 1000000);
}

/* The reader answers at once: the wait ends as soon as it starts. */
int WaitForSingleObject(long handle, int ms)
{
    (void)handle;
    (void)ms;
    return 0;
}

void CoFreeUnusedLibraries(void) {}
