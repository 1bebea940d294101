/* Stand-in for the Windows DLL unzip32 (its UnZip function), over Debian's libarchive; not the
 * maker's DLL. Takes the command line that the form builds:
 *   -o --i  -P<password> "<archive>" "<dest>\"
 * options first, then the archive and the destination, each quoted or plain. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include "extract.h"

intptr_t UnZip(void *hwnd, const char *cmdline, char *output, intptr_t size)
{
	const char *p = cmdline;
	char *password = NULL;

	for (;;) {
		while (*p == ' ') p++;
		if (*p != '-') break;
		size_t len = strcspn(p, " ");
		if (strncmp(p, "-P", 2) == 0) {
			free(password);
			password = strndup(p + 2, len - 2);
		}
		p += len;
	}
	char *archive = next_arg(&p);
	char *dest = next_arg(&p);

	int ret = archive && dest ? extract_archive(archive, dest, password, 0, output, (size_t)size) : 1;
	free(password);
	free(archive);
	free(dest);
	return ret;
}
