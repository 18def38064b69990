/* Stand-in for the Windows user32, gdi32, kernel32 and winmm functions that src/VBTools.vb declares
   and the program calls, plus the frame hand-over of the capture stand-in: StubRegisterFrame makes a
   32 bpp B,G,R,A frame a "dc" the GDI pen / line / pixel calls draw on, StubReleaseFrame ends it.
   Built as libuser32.so; libgdi32.so, libkernel32.so and libwinmm.so are links to it (build.sh). */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/statvfs.h>
#include <sys/utsname.h>

/* ---- gdi32: pens and device contexts on registered frames ---- */
#define MAX_DC 16
#define MAX_PEN 64
#define DC_BASE 0x1000
#define PEN_BASE 0x2000 /* PEN_BASE + 0 is the stock black pen a DC starts with */

typedef struct { int used, style, width; int color; } Pen;
typedef struct { uint8_t *bits; int width, height, stride, x, y, pen; } Dc;
static Pen pens[MAX_PEN] = { { 1, 0, 1, 0 } };
static Dc dcs[MAX_DC];

static Dc *dc_of(int h) { return h >= DC_BASE && h < DC_BASE + MAX_DC && dcs[h - DC_BASE].bits ? &dcs[h - DC_BASE] : NULL; }
static Pen *pen_of(int h) { return h >= PEN_BASE && h < PEN_BASE + MAX_PEN && pens[h - PEN_BASE].used ? &pens[h - PEN_BASE] : NULL; }

intptr_t StubRegisterFrame(void *scan0, int width, int height, int stride)
{
    for (int i = 0; scan0 && i < MAX_DC; i++)
        if (!dcs[i].bits) { dcs[i] = (Dc){ scan0, width, height, stride, 0, 0, PEN_BASE }; return DC_BASE + i; }
    return 0;
}

void StubReleaseFrame(intptr_t dc) { Dc *d = dc_of((int)dc); if (d) d->bits = NULL; }

/* COLORREF is 0x00BBGGRR; the frame holds B,G,R,A bytes. */
static int put_pixel(Dc *d, int x, int y, int color)
{
    if (x < 0 || y < 0 || x >= d->width || y >= d->height) return 0;
    uint8_t *p = d->bits + (intptr_t)y * d->stride + x * 4;
    p[0] = (color >> 16) & 255; p[1] = (color >> 8) & 255; p[2] = color & 255; p[3] = 255;
    return 1;
}

int CreatePen(int style, int width, int color)
{
    for (int i = 1; i < MAX_PEN; i++)
        if (!pens[i].used) { pens[i] = (Pen){ 1, style, width, color }; return PEN_BASE + i; }
    return 0;
}

int SelectObject(int hdc, int obj)
{
    Dc *d = dc_of(hdc);
    if (!d || !pen_of(obj)) return 0;
    int old = d->pen;
    d->pen = obj;
    return old;
}

int DeleteObject(int obj)
{
    Pen *p = pen_of(obj);
    if (!p) return 0;
    if (p != &pens[0]) p->used = 0; /* stock objects are never deleted */
    return 1;
}

int MoveToEx(int hdc, int x, int y, int *oldPoint)
{
    Dc *d = dc_of(hdc);
    if (!d) return 0;
    if (oldPoint) { oldPoint[0] = d->x; oldPoint[1] = d->y; }
    d->x = x; d->y = y;
    return 1;
}

/* Draws from the current position up to, not including, (x, y) with the selected pen: each point
   of the Bresenham line gets a square of the pen's width. */
