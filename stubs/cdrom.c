/*
 * Stand-in for a CD drive, for running Disc Catalog under Mono on Linux.
 * Loaded with LD_PRELOAD, it makes the one mount point that the environment variable
 * DISC_CATALOG_CDROM names a CD-ROM drive to Mono's DriveInfo: statfs reports ISO 9660 for it, and
 * /proc/self/mountinfo lists it also while nothing is mounted there. A folder bind-mounted there is
 * the disc in the drive; with no folder at the mount point the drive is empty (not ready).
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mman.h>
#include <sys/vfs.h>
#include <unistd.h>

#define ISO9660_SUPER_MAGIC 0x9660
#define MOUNTINFO "/proc/self/mountinfo"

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

/*
 * statfs and statfs64 call the C library's own, then mark the CD drive's mount point; an empty
 * drive, whose folder is gone, is a CD-ROM all the same.
 */
#define REPORT_CDROM(function, info)						\
	int function(const char *path, struct info *buf)			\
	{									\
		static int (*real)(const char *, struct info *);		\
		int result;							\
										\
		if (real == NULL)						\
			real = dlsym(RTLD_NEXT, #function);			\
		result = real(path, buf);					\
		if (is_cdrom(path)) {						\
			if (result != 0)					\
				memset(buf, 0, sizeof *buf);			\
			buf->f_type = ISO9660_SUPER_MAGIC;			\
			result = 0;						\
		}								\
		return result;							\
	}

REPORT_CDROM(statfs, statfs)
REPORT_CDROM(statfs64, statfs64)

/*
 * A copy of mountinfo in memory, with a line for the CD drive added when no line mounts anything on
 * its mount point (the fifth field); -1 when mountinfo cannot be read.
 */
static int open_mountinfo(void)
{
	FILE *real = fopen(MOUNTINFO, "r");
	char *line = NULL, *field;
	size_t size = 0;
	int fd, mounted = 0, i;

	if (real == NULL)
		return -1;
	fd = memfd_create("mountinfo", 0);
	if (fd < 0) {
		fclose(real);
		return -1;
	}
	while (getline(&line, &size, real) > 0) {
		write(fd, line, strlen(line));
		for (field = strtok(line, " "), i = 1; field != NULL && i < 5; i++)
			field = strtok(NULL, " ");
		mounted |= is_cdrom(field);
	}
	if (!mounted)
		dprintf(fd, "9660 1 11:0 / %s ro - iso9660 /dev/cdrom ro\n", getenv("DISC_CATALOG_CDROM"));
	lseek(fd, 0, SEEK_SET);
	free(line);
	fclose(real);
	return fd;
}

/* open calls the C library's own, but hands out mountinfo with the CD drive in it. */
int open(const char *path, int flags, ...)
{
	static int (*real)(const char *, int, ...);
	mode_t mode = 0;
	va_list arguments;
	int fd;

	if (strcmp(path, MOUNTINFO) == 0 && is_cdrom(getenv("DISC_CATALOG_CDROM"))
	    && (fd = open_mountinfo()) >= 0)
		return fd;
	if (flags & (O_CREAT | O_TMPFILE)) {
		va_start(arguments, flags);
		mode = va_arg(arguments, mode_t);
		va_end(arguments);
	}
	if (real == NULL)
		real = dlsym(RTLD_NEXT, "open");
	return real(path, flags, mode);
}
