/*
 * Stand-in for a CD drive, for running Disc Catalog under Mono on Linux.
 * Loaded with LD_PRELOAD, it makes statfs report ISO 9660 for the one mount point that the
 * environment variable DISC_CATALOG_CDROM names, so that Mono's DriveInfo lists a folder
 * bind-mounted there as a CD-ROM drive with a disc in it.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdlib.h>
#include <string.h>
#include <sys/vfs.h>

#define ISO9660_SUPER_MAGIC 0x9660

/* Compares the two paths, ignoring trailing slashes. */
static int is_cdrom(const char *path)
{
	const char *mount_point = getenv("DISC_CATALOG_CDROM");
	size_t a, b;

	if (path == NULL || mount_point == NULL || *mount_point == '\0')
		return 0;
	for (a = strlen(path); a > 1 && path[a - 1] == '/'; a--)
		;
	for (b = strlen(mount_point); b > 1 && mount_point[b - 1] == '/'; b--)
		;
	return a == b && strncmp(path, mount_point, a) == 0;
}

/* statfs and statfs64 call the C library's own, then mark the CD drive's mount point. */
#define REPORT_CDROM(function, info)						\
	int function(const char *path, struct info *buf)			\
	{									\
		static int (*real)(const char *, struct info *);		\
		int result;							\
										\
		if (real == NULL)						\
			real = dlsym(RTLD_NEXT, #function);			\
		result = real(path, buf);					\
		if (result == 0 && is_cdrom(path))				\
			buf->f_type = ISO9660_SUPER_MAGIC;			\
		return result;							\
	}

REPORT_CDROM(statfs, statfs)
REPORT_CDROM(statfs64, statfs64)
