/*
 * Stand-in for Windows' kernel32 profile functions, which this machine lacks: the two that
 * ArquivoIni declares, reading and writing an INI file as Windows does. Mono loads it as
 * libkernel32.so from LD_LIBRARY_PATH and passes the Declare's strings as UTF-8 char *.
 * Build: gcc -shared -fPIC -o libkernel32.so kernel32.c
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* The file name with its backslashes read as '/'. */
static char *unix_path(const char *name)
{
    char *path = strdup(name), *p;

    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return path;
}

/* The whole file as a string, or NULL when it can't be read. */
static char *read_file(const char *name)
{
    char *path = unix_path(name), *text = NULL;
    FILE *f = fopen(path, "rb");
    long size;

    if (f) {
        fseek(f, 0, SEEK_END);
        size = ftell(f);
        rewind(f);
        text = malloc(size + 1);
        text[fread(text, 1, size, f)] = '\0';
        fclose(f);
    }
    free(path);
    return text;
}

static void trim(const char **start, const char **end)
{
    while (*start < *end && isspace((unsigned char)**start))
        (*start)++;
    while (*end > *start && isspace((unsigned char)(*end)[-1]))
        (*end)--;
}

/* True when [start, end) is name, whatever the case. */
static int same(const char *start, const char *end, const char *name)
{
    return strlen(name) == (size_t)(end - start) && strncasecmp(start, name, end - start) == 0;
}

struct found {
    const char *line, *next;        /* the key's line and the one after it; NULL when absent */
    const char *value, *value_end;  /* its value, blanks trimmed */
    const char *section_end;        /* past the section's last non-blank line; NULL when absent */
};

static void find(const char *text, const char *app, const char *key, struct found *f)
{
    const char *line, *next, *start, *end, *mark;
    int inside = 0;

    memset(f, 0, sizeof *f);
    for (line = text; *line; line = next) {
        end = strchr(line, '\n');
        if (!end)
            end = line + strlen(line);
        next = *end ? end + 1 : end;
        start = line;
        trim(&start, &end);
        if (start < end && *start == '[') {
            mark = memchr(start, ']', end - start);
            start++;
            if (!mark)
                mark = end;
            trim(&start, &mark);
            inside = same(start, mark, app);
            if (inside)
                f->section_end = next;
            continue;
        }
        if (!inside || start == end)
            continue;
        f->section_end = next;
        mark = memchr(start, '=', end - start);
        if (mark && !f->line) {
            const char *key_end = mark;

            trim(&start, &key_end);
            if (same(start, key_end, key)) {
                f->line = line;
                f->next = next;
                f->value = mark + 1;
                f->value_end = end;
                trim(&f->value, &f->value_end);
            }
        }
    }
}

/* Returns the number of characters copied; at most size - 1 bytes of whole UTF-8 characters
   and a NUL go into returned, which ReadIni fills with size one-byte spaces. */
int GetPrivateProfileStringW(const char *app, const char *key, const char *fallback,
                             char *returned, int size, const char *file)
{
    char *text = read_file(file);
    const char *value = fallback ? fallback : "", *end = value + strlen(value);
    int bytes = 0, chars = 0, n;
    struct found f;

    if (text) {
        find(text, app, key, &f);
        if (f.line) {
            value = f.value;
            end = f.value_end;
        }
    }
    while (value + bytes < end) {
        for (n = 1; value + bytes + n < end && (value[bytes + n] & 0xC0) == 0x80; n++)
            ;
        if (bytes + n > size - 1)
            break;
        bytes += n;
        chars++;
    }
    if (size > 0) {
        memcpy(returned, value, bytes);
        returned[bytes] = '\0';
    }
    free(text);
    return chars;
}

/* Sets key=value in section app, creating the file, section or key as needed and keeping the
   rest of the file; a NULL value removes the key. Returns nonzero on success. */
int WritePrivateProfileStringW(const char *app, const char *key, const char *value, const char *file)
{
    char *text = read_file(file), *path = unix_path(file);
    const char *old = text ? text : "", *cut, *resume;
    struct found f;
    FILE *out;
    int ok = 0;

    find(old, app, key, &f);
    if (f.line) {
        cut = f.line;
        resume = f.next;
    } else {
        cut = resume = f.section_end ? f.section_end : old + strlen(old);
    }
    out = fopen(path, "wb");
    if (out) {
        fwrite(old, 1, cut - old, out);
        if (cut > old && cut[-1] != '\n')
            fputc('\n', out);
        if (!f.section_end && value)
            fprintf(out, "[%s]\n", app);
        if (value)
            fprintf(out, "%s=%s\n", key, value);
        fputs(resume, out);
        ok = fclose(out) == 0;
    }
    free(text);
    free(path);
    return ok;
}
