/* Stand-in support for the Windows DLLs unzip32 and tar32: see extract.c. */
#include <stddef.h>

char *next_arg(const char **line);
/* Extracts every entry of the archive, with its folders, into dest; raw also takes a plain
 * compressed file. 0 on success, else non-zero with libarchive's message in output. */
int extract_archive(const char *archive, const char *dest, const char *password, int raw,
		    char *output, size_t size);
