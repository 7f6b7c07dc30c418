/* Stand-in for EPIX's XCLIB frame-grabber library (XCLIBWNT.DLL), which
 * EasyInspector/src/FrameGrabber.vb declares; built as libXCLIBWNT.so. The DLL's exports
 * carry stdcall decorations ("_pxd_PIXCIopen@12"), which an ELF name cannot: EasyInspector.exe.config
 * maps each decorated name the program calls to the plain name here. Only the functions
 * FrameGrabber.vb calls, written from those calls.
 * It is one board (unit map 1) with one frame buffer (1) and a colour camera, there while
 * STUB_CAMERA_IMAGE names a picture (picture.c); the video format is the picture's size when the
 * board is opened (no format file is read). While live, every read or render takes a new frame.
 * It also gives GDI's SetStretchBltMode (gdi32.dll), which the paint handler calls before
 * rendering and which libgdiplus, Mono's gdi32, lacks: under Mono a device context is a GDI+
 * graphics, so rendering draws the frame with GDI+. Errors are negative, as XCLIB's are. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include "picture.h"

#define PXERNOTOPEN (-2)
#define PXERBADPARM (-7)
#define PXERNOCOLOR (-9)
#define PXERNODEVICE (-20)
#define COLORONCOLOR 3
#define INTERPOLATION_DEFAULT 0
#define INTERPOLATION_NEAREST 5

extern int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, unsigned char *scan0, void **bitmap);
extern int GdipDisposeImage(void *image);
extern int GdipDrawImageRectI(void *graphics, void *image, int x, int y, int width, int height);
extern int GdipSetInterpolationMode(void *graphics, int mode);
extern int GdipReleaseDC(void *graphics, void *hdc);
extern int GdipGetDC(void *graphics, void **hdc);

static int opened, live;
static int width, height;
static unsigned char *buffer;
static const char *fault = "";
static int stretch_mode = 1;

static int frame(int unitmap, int framebuf)
{
    if (!opened)
        return PXERNOTOPEN;
    if (unitmap != 1 || framebuf != 1)
        return PXERBADPARM;
    if (live && !stub_picture_bgr(buffer, width, height))
        fault = "No video: the camera's picture cannot be read.";
    return 0;
}

int pxd_PIXCIclose(void)
{
    if (!opened)
        return PXERNOTOPEN;
    free(buffer);
    buffer = NULL;
    opened = live = 0;
    return 0;
}

int pxd_PIXCIopen(const char *driverparms, const char *formatname, const char *formatfile)
{
    (void)driverparms;
    (void)formatname;
    (void)formatfile;
    if (opened)
        return PXERBADPARM;
    if (!stub_picture_size(&width, &height)) {
        fault = "No PIXCI frame grabber found (no camera picture).";
        return PXERNODEVICE;
    }
    buffer = calloc((size_t)width * height, 3);
    opened = 1;
    fault = "";
    return 0;
}

int pxd_mesgFault(int unitmap)
{
    (void)unitmap;
    if (*fault)
        fprintf(stderr, "XCLIB: %s\n", fault);
    return 0;
}

int pxd_imageXdim(void) { return opened ? width : 0; }
int pxd_imageYdim(void) { return opened ? height : 0; }
int pxd_imageBdim(void) { return opened ? 8 : 0; }

int pxd_goLive(int unitmap, int framebuf)
{
    int rc = frame(unitmap, framebuf);
    if (rc == 0)
        live = 1;
    return rc;
}

int pxd_goUnLive(int unitmap)
{
    if (!opened)
        return PXERNOTOPEN;
    if (unitmap != 1)
        return PXERBADPARM;
    live = 0;
    return 0;
}

/* The area ulx..lrx-1, uly..lry-1 (-1: to the edge) in colour space "BGR"; returns the number of
 * values read. */
int pxd_readuchar(int unitmap, int framebuf, int ulx, int uly, int lrx, int lry, unsigned char *data, int count, const char *colorspace)
{
    int rc = frame(unitmap, framebuf);
    int n = 0;

    if (rc != 0)
        return rc;
    if (colorspace == NULL || strcmp(colorspace, "BGR") != 0)
        return PXERNOCOLOR;
    if (lrx < 0 || lrx > width) lrx = width;
    if (lry < 0 || lry > height) lry = height;
    if (ulx < 0 || uly < 0 || ulx >= lrx || uly >= lry)
        return PXERBADPARM;
    for (int y = uly; y < lry; y++) {
        for (int x = ulx; x < lrx; x++) {
            const unsigned char *p = buffer + ((size_t)y * width + x) * 3;
            for (int c = 0; c < 3 && n < count; c++)
                data[n++] = p[c];
        }
    }
    return n;
}

int SetStretchBltMode(void *hdc, int mode)
{
    int previous = stretch_mode;
    (void)hdc;
    stretch_mode = mode;
    return previous;
}

/* Draws the area (-1: to the edge) stretched into the rectangle of the device context. */
int pxd_renderStretchDIBits(int unitmap, int framebuf, int ulx, int uly, int lrx, int lry, int options, void *hdc, int nx, int ny, int nwidth, int nheight, int winoptions)
{
    int rc = frame(unitmap, framebuf);
    void *bitmap = NULL;
    void *again = NULL;
    (void)options;
    (void)winoptions;

    if (rc != 0)
        return rc;
    if (lrx < 0 || lrx > width) lrx = width;
    if (lry < 0 || lry > height) lry = height;
    if (hdc == NULL || ulx < 0 || uly < 0 || ulx >= lrx || uly >= lry)
        return PXERBADPARM;
    int w = lrx - ulx, h = lry - uly;
    unsigned char *bgrx = malloc((size_t)w * h * 4);
    if (bgrx == NULL)
        return PXERBADPARM;
    for (int y = 0; y < h; y++) {
        for (int x = 0; x < w; x++) {
            const unsigned char *p = buffer + ((size_t)(y + uly) * width + x + ulx) * 3;
            unsigned char *q = bgrx + ((size_t)y * w + x) * 4;
            q[0] = p[0];
            q[1] = p[1];
            q[2] = p[2];
            q[3] = 255;
        }
    }
    /* While the program holds the device context GDI+ refuses to draw, so it is handed back for
     * the drawing and taken again for the program to release. */
    if (GdipReleaseDC(hdc, hdc) == 0) {
        if (GdipCreateBitmapFromScan0(w, h, w * 4, PIXEL_FORMAT_32BPP_RGB, bgrx, &bitmap) == 0) {
            GdipSetInterpolationMode(hdc, stretch_mode == COLORONCOLOR ? INTERPOLATION_NEAREST : INTERPOLATION_DEFAULT);
            if (GdipDrawImageRectI(hdc, bitmap, nx, ny, nwidth, nheight) != 0)
                rc = PXERBADPARM;
            GdipDisposeImage(bitmap);
        } else {
            rc = PXERBADPARM;
        }
        GdipGetDC(hdc, &again);
    } else {
        rc = PXERBADPARM;
    }
    free(bgrx);
    return rc;
}
