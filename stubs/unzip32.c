/* Stand-in for the Windows DLL unzip32 (its UnZip function), over Debian's libarchive; not the
 * maker's DLL. Takes the command line that the form builds:
 *   -o --i  -P<password> "<archive>" <dest>\
 * options first, then the archive (quoted or plain), then the destination, which is the rest. */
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
	size_t len = *p == '"' ? strcspn(p + 1, "\"") + 2 : strcspn(p, " ");
	char *archive = path_from(p, len);
	char *dest = path_from(p + len, strlen(p + len));

	int ret = extract_archive(archive, dest, password, 0, output, (size_t)size);
	free(password);
	free(archive);
	free(dest);
	return ret;
}
