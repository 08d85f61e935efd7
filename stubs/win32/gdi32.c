/* Stand-in for gdi32.dll: the memory device contexts, bitmaps and bit block transfers with which
 * a window paints its frame. A device context is a libgdiplus graphics, which is what Mono's
 * Graphics.FromHdc takes: a window DC draws on the window's X drawable, a memory DC is a graphics
 * on the bitmap selected into it (a 1x1 bitmap until one is selected, as on Windows). Bitmaps are
 * libgdiplus bitmaps; BitBlt copies pixels between them and onto windows. */
#include <dlfcn.h>
#include <malloc.h>
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include "gdi32.h"

#define SRCCOPY 0x00CC0020
#define BLACKONWHITE 1
#define PIXELFORMAT32BPPRGB 0x00022009
#define UNITPIXEL 2
#define COMPOSITINGMODESOURCECOPY 1

typedef int (*create_xdrawable_t)(intptr_t, intptr_t, void **);
typedef int (*graphics_t)(void *);
typedef int (*create_bitmap_t)(int, int, int, int, void *, void **);
typedef int (*image_graphics_t)(void *, void **);
typedef int (*draw_image_t)(void *, void *, int, int, int, int, int, int, int, int, int, void *, void *, void *);
typedef int (*set_mode_t)(void *, int);

static struct {
	create_xdrawable_t create_xdrawable;
	graphics_t delete_graphics;
	create_bitmap_t create_bitmap;
	image_graphics_t image_graphics;
	graphics_t dispose_image;
	draw_image_t draw_image;
	set_mode_t compositing_mode;
	set_mode_t flush;
	long image_slot; /* where a libgdiplus graphics keeps its bitmap, in pointers; -1: unknown */
} gdip;

typedef struct dc {
	void *handle;      /* the libgdiplus graphics */
	int memory;        /* 1: memory DC, 0: window DC */
	void *stock;       /* a memory DC's own 1x1 bitmap */
	void *selected;    /* a memory DC's selected bitmap */
	int stretchmode;
	struct dc *next;
} dc;

typedef struct bitmap {
	void *handle;
	int deleted;       /* DeleteObject came while it was selected into a DC */
	struct bitmap *next;
} bitmap;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_once_t once = PTHREAD_ONCE_INIT;
static dc *dcs;
static bitmap *bitmaps;

static void load(void)
{
	void *lib = dlopen("libgdiplus.so.0", RTLD_NOW);
	void *probe = NULL, *g = NULL;

	gdip.image_slot = -1;
	if (!lib)
		return;
	gdip.create_xdrawable = (create_xdrawable_t)dlsym(lib, "GdipCreateFromXDrawable_linux");
	gdip.delete_graphics = (graphics_t)dlsym(lib, "GdipDeleteGraphics");
	gdip.create_bitmap = (create_bitmap_t)dlsym(lib, "GdipCreateBitmapFromScan0");
	gdip.image_graphics = (image_graphics_t)dlsym(lib, "GdipGetImageGraphicsContext");
	gdip.dispose_image = (graphics_t)dlsym(lib, "GdipDisposeImage");
	gdip.draw_image = (draw_image_t)dlsym(lib, "GdipDrawImageRectRectI");
	gdip.compositing_mode = (set_mode_t)dlsym(lib, "GdipSetCompositingMode");
	gdip.flush = (set_mode_t)dlsym(lib, "GdipFlush");
	if (!gdip.create_bitmap || !gdip.image_graphics || !gdip.delete_graphics || !gdip.dispose_image)
		return;
	/* Graphics.FromHdc makes a graphics on the bitmap that a memory graphics holds; find that
	 * field once, so that selecting a bitmap into a memory DC makes it the one drawn on. */
	if (gdip.create_bitmap(1, 1, 0, PIXELFORMAT32BPPRGB, NULL, &probe) == 0 &&
	    gdip.image_graphics(probe, &g) == 0) {
		size_t n = malloc_usable_size(g) / sizeof(void *);
		for (size_t i = 0; i < n; i++) {
			if (((void **)g)[i] == probe) {
				gdip.image_slot = (long)i;
				break;
			}
		}
		gdip.delete_graphics(g);
	}
	if (probe)
		gdip.dispose_image(probe);
}

static dc *find_dc(void *handle)
{
	for (dc *d = dcs; d; d = d->next)
		if (d->handle == handle)
			return d;
	return NULL;
}

static bitmap *find_bitmap(void *handle)
{
	for (bitmap *b = bitmaps; b; b = b->next)
		if (b->handle == handle)
			return b;
	return NULL;
}

static int is_selected(void *handle)
{
	for (dc *d = dcs; d; d = d->next)
		if (d->memory && d->selected == handle)
			return 1;
	return 0;
}

/* Deletes a bitmap that DeleteObject asked for, once no DC holds it any more. */
static void drop_bitmap(void *handle, int deleting)
{
	for (bitmap **p = &bitmaps; *p; p = &(*p)->next) {
		bitmap *b = *p;
		if (b->handle != handle)
			continue;
		b->deleted |= deleting;
		if (b->deleted && !is_selected(handle)) {
			*p = b->next;
			gdip.dispose_image(handle);
			free(b);
		}
		return;
	}
}

static dc *add_dc(void *handle, int memory, void *stock)
{
	dc *d = calloc(1, sizeof *d);

	if (!d)
		return NULL;
	d->handle = handle;
	d->memory = memory;
	d->stock = d->selected = stock;
	d->stretchmode = BLACKONWHITE;
	d->next = dcs;
	dcs = d;
	return d;
}

