/* Stand-in for the Windows gdi32.dll entries that the parts call (P/Invoke under Mono):
   CreateCompatibleDC, SelectObject, DeleteDC and DeleteObject, around UpdateLayeredWindow in the
   004 doodle overlay and the 010 desktop overlay. A memory DC only remembers the object selected
   into it; nothing is drawn. DeleteObject frees the bitmap handle that Mono's Bitmap.GetHbitmap
   made (a libgdiplus image), as the Windows call frees an HBITMAP.
   Built by Directory.Build.targets into libgdi32.so beside the exes; Mono maps "gdi32.dll" to
   libgdiplus itself, so a part's exe .config maps it here (see USAGE.md). */
#include <dlfcn.h>
#include <stdlib.h>

struct dc { void *selected; };

void *CreateCompatibleDC(void *hdc) { return calloc(1, sizeof(struct dc)); }

void *SelectObject(void *hdc, void *obj)
{
    if (hdc == NULL) return NULL;
    struct dc *dc = hdc;
    void *old = dc->selected;
    dc->selected = obj;
    return old;
}

int DeleteDC(void *hdc) { free(hdc); return 1; }

int DeleteObject(void *obj)
{
    static int (*dispose)(void *);
    if (dispose == NULL) {
        void *gdiplus = dlopen("libgdiplus.so.0", RTLD_LAZY | RTLD_NOLOAD);
        if (gdiplus) dispose = (int (*)(void *))dlsym(gdiplus, "GdipDisposeImage");
    }
    return obj != NULL && dispose != NULL && dispose(obj) == 0;
}
