/* Stand-in for the desktop's file browser ("explorer"), for the form's pOpenExplorer: it tells
 * which folder it was asked to open and lists that folder's entries on its standard output. */
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>

int main(int argc, char **argv)
{
	struct dirent **entries;

	if (argc < 2)
		return 1;
	printf("explorer: %s\n", argv[1]);
	int n = scandir(argv[1], &entries, NULL, alphasort);
	if (n < 0) {
		perror(argv[1]);
		return 1;
	}
	for (int i = 0; i < n; i++) {
		if (entries[i]->d_name[0] != '.')
			printf("  %s\n", entries[i]->d_name);
		free(entries[i]);
	}
	free(entries);
	return 0;
}
