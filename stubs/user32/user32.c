/* Stand-in for the Windows user32/kernel32 functions the mod imports (Clipboard.cs, ConsoleFix.cs);
 * built as libuser32.dll.so and copied as libkernel32.dll.so. The clipboard holds CF_UNICODETEXT
 * (UTF-16) in the file $CLIPBOARD_FILE (default /tmp/user32-clipboard), so processes share it. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

typedef int BOOL;
#define CF_UNICODETEXT 13

static const char *path(void) { const char *p = getenv("CLIPBOARD_FILE"); return p ? p : "/tmp/user32-clipboard"; }
static int opened;

void *GlobalAlloc(unsigned flags, size_t bytes) { (void)flags; return calloc(1, bytes ? bytes : 1); }
void *GlobalLock(void *h) { return h; }
BOOL GlobalUnlock(void *h) { (void)h; return 0; }

BOOL OpenClipboard(void *owner) { (void)owner; if (opened) return 0; opened = 1; return 1; }
BOOL CloseClipboard(void) { int was = opened; opened = 0; return was; }
BOOL EmptyClipboard(void) { if (!opened) return 0; FILE *f = fopen(path(), "wb"); if (f) fclose(f); return 1; }

void *SetClipboardData(unsigned fmt, void *h) {
    if (!opened || fmt != CF_UNICODETEXT || !h) return NULL;
    const uint16_t *s = h; size_t n = 0; while (s[n]) n++;
    FILE *f = fopen(path(), "wb"); if (!f) return NULL;
    fwrite(s, 2, n + 1, f); fclose(f);
    return h;
}

void *GetClipboardData(unsigned fmt) {
    if (!opened || fmt != CF_UNICODETEXT) return NULL;
    FILE *f = fopen(path(), "rb"); if (!f) return NULL;
    fseek(f, 0, SEEK_END); long len = ftell(f); fseek(f, 0, SEEK_SET);
    if (len < 2) { fclose(f); return NULL; }
    uint16_t *buf = calloc((size_t)len / 2 + 1, 2);
    size_t got = fread(buf, 1, (size_t)len, f); fclose(f); (void)got;
    return buf;
}

/* No console to change: the mode is read and accepted. */
void *GetStdHandle(int which) { return (void *)(intptr_t)(which == -10 ? 3 : 0); }
BOOL GetConsoleMode(void *h, unsigned *mode) { (void)h; *mode = 0x01f7; return 1; }
BOOL SetConsoleMode(void *h, unsigned mode) { (void)h; (void)mode; return 1; }
