/* Shared part of the native camera stand-ins in this folder (ICubeSDK.c, XCLIB.c): the picture
 * that the environment variable STUB_CAMERA_IMAGE names, which every camera stand-in delivers as
 * its frames (unset, or naming no picture: no camera). It is read anew on every frame through
 * libgdiplus, the GDI+ that Mono draws with, so any picture GDI+ reads will do. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include "picture.h"

typedef struct { uint32_t version; void *debug_callback; int suppress_thread; int suppress_codecs; } StartupInput;
typedef struct { int x, y, width, height; } GpRect;

extern int GdiplusStartup(uintptr_t *token, const StartupInput *input, void *output);
extern int GdipLoadImageFromFile(const uint16_t *file, void **image);
extern int GdipBitmapLockBits(void *bitmap, const GpRect *rect, uint32_t flags, int format, GdiBitmapData *data);
extern int GdipBitmapUnlockBits(void *bitmap, GdiBitmapData *data);
extern int GdipGetImageWidth(void *image, uint32_t *width);
extern int GdipGetImageHeight(void *image, uint32_t *height);
extern int GdipDisposeImage(void *image);

static void *load(void)
{
    static uintptr_t token;
    const char *path = getenv("STUB_CAMERA_IMAGE");
    uint16_t wide[4096];
    size_t n = 0;
    void *image = NULL;

    if (path == NULL || *path == '\0')
        return NULL;
    if (token == 0) {
        StartupInput input = { 1, NULL, 0, 0 };
        if (GdiplusStartup(&token, &input, NULL) != 0)
            return NULL;
    }
    /* GDI+ takes the name in UTF-16; the environment gives UTF-8. */
    for (const unsigned char *p = (const unsigned char *)path; *p && n < 4094; ) {
        uint32_t c = *p++;
        int more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        c &= more ? 0x3F >> more : 0x7F;
        while (more-- > 0 && (*p & 0xC0) == 0x80)
            c = (c << 6) | (*p++ & 0x3F);
        if (c >= 0x10000) {
            wide[n++] = (uint16_t)(0xD800 + ((c - 0x10000) >> 10));
            c = 0xDC00 + ((c - 0x10000) & 0x3FF);
        }
        wide[n++] = (uint16_t)c;
    }
    wide[n] = 0;
    if (GdipLoadImageFromFile(wide, &image) != 0)
        return NULL;
    return image;
}

int stub_picture_size(int *width, int *height)
{
    uint32_t w = 0, h = 0;
    void *image = load();
    if (image == NULL)
        return 0;
    GdipGetImageWidth(image, &w);
    GdipGetImageHeight(image, &h);
    GdipDisposeImage(image);
    *width = (int)w;
    *height = (int)h;
    return 1;
}

int stub_picture_bgr(unsigned char *frame, int width, int height)
{
    uint32_t w = 0, h = 0;
    GdiBitmapData data;
    GpRect rect;
    void *image = load();

    if (image == NULL)
        return 0;
    GdipGetImageWidth(image, &w);
    GdipGetImageHeight(image, &h);
    rect.x = 0;
    rect.y = 0;
    rect.width = (int)w < width ? (int)w : width;
    rect.height = (int)h < height ? (int)h : height;
    memset(frame, 0, (size_t)width * height * 3);
    if (GdipBitmapLockBits(image, &rect, 1 /* read */, PIXEL_FORMAT_24BPP_RGB, &data) != 0) {
        GdipDisposeImage(image);
        return 0;
    }
    for (int y = 0; y < rect.height; y++)
        memcpy(frame + (size_t)y * width * 3, (unsigned char *)data.scan0 + (size_t)y * data.stride, (size_t)rect.width * 3);
    GdipBitmapUnlockBits(image, &data);
    GdipDisposeImage(image);
    return 1;
}
