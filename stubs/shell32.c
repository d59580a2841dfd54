/*
 * Stand-in for Windows' shell32.dll, for running Disc Catalog under Mono on Linux.
 * Mono loads it as libshell32.so from the program's folder. SHGetFileInfo gives every file type
 * the same blank 16x16 icon, made by libgdiplus so that Icon.FromHandle accepts it; user32's
 * DestroyIcon frees it.
 */
#include <stddef.h>

#define SHGFI_ICON 0x100
#define PIXEL_FORMAT_32BPP_ARGB 0x26200A

typedef struct {
	void *hIcon;
	int iIcon;
	int dwAttributes;
	char szDisplayName[260];
	char szTypeName[80];
} SHFILEINFO;

extern int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, unsigned char *scan0, void **bitmap);
extern int GdipCreateHICONFromBitmap(void *bitmap, void **icon);
extern int GdipDisposeImage(void *image);

void *SHGetFileInfo(const char *path, unsigned int attributes, SHFILEINFO *info, unsigned int size, unsigned int flags)
{
	void *bitmap = NULL;

	if (info == NULL || size < sizeof(SHFILEINFO))
		return NULL;
	info->hIcon = NULL;
	info->iIcon = 0;
	if (flags & SHGFI_ICON) {
		if (GdipCreateBitmapFromScan0(16, 16, 0, PIXEL_FORMAT_32BPP_ARGB, NULL, &bitmap) != 0)
			return NULL;
		GdipCreateHICONFromBitmap(bitmap, &info->hIcon);
		GdipDisposeImage(bitmap);
		if (info->hIcon == NULL)
			return NULL;
	}
	return (void *)1;
}
