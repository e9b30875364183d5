/* Stand-in for the Windows kernel32 INI-file calls that the suite declares (not part of the suite).
 *
 * GetPrivateProfileString, GetPrivateProfileStringW and WritePrivateProfileStringW. Mono passes
 * the strings of a VB `Declare` (ByVal String, and a StringBuilder under Auto) as UTF-8 whatever
 * the declared character set, so every entry point here reads and writes UTF-8. The Windows rules
 * the callers rely on: a missing file, section or key gives the default; names compare without
 * regard to case; a write creates the file and the section; backslashes in paths are folders,
 * and paths, as on Windows, match without regard to case.
 * The files are Windows-1252 text, as on Windows. Built as libkernel32.so beside the assemblies.
 */
#include <ctype.h>
#include <dirent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

/* Unicode code points of Windows-1252 bytes 0x80-0x9F; the other bytes are Latin-1. */
static const uint16_t cp1252_high[32] = {
    0x20AC, 0x81, 0x201A, 0x0192, 0x201E, 0x2026, 0x2020, 0x2021, 0x02C6, 0x2030, 0x0160, 0x2039, 0x0152, 0x8D, 0x017D, 0x8F,
    0x90, 0x2018, 0x2019, 0x201C, 0x201D, 0x2022, 0x2013, 0x2014, 0x02DC, 0x2122, 0x0161, 0x203A, 0x0153, 0x9D, 0x017E, 0x0178};

static unsigned to_unicode(unsigned char b) { return b >= 0x80 && b < 0xA0 ? cp1252_high[b - 0x80] : b; }

static unsigned char to_cp1252(unsigned u) {
    if (u < 0x80 || (u >= 0xA0 && u < 0x100)) return (unsigned char)u;
    for (int i = 0; i < 32; i++)
        if (cp1252_high[i] == u) return (unsigned char)(0x80 + i);
    return '?';
}

/* UTF-8 (from the caller) to a Windows-1252 C string; the caller frees it. */
static char *from_utf8(const char *u) {
    if (!u) return NULL;
    char *s = malloc(strlen(u) + 1), *o = s;
    const unsigned char *p = (const unsigned char *)u;
    while (*p) {
        unsigned c = *p++;
        if (c >= 0xC0) {
            int extra = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : 1;
            c &= 0x3F >> extra;
            while (extra-- && (*p & 0xC0) == 0x80) c = (c << 6) | (*p++ & 0x3F);
        }
        *o++ = (char)to_cp1252(c);
    }
    *o = 0;
    return s;
}

/* A Windows path as this machine names it: backslashes are folders, and a name that is not found
 * as written is looked up without regard to case, folder by folder. */
static char *path_of(const char *p) {
    char *s = strdup(p), *out = calloc(strlen(p) + 2, 1);
    for (char *c = s; *c; c++)
        if (*c == '\\') *c = '/';
    if (*s == '/') strcpy(out, "/");
    for (char *name = strtok(s, "/"); name; name = strtok(NULL, "/")) {
        size_t len = strlen(out);
        if (len && out[len - 1] != '/') strcat(out, "/");
        len = strlen(out);
        strcat(out, name);
        if (access(out, F_OK) != 0) {
            out[len] = 0;
            DIR *dir = opendir(len ? out : ".");
            struct dirent *e = NULL;
            while (dir && (e = readdir(dir)) && strcasecmp(e->d_name, name) != 0) {}
            strcat(out, e ? e->d_name : name);
            if (dir) closedir(dir);
        }
    }
    free(s);
    return out;
}

static char *read_file(const char *path) {
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *s = malloc(n + 1);
    n = (long)fread(s, 1, n, f);
    s[n] = 0;
    fclose(f);
    return s;
}

static char *trim(char *s, char *end) {
    while (s < end && isspace((unsigned char)*s)) s++;
    while (end > s && isspace((unsigned char)end[-1])) end--;
    *end = 0;
    return s;
}

/* Finds key in section; returns a new string with its value, or NULL. When found, *line_at and
 * *line_end give the key's line; *section_end is where a new key of that section would go
 * (-1 when the section is missing). */
