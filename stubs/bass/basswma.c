/* Stand-in for the native BASSWMA library ("basswma.dll"), which exists only for Windows: only the
   encoding functions that the program calls. ffmpeg encodes the PCM written to it into a WMA (ASF)
   file. */
#include "ffmpeg.h"

#define MAX_ENCODERS 16

static FILE *encoders[MAX_ENCODERS];

static FILE *get_encoder (unsigned handle)
{
	return handle >= 1 && handle <= MAX_ENCODERS ? encoders[handle - 1] : NULL;
}

/* The file name may come with Windows separators, e.g. "/opt/app\temp\abc.xsm". */
unsigned BASS_WMA_EncodeOpenFile (unsigned freq, unsigned chans, unsigned flags, unsigned bitrate, const char *file)
{
	unsigned handle = 1;
	while (handle <= MAX_ENCODERS && encoders[handle - 1]) {
		handle++;
	}
	if (handle > MAX_ENCODERS) {
		return 0;
	}
	char *path = strdup (file);
	for (char *c = path; *c; c++) {
		if (*c == '\\') {
			*c = '/';
		}
	}
	char *command = malloc (strlen (path) * 4 + 200);
	sprintf (command, "ffmpeg -nostdin -v error -y -f s16le -ar %u -ac %u -i - -c:a wmav2 -b:a %u -f asf ",
		freq, chans, bitrate);
	append_quoted (command, path);
	free (path);
	encoders[handle - 1] = popen (command, "w");
	free (command);
	return encoders[handle - 1] ? handle : 0;
}

int BASS_WMA_EncodeSetTag (unsigned handle, const char *tag, const char *text)
{
	return get_encoder (handle) != NULL;
}

int BASS_WMA_EncodeWrite (unsigned handle, const void *buffer, unsigned length)
{
	FILE *encoder = get_encoder (handle);
	return encoder && fwrite (buffer, 1, length, encoder) == length;
}

/* Returns once ffmpeg has written the whole file. */
void BASS_WMA_EncodeClose (unsigned handle)
{
	FILE *encoder = get_encoder (handle);
	if (encoder) {
		pclose (encoder);
		encoders[handle - 1] = NULL;
	}
}
