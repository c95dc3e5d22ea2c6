/* Stand-in for the Windows kernel32.dll functions that the code declares (Lib "kernel32"):
 * the private-profile (INI file) functions, GetShortPathName, GetDriveType and Sleep.
 * Built as libkernel32.so; Mono hands every string as a UTF-8 char*, so the "A" and "W"
 * entry points both take char*. Backslashes in a file path are read as '/'. */
#include <ctype.h>
#include <limits.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <sys/vfs.h>
#include <unistd.h>

typedef struct { char **line; int count; } Ini;

static char *unix_path(const char *path)
{
    char *p = strdup(path ? path : ""), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

static void ini_load(Ini *ini, const char *file)
{
    char *path = unix_path(file), buf[65536];
    FILE *f = fopen(path, "r");
    ini->line = NULL; ini->count = 0;
    free(path);
    if (!f) return;
    while (fgets(buf, sizeof buf, f)) {
        size_t n = strcspn(buf, "\r\n");
        buf[n] = 0;
        ini->line = realloc(ini->line, (ini->count + 1) * sizeof(char *));
        ini->line[ini->count++] = strdup(buf);
    }
    fclose(f);
}

static void ini_free(Ini *ini)
{
    for (int i = 0; i < ini->count; i++) free(ini->line[i]);
    free(ini->line);
}

static int ini_save(Ini *ini, const char *file)
{
    char *path = unix_path(file);
    FILE *f = fopen(path, "w");
    free(path);
    if (!f) return 0;
    for (int i = 0; i < ini->count; i++) fprintf(f, "%s\r\n", ini->line[i]);
    return fclose(f) == 0;
}

/* Copies s without its leading and trailing blanks into out (of size n). */
static void trim_to(char *out, size_t n, const char *s, size_t len)
{
    while (len && isspace((unsigned char)*s)) { s++; len--; }
    while (len && isspace((unsigned char)s[len - 1])) len--;
    if (len >= n) len = n - 1;
    memcpy(out, s, len);
    out[len] = 0;
}

/* The section name when line i is a "[name]" header, else NULL. */
static const char *section_of(Ini *ini, int i, char *name, size_t n)
{
    const char *s = ini->line[i], *e;
    while (isspace((unsigned char)*s)) s++;
    if (*s != '[' || !(e = strchr(s, ']'))) return NULL;
    trim_to(name, n, s + 1, e - s - 1);
    return name;
}

/* The key of line i when it is an entry (not blank, not a ';' comment, not a header). */
static const char *key_of(Ini *ini, int i, char *key, size_t n)
{
    const char *s = ini->line[i], *eq = strchr(s, '=');
    char tmp[4];
    while (isspace((unsigned char)*s)) s++;
    if (!*s || *s == ';' || section_of(ini, i, tmp, sizeof tmp)) return NULL;
    trim_to(key, n, s, eq ? (size_t)(eq - s) : strlen(s));
    return key;
}

/* First line of the section (its header) or -1; *end gets the index past its last entry. */
static int find_section(Ini *ini, const char *section, int *end)
{
    char name[1024];
    int start = -1;
    for (int i = 0; i < ini->count; i++) {
        if (!section_of(ini, i, name, sizeof name)) continue;
        if (start >= 0) { *end = i; return start; }
        if (!strcasecmp(name, section)) start = i;
    }
    *end = ini->count;
    return start;
}

static int find_key(Ini *ini, int start, int end, const char *key)
{
    char k[1024];
    for (int i = start + 1; i < end; i++)
        if (key_of(ini, i, k, sizeof k) && !strcasecmp(k, key)) return i;
    return -1;
}

/* Value of an entry line: trimmed, and for a single value one pair of surrounding quotes taken off. */
static void value_of(const char *line, char *out, size_t n, int unquote)
{
    const char *eq = strchr(line, '=');
    size_t len;
    trim_to(out, n, eq ? eq + 1 : "", eq ? strlen(eq + 1) : 0);
    len = strlen(out);
    if (unquote && len >= 2 && (out[0] == '"' || out[0] == '\'') && out[len - 1] == out[0]) {
        memmove(out, out + 1, len - 2);
        out[len - 2] = 0;
    }
}

/* Copies one string into buf as Windows does: cut at size - 1, return the count copied. */
static unsigned copy_string(char *buf, unsigned size, const char *s)
{
    size_t len = strlen(s);
    if (!buf || !size) return 0;
    if (len >= size) len = size - 1;
    memcpy(buf, s, len);
    buf[len] = 0;
    return (unsigned)len;
}

/* A list of names, each ending in a null, the whole ending in a second null. When it does not
 * fit, it is cut at the last whole name and size - 2 comes back. */
typedef struct { char *buf; unsigned size, used; int cut; } List;

static void list_add(List *l, const char *s)
{
    size_t len = strlen(s);
    if (l->cut || !l->buf) return;
    if (l->used + len + 2 > l->size) {
        /* Windows keeps the part that fits, then closes the list */
        size_t room = l->size >= l->used + 2 ? l->size - l->used - 2 : 0;
        memcpy(l->buf + l->used, s, room);
        l->used += room;
        l->cut = 1;
        return;
    }
    memcpy(l->buf + l->used, s, len + 1);
    l->used += len + 1;
}

static unsigned list_end(List *l)
{
    if (!l->buf || l->size == 0) return 0;
    if (l->size == 1) { l->buf[0] = 0; return 0; }
    if (l->cut) {
        l->buf[l->size - 2] = 0;
        l->buf[l->size - 1] = 0;
        return l->size - 2;
    }
    l->buf[l->used] = 0;
    if (l->used == 0) l->buf[1] = 0;
    return l->used;
}

unsigned GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                  char *buf, unsigned size, const char *file)
{
    Ini ini;
    char name[1024], value[65536], dflt[65536];
    unsigned ret;
    int start, end, i;
    List l = { buf, size, 0, 0 };

    if (!buf || !size) return 0;
    trim_to(dflt, sizeof dflt, def ? def : "", def ? strlen(def) : 0);
    ini_load(&ini, file);
    if (!section) {
        for (i = 0; i < ini.count; i++)
            if (section_of(&ini, i, name, sizeof name)) list_add(&l, name);
        ret = list_end(&l);
    } else if (!key) {
        start = find_section(&ini, section, &end);
        for (i = start + 1; start >= 0 && i < end; i++)
            if (key_of(&ini, i, name, sizeof name)) list_add(&l, name);
        ret = list_end(&l);
    } else {
        start = find_section(&ini, section, &end);
        i = start >= 0 ? find_key(&ini, start, end, key) : -1;
        if (i >= 0) value_of(ini.line[i], value, sizeof value, 1);
        ret = copy_string(buf, size, i >= 0 ? value : dflt);
    }
    ini_free(&ini);
    return ret;
}

