/* Stand-in for the three INI calls of Windows' kernel32 that mWin32 declares, built into
   libkernel32.so beside the program: sections "[name]" and "key=value" lines in a text file,
   strings in UTF-8 as Mono passes them. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* Mono copies each string argument back into its VB string, decoding as many bytes as the string
   had characters (UTF-16 units); a cut inside a UTF-8 character would throw there. So the bytes
   before the cut are ended on a whole character and padded with spaces: the copy is a local
   that the program drops, and an ASCII string stays as it was. */
static void whole(const char *text)
{
    char *s = (char *)text;
    size_t chars = 0, bytes = s ? strlen(s) : 0, cut;
    for (size_t i = 0; i < bytes; i++)
        if (((unsigned char)s[i] & 0xC0) != 0x80) chars += (unsigned char)s[i] >= 0xF0 ? 2 : 1;
    if (chars >= bytes) return;
    for (cut = chars; cut > 0 && ((unsigned char)s[cut] & 0xC0) == 0x80; cut--);
    memset(s + cut, ' ', chars - cut);
}

/* The program names "<folder>\DK4MOD.ini": a backslash is a folder separator. */
static char *load(const char *name, char *path)
{
    strncpy(path, name, 4095);
    path[4095] = 0;
    for (char *p = path; *p; p++)
        if (*p == '\\') *p = '/';
    FILE *f = fopen(path, "rb");
    long n = 0;
    char *text;
    if (f) { fseek(f, 0, SEEK_END); n = ftell(f); rewind(f); }
    text = calloc(n + 1, 1);
    if (f) { n = fread(text, 1, n, f); fclose(f); }
    text[n] = 0;
    return text;
}

static const char *trim(const char *s, const char *e, size_t *len)
{
    while (s < e && (*s == ' ' || *s == '\t')) s++;
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r')) e--;
    *len = e - s;
    return s;
}

static int same(const char *s, size_t len, const char *name)
{
    return strlen(name) == len && strncasecmp(s, name, len) == 0;
}

/* Finds the key's line in the section: line holds its start and end, value its value; else
   sectionEnd is where the section's lines end, or NULL when there is no such section. */
static int find(const char *text, const char *app, const char *key, const char **line,
                const char **lineEnd, const char **value, size_t *valueLen, const char **sectionEnd)
{
    int inSection = 0;
    *sectionEnd = NULL;
    for (const char *s = text; *s; ) {
        const char *e = strchr(s, '\n'), *next = e ? e + 1 : s + strlen(s), *t;
        size_t len;
        if (!e) e = next;
        t = trim(s, e, &len);
        if (len && *t == '[') {
            const char *close = memchr(t, ']', len);
            inSection = close && same(t + 1, close - t - 1, app);
        } else if (inSection) {
            const char *eq = memchr(t, '=', len);
            size_t keyLen;
            if (eq && (trim(t, eq, &keyLen), same(t, keyLen, key))) {
                *line = s; *lineEnd = next;
                *value = trim(eq + 1, t + len, valueLen);
                return 1;
            }
        }
        if (inSection && len) *sectionEnd = next;
        s = next;
    }
    return 0;
}

int GetPrivateProfileString(const char *app, const char *key, const char *def, char *ret,
                            int size, const char *file)
{
    char path[4096], *text = load(file, path);
    const char *line, *lineEnd, *sectionEnd, *value = def ? def : "";
    size_t len = strlen(value);
    int i = 0, chars = 0;
    find(text, app, key, &line, &lineEnd, &value, &len, &sectionEnd);
    /* Whole characters only, at most size - 1 bytes; a character outside UTF-16's first plane
       counts twice, as .NET counts it. */
    while (i < (int)len && size > 0) {
        unsigned char c = value[i];
        int n = c < 0x80 ? 1 : c >= 0xF0 ? 4 : c >= 0xE0 ? 3 : 2;
        if (i + n > size - 1) break;
        memcpy(ret + i, value + i, n);
        i += n;
        chars += n == 4 ? 2 : 1;
    }
    if (size > 0) ret[i] = 0;
    free(text);
    whole(app); whole(key); whole(def); whole(file);
    return chars;
}

int GetPrivateProfileInt(const char *app, const char *key, int def, const char *file)
{
    char buffer[64];
    char path[4096], *text = load(file, path);
    const char *line, *lineEnd, *value, *sectionEnd;
    size_t len;
    int found = find(text, app, key, &line, &lineEnd, &value, &len, &sectionEnd);
    if (found) {
        if (len > 63) len = 63;
        memcpy(buffer, value, len);
        buffer[len] = 0;
        def = (int)strtol(buffer, NULL, 10);
    }
    free(text);
    whole(app); whole(key); whole(file);
    return def;
}

int WritePrivateProfileString(const char *app, const char *key, const char *value,
                              const char *file)
{
    char path[4096], *text = load(file, path);
    const char *line, *lineEnd, *old, *sectionEnd;
    size_t len, all = strlen(text);
    FILE *f;
    if (find(text, app, key, &line, &lineEnd, &old, &len, &sectionEnd)) {
        /* The key's line is replaced. */
    } else if (sectionEnd) {
        line = lineEnd = sectionEnd;
    } else {
        line = lineEnd = text + all;
    }
    f = fopen(path, "wb");
    if (f) {
        fwrite(text, 1, line - text, f);
        if (line > text && line[-1] != '\n') fputc('\n', f);
        if (!sectionEnd && line == text + all) fprintf(f, "[%s]\n", app);
        fprintf(f, "%s=%s\n", key, value ? value : "");
        fwrite(lineEnd, 1, text + all - lineEnd, f);
        fclose(f);
    }
    free(text);
    whole(app); whole(key); whole(value); whole(file);
    return f != NULL;
}
