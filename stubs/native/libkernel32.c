/*
 * Stand-in for the profile-string (INI file) calls of the Windows kernel32.dll, for programs run
 * under Mono on Linux (the exe's .config maps kernel32.dll to this library with a <dllmap>).
 * GetPrivateProfileStringA, GetPrivateProfileIntA and WritePrivateProfileStringA read and write
 * INI files as Windows does: UTF-16LE with a byte order mark or ANSI (kept as found when written),
 * section and key names compared without case, lines ending in CRLF when written.
 * A NULL section lists all section names, a NULL key all keys of a section (each ends in a NUL,
 * the list in two); a NULL value deletes the key, a NULL key the section; all NULL only flushes
 * (nothing is cached here). A backslash in a path is a folder separator.
 */
#include <ctype.h>
#include <iconv.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

enum { ENC_ANSI, ENC_UTF16, ENC_UTF8BOM };

typedef struct {
    char **lines;
    int count;
    int enc;
} ini_t;

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

static char *convert(const char *from, const char *to, const char *in, size_t len, size_t *outlen)
{
    iconv_t cd = iconv_open(to, from);
    size_t cap = len * 2 + 4, left = cap;
    char *out = malloc(cap), *op = out, *ip = (char *)in;
    if (cd == (iconv_t)-1) { *outlen = 0; return out; }
    iconv(cd, &ip, &len, &op, &left);
    iconv_close(cd);
    *outlen = cap - left;
    return out;
}

static void add_line(ini_t *ini, const char *s, size_t n)
{
    ini->lines = realloc(ini->lines, sizeof(char *) * (ini->count + 1));
    ini->lines[ini->count] = strndup(s, n);
    ini->count++;
}

/* Reads the file into lines (UTF-8 text, no line ends). Returns 0 when the file is missing. */
static int ini_load(ini_t *ini, const char *path)
{
    char *file = unix_path(path), *data, *text;
    FILE *f = fopen(file, "rb");
    size_t len, tlen, i, start;
    long size;
    ini->lines = NULL; ini->count = 0; ini->enc = ENC_ANSI;
    free(file);
    if (!f) return 0;
    fseek(f, 0, SEEK_END); size = ftell(f); fseek(f, 0, SEEK_SET);
    data = malloc(size + 1);
    len = fread(data, 1, size, f);
    fclose(f);
    if (len >= 2 && (unsigned char)data[0] == 0xFF && (unsigned char)data[1] == 0xFE) {
        ini->enc = ENC_UTF16;
        text = convert("UTF-16LE", "UTF-8", data + 2, len - 2, &tlen);
        free(data);
    } else if (len >= 3 && memcmp(data, "\xEF\xBB\xBF", 3) == 0) {
        ini->enc = ENC_UTF8BOM;
        memmove(data, data + 3, len - 3);
        text = data; tlen = len - 3;
    } else {
        text = data; tlen = len;
    }
    for (i = 0, start = 0; i <= tlen; i++) {
        if (i == tlen || text[i] == '\n' || text[i] == '\0') {
            size_t end = i;
            if (end > start && text[end - 1] == '\r') end--;
            if (i < tlen || end > start) add_line(ini, text + start, end - start);
            start = i + 1;
        }
    }
    free(text);
    return 1;
}

static int ini_save(ini_t *ini, const char *path)
{
    char *file = unix_path(path), *text, *out;
    size_t len = 0, olen;
    int i, ok;
    FILE *f = fopen(file, "wb");
    free(file);
    if (!f) return 0;
    for (i = 0; i < ini->count; i++) len += strlen(ini->lines[i]) + 2;
    text = malloc(len + 1); text[0] = '\0';
    for (i = 0, len = 0; i < ini->count; i++) {
        size_t n = strlen(ini->lines[i]);
        memcpy(text + len, ini->lines[i], n); len += n;
        memcpy(text + len, "\r\n", 2); len += 2;
    }
    if (ini->enc == ENC_UTF16) {
        out = convert("UTF-8", "UTF-16LE", text, len, &olen);
        ok = fwrite("\xFF\xFE", 1, 2, f) == 2 && fwrite(out, 1, olen, f) == olen;
        free(out);
    } else {
        if (ini->enc == ENC_UTF8BOM) fwrite("\xEF\xBB\xBF", 1, 3, f);
        ok = fwrite(text, 1, len, f) == len;
    }
    free(text);
    return fclose(f) == 0 && ok;
}

static void ini_free(ini_t *ini)
{
    int i;
    for (i = 0; i < ini->count; i++) free(ini->lines[i]);
    free(ini->lines);
}

static const char *skip_space(const char *s)
{
    while (*s == ' ' || *s == '\t') s++;
    return s;
}

/* Copies s[0..n) trimmed of blanks on both sides into a new string. */
static char *trimmed(const char *s, size_t n)
{
    while (n > 0 && (*s == ' ' || *s == '\t')) { s++; n--; }
    while (n > 0 && (s[n - 1] == ' ' || s[n - 1] == '\t')) n--;
    return strndup(s, n);
}

/* The section name of a header line, or NULL when the line is no header. */
static char *section_name(const char *line)
{
    const char *s = skip_space(line), *e;
    if (*s != '[') return NULL;
    e = strchr(s + 1, ']');
    return trimmed(s + 1, e ? (size_t)(e - s - 1) : strlen(s + 1));
}

/* The key name of an entry line, or NULL for a blank line, a comment or a header. */
static char *key_name(const char *line)
{
    const char *s = skip_space(line), *e;
    if (*s == '\0' || *s == ';' || *s == '[') return NULL;
    e = strchr(s, '=');
    return trimmed(s, e ? (size_t)(e - s) : strlen(s));
}

