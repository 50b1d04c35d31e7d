/* Stand-in for the few kernel32 calls mipha makes (_lopen/_lclose in IsFileAlreadyOpen, the
   private-profile (INI) functions in clsIni), done for real on Linux. Built to libkernel32.so
   beside mipha.exe by kernel32.targets. Strings come as UTF-8, but for GetPrivateProfileSection's
   buffer, which clsIni hands over as UTF-16 (as Windows does). */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/file.h>
#include <unistd.h>

/* _lopen: mode & 3 = read/write/readwrite; share bits 0x10..0x30 deny others. Another open of the
   file (seen by a write lease or a lock) gives -1 with error 32 (ERROR_SHARING_VIOLATION). */
int _lopen(const char *path, int mode)
{
    int fd = open(path, (int)(mode & 3) == 1 ? O_WRONLY : (int)(mode & 3) == 2 ? O_RDWR : O_RDONLY);
    if (fd < 0) { if (errno == EACCES) errno = 5; return -1; }
    if ((mode & 0x70) >= 0x10 && (mode & 0x70) <= 0x30) {
        int busy = flock(fd, LOCK_EX | LOCK_NB) != 0;
        if (!busy && fcntl(fd, F_SETLEASE, F_WRLCK) == 0) fcntl(fd, F_SETLEASE, F_UNLCK);
        else if (!busy) busy = errno == EAGAIN || errno == EBUSY;
        if (busy) { close(fd); errno = 32; return -1; }
    }
    return fd;
}

int _lclose(int h)
{
    return close(h) == 0 ? 0 : -1;
}

/* --- INI files ------------------------------------------------------------------------------ */

static char *load(const char *file)
{
    FILE *f = fopen(file, "rb");
    char *s;
    long n;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END); n = ftell(f); fseek(f, 0, SEEK_SET);
    s = malloc(n + 1);
    n = (long)fread(s, 1, n, f);
    s[n] = 0;
    fclose(f);
    return s;
}

/* Next line of *p: trimmed in place, *p moved past it. Returns NULL at the end. */
static char *next_line(char **p, char **raw_end)
{
    char *s = *p, *e, *t;
    if (!*s) return NULL;
    e = s + strcspn(s, "\n");
    *p = *e ? e + 1 : e;
    *raw_end = *p;
    *e = 0;
    while (*s == ' ' || *s == '\t') s++;
    for (t = e; t > s && (t[-1] == '\r' || t[-1] == ' ' || t[-1] == '\t'); t--) t[-1] = 0;
    return s;
}

/* Section name of a "[name]" line, else NULL. */
static char *section_of(char *line)
{
    char *e;
    if (*line != '[' || !(e = strchr(line, ']'))) return NULL;
    *e = 0;
    return line + 1;
}

/* Splits "key=value" into its trimmed parts; 0 when the line has no '='. */
static int split(char *line, char **key, char **value)
{
    char *eq = strchr(line, '='), *t;
    if (!eq || *line == ';') return 0;
    for (t = eq; t > line && (t[-1] == ' ' || t[-1] == '\t'); t--) ;
    *t = 0;
    for (t = eq + 1; *t == ' ' || *t == '\t'; t++) ;
    *key = line; *value = t;
    return 1;
}

/* Copies src into dst (size bytes with its NUL), not cutting a UTF-8 character. Returns the length. */
static unsigned copy_out(char *dst, const char *src, unsigned size)
{
    unsigned n = (unsigned)strlen(src);
    if (size == 0) return 0;
    if (n > size - 1) { n = size - 1; while (n > 0 && ((unsigned char)src[n] & 0xC0) == 0x80) n--; }
    memcpy(dst, src, n);
    dst[n] = 0;
    return n;
}

/* Value of app/key in the file (in a buffer the caller frees via *text), or NULL. */
static char *lookup(const char *app, const char *key, const char *file, char **text)
{
    char *p, *line, *end, *sec = NULL, *k, *v, *s;
    *text = p = load(file);
    if (!p) return NULL;
    while ((line = next_line(&p, &end))) {
        if ((s = section_of(line))) sec = s;
        else if (sec && !strcasecmp(sec, app) && split(line, &k, &v) && !strcasecmp(k, key)) return v;
    }
    return NULL;
}

