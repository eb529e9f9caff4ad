/*
 * STAND-IN for the Windows DLL calls of vnMSX2, for running it under Mono on Linux/X11.
 * The program's .config maps user32.dll, gdi32.dll and winmm.dll to this library.
 *  - user32 GetAsyncKeyState: the key state of the X display (XQueryKeymap) for the Windows
 *    virtual-key codes that the keyboard and tape code ask for; 0x8000 while a key is held.
 *  - gdi32 StretchDIBits: draws a 32-bit BI_RGB bitmap onto the Graphics whose handle it gets.
 *    Under Mono, Graphics.GetHdc hands out the libgdiplus Graphics itself, locked: it is
 *    unlocked while the bitmap is scaled onto it with libgdiplus, then locked again for the
 *    caller's ReleaseHdc.
 *  - winmm midiOut*: a plain MIDI device that writes each short message to standard error.
 */
#include <stdio.h>
#include <stdint.h>
#include <stdlib.h>
#include <X11/Xlib.h>
#include <X11/keysym.h>

/* ---- user32 ---- */

static Display *display;

static KeySym vk_to_keysym(int vk)
{
    if (vk >= '0' && vk <= '9') return XK_0 + (vk - '0');
    if (vk >= 'A' && vk <= 'Z') return XK_a + (vk - 'A');
    if (vk >= 0x60 && vk <= 0x69) return XK_KP_0 + (vk - 0x60);
    if (vk >= 0x70 && vk <= 0x7B) return XK_F1 + (vk - 0x70);
    switch (vk) {
    case 0x08: return XK_BackSpace;   case 0x09: return XK_Tab;
    case 0x0D: return XK_Return;      case 0x10: return XK_Shift_L;
    case 0x11: return XK_Control_L;   case 0x13: return XK_Pause;
    case 0x14: return XK_Caps_Lock;   case 0x1B: return XK_Escape;
    case 0x20: return XK_space;       case 0x23: return XK_End;
    case 0x24: return XK_Home;        case 0x25: return XK_Left;
    case 0x26: return XK_Up;          case 0x27: return XK_Right;
    case 0x28: return XK_Down;        case 0x2D: return XK_Insert;
    case 0x2E: return XK_Delete;      case 0x6A: return XK_KP_Multiply;
    case 0x6B: return XK_KP_Add;      case 0x6C: return XK_KP_Separator;
    case 0x6D: return XK_KP_Subtract; case 0x6E: return XK_KP_Decimal;
    case 0x6F: return XK_KP_Divide;   case 0xBA: return XK_semicolon;
    case 0xBB: return XK_equal;       case 0xBC: return XK_comma;
    case 0xBD: return XK_minus;       case 0xBE: return XK_period;
    case 0xBF: return XK_slash;       case 0xC0: return XK_grave;
    case 0xDB: return XK_bracketleft; case 0xDC: return XK_backslash;
    case 0xDD: return XK_bracketright; case 0xDE: return XK_apostrophe;
    }
    return NoSymbol;
}

int GetAsyncKeyState(int vk)
{
    char keys[32];
    KeySym sym = vk_to_keysym(vk);
    KeyCode code;
    if (sym == NoSymbol) return 0;
    if (!display && !(display = XOpenDisplay(NULL))) return 0;
    code = XKeysymToKeycode(display, sym);
    if (!code) return 0;
    XQueryKeymap(display, keys);
    return (keys[code >> 3] & (1 << (code & 7))) ? 0x8000 : 0;
}

/* ---- gdi32, through libgdiplus ---- */

typedef struct {
    int32_t biSize, biWidth, biHeight;
    int16_t biPlanes, biBitCount;
    int32_t biCompression, biSizeImage, biXPelsPerMeter, biYPelsPerMeter, biClrUsed, biClrImportant;
} BITMAPINFOHEADER;

int GdipGetDC(void *graphics, void **hdc);
int GdipReleaseDC(void *graphics, void *hdc);
int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, void *scan0, void **bitmap);
int GdipDrawImageRectRectI(void *graphics, void *image, int dx, int dy, int dw, int dh,
                           int sx, int sy, int sw, int sh, int unit, void *attributes,
                           void *callback, void *data);
int GdipDisposeImage(void *image);
int GdipFlush(void *graphics, int intention);

#define PixelFormat32bppARGB 0x0026200A
#define UnitPixel 2

int StretchDIBits(void *hdc, int xDest, int yDest, int wDest, int hDest, int xSrc, int ySrc,
                  int wSrc, int hSrc, const uint32_t *bits, const BITMAPINFOHEADER *info,
                  int usage, int rop)
{
    void *bitmap = NULL, *dc = NULL;
    int width = info->biWidth;
    int height = info->biHeight < 0 ? -info->biHeight : info->biHeight;
    uint32_t *pixels;
    int x, y;
    (void)usage; (void)rop;
    /* libgdiplus draws 32-bit pixels with their alpha byte, which BI_RGB leaves 0: make them
       opaque, and turn a bottom-up bitmap (positive height) top-down. */
    pixels = malloc((size_t)width * height * 4);
    if (!pixels) return 0;
    for (y = 0; y < height; y++) {
        const uint32_t *row = bits + (size_t)(info->biHeight < 0 ? y : height - 1 - y) * width;
        for (x = 0; x < width; x++)
            pixels[(size_t)y * width + x] = row[x] | 0xFF000000u;
    }
    if (GdipCreateBitmapFromScan0(width, height, width * 4, PixelFormat32bppARGB, pixels, &bitmap) == 0) {
        GdipReleaseDC(hdc, hdc);
        GdipDrawImageRectRectI(hdc, bitmap, xDest, yDest, wDest, hDest, xSrc, ySrc, wSrc, hSrc,
                               UnitPixel, NULL, NULL, NULL);
        GdipDisposeImage(bitmap);
        GdipFlush(hdc, 0);
        GdipGetDC(hdc, &dc);
    }
    free(pixels);
    return hSrc;
}

/* ---- winmm ---- */

int midiOutOpen(int *handle, int device, int callback, int instance, int flags)
{
    (void)device; (void)callback; (void)instance; (void)flags;
    *handle = 1;
    return 0;
}

int midiOutShortMsg(int handle, int message)
{
    (void)handle;
    fprintf(stderr, "midiOutShortMsg %06X\n", (unsigned)message);
    return 0;
}

int midiOutReset(int handle) { (void)handle; return 0; }

int midiOutClose(int handle) { (void)handle; return 0; }
