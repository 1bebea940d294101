/* Stand-in support for the Windows DLLs unzip32 and tar32 (see unzip32.c, tar32.c): the shared
 * command-line and extraction code, over Debian's libarchive. Not the makers' DLLs. */
#include <archive.h>
#include <archive_entry.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include "extract.h"

/* Copies the path with "\" turned into "/", without surrounding quotes or spaces. */
static char *path_from(const char *text, size_t len)
{
	while (len > 0 && (*text == ' ' || *text == '"')) { text++; len--; }
	while (len > 0 && (text[len - 1] == ' ' || text[len - 1] == '"')) len--;
	char *path = strndup(text, len);
	for (char *p = path; *p; p++)
		if (*p == '\\') *p = '/';
	return path;
}

/* The next argument of the command line, quoted or plain, as path_from gives it; NULL at its end.
 * An unquoted argument ends at a space, as the DLLs' own command lines are read. */
char *next_arg(const char **line)
{
	const char *p = *line + strspn(*line, " ");
	size_t len = *p == '"' ? strcspn(p + 1, "\"") + 1 : strcspn(p, " ");

	if (*p == '\0')
		return NULL;
	if (*p == '"' && p[len] == '"')
		len++;
	*line = p + len;
	return path_from(p, len);
}

/* Writes "<archive>: <message>" into output, at most size bytes with the ending NUL. */
static void tell(char *output, size_t size, const char *archive, const char *msg)
{
	if (output != NULL && size > 0)
		snprintf(output, size, "%s: %s", archive, msg);
}

int extract_archive(const char *archive, const char *dest, const char *password, int raw,
		    char *output, size_t size)
{
	struct archive *a = archive_read_new();
	struct archive *disk = archive_write_disk_new();
	struct archive_entry *entry;
	int r, ret = 0;

	archive_read_support_filter_all(a);
	/* tar32 takes a .tar.gz or a plain .gz: any other format would bid for the plain file's content. */
	if (raw) {
		archive_read_support_format_tar(a);
		archive_read_support_format_raw(a);
	} else
		archive_read_support_format_all(a);
	if (password != NULL)
		archive_read_add_passphrase(a, password);
	archive_write_disk_set_options(disk, ARCHIVE_EXTRACT_TIME | ARCHIVE_EXTRACT_SECURE_NODOTDOT |
				       ARCHIVE_EXTRACT_SECURE_SYMLINKS);

	if (archive_read_open_filename(a, archive, 10240) != ARCHIVE_OK) {
		tell(output, size, archive, archive_error_string(a));
		ret = 1;
	}
	while (ret == 0 && (r = archive_read_next_header(a, &entry)) != ARCHIVE_EOF) {
		if (r != ARCHIVE_OK) {
			tell(output, size, archive, archive_error_string(a));
			ret = 2;
			break;
		}
		/* A plain .gz holds one unnamed stream: it takes the archive's name without ".gz". */
		const char *name = archive_entry_pathname(entry);
		char *plain = NULL;
		if (archive_format(a) == ARCHIVE_FORMAT_RAW) {
			const char *base = strrchr(archive, '/');
			plain = strdup(base ? base + 1 : archive);
			size_t n = strlen(plain);
			if (n > 3 && strcasecmp(plain + n - 3, ".gz") == 0)
				plain[n - 3] = '\0';
			name = plain;
		}
		char *target = malloc(strlen(dest) + strlen(name) + 2);
		sprintf(target, "%s/%s", dest, name);
		archive_entry_set_pathname(entry, target);
		free(target);
		free(plain);

		if (archive_write_header(disk, entry) != ARCHIVE_OK) {
			tell(output, size, archive, archive_error_string(disk));
			ret = 3;
			break;
		}
		const void *buf;
		size_t len;
		la_int64_t offset;
		while ((r = archive_read_data_block(a, &buf, &len, &offset)) == ARCHIVE_OK)
			if (archive_write_data_block(disk, buf, len, offset) != ARCHIVE_OK)
				break;
		if (r != ARCHIVE_EOF) {
			tell(output, size, archive, archive_error_string(a));
			ret = 4;
			break;
		}
		archive_write_finish_entry(disk);
	}
	archive_read_free(a);
	archive_write_free(disk);
	if (ret == 0 && output != NULL && size > 0)
		output[0] = '\0';
	return ret;
}
