/* Stand-in for the Windows MAPI32.DLL Simple MAPI calls that the code declares: MAPILogon,
 * MAPIResolveName, MAPISendMail, MAPIFreeBuffer, MAPILogoff. There is no mail system here:
 * MAPISendMail hands each message (recipients, subject, body, attachments in base64) to the
 * folder named by the environment variable QQ_MAIL_DIR as one .eml file. Without QQ_MAIL_DIR
 * there is no mail system, and logon fails as MAPI does. Built as libMAPI32.DLL.so (Lib
 * "MAPI32.DLL"). The structures follow the code's own MapiMessage, MapiRecipDescriptor and
 * MapiFileDescriptor classes; strings come as UTF-8. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

enum { SUCCESS_SUCCESS = 0, MAPI_E_FAILURE = 2, MAPI_E_LOGIN_FAILURE = 3,
       MAPI_E_INSUFFICIENT_MEMORY = 5, MAPI_E_ATTACHMENT_NOT_FOUND = 11,
       MAPI_E_ATTACHMENT_OPEN_FAILURE = 12, MAPI_E_UNKNOWN_RECIPIENT = 14,
       MAPI_E_BAD_RECIPTYPE = 15, MAPI_E_INVALID_MESSAGE = 17, MAPI_E_INVALID_SESSION = 19,
       MAPI_E_INVALID_RECIPS = 25 };
enum { MAPI_ORIG, MAPI_TO, MAPI_CC, MAPI_BCC };
#define MAPI_DIALOG 8

typedef struct { int reserved, recipClass; char *name, *address; int eidSize; void *entryId; } MapiRecipDesc;
typedef struct { int reserved, flags, position; char *path, *name; void *type; } MapiFileDesc;
typedef struct {
    int reserved;
    char *subject, *noteText, *messageType, *dateReceived, *conversationId;
    int flags; void *originator;
    int recipCount; MapiRecipDesc *recips;
    int fileCount; MapiFileDesc *files;
} MapiMessage;

static const char *mail_dir(void)
{
    const char *dir = getenv("QQ_MAIL_DIR");
    struct stat st;
    return dir && *dir && stat(dir, &st) == 0 && S_ISDIR(st.st_mode) ? dir : NULL;
}

int MAPILogon(int uiParam, const char *profile, const char *password, int flags, int reserved,
              void **session)
{
    static char token;
    if (session) *session = NULL;
    if (!mail_dir()) return MAPI_E_LOGIN_FAILURE;
    if (session) *session = &token;
    return SUCCESS_SUCCESS;
}

int MAPILogoff(void *session, int uiParam, int flags, int reserved)
{
    return session ? SUCCESS_SUCCESS : MAPI_E_INVALID_SESSION;
}

/* The code declares the returned pointer as a 32-bit Integer, so the buffer is handed out as a
 * number from this table, which MAPIFreeBuffer takes back. */
static MapiRecipDesc *buffers[64];

int MAPIResolveName(int session, int uiParam, const char *name, int flags, int reserved, int *recip)
{
    int i;
    MapiRecipDesc *r;
    if (!name || !strchr(name, '@')) return MAPI_E_UNKNOWN_RECIPIENT;  /* no address book here */
    for (i = 0; i < 64 && buffers[i]; i++) ;
    if (i == 64 || !(r = calloc(1, sizeof *r))) return MAPI_E_INSUFFICIENT_MEMORY;
    r->recipClass = MAPI_TO;
    r->name = strdup(name);
    r->address = malloc(strlen(name) + 6);
    sprintf(r->address, "SMTP:%s", name);
    buffers[i] = r;
    *recip = i + 1;
    return SUCCESS_SUCCESS;
}

int MAPIFreeBuffer(int buffer)
{
    MapiRecipDesc *r;
    if (buffer < 1 || buffer > 64 || !(r = buffers[buffer - 1])) return MAPI_E_FAILURE;
    free(r->name); free(r->address); free(r);
    buffers[buffer - 1] = NULL;
    return SUCCESS_SUCCESS;
}

static void base64(FILE *out, FILE *in)
{
    static const char abc[] = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";
    unsigned char b[57];
    size_t n, i;
    while ((n = fread(b, 1, sizeof b, in)) > 0) {
        for (i = 0; i < n; i += 3) {
            unsigned v = b[i] << 16 | (i + 1 < n ? b[i + 1] << 8 : 0) | (i + 2 < n ? b[i + 2] : 0);
            fputc(abc[v >> 18 & 63], out);
            fputc(abc[v >> 12 & 63], out);
            fputc(i + 1 < n ? abc[v >> 6 & 63] : '=', out);
            fputc(i + 2 < n ? abc[v & 63] : '=', out);
        }
        fputs("\r\n", out);
    }
}

/* A header text: as it is when plain ASCII, else RFC 2047 encoded. */
static void header_text(FILE *out, const char *s)
{
    const unsigned char *c;
    for (c = (const unsigned char *)s; *c && *c < 128; c++) ;
    if (!*c) { fputs(s, out); return; }
    fputs("=?UTF-8?Q?", out);
    for (c = (const unsigned char *)s; *c; c++)
        if (*c > 32 && *c < 127 && *c != '=' && *c != '?' && *c != '_') fputc(*c, out);
        else if (*c == ' ') fputc('_', out);
        else fprintf(out, "=%02X", *c);
    fputs("?=", out);
}