unsigned GetPrivateProfileSectionA(const char *section, char *buf, unsigned size, const char *file)
{
    Ini ini;
    char key[1024], value[65536], *entry;
    int start, end;
    unsigned ret;
    List l = { buf, size, 0, 0 };

    if (!buf || !size) return 0;
    ini_load(&ini, file);
    start = find_section(&ini, section ? section : "", &end);
    for (int i = start + 1; start >= 0 && i < end; i++) {
        if (!key_of(&ini, i, key, sizeof key)) continue;
        if (!strchr(ini.line[i], '=')) { list_add(&l, key); continue; }
        value_of(ini.line[i], value, sizeof value, 0);
        entry = malloc(strlen(key) + strlen(value) + 2);
        sprintf(entry, "%s=%s", key, value);
        list_add(&l, entry);
        free(entry);
    }
    ret = list_end(&l);
    ini_free(&ini);
    return ret;
}

unsigned GetPrivateProfileSectionNamesA(char *buf, unsigned size, const char *file)
{
    return GetPrivateProfileStringA(NULL, NULL, NULL, buf, size, file);
}

/* The key's decimal value; the default when the key or the file is missing or the entry empty. */
int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *file)
{
    char value[64];
    if (!GetPrivateProfileStringA(section, key, "", value, sizeof value, file)) return def;
    return (int)strtol(value, NULL, 10);
}

