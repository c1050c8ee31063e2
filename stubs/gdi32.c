/*
 * Stand-in for the seven functions of the Windows gdi32.dll that the program declares to capture
 * the screen (GetScreen in MainForm.AudiogramsAndBanners.vb and Audiogram.vb): CreateDCA, CreateCompatibleDC,
 * CreateCompatibleBitmap, SelectObject, BitBlt, DeleteObject and DeleteDC, with 32-bit handles.
 * The screen here is an X display: CreateDCA("DISPLAY") opens it and BitBlt copies a rectangle of
 * its root window with XGetImage into the bitmap selected into a memory DC.
 *
 * Mono's Image.FromHbitmap hands the HBITMAP to libgdiplus' GdipCreateBitmapFromHBITMAP, which
 * takes it for a pointer to a libgdiplus bitmap and clones it. So a bitmap here is a libgdiplus
 * bitmap over our own pixels, whose object is copied into memory mapped below 2 GiB: that address,
 * which a 32-bit handle holds whole, is the HBITMAP. Built as libGDI32.so beside WellaRen.exe.
 */
#define _GNU_SOURCE
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <dlfcn.h>
#include <malloc.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>

#define MAX_DCS 64
#define DC_BASE 0x100
#define LOW_LIMIT 0x80000000u
#define PixelFormat32bppRGB 0x00022009

typedef struct {
    int used;
    Display *display;   /* set for a screen DC */
    int selected;       /* bitmap handle selected into a memory DC */
} DC;

typedef struct Bitmap {
    int handle;         /* address of the low copy of the libgdiplus object */
    void *image;        /* the libgdiplus bitmap */
    size_t size;        /* bytes of the low copy */
    int width, height;
    uint32_t *pixels;
    struct Bitmap *next;
} Bitmap;

static DC dcs[MAX_DCS];
static Bitmap *bitmaps;

static int (*create_from_scan0)(int, int, int, int, unsigned char *, void **);
static int (*dispose_image)(void *);

static int load_gdiplus(void)
{
    if (!create_from_scan0) {
        void *lib = dlopen("libgdiplus.so.0", RTLD_NOW | RTLD_GLOBAL);
        if (!lib)
            return 0;
        create_from_scan0 = (int (*)(int, int, int, int, unsigned char *, void **))dlsym(lib, "GdipCreateBitmapFromScan0");
        dispose_image = (int (*)(void *))dlsym(lib, "GdipDisposeImage");
    }
    return create_from_scan0 && dispose_image;
}

static DC *dc_of(int handle)
{
    int i = handle - DC_BASE;
    return (i >= 0 && i < MAX_DCS && dcs[i].used) ? &dcs[i] : NULL;
}

static Bitmap *bitmap_of(int handle)
{
    Bitmap *b;
    for (b = bitmaps; b; b = b->next)
        if (b->handle == handle)
            return b;
    return NULL;
}

static int new_dc(Display *display)
{
    int i;
    for (i = 0; i < MAX_DCS; i++)
        if (!dcs[i].used) {
            dcs[i].used = 1;
            dcs[i].display = display;
            dcs[i].selected = 0;
            return DC_BASE + i;
        }
    return 0;
}

/* Memory below 2 GiB: MAP_32BIT where the kernel has it, else address hints below the limit. */
static void *map_low(size_t size)
{
    uintptr_t hint;
    void *p;
#ifdef MAP_32BIT
    p = mmap(NULL, size, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT, -1, 0);
    if (p != MAP_FAILED)
        return p;
#endif
    for (hint = 0x10000000; hint < LOW_LIMIT; hint += 0x1000000) {
        p = mmap((void *)hint, size, PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS, -1, 0);
        if (p == MAP_FAILED)
            continue;
        if ((uintptr_t)p + size <= LOW_LIMIT)
            return p;
        munmap(p, size);
    }
    return NULL;
}

int CreateDCA(const char *driver, const char *device, const char *output, const void *init)
{
    Display *display;
    int handle;
    if (!driver || strcmp(driver, "DISPLAY") != 0)
        return 0;
    display = XOpenDisplay(NULL);
    if (!display)
        return 0;
    handle = new_dc(display);
    if (!handle)
        XCloseDisplay(display);
    return handle;
}

int CreateCompatibleDC(int hdc)
{
    return dc_of(hdc) ? new_dc(NULL) : 0;
}

int CreateCompatibleBitmap(int hdc, int width, int height)
{
    Bitmap *b;
    void *copy;
    if (!dc_of(hdc) || width <= 0 || height <= 0 || !load_gdiplus())
        return 0;
    b = calloc(1, sizeof(Bitmap));
    b->width = width;
    b->height = height;
    b->pixels = calloc((size_t)width * height, sizeof(uint32_t));
    if (create_from_scan0(width, height, width * 4, PixelFormat32bppRGB, (unsigned char *)b->pixels, &b->image) != 0) {
        free(b->pixels);
        free(b);
        return 0;
    }
    b->size = malloc_usable_size(b->image);
    copy = map_low(b->size);
    if (!copy) {
        dispose_image(b->image);
        free(b->pixels);
        free(b);
        return 0;
    }
    memcpy(copy, b->image, b->size);
    b->handle = (int)(uintptr_t)copy;
    b->next = bitmaps;
    bitmaps = b;
    return b->handle;
}

int SelectObject(int hdc, int object)
{
    DC *dc = dc_of(hdc);
    int previous;
    if (!dc)
        return 0;
    previous = dc->selected;
    dc->selected = object;
    return previous;
}

int BitBlt(int dest, int x, int y, int width, int height, int source, int sx, int sy, int rop)
{
    DC *to = dc_of(dest), *from = dc_of(source);
    Bitmap *b;
    XImage *image;
    XWindowAttributes root;
    int left, top, right, bottom, i, j;
    if (!to || !from || !from->display || !(b = bitmap_of(to->selected)))
        return 0;
    /* XGetImage fails on a rectangle outside the root window, so take only the part inside it. */
    XGetWindowAttributes(from->display, DefaultRootWindow(from->display), &root);
    left = sx < 0 ? 0 : sx;
    top = sy < 0 ? 0 : sy;
    right = sx + width > root.width ? root.width : sx + width;
    bottom = sy + height > root.height ? root.height : sy + height;
    if (right <= left || bottom <= top)
        return 1;
    image = XGetImage(from->display, DefaultRootWindow(from->display), left, top,
                      right - left, bottom - top, AllPlanes, ZPixmap);
    if (!image)
        return 0;
    for (j = 0; j < bottom - top; j++) {
        int row = y + top - sy + j;
        if (row < 0 || row >= b->height)
            continue;
        for (i = 0; i < right - left; i++) {
            int column = x + left - sx + i;
            if (column >= 0 && column < b->width)
                b->pixels[(size_t)row * b->width + column] = 0xFF000000u | (uint32_t)XGetPixel(image, i, j);
        }
    }
    XDestroyImage(image);
    return 1;
}

int DeleteObject(int object)
{
    Bitmap **link, *b;
    for (link = &bitmaps; (b = *link); link = &b->next)
        if (b->handle == object) {
            *link = b->next;
            munmap((void *)(uintptr_t)b->handle, b->size);
            dispose_image(b->image);
            free(b->pixels);
            free(b);
            return 1;
        }
    return 0;
}

int DeleteDC(int hdc)
{
    DC *dc = dc_of(hdc);
    if (!dc)
        return 0;
    if (dc->display)
        XCloseDisplay(dc->display);
    dc->used = 0;
    return 1;
}