static char *lookup(const char *text, const char *section, const char *key, long *line_at, long *line_end, long *section_end) {
    int in_section = 0;
    *section_end = -1;
    const char *p = text;
    while (*p) {
        const char *eol = strchr(p, '\n');
        if (!eol) eol = p + strlen(p);
        long len = eol - p;
        char *line = strndup(p, len), *t = trim(line, line + len);
        if (*t == '[') {
            char *close = strchr(t, ']');
            if (close) *close = 0;
            in_section = strcasecmp(trim(t + 1, t + strlen(t)), section) == 0;
        } else if (in_section && *t && *t != ';') {
            char *eq = strchr(t, '=');
            if (eq) {
                *eq = 0;
                if (key && strcasecmp(trim(t, eq), key) == 0) {
                    char *v = trim(eq + 1, eq + 1 + strlen(eq + 1));
                    size_t vl = strlen(v);
                    if (vl >= 2 && (v[0] == '"' || v[0] == '\'') && v[vl - 1] == v[0]) v[vl - 1] = 0, v++;
                    char *value = strdup(v);
                    *line_at = p - text;
                    *line_end = *eol ? eol - text + 1 : eol - text;
                    free(line);
                    return value;
                }
            }
        }
        if (in_section) *section_end = *eol ? eol - text + 1 : eol - text;
        free(line);
        p = *eol ? eol + 1 : eol;
    }
    return NULL;
}

/* The value of section/key in file, or the default, as a Windows-1252 string; the caller frees it. */
static char *get_value(const char *section, const char *key, const char *deflt, const char *file) {
    char *path = path_of(file ? file : ""), *text = read_file(path), *value = NULL;
    long a, b, c;
    if (text && section && key) value = lookup(text, section, key, &a, &b, &c);
    free(path);
    free(text);
    return value ? value : strdup(deflt ? deflt : "");
}

int GetPrivateProfileString(const char *section, const char *key, const char *deflt, char *out, int size, const char *file) {
    char *s = from_utf8(section), *k = from_utf8(key), *d = from_utf8(deflt), *f = from_utf8(file);
    char *value = get_value(s, k, d, f);
    int n = 0;
    for (const unsigned char *p = (const unsigned char *)value; *p; p++) {
        unsigned u = to_unicode(*p);
        int need = u < 0x80 ? 1 : u < 0x800 ? 2 : 3;
        if (n + need > size - 1) break;
        if (need == 1) out[n++] = (char)u;
        else if (need == 2) out[n++] = (char)(0xC0 | u >> 6), out[n++] = (char)(0x80 | (u & 0x3F));
        else out[n++] = (char)(0xE0 | u >> 12), out[n++] = (char)(0x80 | ((u >> 6) & 0x3F)), out[n++] = (char)(0x80 | (u & 0x3F));
    }
    if (size > 0) out[n] = 0;
    free(s), free(k), free(d), free(f), free(value);
    return n;
}

int GetPrivateProfileStringW(const char *section, const char *key, const char *deflt, char *out, int size, const char *file) {
    return GetPrivateProfileString(section, key, deflt, out, size, file);
}

int WritePrivateProfileStringW(const char *section, const char *key, const char *value, const char *file) {
    char *s = from_utf8(section), *k = from_utf8(key), *v = from_utf8(value), *f = from_utf8(file);
    char *path = path_of(f), *text = read_file(path);
    if (!text) text = strdup("");
    long at = 0, end = 0, section_end;
    char *old = lookup(text, s, k, &at, &end, &section_end);
    FILE *out = fopen(path, "wb");
    int ok = out != NULL && s && k;
    if (ok) {
        if (old) {
            fwrite(text, 1, at, out);
            if (v) fprintf(out, "%s=%s\r\n", k, v);
            fputs(text + end, out);
        } else if (section_end >= 0) {
            fwrite(text, 1, section_end, out);
            if (section_end > 0 && text[section_end - 1] != '\n') fputs("\r\n", out);
            if (v) fprintf(out, "%s=%s\r\n", k, v);
            fputs(text + section_end, out);
        } else {
            fputs(text, out);
            if (*text && text[strlen(text) - 1] != '\n') fputs("\r\n", out);
            fprintf(out, "[%s]\r\n", s);
            if (v) fprintf(out, "%s=%s\r\n", k, v);
        }
    } else if (out) {
        fputs(text, out);
    }
    if (out) fclose(out);
    free(s), free(k), free(v), free(f), free(path), free(text), free(old);
    return ok;
}
