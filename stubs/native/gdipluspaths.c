/* Stands in for GDI+'s file-opening entries (gdiplus.dll GdipLoadImageFromFile[ICM],
   GdipCreateBitmapFromFile[ICM], GdipSaveImageToFile) for BravaNix: Mono's System.Drawing hands the file name to
   libgdiplus as given, past MONO_IOMAP, so the program's "<folder>\name.jpg" paths would not
   open. These turn each '\' into '/' and hand on to libgdiplus, which this library is linked to
   and which serves every other GDI+ entry (General maps "gdiplus" to this library at start). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdlib.h>

typedef unsigned short WCHAR;

static WCHAR *slashes(const WCHAR *path) {
  int n = 0;
  while (path[n]) n++;
  WCHAR *p = malloc((n + 1) * sizeof(WCHAR));
  for (int i = 0; i <= n; i++) p[i] = path[i] == '\\' ? '/' : path[i];
  return p;
}

#define OPEN_ENTRY(name) \
  int name(const WCHAR *file, void **result) { \
    static int (*real)(const WCHAR *, void **); \
    if (!real) real = (int (*)(const WCHAR *, void **))dlsym(dlopen("libgdiplus.so.0", RTLD_NOW), #name); \
    WCHAR *p = slashes(file); \
    int status = real(p, result); \
    free(p); \
    return status; \
  }

OPEN_ENTRY(GdipLoadImageFromFile)
OPEN_ENTRY(GdipLoadImageFromFileICM)
OPEN_ENTRY(GdipCreateBitmapFromFile)
OPEN_ENTRY(GdipCreateBitmapFromFileICM)

/* Image.Save(file, format): the same for the file an image is saved to. */
int GdipSaveImageToFile(void *image, const WCHAR *file, const void *encoder, const void *params) {
  static int (*real)(void *, const WCHAR *, const void *, const void *);
  if (!real) real = (int (*)(void *, const WCHAR *, const void *, const void *))dlsym(dlopen("libgdiplus.so.0", RTLD_NOW), "GdipSaveImageToFile");
  WCHAR *p = slashes(file);
  int status = real(image, p, encoder, params);
  free(p);
  return status;
}
