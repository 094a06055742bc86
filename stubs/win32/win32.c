/*
 * A stand-in for the few kernel32/user32 functions the program calls, for running under Mono on
 * Linux, where there is no kernel32.dll or user32.dll. src/App.config maps both names to this
 * library (libwin32stub.so, beside App.exe); the functions do their real work here:
 *
 *   GetPrivateProfileStringW    reads a value from an INI file (UTF-16 strings)
 *   GetPrivateProfileIntA       reads a value as an integer (ANSI strings)
 *   WritePrivateProfileStringA  writes, replaces or deletes a value (ANSI strings)
 *   GetLongPathName             the long form of an existing path (UTF-16 strings)
 *   GetWindowRect               a window's screen rectangle, through Xlib
 *
 * How Mono binds them (seen with MONO_LOG_MASK=dll): for a CharSet.Unicode DllImport it looks for
 * NameW first, then Name; for CharSet.Auto (on Linux) Name first, then NameA; a VB Declare is
 * ExactSpelling, so only its exact name is looked up. GetLongPathName is CharSet.Auto but marshals
 * its strings as LPWStr, so the exported name is the bare one and its strings are UTF-16.
 * Mono passes Ansi strings as UTF-8. INI files are read as UTF-8; a byte that is not part of a
 * valid UTF-8 sequence is taken as a Latin-1 character, so files written in a Windows ANSI code
 * page still read. Paths may be written with backslashes; they are mapped to slashes.
 * Windows caches INI files; this stand-in reads and writes the file on each call, so a flush
 * (section, key and value all null) has nothing to do.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <errno.h>
#include <sys/stat.h>
#include <X11/Xlib.h>

#define EXPORT __attribute__((visibility("default")))

typedef uint16_t wchar16;

/* The Win32 RECT: left, top, right, bottom as 32-bit integers. */
typedef struct {
    int32_t left;
    int32_t top;
    int32_t right;
    int32_t bottom;
} RECT;

/* ---- growable byte buffer ---- */

typedef struct {
    char *data;
    size_t len;
    size_t cap;
} Buf;

static int buf_reserve(Buf *b, size_t extra)
{
    if (b->len + extra + 1 <= b->cap)
        return 1;
    size_t cap = b->cap ? b->cap : 256;
    while (cap < b->len + extra + 1)
        cap *= 2;
    char *p = realloc(b->data, cap);
    if (!p)
        return 0;
    b->data = p;
    b->cap = cap;
    return 1;
}

static int buf_add(Buf *b, const char *s, size_t n)
{
    if (!buf_reserve(b, n))
        return 0;
    memcpy(b->data + b->len, s, n);
    b->len += n;
    b->data[b->len] = '\0';
    return 1;
}

static int buf_insert(Buf *b, size_t pos, const char *s, size_t n)
{
    if (!buf_reserve(b, n))
        return 0;
    memmove(b->data + pos + n, b->data + pos, b->len - pos);
    memcpy(b->data + pos, s, n);
    b->len += n;
    b->data[b->len] = '\0';
    return 1;
}

/* ---- text conversions ---- */

/* Decodes one character of UTF-8 at *p (up to end); an invalid byte is taken as Latin-1. */
static uint32_t utf8_next(const char **p, const char *end)
{
    const unsigned char *s = (const unsigned char *)*p;
    size_t avail = (size_t)(end - *p);
    uint32_t c = s[0];
    int n = 0;
    if (c >= 0xC2 && c <= 0xDF) { n = 1; c &= 0x1F; }
    else if (c >= 0xE0 && c <= 0xEF) { n = 2; c &= 0x0F; }
    else if (c >= 0xF0 && c <= 0xF4) { n = 3; c &= 0x07; }
    if (n == 0 || avail <= (size_t)n) {
        *p += 1;
        return s[0];
    }
    for (int i = 1; i <= n; i++) {
        if ((s[i] & 0xC0) != 0x80) {
            *p += 1;
            return s[0];
        }
        c = (c << 6) | (s[i] & 0x3F);
    }
    if ((n == 2 && c < 0x800) || (n == 3 && (c < 0x10000 || c > 0x10FFFF)) ||
        (c >= 0xD800 && c <= 0xDFFF)) {
        *p += 1;
        return s[0];
    }
    *p += n + 1;
    return c;
}

