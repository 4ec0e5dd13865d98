/*
 * Stand-in for KERNEL32.DLL, which is not to be had off Windows. It holds only the three calls
 * that the program declares: GetPrivateProfileStringA and WritePrivateProfileStringA, which read
 * and write a real ini file, and Sleep. Mono loads it through the dllmap in src/App.config.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

/* The file's text, with '\' in its name taken as a path separator; empty when it can't be read. */
static char *read_file(const char *file, char **path)
{
    FILE *f;
    char *text, *c;
    long len;

    *path = strdup(file);
    for (c = *path; *c; c++)
        if (*c == '\\')
            *c = '/';
    f = fopen(*path, "rb");
    if (!f)
        return calloc(1, 1);
    fseek(f, 0, SEEK_END);
    len = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = calloc(len + 1, 1);
    fread(text, 1, len, f);
    fclose(f);
    return text;
}

/* Cuts the white space from both ends of s..e in place and returns the new start. */
static char *trim(char *s, char *e)
{
    while (s < e && isspace((unsigned char)*s))
        s++;
    while (e > s && isspace((unsigned char)e[-1]))
        e--;
    *e = '\0';
    return s;
}

/* Splits one line off *text: its section name when it is "[name]", else its key and value. */
static int next_line(char **text, char *line, char **section, char **key, char **value)
{
    char *end = strchr(*text, '\n'), *eq;
    size_t len = end ? (size_t)(end - *text) : strlen(*text);

    if (**text == '\0')
        return 0;
    memcpy(line, *text, len);
    line[len] = '\0';
    *text += end ? len + 1 : len;
    *section = *key = *value = NULL;
    line = trim(line, line + len);
    if (*line == '[' && strchr(line, ']'))
        *section = trim(line + 1, strchr(line, ']'));
    else if ((eq = strchr(line, '=')) != NULL) {
        *value = trim(eq + 1, eq + strlen(eq));
        *key = trim(line, eq);
    }
    return 1;
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *buf,
                             int size, const char *file)
{
    char *path, *text = read_file(file, &path), *rest = text, *line, *sec, *k, *v;
    const char *found = def ? def : "";
    int in_section = 0, n = 0;

    line = malloc(strlen(text) + 1);
    while (next_line(&rest, line, &sec, &k, &v)) {
        if (sec)
            in_section = strcasecmp(sec, app) == 0;
        else if (in_section && k && strcasecmp(k, key) == 0) {
            found = v;
            break;
        }
    }
    if (size > 0) {
        n = (int)strlen(found);
        if (n > size - 1)
            n = size - 1;
        memcpy(buf, found, n);
        buf[n] = '\0';
    }
    free(line);
    free(text);
    free(path);
    return n;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value,
                               const char *file)
{
    char *path, *text = read_file(file, &path), *rest, *start, *line, *sec, *k, *v;
    int in_section = 0, done = 0;
    FILE *f;

    if (!value)
        value = "";
    f = fopen(path, "wb");
    if (!f) {
        free(text);
        free(path);
        return 0;
    }
    line = malloc(strlen(text) + 1);
    for (rest = text, start = rest; next_line(&rest, line, &sec, &k, &v); start = rest) {
        if (sec) {
            if (in_section && !done) {
                fprintf(f, "%s=%s\r\n", key, value);
                done = 1;
            }
            in_section = strcasecmp(sec, app) == 0;
        } else if (in_section && !done && k && strcasecmp(k, key) == 0) {
            fprintf(f, "%s=%s\r\n", k, value);
            done = 1;
            continue;
        }
        fwrite(start, 1, rest - start, f);
        if (rest[-1] != '\n')
            fputs("\r\n", f);
    }
    if (!done && !in_section)
        fprintf(f, "[%s]\r\n", app);
    if (!done)
        fprintf(f, "%s=%s\r\n", key, value);
    fclose(f);
    free(line);
    free(text);
    free(path);
    return 1;
}

/* A 32-bit count of milliseconds, as the Windows call takes. */
void Sleep(unsigned int ms)
{
    struct timespec t = { ms / 1000, (ms % 1000) * 1000000L };

    nanosleep(&t, NULL);
}
