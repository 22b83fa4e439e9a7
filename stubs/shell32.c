/*
 * Stand-in for the Windows shell32.dll SHGetFileInfo call that PCSpeedDialer 2005 makes, for Mono
 * on Linux. Built as libshell32.so beside PCSD2005.exe, where Mono looks for "shell32.dll".
 *
 * The program's art is missing, so every icon is a blank placeholder: a libgdiplus bitmap, which
 * Mono's Icon.FromHandle takes as an icon handle. iIcon gives one index per kind of item: folders
 * one, each file extension its own.
 */
#include <ctype.h>
#include <dlfcn.h>
#include <pthread.h>
#include <stdint.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>

#define SHGFI_ICON 0x100
#define SHGFI_SYSICONINDEX 0x4000
#define SHGFI_SMALLICON 0x1
#define SHGFI_USEFILEATTRIBUTES 0x10
#define PixelFormat32bppARGB 0x26200A
#define SLOTS 2048
#define KINDS 512

struct shfileinfo { intptr_t hIcon; int32_t iIcon, dwAttributes; char szDisplayName[260], szTypeName[80]; };

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static void *bitmaps[SLOTS];
static char kinds[KINDS][32];
static int kind_count;
static int (*create_bitmap)(int, int, int, int, void *, void **);
static int (*set_pixel)(void *, int, int, uint32_t);
static int (*dispose_image)(void *);

static int load_gdiplus(void)
{
	if (dispose_image)
		return 1;
	void *gdiplus = dlopen("libgdiplus.so.0", RTLD_NOW);
	if (!gdiplus)
		return 0;
	create_bitmap = (int (*)(int, int, int, int, void *, void **))dlsym(gdiplus, "GdipCreateBitmapFromScan0");
	set_pixel = (int (*)(void *, int, int, uint32_t))dlsym(gdiplus, "GdipBitmapSetPixel");
	dispose_image = (int (*)(void *))dlsym(gdiplus, "GdipDisposeImage");
	return create_bitmap && set_pixel && dispose_image;
}

/* A blank square icon, its handle the bitmap itself. */
static intptr_t make_icon(int size)
{
	if (!load_gdiplus())
		return 0;
	for (int i = 0; i < SLOTS; i++) {
		if (bitmaps[i])
			continue;
		void *bitmap = NULL;
		if (create_bitmap(size, size, size * 4, PixelFormat32bppARGB, NULL, &bitmap) != 0)
			return 0;
		for (int y = 0; y < size; y++)
			for (int x = 0; x < size; x++)
				set_pixel(bitmap, x, y, 0xFFC0C0C0);
		bitmaps[i] = bitmap;
		return (intptr_t)bitmap;
	}
	return 0;
}

void shell32_destroy_icon(intptr_t hIcon)
{
	pthread_mutex_lock(&lock);
	for (int i = 0; hIcon && i < SLOTS; i++)
		if (bitmaps[i] == (void *)hIcon) {
			dispose_image(bitmaps[i]);
			bitmaps[i] = NULL;
		}
	pthread_mutex_unlock(&lock);
}

/* Folders are one kind; a file's kind is its extension, read from the name alone. */
static int icon_index(const char *path, int use_attributes)
{
	char kind[32] = "<folder>", unix_path[4096];
	size_t n = strlen(path) < sizeof unix_path - 1 ? strlen(path) : sizeof unix_path - 1;
	struct stat st;
	for (size_t i = 0; i < n; i++)
		unix_path[i] = path[i] == '\\' ? '/' : path[i];
	unix_path[n] = 0;
	if (use_attributes || stat(unix_path, &st) != 0 || !S_ISDIR(st.st_mode)) {
		const char *base = strrchr(unix_path, '/') ? strrchr(unix_path, '/') + 1 : unix_path;
		const char *dot = strrchr(base, '.');
		size_t i = 0;
		for (const char *c = dot ? dot : ""; *c && i < sizeof kind - 1; c++)
			kind[i++] = (char)tolower((unsigned char)*c);
		kind[i] = 0;
	}
	for (int i = 0; i < kind_count; i++)
		if (strcmp(kinds[i], kind) == 0)
			return i;
	if (kind_count == KINDS)
		return 0;
	strcpy(kinds[kind_count], kind);
	return kind_count++;
}

intptr_t SHGetFileInfo(const char *path, int attributes, struct shfileinfo *info, int size, int flags)
{
	(void)attributes; (void)size;
	intptr_t result = 1;
	pthread_mutex_lock(&lock);
	info->iIcon = icon_index(path ? path : "", flags & SHGFI_USEFILEATTRIBUTES);
	if (flags & SHGFI_SYSICONINDEX)
		result = 0x5157; /* the one system image list */
	else if (flags & SHGFI_ICON)
		info->hIcon = make_icon(flags & SHGFI_SMALLICON ? 16 : 32);
	pthread_mutex_unlock(&lock);
	return result;
}