static void utf8_put(Buf *b, uint32_t c)
{
    char t[4];
    size_t n;
    if (c < 0x80) { t[0] = (char)c; n = 1; }
    else if (c < 0x800) { t[0] = (char)(0xC0 | (c >> 6)); t[1] = (char)(0x80 | (c & 0x3F)); n = 2; }
    else if (c < 0x10000) {
        t[0] = (char)(0xE0 | (c >> 12)); t[1] = (char)(0x80 | ((c >> 6) & 0x3F));
        t[2] = (char)(0x80 | (c & 0x3F)); n = 3;
    } else {
        t[0] = (char)(0xF0 | (c >> 18)); t[1] = (char)(0x80 | ((c >> 12) & 0x3F));
        t[2] = (char)(0x80 | ((c >> 6) & 0x3F)); t[3] = (char)(0x80 | (c & 0x3F)); n = 4;
    }
    buf_add(b, t, n);
}

static size_t wlen(const wchar16 *s)
{
    size_t n = 0;
    while (s[n])
        n++;
    return n;
}

/* A NUL-terminated UTF-16 string as a malloc'd UTF-8 string (NULL stays NULL). */
static char *utf16_to_utf8(const wchar16 *s)
{
    if (!s)
        return NULL;
    Buf b = {0};
    buf_add(&b, "", 0);
    for (size_t i = 0; s[i]; i++) {
        uint32_t c = s[i];
        if (c >= 0xD800 && c <= 0xDBFF && s[i + 1] >= 0xDC00 && s[i + 1] <= 0xDFFF) {
            c = 0x10000 + ((c - 0xD800) << 10) + (s[i + 1] - 0xDC00);
            i++;
        }
        utf8_put(&b, c);
    }
    return b.data;
}

/* Copies bytes [s, end) as UTF-16 into out (room for cap units, cap >= 1) with a closing NUL,
 * cutting at cap - 1 units; returns the number of units copied. */
static int utf8_to_utf16(const char *s, const char *end, wchar16 *out, int cap)
{
    int n = 0;
    while (s < end) {
        uint32_t c = utf8_next(&s, end);
        if (c >= 0x10000) {
            if (n + 2 > cap - 1)
                break;
            c -= 0x10000;
            out[n++] = (wchar16)(0xD800 + (c >> 10));
            out[n++] = (wchar16)(0xDC00 + (c & 0x3FF));
        } else {
            if (n + 1 > cap - 1)
                break;
            out[n++] = (wchar16)c;
        }
    }
    out[n] = 0;
    return n;
}

/* A malloc'd copy of a path with backslashes turned into slashes. */
static char *unix_path(const char *path)
{
    char *p = strdup(path);
    if (!p)
        return NULL;
    for (char *q = p; *q; q++)
        if (*q == '\\')
            *q = '/';
    return p;
}

/* Folds a character for case-insensitive comparison (ASCII, Latin-1, Greek and Cyrillic). */
static uint32_t fold(uint32_t c)
{
    if (c >= 'A' && c <= 'Z')
        return c + 32;
    if (c >= 0xC0 && c <= 0xDE && c != 0xD7)
        return c + 32;
    if (c >= 0x391 && c <= 0x3AB && c != 0x3A2)
        return c + 32;
    if (c >= 0x410 && c <= 0x42F)
        return c + 32;
    if (c >= 0x400 && c <= 0x40F)
        return c + 80;
    return c;
}

