/* Stand-in for Windows' kernel32 on Mono: the two profile functions that Module1 declares,
   GetPrivateProfileStringA and WritePrivateProfileStringA, doing real INI work on the file.
   Backslashes in the file name are directory separators, as on Windows. Built by
   src/WindowsApplication1.vbproj as libkernel32.so beside the program. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *path_of(const char *file)
{
    char *path = strdup(file), *c;
    for (c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    return path;
}

/* The whole file, or an empty text where it is missing. */
static char *read_all(const char *file)
{
    char *path = path_of(file), *text;
    FILE *f = fopen(path, "rb");
    long n = 0;
    free(path);
    if (f) {
        fseek(f, 0, SEEK_END);
        n = ftell(f);
        rewind(f);
    }
    text = calloc(n + 1, 1);
    if (f) {
        n = fread(text, 1, n, f);
        fclose(f);
    }
    return text;
}

/* Returns the value of key in [section], or NULL. *from and *to span the key's line; where
   the key is missing, both point past the section's last line, or are NULL where the
   section is missing. Names are matched without regard to case. */
static const char *find(const char *text, const char *section, const char *key,
                        const char **from, const char **to)
{
    size_t ns = strlen(section), nk = strlen(key);
    const char *s, *e, *next, *k, *v;
    int in = 0;
    *from = *to = NULL;
    for (s = text; *s; s = next) {
        e = s + strcspn(s, "\n");
        next = e + (*e == '\n');
        k = s + strspn(s, " \t");
        if (*k == '[') {
            if (in)
                break;
            in = strncasecmp(k + 1, section, ns) == 0 && k[1 + ns] == ']';
        } else if (in && strncasecmp(k, key, nk) == 0) {
            v = k + nk + strspn(k + nk, " \t");
            if (*v == '=') {
                *from = s;
                *to = next;
                return v + 1 + strspn(v + 1, " \t");
            }
        }
        if (in && k < e && *k != '\r')
            *from = *to = next;
    }
    return NULL;
}

/* Mono passes strings in UTF-8: the value is cut to nSize - 1 bytes on a character's edge,
   and the count returned is of characters, as RS takes it. */
int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *file)
{
    char *text = read_all(file);
    const char *from, *to, *value = find(text, section, key, &from, &to);
    size_t n, i;
    int chars = 0;
    if (!value)
        value = def;
    n = strcspn(value, "\r\n");
    if (n > (size_t)size - 1)
        for (n = size - 1; n && (value[n] & 0xC0) == 0x80; n--)
            ;
    memcpy(buffer, value, n);
    buffer[n] = '\0';
    for (i = 0; i < n; i++)
        chars += (value[i] & 0xC0) != 0x80;
    free(text);
    return chars;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char *text = read_all(file), *path = path_of(file);
    const char *from, *to, *at;
    FILE *f = fopen(path, "wb");
    int ok = 0;
    find(text, section, key, &from, &to);
    at = from ? from : text + strlen(text);
    if (f) {
        fwrite(text, 1, at - text, f);
        if (at > text && at[-1] != '\n')
            fputs("\n", f);
        if (!from)
            fprintf(f, "[%s]\n", section);
        fprintf(f, "%s=%s\n", key, value);
        fputs(from ? to : at, f);
        ok = fclose(f) == 0;
    }
    free(path);
    free(text);
    return ok;
}
