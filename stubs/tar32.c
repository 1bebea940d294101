/* Stand-in for the Windows DLL tar32 (its Tar function), over Debian's libarchive; not the
 * maker's DLL. Takes the command line that the form builds:
 *    --display-dialog=0 -xvf <archive> -o <dest>\
 * and extracts a .tar.gz with its folders, or a plain .gz to its name without ".gz". */
#include <stdlib.h>
#include <string.h>
#include "extract.h"

int Tar(void *hwnd, const char *cmdline, char *output, int size)
{
	const char *from = strstr(cmdline, "-xvf ");
	const char *to = NULL;

	for (const char *p = strstr(cmdline, " -o "); p != NULL; p = strstr(p + 1, " -o "))
		to = p;
	if (from == NULL || to == NULL || to < from)
		return 1;
	from += 5;
	char *archive = path_from(from, (size_t)(to - from));
	char *dest = path_from(to + 4, strlen(to + 4));

	int ret = extract_archive(archive, dest, NULL, 1, output, size < 0 ? 0 : (size_t)size);
	free(archive);
	free(dest);
	return ret;
}
