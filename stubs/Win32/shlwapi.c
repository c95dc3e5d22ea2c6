/* Stand-in for the Windows shlwapi.dll PathFileExistsA and PathIsDirectoryA. Built as
 * libshlwapi.so; backslashes in a path are read as '/'. The code declares both "As Long",
 * so they return 64 bits. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

static int stat_path(const char *path, struct stat *st)
{
    char *p = strdup(path ? path : ""), *c;
    int ok;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    ok = *p && stat(p, st) == 0;
    free(p);
    return ok;
}

int64_t PathFileExistsA(const char *path)
{
    struct stat st;
    return stat_path(path, &st);
}

int64_t PathIsDirectoryA(const char *path)
{
    struct stat st;
    return stat_path(path, &st) && S_ISDIR(st.st_mode) ? 16 : 0;  /* FILE_ATTRIBUTE_DIRECTORY */
}