static void remove_dc(dc *d)
{
	for (dc **p = &dcs; *p; p = &(*p)->next) {
		if (*p == d) {
			*p = d->next;
			free(d);
			return;
		}
	}
}

void *gdi_window_dc(intptr_t drawable, intptr_t display)
{
	void *g = NULL;

	pthread_once(&once, load);
	if (!gdip.create_xdrawable || gdip.create_xdrawable(drawable, display, &g) != 0)
		return NULL;
	pthread_mutex_lock(&lock);
	if (!add_dc(g, 0, NULL)) {
		gdip.delete_graphics(g);
		g = NULL;
	}
	pthread_mutex_unlock(&lock);
	return g;
}

int gdi_release_window_dc(void *hdc)
{
	int ok = 0;

	pthread_mutex_lock(&lock);
	dc *d = find_dc(hdc);
	if (d && !d->memory) {
		gdip.delete_graphics(hdc);
		remove_dc(d);
		ok = 1;
	}
	pthread_mutex_unlock(&lock);
	return ok;
}

void *CreateCompatibleDC(void *hdc)
{
	void *stock = NULL, *g = NULL;

	(void)hdc;
	pthread_once(&once, load);
	if (gdip.image_slot < 0 || gdip.create_bitmap(1, 1, 0, PIXELFORMAT32BPPRGB, NULL, &stock) != 0)
		return NULL;
	if (gdip.image_graphics(stock, &g) != 0) {
		gdip.dispose_image(stock);
		return NULL;
	}
	pthread_mutex_lock(&lock);
	if (!add_dc(g, 1, stock)) {
		gdip.delete_graphics(g);
		gdip.dispose_image(stock);
		g = NULL;
	}
	pthread_mutex_unlock(&lock);
	return g;
}

int DeleteDC(void *hdc)
{
	int ok = 0;

	pthread_mutex_lock(&lock);
	dc *d = find_dc(hdc);
	if (d && d->memory) {
		/* The DC takes back its own bitmap before it goes; the one selected stays the
		 * caller's, unless it was deleted while selected. */
		void *selected = d->selected;
		((void **)hdc)[gdip.image_slot] = d->stock;
		gdip.delete_graphics(hdc);
		gdip.dispose_image(d->stock);
		remove_dc(d);
		drop_bitmap(selected, 0);
		ok = 1;
	}
	pthread_mutex_unlock(&lock);
	return ok;
}

void *CreateCompatibleBitmap(void *hdc, int width, int height)
{
	void *b = NULL;
	bitmap *entry;

	(void)hdc;
	pthread_once(&once, load);
	if (!gdip.create_bitmap || width <= 0 || height <= 0 ||
	    gdip.create_bitmap(width, height, 0, PIXELFORMAT32BPPRGB, NULL, &b) != 0)
		return NULL;
	pthread_mutex_lock(&lock);
	entry = calloc(1, sizeof *entry);
	if (entry) {
		entry->handle = b;
		entry->next = bitmaps;
		bitmaps = entry;
	} else {
		gdip.dispose_image(b);
		b = NULL;
	}
	pthread_mutex_unlock(&lock);
	return b;
}

void *SelectObject(void *hdc, void *object)
{
	void *previous = NULL;

	pthread_mutex_lock(&lock);
	dc *d = find_dc(hdc);
	if (d && d->memory && find_bitmap(object)) {
		previous = d->selected;
		d->selected = object;
		((void **)hdc)[gdip.image_slot] = object;
		drop_bitmap(previous, 0);
	}
	pthread_mutex_unlock(&lock);
	return previous;
}

int DeleteObject(void *object)
{
	int ok = 0;

	pthread_mutex_lock(&lock);
	/* A bitmap still selected into a DC goes when the DC lets it go (deselected or deleted),
	 * as Windows does with a selected brush or pen. */
	if (find_bitmap(object)) {
		drop_bitmap(object, 1);
		ok = 1;
	}
	pthread_mutex_unlock(&lock);
	return ok;
}

int SetStretchBltMode(void *hdc, int mode)
{
	int previous = 0;

	pthread_mutex_lock(&lock);
	dc *d = find_dc(hdc);
	if (d && mode >= 1 && mode <= 4) {
		previous = d->stretchmode;
		d->stretchmode = mode;
	}
	pthread_mutex_unlock(&lock);
	return previous;
}

int BitBlt(void *hdcDest, int x, int y, int width, int height, void *hdcSrc, int xsrc, int ysrc, int rop)
{
	int ok = 0;
	void *g = NULL, *own = NULL;

	if (rop != SRCCOPY || !gdip.draw_image)
		return 0;
	pthread_mutex_lock(&lock);
	dc *dst = find_dc(hdcDest), *src = find_dc(hdcSrc);
	if (dst && src && src->memory) {
		if (dst->memory) {
			if (gdip.image_graphics(dst->selected, &own) == 0)
				g = own;
		} else {
			g = hdcDest;
		}
	}
	if (g) {
		if (gdip.compositing_mode)
			gdip.compositing_mode(g, COMPOSITINGMODESOURCECOPY);
		ok = gdip.draw_image(g, src->selected, x, y, width, height, xsrc, ysrc, width, height,
			UNITPIXEL, NULL, NULL, NULL) == 0;
		if (gdip.flush)
			gdip.flush(g, 0);
	}
	if (own)
		gdip.delete_graphics(own);
	pthread_mutex_unlock(&lock);
	return ok;
}