static const char *address_of(const MapiRecipDesc *r)
{
    const char *a = r->address && *r->address ? r->address : r->name;
    return a && !strncasecmp(a, "SMTP:", 5) ? a + 5 : a ? a : "";
}

static void recipients(FILE *out, const MapiMessage *m, int cls, const char *header)
{
    int first = 1;
    for (int i = 0; i < m->recipCount; i++) {
        const MapiRecipDesc *r = &m->recips[i];
        if (r->recipClass != cls) continue;
        fputs(first ? header : ",\r\n ", out);
        first = 0;
        if (r->address && *r->address && r->name && *r->name) {
            fputc('"', out); header_text(out, r->name); fprintf(out, "\" <%s>", address_of(r));
        } else fputs(address_of(r), out);
    }
    if (!first) fputs("\r\n", out);
}

static const char *file_name(const MapiFileDesc *f)
{
    const char *slash;
    if (f->name && *f->name) return f->name;
    slash = strrchr(f->path, '/');
    return slash ? slash + 1 : f->path;
}

int MAPISendMail(void *session, void *hwnd, const MapiMessage *m, int flags, int reserved)
{
    const char *dir = mail_dir(), *body;
    static int count;
    char tmp[4096], eml[4096], boundary[64], path[4096], date[64];
    time_t now = time(NULL);
    FILE *out, *in;
    int i, ok;

    if (!dir) return MAPI_E_LOGIN_FAILURE;
    if (!m || m->recipCount < 0 || m->fileCount < 0 || (m->recipCount && !m->recips)
        || (m->fileCount && !m->files)) return MAPI_E_INVALID_MESSAGE;
    /* with MAPI_DIALOG the user would address the mail in the compose window */
    if (!m->recipCount && !(flags & MAPI_DIALOG)) return MAPI_E_INVALID_RECIPS;
    for (i = 0; i < m->recipCount; i++) {
        if (m->recips[i].recipClass < MAPI_ORIG || m->recips[i].recipClass > MAPI_BCC)
            return MAPI_E_BAD_RECIPTYPE;
        if (!*address_of(&m->recips[i])) return MAPI_E_UNKNOWN_RECIPIENT;
    }
    for (i = 0; i < m->fileCount; i++) {
        if (!m->files[i].path) return MAPI_E_ATTACHMENT_NOT_FOUND;
        for (char *c = strncpy(path, m->files[i].path, sizeof path - 1); *c; c++) if (*c == '\\') *c = '/';
        path[sizeof path - 1] = 0;
        if (access(path, F_OK)) return MAPI_E_ATTACHMENT_NOT_FOUND;
        if (access(path, R_OK)) return MAPI_E_ATTACHMENT_OPEN_FAILURE;
    }

    snprintf(boundary, sizeof boundary, "=_qq_%ld_%d_%d", (long)now, (int)getpid(), ++count);
    snprintf(eml, sizeof eml, "%s/%ld-%d-%d.eml", dir, (long)now, (int)getpid(), count);
    snprintf(tmp, sizeof tmp, "%s.part", eml);
    if (!(out = fopen(tmp, "wb"))) return MAPI_E_FAILURE;
    strftime(date, sizeof date, "%a, %d %b %Y %H:%M:%S +0000", gmtime(&now));
    fprintf(out, "Date: %s\r\n", date);
    recipients(out, m, MAPI_ORIG, "From: ");
    recipients(out, m, MAPI_TO, "To: ");
    recipients(out, m, MAPI_CC, "Cc: ");
    recipients(out, m, MAPI_BCC, "Bcc: ");
    fputs("Subject: ", out);
    header_text(out, m->subject ? m->subject : "");
    fprintf(out, "\r\nMIME-Version: 1.0\r\nContent-Type: multipart/mixed; boundary=\"%s\"\r\n\r\n", boundary);
    fprintf(out, "--%s\r\nContent-Type: text/plain; charset=UTF-8\r\nContent-Transfer-Encoding: 8bit\r\n\r\n", boundary);
    for (body = m->noteText ? m->noteText : ""; *body; body++) {
        if (*body == '\n' && (body == m->noteText || body[-1] != '\r')) fputc('\r', out);
        fputc(*body, out);
    }
    fputs("\r\n", out);
    for (i = 0; i < m->fileCount; i++) {
        for (char *c = strncpy(path, m->files[i].path, sizeof path - 1); *c; c++) if (*c == '\\') *c = '/';
        if (!(in = fopen(path, "rb"))) { fclose(out); unlink(tmp); return MAPI_E_ATTACHMENT_OPEN_FAILURE; }
        fprintf(out, "--%s\r\nContent-Type: application/octet-stream; name=\"", boundary);
        header_text(out, file_name(&m->files[i]));
        fputs("\"\r\nContent-Disposition: attachment; filename=\"", out);
        header_text(out, file_name(&m->files[i]));
        fputs("\"\r\nContent-Transfer-Encoding: base64\r\n\r\n", out);
        base64(out, in);
        fclose(in);
    }
    fprintf(out, "--%s--\r\n", boundary);
    ok = fclose(out) == 0 && rename(tmp, eml) == 0;  /* the .eml appears whole */
    if (!ok) unlink(tmp);
    return ok ? SUCCESS_SUCCESS : MAPI_E_FAILURE;
}
