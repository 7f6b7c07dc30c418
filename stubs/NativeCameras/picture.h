/* The picture that STUB_CAMERA_IMAGE names, shared by the native camera stand-ins (picture.c). */
#include <stdint.h>

#define PIXEL_FORMAT_24BPP_RGB 0x00021808
#define PIXEL_FORMAT_32BPP_RGB 0x00022009

/* GDI+'s BitmapData, with room for the private fields that libgdiplus keeps after it. */
typedef struct { uint32_t width, height; int stride; int format; void *scan0; uintptr_t reserved; unsigned char private_fields[128]; } GdiBitmapData;

/* The picture's size; 0 when there is no picture. */
int stub_picture_size(int *width, int *height);

/* The picture read anew into frame, width x height packed B,G,R rows from the top, cropped or
 * padded with black to that size; 0 when there is no picture. */
int stub_picture_bgr(unsigned char *frame, int width, int height);