/* Compares the text [a, aend) with the NUL-terminated name, ignoring case. */
static int same_name(const char *a, const char *aend, const char *name)
{
    const char *nend = name + strlen(name);
    while (a < aend && name < nend) {
        if (fold(utf8_next(&a, aend)) != fold(utf8_next(&name, nend)))
            return 0;
    }
    return a == aend && name == nend;
}

static int is_blank(char c)
{
    return c == ' ' || c == '\t' || c == '\r' || c == '\n' || c == '\v' || c == '\f';
}

static void trim(const char **s, const char **e)
{
    while (*s < *e && is_blank(**s))
        (*s)++;
    while (*e > *s && is_blank((*e)[-1]))
        (*e)--;
}

/* ---- INI files ---- */

/* The whole file, NUL-terminated, or NULL when it cannot be read. */
static char *read_file(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    if (!f)
        return NULL;
    Buf b = {0};
    char chunk[8192];
    size_t n;
    buf_add(&b, "", 0);
    while ((n = fread(chunk, 1, sizeof chunk, f)) > 0)
        buf_add(&b, chunk, n);
    fclose(f);
    *len = b.len;
    return b.data;
}

/* One line of an INI file: [start, end) without its line break, next = start of the next line. */
typedef struct {
    const char *start;
    const char *end;
    const char *next;
} Line;

static int next_line(const char **pos, const char *fend, Line *ln)
{
    const char *p = *pos;
    if (p >= fend)
        return 0;
    const char *nl = memchr(p, '\n', (size_t)(fend - p));
    ln->start = p;
    ln->next = nl ? nl + 1 : fend;
    ln->end = nl ? nl : fend;
    if (ln->end > ln->start && ln->end[-1] == '\r')
        ln->end--;
    *pos = ln->next;
    return 1;
}

/* If the line is a section header, sets its trimmed name and returns 1. */
static int section_name(const Line *ln, const char **s, const char **e)
{
    const char *a = ln->start, *b = ln->end;
    trim(&a, &b);
    if (a >= b || *a != '[')
        return 0;
    const char *close = memchr(a, ']', (size_t)(b - a));
    *s = a + 1;
    *e = close ? close : b;
    trim(s, e);
    return 1;
}

/* If the line is key=value, sets the trimmed key and value and returns 1. */
static int key_value(const Line *ln, const char **ks, const char **ke, const char **vs, const char **ve)
{
    const char *a = ln->start, *b = ln->end;
    trim(&a, &b);
    if (a >= b || *a == ';')
        return 0;
    const char *eq = memchr(a, '=', (size_t)(b - a));
    if (!eq)
        return 0;
    *ks = a; *ke = eq;
    trim(ks, ke);
    *vs = eq + 1; *ve = b;
    trim(vs, ve);
    return 1;
}

/* Finds the key's value in the section; the text is [*vs, *ve). Returns 0 when the file, the
 * section or the key is missing. The file text must be freed by the caller (*text). */
static int ini_lookup(const char *path, const char *section, const char *key,
                      char **text, const char **vs, const char **ve)
{
    size_t len;
    char *upath = unix_path(path);
    *text = upath ? read_file(upath, &len) : NULL;
    free(upath);
    if (!*text)
        return 0;
    const char *pos = *text, *fend = *text + len;
    int inside = 0;
    Line ln;
    while (next_line(&pos, fend, &ln)) {
        const char *s, *e, *ks, *ke;
        if (section_name(&ln, &s, &e)) {
            if (inside)
                return 0;
            inside = same_name(s, e, section);
        } else if (inside && key_value(&ln, &ks, &ke, vs, ve) && same_name(ks, ke, key)) {
            return 1;
        }
    }
    return 0;
}

