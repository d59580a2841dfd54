/*
 * Stand-in for Windows' user32.dll, for running Disc Catalog under Mono on Linux.
 * Mono loads it as libuser32.so from the program's folder. It holds only the two calls that the
 * program makes: RegisterWindowMessage (AutoPlay) and DestroyIcon (FileIcon).
 */
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <pthread.h>

/* Registered messages take the ids 0xC000 to 0xFFFF. */
#define FIRST_MESSAGE 0xC000
#define MESSAGE_COUNT 0x4000

extern int GdipDisposeImage(void *image);

static char *names[MESSAGE_COUNT];
static unsigned int count;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

/* The same name, in any case, always gets the same id, and each new name the next one; 0 when the
 * name is missing or the range is full. */
unsigned int RegisterWindowMessage(const char *name)
{
	unsigned int id = 0, i;

	if (name == NULL || *name == '\0')
		return 0;
	pthread_mutex_lock(&lock);
	for (i = 0; i < count; i++) {
		if (strcasecmp(names[i], name) == 0) {
			id = FIRST_MESSAGE + i;
			break;
		}
	}
	if (id == 0 && count < MESSAGE_COUNT && (names[count] = strdup(name)) != NULL)
		id = FIRST_MESSAGE + count++;
	pthread_mutex_unlock(&lock);
	return id;
}

/* An icon here is a libgdiplus image, as libshell32's SHGetFileInfo makes it. */
int DestroyIcon(void *icon)
{
	return icon != NULL && GdipDisposeImage(icon) == 0;
}
