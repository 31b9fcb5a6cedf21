/* Stand-in for the Windows user32.dll entries that the parts call (P/Invoke under Mono):
   GetDC, ReleaseDC and UpdateLayeredWindow (004 doodle overlay, 010 desktop overlay) succeed
   and draw nothing; GetAsyncKeyState (004 circle-list key polling) asks the X server, through
   libX11 loaded at run time, whether the key is down now (0x8000) or not (0).
   Built by Directory.Build.targets into libuser32.so beside the exes. */
#include <dlfcn.h>
#include <stdlib.h>

static char screen_dc;

void *GetDC(void *hwnd) { return &screen_dc; }
int ReleaseDC(void *hwnd, void *hdc) { return 1; }
int UpdateLayeredWindow(void *hwnd, void *hdcDst, void *pptDst, void *psize, void *hdcSrc,
                        void *pptSrc, int crKey, void *pblend, int dwFlags) { return 1; }

/* Windows virtual-key code to X keysym, for the keys the parts poll. */
static unsigned long keysym_of(int vk)
{
    if (vk >= 'A' && vk <= 'Z') return vk - 'A' + 'a';
    if (vk >= '0' && vk <= '9') return vk;
    switch (vk) {
    case 0x0D: return 0xff0d;            /* Enter */
    case 0x20: return 0x20;              /* space */
    case 0x21: return 0xff55;            /* Page Up */
    case 0x22: return 0xff56;            /* Page Down */
    case 0x25: return 0xff51;            /* Left */
    case 0x26: return 0xff52;            /* Up */
    case 0x27: return 0xff53;            /* Right */
    case 0x28: return 0xff54;            /* Down */
    case 0xBC: return ',';
    case 0xBE: return '.';
    }
    return 0;
}

short GetAsyncKeyState(int vk)
{
    static void *display;
    static int (*query_keymap)(void *, char *);
    static unsigned char (*keysym_to_keycode)(void *, unsigned long);
    if (display == NULL) {
        void *x11 = dlopen("libX11.so.6", RTLD_LAZY);
        void *(*open_display)(const char *) = x11 ? (void *(*)(const char *))dlsym(x11, "XOpenDisplay") : NULL;
        if (open_display == NULL || (display = open_display(NULL)) == NULL)
            return 0;
        query_keymap = (int (*)(void *, char *))dlsym(x11, "XQueryKeymap");
        keysym_to_keycode = (unsigned char (*)(void *, unsigned long))dlsym(x11, "XKeysymToKeycode");
    }
    unsigned long sym = keysym_of(vk);
    unsigned char code = sym ? keysym_to_keycode(display, sym) : 0;
    char keys[32];
    if (code == 0 || !query_keymap(display, keys))
        return 0;
    return (keys[code / 8] >> (code % 8)) & 1 ? (short)0x8000 : 0;
}