/* A NULL key deletes the section, a NULL value deletes the key; else the key is set, the
 * section and the file made when missing. Nonzero on success. */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    Ini ini;
    int start, end, i, ok;
    char *line;

    if (!section) return !key && !value;  /* all NULL: Windows flushes its cache */
    ini_load(&ini, file);
    start = find_section(&ini, section, &end);
    if (!key) {
        if (start >= 0) {
            for (i = start; i < end; i++) free(ini.line[i]);
            memmove(ini.line + start, ini.line + end, (ini.count - end) * sizeof(char *));
            ini.count -= end - start;
        }
    } else if (!value) {
        i = start >= 0 ? find_key(&ini, start, end, key) : -1;
        if (i >= 0) {
            free(ini.line[i]);
            memmove(ini.line + i, ini.line + i + 1, (ini.count - i - 1) * sizeof(char *));
            ini.count--;
        }
    } else {
        line = malloc(strlen(key) + strlen(value) + 2);
        sprintf(line, "%s=%s", key, value);
        if (start < 0) {
            ini.line = realloc(ini.line, (ini.count + 2) * sizeof(char *));
            ini.line[ini.count] = malloc(strlen(section) + 3);
            sprintf(ini.line[ini.count++], "[%s]", section);
            ini.line[ini.count++] = line;
        } else if ((i = find_key(&ini, start, end, key)) >= 0) {
            free(ini.line[i]);
            ini.line[i] = line;
        } else {
            /* after the section's last non-blank line */
            for (i = end; i > start + 1 && !ini.line[i - 1][strspn(ini.line[i - 1], " \t")]; i--) ;
            ini.line = realloc(ini.line, (ini.count + 1) * sizeof(char *));
            memmove(ini.line + i + 1, ini.line + i, (ini.count - i) * sizeof(char *));
            ini.line[i] = line;
            ini.count++;
        }
    }
    ok = ini_save(&ini, file);
    ini_free(&ini);
    return ok;
}

/* There are no 8.3 names here: the short path is the path itself, 0 when it does not exist,
 * the size needed (with the null) when the buffer is too small. */
unsigned GetShortPathNameA(const char *longPath, char *shortPath, unsigned size)
{
    struct stat st;
    char *path = unix_path(longPath);
    size_t len = strlen(longPath ? longPath : "");
    int found = longPath && stat(path, &st) == 0;
    free(path);
    if (!found) return 0;
    if (!shortPath || len + 1 > size) return (unsigned)len + 1;
    memcpy(shortPath, longPath, len + 1);
    return (unsigned)len;
}

/* Declared "Unicode", but Mono passes these strings (VBByRefStr and LPTStr) as UTF-8. */
unsigned GetShortPathNameW(const char *longPath, char *shortPath, unsigned size)
{
    return GetShortPathNameA(longPath, shortPath, size);
}

enum { DRIVE_NO_ROOT_DIR = 1, DRIVE_FIXED = 3, DRIVE_REMOTE = 4 };

int GetDriveTypeA(const char *root)
{
    struct statfs fs;
    char *path = unix_path(root ? root : ".");
    int ok = statfs(path, &fs) == 0;
    free(path);
    if (!ok) return DRIVE_NO_ROOT_DIR;
    switch ((unsigned)fs.f_type) {
    case 0x6969: case 0x517B: case 0xFF534D42: case 0xFE534D42: return DRIVE_REMOTE; /* nfs, smb, cifs, smb2 */
    default: return DRIVE_FIXED;
    }
}

void Sleep(unsigned ms)
{
    usleep((useconds_t)ms * 1000);
}
