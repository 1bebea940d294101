/* Stand-in for the Windows DLL tar32 (its Tar function), over Debian's libarchive; not the
 * maker's DLL. Takes the command line that the form builds:
 *    --display-dialog=0 -xvf "<archive>" -o "<dest>\"
 * (each path quoted or plain) and extracts a .tar.gz with its folders, or a plain .gz to its
 * name without ".gz". */
#include <stdlib.h>
#include <string.h>
#include "extract.h"

int Tar(void *hwnd, const char *cmdline, char *output, int size)
{
	char *archive = NULL, *dest = NULL, *arg;

	while ((arg = next_arg(&cmdline)) != NULL) {
		if (strcmp(arg, "-xvf") == 0 && archive == NULL)
			archive = next_arg(&cmdline);
		else if (strcmp(arg, "-o") == 0 && dest == NULL)
			dest = next_arg(&cmdline);
		free(arg);
	}
	int ret = archive && dest ? extract_archive(archive, dest, NULL, 1, output,
						    size < 0 ? 0 : (size_t)size) : 1;
	free(archive);
	free(dest);
	return ret;
}
