/* Stand-in for calderoLibrary.dll, the skin imager's driver on the device. The picture comes
   from the 24-bit BMP (640 wide, bottom-up) named by the setting CALDERO_IMAGE; without it, or
   with another kind of file, the capture fails. saveImage writes the last capture as a BMP with
   a 54-byte header into the device's root folder ("/", where the program's "\<name>" lands) and
   hands back its bare file name, which the program then moves. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define IMAGE_WIDTH 640
#define SAVED_NAME "calderoCapture.bmp"

static int next_handle = 1;
static int open_handle;
static short led[5];
static unsigned char *pixels;   /* bottom-up rows, 3 bytes a pixel, no padding (640 * 3 % 4 == 0) */
static int width, height;

static unsigned u32(const unsigned char *p) { return p[0] | p[1] << 8 | p[2] << 16 | (unsigned)p[3] << 24; }
static void put32(unsigned char *p, unsigned v) { p[0] = v; p[1] = v >> 8; p[2] = v >> 16; p[3] = v >> 24; }

int calderoDriver_open(void)
{
    open_handle = next_handle++;
    return open_handle;
}

void calderoDriver_close(int cf)
{
    if (cf == open_handle)
        open_handle = 0;
}

int calderoDriver_setLedBrightness_percent(int cf, int group, short percent)
{
    if (cf != open_handle || group < 0 || group > 4 || percent < 0 || percent > 100)
        return 0;
    led[group] = percent;
    return 1;
}

/* 1 when the picture was taken. */
int calderoDriver_captureImage(int cf, int which)
{
    const char *path = getenv("CALDERO_IMAGE");
    unsigned char head[54];
    unsigned offset, size;
    int w, h;
    FILE *f;

    (void)which;
    if (cf != open_handle || !path || !*path || !(f = fopen(path, "rb")))
        return 0;
    if (fread(head, 1, 54, f) != 54 || head[0] != 'B' || head[1] != 'M'
        || head[28] != 24 || u32(head + 30) != 0) {
        fclose(f);
        return 0;
    }
    offset = u32(head + 10);
    w = (int)u32(head + 18);
    h = (int)u32(head + 22);
    if (w != IMAGE_WIDTH || h <= 0 || h > 4096 || fseek(f, offset, SEEK_SET) != 0) {
        fclose(f);
        return 0;
    }
    size = (unsigned)w * h * 3;
    free(pixels);
    pixels = malloc(size);
    if (!pixels || fread(pixels, 1, size, f) != size) {
        free(pixels);
        pixels = NULL;
        fclose(f);
        return 0;
    }
    fclose(f);
    width = w;
    height = h;
    return 1;
}

/* Writes the last capture to "/<name>" and puts <name> in fileName; 1 on success. */
int calderoDriver_saveImage(int cf, char *fileName)
{
    unsigned char head[54];
    unsigned size = (unsigned)width * height * 3;
    FILE *f;

    if (cf != open_handle || !pixels || !fileName || !(f = fopen("/" SAVED_NAME, "wb")))
        return 0;
    memset(head, 0, sizeof head);
    head[0] = 'B';
    head[1] = 'M';
    put32(head + 2, 54 + size);
    put32(head + 10, 54);
    put32(head + 14, 40);
    put32(head + 18, width);
    put32(head + 22, height);
    head[26] = 1;
    head[28] = 24;
    put32(head + 34, size);
    put32(head + 38, 2835);
    put32(head + 42, 2835);
    if (fwrite(head, 1, 54, f) != 54 || fwrite(pixels, 1, size, f) != size) {
        fclose(f);
        return 0;
    }
    fclose(f);
    strcpy(fileName, SAVED_NAME);
    return 1;
}

/* The device drew the capture into the window; the program's own screen shows the saved file. */
int calderoDriver_drawImage(int cf, int x, int y, void *window, int drawBox)
{
    (void)x; (void)y; (void)window; (void)drawBox;
    return cf == open_handle && pixels ? 1 : 0;
}
