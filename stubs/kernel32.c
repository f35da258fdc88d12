/*
 * Stand-in for the two private-profile functions of Windows' KERNEL32.DLL that INI.vb calls
 * (GetPrivateProfileString, WritePrivateProfileString), for running the program under Mono on
 * Linux. Mono reaches it as libKERNEL32.so through the dllmap in the program's .exe.config.
 * Strings arrive as UTF-8; a backslash in a path is taken as a folder separator, as on Windows.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\')
            *c = '/';
    return p;
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s))
        s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return s;
}

/* Reads the whole file; NULL when it cannot be opened. */
static char *read_all(const char *path, long *size)
{
    FILE *f = fopen(path, "rb");
    char *buf;
    if (!f)
        return NULL;
    fseek(f, 0, SEEK_END);
    *size = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(*size + 1);
    *size = (long)fread(buf, 1, *size, f);
    buf[*size] = '\0';
    fclose(f);
    return buf;
}

/* A line "[name]" gives the section's name in *name; returns 0 for any other line. */
static int section_of(char *line, char **name)
{
    char *t = trim(line), *close;
    if (*t != '[' || !(close = strchr(t, ']')))
        return 0;
    *close = '\0';
    *name = trim(t + 1);
    return 1;
}

/* A line "key=value" gives both, trimmed; returns 0 for any other line. */
static int entry_of(char *line, char **key, char **value)
{
    char *eq = strchr(line, '=');
    if (!eq)
        return 0;
    *eq = '\0';
    *key = trim(line);
    *value = trim(eq + 1);
    return 1;
}

static int copy_out(const char *value, char *out, int size)
{
    int n = (int)strlen(value);
    if (size <= 0)
        return 0;
    if (n > size - 1)
        n = size - 1;
    memcpy(out, value, n);
    out[n] = '\0';
    return n;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *out, int size, const char *file)
{
    char *path = unix_path(file), *text, *line, *save = NULL, *name, *k, *v;
    long len;
    int in_section = 0, n;
    text = read_all(path, &len);
    free(path);
    if (text) {
        for (line = strtok_r(text, "\r\n", &save); line; line = strtok_r(NULL, "\r\n", &save)) {
            if (section_of(line, &name))
                in_section = strcasecmp(name, section) == 0;
            else if (in_section && entry_of(line, &k, &v) && strcasecmp(k, key) == 0) {
                n = copy_out(v, out, size);
                free(text);
                return n;
            }
        }
        free(text);
    }
    return copy_out(def ? def : "", out, size);
}

int WritePrivateProfileString(const char *section, const char *key, const char *value,
                              const char *file)
{
    char *path = unix_path(file), *text, *line, *next, *copy, *name, *k, *v;
    long len = 0;
    int in_section = 0, seen_section = 0, done = 0, replaced;
    FILE *f;
    text = read_all(path, &len);
    if (!text)
        text = calloc(1, 1);
    f = fopen(path, "wb");
    free(path);
    if (!f) {
        free(text);
        return 0;
    }
    for (line = text; *line; line = next) {
        next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        copy = strndup(line, next - line);
        replaced = 0;
        if (section_of(copy, &name)) {
            if (in_section && !done) {
                /* The section ends without the key: it goes in before the next section. */
                fprintf(f, "%s=%s\r\n", key, value);
                done = 1;
            }
            in_section = strcasecmp(name, section) == 0;
            seen_section |= in_section;
        } else if (in_section && !done && entry_of(copy, &k, &v) && strcasecmp(k, key) == 0) {
            fprintf(f, "%s=%s\r\n", k, value);
            done = replaced = 1;
        }
        free(copy);
        if (!replaced)
            fwrite(line, 1, next - line, f);
    }
    if (!done) {
        if (len > 0 && text[len - 1] != '\n')
            fputs("\r\n", f);
        if (!seen_section)
            fprintf(f, "[%s]\r\n", section);
        fprintf(f, "%s=%s\r\n", key, value);
    }
    fclose(f);
    free(text);
    return 1;
}
