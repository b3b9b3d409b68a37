/*
 * Stand-in for the two Gdi32.dll calls PictureBoxPlus makes (SetStretchBltMode, StretchDIBits),
 * which Mono does not have. Built as a shared object named Gdi32.dll beside the assemblies, so
 * Mono loads it in Gdi32.dll's place. It draws with Debian's libgdiplus: under Mono the HDC that
 * Graphics.GetHdc hands out is the libgdiplus Graphics itself, so the DIB (bottom-up, 1/4/8 bpp
 * with a palette, 24 or 32 bpp) is turned into a 32 bpp bitmap and drawn on that Graphics.
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

typedef struct {
    uint32_t biSize; int32_t biWidth; int32_t biHeight; uint16_t biPlanes; uint16_t biBitCount;
    uint32_t biCompression; uint32_t biSizeImage; int32_t biXPelsPerMeter; int32_t biYPelsPerMeter;
    uint32_t biClrUsed; uint32_t biClrImportant;
} BITMAPINFOHEADER;

extern int GdipGetDC(void *graphics, void **hdc);
extern int GdipReleaseDC(void *graphics, void *hdc);
extern int GdipCreateBitmapFromScan0(int w, int h, int stride, int format, void *scan0, void **bitmap);
extern int GdipDrawImageRectRectI(void *graphics, void *image, int dx, int dy, int dw, int dh,
                                  int sx, int sy, int sw, int sh, int unit, void *attr, void *cb, void *cbdata);
extern int GdipDisposeImage(void *image);
extern int GdipSetInterpolationMode(void *graphics, int mode);

#define PixelFormat32bppRGB 0x00022009
#define UnitPixel 2
#define InterpolationModeNearestNeighbor 5
#define InterpolationModeHighQualityBilinear 6
#define HALFTONE 4

static int stretch_mode = 3;

int SetStretchBltMode(void *hdc, int mode)
{
    int old = stretch_mode;
    stretch_mode = mode;
    return old;
}

/* Reads pixel (x, y) of a bottom-up DIB, y counted from the bottom row, as 0xAARRGGBB. */
static uint32_t dib_pixel(const BITMAPINFOHEADER *bi, const uint8_t *bits, int x, int y)
{
    int bpp = bi->biBitCount;
    int stride = ((bi->biWidth * bpp + 31) / 32) * 4;
    const uint8_t *row = bits + (size_t)y * stride;
    const uint8_t *pal = (const uint8_t *)bi + bi->biSize;
    int index;
    switch (bpp) {
    case 32: return 0xFF000000u | (row[x * 4 + 2] << 16) | (row[x * 4 + 1] << 8) | row[x * 4];
    case 24: return 0xFF000000u | (row[x * 3 + 2] << 16) | (row[x * 3 + 1] << 8) | row[x * 3];
    case 8: index = row[x]; break;
    case 4: index = (row[x / 2] >> ((x & 1) ? 0 : 4)) & 0x0F; break;
    case 1: index = (row[x / 8] >> (7 - (x & 7))) & 1; break;
    default: return 0xFF000000u;
    }
    return 0xFF000000u | (pal[index * 4 + 2] << 16) | (pal[index * 4 + 1] << 8) | pal[index * 4];
}

int StretchDIBits(void *hdc, int xDest, int yDest, int nDestWidth, int nDestHeight,
                  int xSrc, int ySrc, int nSrcWidth, int nSrcHeight,
                  const void *lpBits, const void *lpBitsInfo, int iUsage, int dwRop)
{
    const BITMAPINFOHEADER *bi = (const BITMAPINFOHEADER *)lpBitsInfo;
    if (!hdc || !bi || !lpBits) return 0;
    int width = bi->biWidth, height = abs(bi->biHeight);
    if (nSrcWidth <= 0 || nSrcHeight <= 0 || nDestWidth == 0 || nDestHeight == 0) return 0;

    /* The source rectangle is clipped to the DIB, and the destination follows in proportion. */
    int x0 = xSrc < 0 ? 0 : xSrc, y0 = ySrc < 0 ? 0 : ySrc;
    int x1 = xSrc + nSrcWidth > width ? width : xSrc + nSrcWidth;
    int y1 = ySrc + nSrcHeight > height ? height : ySrc + nSrcHeight;
    if (x1 <= x0 || y1 <= y0) return 0;
    double sx = (double)nDestWidth / nSrcWidth, sy = (double)nDestHeight / nSrcHeight;
    int w = x1 - x0, h = y1 - y0;

    uint32_t *buf = malloc((size_t)w * h * 4);
    if (!buf) return 0;
    /* Source y counts from the bottom; the top row of the clipped source is y1 - 1. */
    for (int r = 0; r < h; r++)
        for (int c = 0; c < w; c++)
            buf[(size_t)r * w + c] = dib_pixel(bi, lpBits, x0 + c, y1 - 1 - r);

    void *bitmap = NULL;
    GdipCreateBitmapFromScan0(w, h, w * 4, PixelFormat32bppRGB, buf, &bitmap);
    /* Graphics.GetHdc left the Graphics busy: it is released for the drawing and taken again,
       so that the caller's ReleaseHdc finds it as it left it. */
    GdipReleaseDC(hdc, hdc);
    GdipSetInterpolationMode(hdc, stretch_mode == HALFTONE ? InterpolationModeHighQualityBilinear : InterpolationModeNearestNeighbor);
    int dx = xDest + (int)((x0 - xSrc) * sx + 0.5);
    int dy = yDest + (int)((ySrc + nSrcHeight - y1) * sy + 0.5);
    GdipDrawImageRectRectI(hdc, bitmap, dx, dy, (int)(w * sx + 0.5), (int)(h * sy + 0.5),
                           0, 0, w, h, UnitPixel, NULL, NULL, NULL);
    void *again;
    GdipGetDC(hdc, &again);
    GdipDisposeImage(bitmap);
    free(buf);
    return h;
}