int LineTo(int hdc, int x, int y)
{
    Dc *d = dc_of(hdc);
    if (!d) return 0;
    Pen *p = pen_of(d->pen);
    if (!p) p = &pens[0];
    int w = p->width < 1 ? 1 : p->width, r = w / 2;
    int x0 = d->x, y0 = d->y, dx = abs(x - x0), dy = -abs(y - y0), sx = x0 < x ? 1 : -1, sy = y0 < y ? 1 : -1, err = dx + dy;
    while (p->style != 5 /* PS_NULL */ && (x0 != x || y0 != y)) {
        for (int i = -r; i < w - r; i++)
            for (int j = -r; j < w - r; j++) put_pixel(d, x0 + i, y0 + j, p->color);
        int e2 = 2 * err;
        if (e2 >= dy) { err += dy; x0 += sx; }
        if (e2 <= dx) { err += dx; y0 += sy; }
    }
    d->x = x; d->y = y;
    return 1;
}

int SetPixel(int hdc, int x, int y, int color)
{
    Dc *d = dc_of(hdc);
    return d && put_pixel(d, x, y, color) ? (color & 0xFFFFFF) : -1;
}

/* ---- kernel32 ---- */
int GetDiskFreeSpaceExA(const char *dir, int64_t *availToCaller, int64_t *total, int64_t *totalFree)
{
    char path[4096];
    struct statvfs s;
    snprintf(path, sizeof path, "%s", dir && *dir ? dir : ".");
    for (char *c = path; *c; c++) if (*c == '\\') *c = '/';
    if (statvfs(path, &s) != 0) return 0;
    if (availToCaller) *availToCaller = (int64_t)s.f_bavail * s.f_frsize;
    if (total) *total = (int64_t)s.f_blocks * s.f_frsize;
    if (totalFree) *totalFree = (int64_t)s.f_bfree * s.f_frsize;
    return 1;
}

typedef struct { int size, major, minor, build, platformId; char csdVersion[128]; } OSVERSIONINFOA;

/* Fills the version from the running kernel. The platform id is 4, the number .NET's PlatformID
   gives Unix (0..2 are the Windows platforms VBWinVer knows). */
short GetVersionExA(OSVERSIONINFOA *v)
{
    struct utsname u;
    if (!v || v->size != sizeof(OSVERSIONINFOA) || uname(&u) != 0) return 0;
    v->major = v->minor = v->build = 0;
    sscanf(u.release, "%d.%d.%d", &v->major, &v->minor, &v->build);
    v->platformId = 4;
    snprintf(v->csdVersion, sizeof v->csdVersion, "%s %s", u.sysname, u.release);
    return 1;
}

/* ---- user32 ---- */
typedef struct Hook { int handle, id; void *proc; struct Hook *next; } Hook;
static Hook *hooks;
static int lastHook = 0x3000;

int SetWindowsHookExA(int idHook, void *proc, int hmod, int threadId)
{
    Hook *h = proc ? malloc(sizeof *h) : NULL;
    if (!h) return 0;
    *h = (Hook){ ++lastHook, idHook, proc, hooks };
    hooks = h;
    return h->handle;
}

int UnhookWindowsHookEx(int handle)
{
    for (Hook **h = &hooks; *h; h = &(*h)->next)
        if ((*h)->handle == handle) { Hook *f = *h; *h = f->next; free(f); return 1; }
    return 0;
}

/* No keyboard events are fed to hooks on this machine, so no other hook acts on the event. */
typedef struct { int vkCode, scanCode, flags, time, dwExtraInfo; } KBDLLHOOKSTRUCT;
int CallNextHookEx(int handle, int code, int wParam, KBDLLHOOKSTRUCT *lParam) { return 0; }

/* No key is down: there is no keyboard whose state Windows would track. */
int GetAsyncKeyState(int vKey) { return 0; }

static int cursorCount;
int ShowCursor(int show) { return show ? ++cursorCount : --cursorCount; }

/* No mouse to move. */
void mouse_event(int flags, int dx, int dy, int buttons, int extraInfo) { }

/* ---- winmm: no sound device, so a sound is accepted once checked; SND_MEMORY data must be a WAVE. */
int PlaySound(const char *name, int hmod, int flags)
{
    if (name && (flags & 4 /* SND_MEMORY */)) return !memcmp(name, "RIFF", 4) && !memcmp(name + 8, "WAVE", 4);
    return 1;
}
