/* Shared by the BASS stand-ins: runs Debian's ffmpeg through the shell. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* Appends text to command inside single quotes, so the shell takes it as one word. */
static void append_quoted (char *command, const char *text)
{
	char *end = command + strlen (command);
	*end++ = '\'';
	for (; *text; text++) {
		if (*text == '\'') {
			strcpy (end, "'\\''");
			end += 4;
		} else {
			*end++ = *text;
		}
	}
	*end++ = '\'';
	*end = '\0';
}