unsigned GetPrivateProfileString(const char *app, const char *key, const char *def, char *buf, unsigned size, const char *file)
{
    char *text, *v = lookup(app, key, file, &text);
    unsigned n = copy_out(buf, v ? v : def ? def : "", size);
    free(text);
    return n;
}

unsigned GetPrivateProfileInt(const char *app, const char *key, int def, const char *file)
{
    char *text, *v = lookup(app, key, file, &text);
    unsigned n = v ? (unsigned)strtol(v, NULL, 10) : (unsigned)def;
    free(text);
    return n;
}

/* Writes UTF-8 s to out as UTF-16 (when out is not NULL). Returns the number of UTF-16 units. */
static unsigned utf16(const char *s, unsigned short *out)
{
    const unsigned char *p = (const unsigned char *)s;
    unsigned n = 0, c, more;
    while (*p) {
        c = *p++;
        more = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        c &= more ? 0x3F >> more : 0x7F;
        for (; more && (*p & 0xC0) == 0x80; more--) c = c << 6 | (*p++ & 0x3F);
        if (c >= 0x10000) {
            if (out) { out[n] = (unsigned short)(0xD800 | (c - 0x10000) >> 10); out[n + 1] = (unsigned short)(0xDC00 | (c & 0x3FF)); }
            n += 2;
        } else {
            if (out) out[n] = (unsigned short)c;
            n++;
        }
    }
    return n;
}

/* Fills buf (size UTF-16 units) with "key=value\0...\0\0" for the section. Returns the length in
   UTF-16 units without the last NUL. */
unsigned GetPrivateProfileSection(const char *app, unsigned short *buf, unsigned size, const char *file)
{
    char *text = load(file), *p = text, *line, *end, *sec = NULL, *s, *k, *v;
    unsigned n = 0, len;
    if (size < 2) return 0;
    while (p && (line = next_line(&p, &end))) {
        if ((s = section_of(line))) { sec = s; continue; }
        if (!sec || strcasecmp(sec, app) || !split(line, &k, &v)) continue;
        len = utf16(k, NULL) + 1 + utf16(v, NULL);
        if (n + len + 2 > size) break;
        n += utf16(k, buf + n);
        buf[n++] = '=';
        n += utf16(v, buf + n);
        buf[n++] = 0;
    }
    buf[n] = 0;
    if (n == 0) buf[1] = 0;
    free(text);
    return n;
}

/* Sets app/key to value (key NULL: removes the section; value NULL: removes the key). */
int WritePrivateProfileString(const char *app, const char *key, const char *value, const char *file)
{
    char *text = load(file), *copy, *p, *line, *end, *start, *sec = NULL, *s, *k, *v;
    int in_app = 0, done = 0;
    FILE *f;
    if (!app) return 0;
    if (!text) { text = malloc(1); *text = 0; }
    copy = strdup(text);
    f = fopen(file, "wb");
    if (!f) { free(text); free(copy); return 0; }
    for (p = copy, start = text; (line = next_line(&p, &end)); start = text + (end - copy)) {
        size_t rawlen = (size_t)(end - copy) - (size_t)(start - text);
        if ((s = section_of(line))) {
            if (in_app && !done && key && value) { fprintf(f, "%s=%s\r\n", key, value); done = 1; }
            sec = s;
            in_app = !strcasecmp(sec, app);
        } else if (in_app && key && split(line, &k, &v) && !strcasecmp(k, key)) {
            if (value && !done) fprintf(f, "%s=%s\r\n", key, value);
            done = 1;
            continue;
        }
        if (in_app && !key) continue;
        fwrite(start, 1, rawlen, f);
        if (rawlen && start[rawlen - 1] != '\n') fputs("\r\n", f);
    }
    if (!done && key && value) {
        if (!in_app) fprintf(f, "[%s]\r\n", app);
        fprintf(f, "%s=%s\r\n", key, value);
    }
    fclose(f);
    free(text); free(copy);
    return 1;
}