/* Sets (value not NULL), deletes (value NULL) the key or, with key NULL, deletes the section. */
static int ini_write(const char *path, const char *section, const char *key, const char *value)
{
    char *upath = unix_path(path);
    if (!upath)
        return 0;
    size_t len = 0;
    char *text = read_file(upath, &len);
    const char *fend = text ? text + len : NULL;
    const char *eol = (text && !strstr(text, "\r\n") && strchr(text, '\n')) ? "\n" : "\r\n";
    Buf out = {0};
    buf_add(&out, "", 0);
    int found_section = 0, inside = 0, done = 0;
    size_t insert_at = 0;
    const char *pos = text;
    Line ln;
    while (text && next_line(&pos, fend, &ln)) {
        const char *s, *e, *ks, *ke, *vs, *ve;
        if (section_name(&ln, &s, &e)) {
            inside = !found_section && same_name(s, e, section);
            if (inside) {
                found_section = 1;
                insert_at = out.len + (size_t)(ln.next - ln.start);
                if (!key) {
                    done = 1;
                    continue;
                }
            }
        } else if (inside) {
            if (!key)
                continue;
            if (!done && key_value(&ln, &ks, &ke, &vs, &ve) && same_name(ks, ke, key)) {
                done = 1;
                if (value) {
                    buf_add(&out, ks, (size_t)(ke - ks)); /* the key keeps its spelling */
                    buf_add(&out, "=", 1);
                    buf_add(&out, value, strlen(value));
                    buf_add(&out, ln.end, (size_t)(ln.next - ln.end));
                }
                continue;
            }
            const char *a = ln.start, *b = ln.end;
            trim(&a, &b);
            if (a < b)
                insert_at = out.len + (size_t)(ln.next - ln.start);
        }
        buf_add(&out, ln.start, (size_t)(ln.next - ln.start));
    }
    if (!done && key && value) {
        Buf add = {0};
        buf_add(&add, "", 0);
        if (!found_section) {
            insert_at = out.len;
            if (out.len > 0) {
                if (out.data[out.len - 1] != '\n')
                    buf_add(&add, eol, strlen(eol));
                buf_add(&add, eol, strlen(eol));
            }
            buf_add(&add, "[", 1);
            buf_add(&add, section, strlen(section));
            buf_add(&add, "]", 1);
            buf_add(&add, eol, strlen(eol));
        } else if (insert_at > 0 && out.data[insert_at - 1] != '\n') {
            buf_add(&add, eol, strlen(eol));
        }
        buf_add(&add, key, strlen(key));
        buf_add(&add, "=", 1);
        buf_add(&add, value, strlen(value));
        buf_add(&add, eol, strlen(eol));
        buf_insert(&out, insert_at, add.data, add.len);
        free(add.data);
    }
    int ok = 1; /* nothing to delete is no failure */
    if ((key && value) || done) {
        FILE *f = out.data ? fopen(upath, "wb") : NULL;
        ok = 0;
        if (f) {
            ok = fwrite(out.data, 1, out.len, f) == out.len;
            ok = (fclose(f) == 0) && ok;
        }
    }
    free(out.data);
    free(text);
    free(upath);
    return ok;
}

/* ---- kernel32 ---- */

/* Copies the key's value (or, when the file, section or key is missing, the default with its
 * trailing blanks removed) into buffer, at most size - 1 characters and a NUL; returns the number
 * of characters copied. */
EXPORT int GetPrivateProfileStringW(const wchar16 *section, const wchar16 *key, const wchar16 *def,
                                    wchar16 *buffer, int size, const wchar16 *file)
{
    if (!buffer || size <= 0)
        return 0;
    char *s8 = utf16_to_utf8(section), *k8 = utf16_to_utf8(key), *f8 = utf16_to_utf8(file);
    char *text = NULL;
    const char *vs, *ve;
    int n;
    if (s8 && k8 && f8 && ini_lookup(f8, s8, k8, &text, &vs, &ve)) {
        n = utf8_to_utf16(vs, ve, buffer, size);
    } else {
        size_t dl = def ? wlen(def) : 0;
        while (dl > 0 && (def[dl - 1] == ' ' || def[dl - 1] == '\t'))
            dl--;
        if (dl > (size_t)size - 1)
            dl = (size_t)size - 1;
        if (dl)
            memcpy(buffer, def, dl * sizeof(wchar16));
        buffer[dl] = 0;
        n = (int)dl;
    }
    free(text);
    free(s8);
    free(k8);
    free(f8);
    return n;
}

