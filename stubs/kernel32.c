/*
 * Stand-in for the two INI calls that basCF declares from KERNEL32.DLL, a Windows DLL that
 * other systems lack: GetPrivateProfileString and WritePrivateProfileString. Built as
 * libkernel32.so beside ProgramHelper.exe; ProgramHelper.exe.config maps KERNEL32.DLL to it.
 * Mono hands the strings over as UTF-8. Section and key names match without regard to case.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

/* Reads the whole file into a zero-terminated buffer; NULL when it cannot be read. */
static char *read_file(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    char *buf;
    long n;
    if (f == NULL)
        return NULL;
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc((size_t)n + 1);
    if (buf != NULL && fread(buf, 1, (size_t)n, f) != (size_t)n) {
        free(buf);
        buf = NULL;
    }
    fclose(f);
    if (buf != NULL) {
        buf[n] = '\0';
        *len = (size_t)n;
    }
    return buf;
}

/* Trims the span [*s, *e) of blanks and line ends on both sides. */
static void trim(const char **s, const char **e)
{
    while (*s < *e && isspace((unsigned char)**s))
        (*s)++;
    while (*e > *s && isspace((unsigned char)(*e)[-1]))
        (*e)--;
}

static int same_name(const char *s, const char *e, const char *name)
{
    size_t n = strlen(name);
    return (size_t)(e - s) == n && strncasecmp(s, name, n) == 0;
}

/*
 * Walks the lines of buf. Sets *key_line to the start of the key's line within the section
 * (or NULL), *key_end to the end of that line without its line end, *value to its value span,
 * and returns where a new key of the section goes: after the section's last non-blank line,
 * or NULL when the section is missing.
 */
static char *find_key(char *buf, const char *section, const char *key,
                      char **key_line, char **key_end, const char **value, const char **value_end)
{
    char *line = buf, *insert = NULL;
    int in_section = 0;
    *key_line = NULL;
    while (*line != '\0') {
        char *next = strchr(line, '\n');
        char *end = next != NULL ? next : line + strlen(line);
        const char *s = line, *e = end;
        next = next != NULL ? next + 1 : end;
        trim(&s, &e);
        if (s < e && *s == '[') {
            const char *ns = s + 1, *ne = memchr(s, ']', (size_t)(e - s));
            if (ne == NULL)
                ne = e;
            trim(&ns, &ne);
            in_section = same_name(ns, ne, section);
            if (in_section)
                insert = next;
        } else if (in_section && s < e) {
            const char *eq = memchr(s, '=', (size_t)(e - s));
            insert = next;
            if (eq != NULL) {
                const char *ks = s, *ke = eq, *vs = eq + 1, *ve = e;
                trim(&ks, &ke);
                trim(&vs, &ve);
                if (*key_line == NULL && same_name(ks, ke, key)) {
                    *key_line = line;
                    *key_end = end > line && end[-1] == '\r' ? end - 1 : end;
                    *value = vs;
                    *value_end = ve;
                }
            }
        }
        line = next;
    }
    return insert;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def,
                            char *buffer, int size, const char *file)
{
    size_t len = 0;
    char *buf = read_file(file, &len);
    char *key_line = NULL, *key_end;
    const char *value = def, *value_end = def + strlen(def);
    size_t n;
    if (size <= 0)
        return 0;
    if (buf != NULL)
        find_key(buf, section, key, &key_line, &key_end, &value, &value_end);
    n = (size_t)(value_end - value);
    if (n > (size_t)size - 1)
        n = (size_t)size - 1;
    memcpy(buffer, value, n);
    buffer[n] = '\0';
    free(buf);
    return (int)n;
}

int WritePrivateProfileString(const char *section, const char *key, const char *value,
                              const char *file)
{
    size_t len = 0;
    char *buf = read_file(file, &len);
    char *key_line = NULL, *key_end, *insert;
    const char *v, *ve;
    FILE *f;
    int ok;
    if (buf == NULL) {
        buf = calloc(1, 1);
        len = 0;
    }
    insert = find_key(buf, section, key, &key_line, &key_end, &v, &ve);
    f = fopen(file, "wb");
    if (f == NULL) {
        free(buf);
        return 0;
    }
    if (key_line != NULL) {
        /* The key's line is replaced; every other line is kept as it was. */
        fwrite(buf, 1, (size_t)(key_line - buf), f);
        fprintf(f, "%s=%s", key, value);
        fputs(key_end, f);
    } else if (insert != NULL) {
        /* A new key goes at the end of its section. */
        fwrite(buf, 1, (size_t)(insert - buf), f);
        if (insert > buf && insert[-1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(insert, f);
    } else {
        /* A new section goes at the end of the file. */
        fwrite(buf, 1, len, f);
        if (len > 0 && buf[len - 1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    }
    ok = fclose(f) == 0;
    free(buf);
    return ok;
}
