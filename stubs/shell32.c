/* Stand-in for shell32.dll's SHEmptyRecycleBin, which Mono on Linux loads as libshell32.so: it
 * empties this desktop's trash, the freedesktop Trash folder ($XDG_DATA_HOME/Trash, else
 * $HOME/.local/share/Trash), removing all that lies in its files/ and info/ folders. It asks
 * nothing and shows nothing, whatever the flags. */
#define _GNU_SOURCE
#include <dirent.h>
#include <ftw.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static int remove_one(const char *path, const struct stat *st, int type, struct FTW *ftw)
{
    return remove(path);
}

static void empty_folder(const char *trash, const char *name)
{
    char folder[4096], path[8192];
    snprintf(folder, sizeof folder, "%s/%s", trash, name);
    DIR *dir = opendir(folder);
    struct dirent *item;
    if (!dir)
        return;
    while ((item = readdir(dir))) {
        if (!strcmp(item->d_name, ".") || !strcmp(item->d_name, ".."))
            continue;
        snprintf(path, sizeof path, "%s/%s", folder, item->d_name);
        nftw(path, remove_one, 16, FTW_DEPTH | FTW_PHYS);
    }
    closedir(dir);
}

int SHEmptyRecycleBin(void *hwnd, const char *rootPath, unsigned int flags)
{
    char trash[4096];
    const char *data = getenv("XDG_DATA_HOME");
    if (data && *data)
        snprintf(trash, sizeof trash, "%s/Trash", data);
    else
        snprintf(trash, sizeof trash, "%s/.local/share/Trash", getenv("HOME") ? getenv("HOME") : ".");
    empty_folder(trash, "files");
    empty_folder(trash, "info");
    return 0; /* S_OK */
}