/* The key's value as an integer: an optional sign and the leading decimal digits (0 when the
 * value has none); the default when the file, section or key is missing or the value is empty. */
EXPORT unsigned int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *file)
{
    char *text = NULL;
    const char *vs, *ve;
    int result = def;
    if (section && key && file && ini_lookup(file, section, key, &text, &vs, &ve) && vs < ve) {
        int neg = 0;
        uint32_t v = 0;
        if (*vs == '-' || *vs == '+')
            neg = *vs++ == '-';
        while (vs < ve && *vs >= '0' && *vs <= '9')
            v = v * 10 + (uint32_t)(*vs++ - '0');
        result = (int)(neg ? 0u - v : v);
    }
    free(text);
    return (unsigned int)result;
}

/* Writes key=value into the section, creating the section or the file as needed; a null value
 * deletes the key, a null key the whole section. With section, key and value all null it only
 * flushes, which here has nothing to do. Returns nonzero on success. */
EXPORT int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    if (!section && !key && !value)
        return 1;
    if (!section || !file)
        return 0;
    return ini_write(file, section, key, value);
}

/* Linux has no 8.3 names, so the long form of an existing path is the path itself. Copies the
 * path unchanged and returns its length; when the buffer is too small, returns the size needed
 * including the NUL; when the path does not exist, returns 0. */
EXPORT unsigned int GetLongPathName(const wchar16 *shortPath, wchar16 *longPath, unsigned int size)
{
    if (!shortPath) {
        errno = EINVAL;
        return 0;
    }
    char *p8 = utf16_to_utf8(shortPath);
    char *up = p8 ? unix_path(p8) : NULL;
    struct stat st;
    int exists = up && up[0] && stat(up, &st) == 0;
    free(up);
    free(p8);
    if (!exists)
        return 0;
    size_t n = wlen(shortPath);
    if (!longPath || size <= n)
        return (unsigned int)(n + 1);
    memmove(longPath, shortPath, (n + 1) * sizeof(wchar16));
    return (unsigned int)n;
}

/* ---- user32 ---- */

static int ignore_x_error(Display *d, XErrorEvent *e)
{
    (void)d;
    (void)e;
    return 0;
}

/* Under Mono's X11 driver a Control.Handle is the control's X window id; the rectangle is that
 * window's position on the screen and its size, border included. Returns nonzero on success;
 * on failure (no display, not a window) the rectangle is left as it was and 0 is returned. */
EXPORT int GetWindowRect(void *hWnd, RECT *rect)
{
    Window w = (Window)(uintptr_t)hWnd;
    if (!w || !rect)
        return 0;
    Display *d = XOpenDisplay(NULL);
    if (!d)
        return 0;
    /* The error handler is process-wide and Mono's driver has its own: keep it only briefly. */
    XErrorHandler old = XSetErrorHandler(ignore_x_error);
    XWindowAttributes a;
    int x = 0, y = 0, ok = 0;
    Window child;
    if (XGetWindowAttributes(d, w, &a) && XTranslateCoordinates(d, w, a.root, 0, 0, &x, &y, &child)) {
        rect->left = x - a.border_width;
        rect->top = y - a.border_width;
        rect->right = rect->left + a.width + 2 * a.border_width;
        rect->bottom = rect->top + a.height + 2 * a.border_width;
        ok = 1;
    }
    XSync(d, False);
    XSetErrorHandler(old);
    XCloseDisplay(d);
    return ok;
}