/* Index of the header line of the first section so named, or -1. */
static int find_section(ini_t *ini, const char *section)
{
    int i;
    for (i = 0; i < ini->count; i++) {
        char *name = section_name(ini->lines[i]);
        int hit = name && strcasecmp(name, section) == 0;
        free(name);
        if (hit) return i;
    }
    return -1;
}

/* End (exclusive) of the section whose header is at line h. */
static int section_end(ini_t *ini, int h)
{
    int i;
    for (i = h + 1; i < ini->count; i++) {
        char *name = section_name(ini->lines[i]);
        free(name);
        if (name) break;
    }
    return i;
}

/* Line of the key in the section whose header is at line h, or -1. */
static int find_key(ini_t *ini, int h, const char *key)
{
    int i, end = section_end(ini, h);
    for (i = h + 1; i < end; i++) {
        char *name = key_name(ini->lines[i]);
        int hit = name && strcasecmp(name, key) == 0;
        free(name);
        if (hit) return i;
    }
    return -1;
}

/* Appends a name and its NUL to a double-NUL list; returns 0 when the buffer is full. */
static int list_add(char *buf, unsigned size, unsigned *used, const char *name)
{
    size_t n = strlen(name);
    if (*used + n + 2 > size) {
        unsigned room = size - 2 - *used;
        memcpy(buf + *used, name, room);
        *used += room;
        buf[*used] = '\0';
        return 0;
    }
    memcpy(buf + *used, name, n + 1);
    *used += n + 1;
    return 1;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *deflt,
                                      char *buf, unsigned int size, const char *file)
{
    ini_t ini;
    char *value = NULL;
    const char *result;
    unsigned used = 0;
    size_t n;
    int h, i;

    if (!buf || size == 0) return 0;
    ini_load(&ini, file);
    if (!section || !key) {
        /* A list: section names, or the key names of one section. */
        buf[0] = '\0';
        if (size < 2) { ini_free(&ini); return 0; }
        h = section ? find_section(&ini, section) : -1;
        for (i = 0; i < ini.count; i++) {
            char *name = NULL;
            if (!section) name = section_name(ini.lines[i]);
            else if (h >= 0 && i > h && i < section_end(&ini, h)) name = key_name(ini.lines[i]);
            if (name && !list_add(buf, size, &used, name)) {
                free(name);
                buf[used + 1] = '\0';
                ini_free(&ini);
                return size - 2;
            }
            free(name);
        }
        buf[used] = '\0';
        ini_free(&ini);
        return used;
    }
    h = find_section(&ini, section);
    i = h >= 0 ? find_key(&ini, h, key) : -1;
    if (i >= 0) {
        const char *eq = strchr(ini.lines[i], '=');
        value = eq ? trimmed(eq + 1, strlen(eq + 1)) : strdup("");
        n = strlen(value);
        /* A value in matching quotes is given without them. */
        if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) {
            memmove(value, value + 1, n - 2);
            value[n - 2] = '\0';
        }
        result = value;
    } else {
        value = trimmed(deflt ? deflt : "", deflt ? strlen(deflt) : 0);
        result = value;
    }
    n = strlen(result);
    if (n > size - 1) n = size - 1;
    memcpy(buf, result, n);
    buf[n] = '\0';
    free(value);
    ini_free(&ini);
    return (unsigned int)n;
}

unsigned int GetPrivateProfileIntA(const char *section, const char *key, int deflt, const char *file)
{
    char buf[64];
    if (GetPrivateProfileStringA(section, key, "", buf, sizeof buf, file) == 0) return (unsigned int)deflt;
    return (unsigned int)strtol(buf, NULL, 10);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    ini_t ini;
    int h, i, end, ok;
    size_t n;
    char *line;

    if (!section) return !key && !value; /* all NULL: flush, nothing is cached */
    ini_load(&ini, file);
    h = find_section(&ini, section);
    if (!key) {
        /* Deletes the section. */
        if (h >= 0) {
            end = section_end(&ini, h);
            for (i = h; i < end; i++) free(ini.lines[i]);
            memmove(ini.lines + h, ini.lines + end, sizeof(char *) * (ini.count - end));
            ini.count -= end - h;
        }
    } else {
        i = h >= 0 ? find_key(&ini, h, key) : -1;
        if (!value) {
            if (i >= 0) {
                free(ini.lines[i]);
                memmove(ini.lines + i, ini.lines + i + 1, sizeof(char *) * (ini.count - i - 1));
                ini.count--;
            }
        } else {
            n = strlen(key) + strlen(value) + 2;
            line = malloc(n);
            snprintf(line, n, "%s=%s", key, value);
            if (i >= 0) {
                free(ini.lines[i]);
                ini.lines[i] = line;
            } else {
                if (h < 0) {
                    char *header = malloc(strlen(section) + 3);
                    sprintf(header, "[%s]", section);
                    add_line(&ini, header, strlen(header));
                    free(header);
                    h = ini.count - 1;
                }
                /* The new key goes after the section's last entry, before its trailing blanks. */
                end = section_end(&ini, h);
                while (end > h + 1 && *skip_space(ini.lines[end - 1]) == '\0') end--;
                add_line(&ini, "", 0);
                free(ini.lines[ini.count - 1]);
                memmove(ini.lines + end + 1, ini.lines + end, sizeof(char *) * (ini.count - 1 - end));
                ini.lines[end] = line;
            }
        }
    }
    ok = ini_save(&ini, file);
    ini_free(&ini);
    return ok;
}
