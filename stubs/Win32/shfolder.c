/* Stand-in for the Windows shfolder.dll SHGetFolderPathA: the CSIDL folders the code may ask
 * for, mapped to this user's folders as Mono maps Environment.SpecialFolder. Built as
 * libshfolder.so. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_PATH 260
#define E_INVALIDARG 0x80070057u

unsigned SHGetFolderPathA(int hwnd, int csidl, int token, int flags, char *path)
{
    const char *home = getenv("HOME") ? getenv("HOME") : "", *xdg;
    char dir[4096];

    switch (csidl & 0xFF) {  /* the high bits are CSIDL_FLAG_* options */
    case 0x05: case 0x28:  /* CSIDL_PERSONAL, CSIDL_PROFILE */
        snprintf(dir, sizeof dir, "%s", home); break;
    case 0x00: case 0x10:  /* CSIDL_DESKTOP, CSIDL_DESKTOPDIRECTORY */
        snprintf(dir, sizeof dir, "%s/Desktop", home); break;
    case 0x1A:  /* CSIDL_APPDATA */
        if ((xdg = getenv("XDG_CONFIG_HOME")) && *xdg) snprintf(dir, sizeof dir, "%s", xdg);
        else snprintf(dir, sizeof dir, "%s/.config", home);
        break;
    case 0x1C:  /* CSIDL_LOCAL_APPDATA */
        if ((xdg = getenv("XDG_DATA_HOME")) && *xdg) snprintf(dir, sizeof dir, "%s", xdg);
        else snprintf(dir, sizeof dir, "%s/.local/share", home);
        break;
    case 0x23: case 0x2E:  /* CSIDL_COMMON_APPDATA, CSIDL_COMMON_DOCUMENTS */
        snprintf(dir, sizeof dir, "/usr/share"); break;
    default:
        if (path) path[0] = 0;
        return E_INVALIDARG;
    }
    if (!path) return E_INVALIDARG;
    snprintf(path, MAX_PATH, "%s", dir);  /* the caller's buffer holds MAX_PATH chars */
    return 0;
}
