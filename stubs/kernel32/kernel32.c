/* Stand-in for the two INI file functions of Windows' kernel32 that S200Comms declares, built as
   libkernel32.so for Mono, which hands every string, the return buffer too, as a NUL-terminated
   UTF-8 char*. Sections and keys match without regard to case, and a backslash in the file name is
   read as a folder separator. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static void unix_path(const char *name, char *path, size_t size)
{
    size_t i;
    for (i = 0; name[i] && i < size - 1; i++)
        path[i] = name[i] == '\\' ? '/' : name[i];
    path[i] = 0;
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s))
        s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = 0;
    return s;
}

/* Tells whether the line is a section header (1 for the wanted section, 0 for another), or
   -1 for any other line; for a key=value line of that key, *is_key is set. */
static int classify(const char *line, const char *section, const char *key, int *is_key)
{
    char copy[4096], *s, *eq;
    strncpy(copy, line, sizeof copy - 1);
    copy[sizeof copy - 1] = 0;
    s = trim(copy);
    *is_key = 0;
    if (*s == '[') {
        if ((eq = strchr(s, ']')))
            *eq = 0;
        return strcasecmp(s + 1, section) == 0;
    }
    if ((eq = strchr(s, '='))) {
        *eq = 0;
        *is_key = strcasecmp(trim(s), key) == 0;
    }
    return -1;
}

int GetPrivateProfileStringW(const char *section, const char *key, const char *def,
                             char *ret, int size, const char *file)
{
    char path[4096], line[4096], found[4096];
    const char *value = def ? def : "";
    int in_section = 0, is_key, kind, count = 0;
    FILE *f;
    unix_path(file, path, sizeof path);
    if ((f = fopen(path, "r"))) {
        while (fgets(line, sizeof line, f)) {
            kind = classify(line, section, key, &is_key);
            if (kind >= 0)
                in_section = kind;
            else if (in_section && is_key) {
                strcpy(found, trim(strchr(line, '=') + 1));
                value = found;
                break;
            }
        }
        fclose(f);
    }
    if (size <= 0)
        return 0;
    strncpy(ret, value, size - 1);
    ret[size - 1] = 0;
    for (const char *c = ret; *c; c++)
        count += ((unsigned char)*c & 0xC0) != 0x80;
    return count;
}

/* Replaces the key's line in the section, or adds it at the section's end, or adds the section. */
int WritePrivateProfileStringW(const char *section, const char *key, const char *value,
                               const char *file)
{
    char path[4096], line[4096], *old = NULL, *next;
    int in_section = 0, seen = 0, done = 0, is_key, kind;
    size_t size = 0;
    FILE *f;
    unix_path(file, path, sizeof path);
    if ((f = fopen(path, "r"))) {
        fseek(f, 0, SEEK_END);
        size = ftell(f);
        rewind(f);
        old = calloc(size + 1, 1);
        size = fread(old, 1, size, f);
        fclose(f);
    }
    if (!(f = fopen(path, "w"))) {
        free(old);
        return 0;
    }
    for (char *s = old; s && *s; s = next) {
        next = strchr(s, '\n');
        next = next ? next + 1 : s + strlen(s);
        snprintf(line, sizeof line, "%.*s", (int)(next - s), s);
        kind = classify(line, section, key, &is_key);
        if (kind >= 0 && in_section && !done) {
            fprintf(f, "%s=%s\n", key, value);
            done = 1;
        }
        if (kind >= 0)
            in_section = kind, seen |= kind;
        if (in_section && is_key && !done) {
            fprintf(f, "%s=%s\n", key, value);
            done = 1;
        } else
            fputs(line, f);
    }
    if (!done)
        fprintf(f, seen ? "%s=%s\n" : "[%3$s]\n%1$s=%2$s\n", key, value, section);
    fclose(f);
    free(old);
    return 1;
}
