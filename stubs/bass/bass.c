/* Stand-in for the native BASS library ("bass.dll"), which can't be had here: only the functions
   that the program calls. A stream decodes its file with ffmpeg into 16-bit stereo 44100 Hz PCM. */
#include "ffmpeg.h"

#define MAX_STREAMS 64
#define BYTES_PER_SECOND (44100 * 2 * 2)

typedef struct {
	unsigned char *data;
	long long length, position;
} Stream;

static Stream *streams[MAX_STREAMS];

static Stream *get_stream (unsigned handle)
{
	return handle >= 1 && handle <= MAX_STREAMS ? streams[handle - 1] : NULL;
}

int BASS_Init (int device, unsigned freq, unsigned flags, int win, int clsid)
{
	return 1;
}

void BASS_StreamFree (unsigned handle)
{
	Stream *stream = get_stream (handle);
	if (stream) {
		free (stream->data);
		free (stream);
		streams[handle - 1] = NULL;
	}
}

int BASS_Free (void)
{
	for (unsigned handle = 1; handle <= MAX_STREAMS; handle++) {
		BASS_StreamFree (handle);
	}
	return 1;
}

/* Returns 0 when ffmpeg can't decode the file or no handle is free. */
unsigned BASS_StreamCreateFile (int mem, const char *file, unsigned offset, unsigned length, unsigned flags)
{
	unsigned handle = 1;
	while (handle <= MAX_STREAMS && streams[handle - 1]) {
		handle++;
	}
	if (handle > MAX_STREAMS) {
		return 0;
	}
	char *command = malloc (strlen (file) * 4 + 100);
	strcpy (command, "ffmpeg -nostdin -v error -i ");
	append_quoted (command, file);
	strcat (command, " -f s16le -ac 2 -ar 44100 -");
	FILE *pipe = popen (command, "r");
	free (command);
	if (!pipe) {
		return 0;
	}
	Stream *stream = calloc (1, sizeof (Stream));
	size_t size = 1 << 20, read;
	stream->data = malloc (size);
	while ((read = fread (stream->data + stream->length, 1, size - stream->length, pipe)) > 0) {
		stream->length += read;
		if (stream->length == size) {
			size *= 2;
			stream->data = realloc (stream->data, size);
		}
	}
	if (pclose (pipe) != 0 || stream->length == 0) {
		free (stream->data);
		free (stream);
		return 0;
	}
	streams[handle - 1] = stream;
	return handle;
}

long long BASS_StreamGetLength (unsigned handle)
{
	Stream *stream = get_stream (handle);
	return stream ? stream->length : -1;
}

void BASS_MusicFree (unsigned handle)
{
	/* No MOD music is ever loaded here, so there is nothing to free. */
}

unsigned BASS_ChannelIsActive (unsigned handle)
{
	Stream *stream = get_stream (handle);
	return stream && stream->position < stream->length;
}

float BASS_ChannelBytes2Seconds (unsigned handle, long long pos)
{
	return get_stream (handle) ? (float) pos / BYTES_PER_SECOND : -1;
}

long long BASS_ChannelGetPosition (unsigned handle)
{
	Stream *stream = get_stream (handle);
	return stream ? stream->position : -1;
}

/* Copies up to length bytes of decoded data and returns how many, or -1 for a bad handle. */
int BASS_ChannelGetData (unsigned handle, void *buffer, unsigned length)
{
	Stream *stream = get_stream (handle);
	if (!stream) {
		return -1;
	}
	long long left = stream->length - stream->position;
	int count = left < length ? (int) left : (int) length;
	memcpy (buffer, stream->data + stream->position, count);
	stream->position += count;
	return count;
}
