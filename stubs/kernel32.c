/*
 * Stand-in for the Windows kernel32.dll atom calls that PCSpeedDialer 2005 makes, for Mono on
 * Linux. Built as libkernel32.so beside PCSD2005.exe, where Mono looks for "kernel32".
 *
 * An atom table for this process: the same string gives the same atom in &HC000-&HFFFF, counted
 * per add; a delete drops one count and frees the atom at zero. As on Windows, a string of more
 * than 255 characters gets no atom (0).
 */
#include <pthread.h>
#include <stdlib.h>
#include <string.h>

#define FIRST_ATOM 0xC000
#define ATOMS 0x4000

static struct { char *text; int count; } atoms[ATOMS];
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

int GlobalAddAtom(const char *text)
{
	int result = 0, free_slot = -1;
	if (strlen(text) > 255)
		return 0;
	pthread_mutex_lock(&lock);
	for (int i = 0; i < ATOMS; i++) {
		if (atoms[i].count && strcmp(atoms[i].text, text) == 0) {
			atoms[i].count++;
			result = FIRST_ATOM + i;
			goto done;
		}
		if (!atoms[i].count && free_slot < 0)
			free_slot = i;
	}
	if (free_slot >= 0) {
		atoms[free_slot].text = strdup(text);
		atoms[free_slot].count = 1;
		result = FIRST_ATOM + free_slot;
	}
done:
	pthread_mutex_unlock(&lock);
	return result;
}

/* Returns 0 on success and the atom itself when it was not in the table, as Windows does. */
int GlobalDeleteAtom(int atom)
{
	int i = atom - FIRST_ATOM, result = atom;
	pthread_mutex_lock(&lock);
	if (i >= 0 && i < ATOMS && atoms[i].count) {
		if (--atoms[i].count == 0) {
			free(atoms[i].text);
			atoms[i].text = NULL;
		}
		result = 0;
	}
	pthread_mutex_unlock(&lock);
	return result;
}
