/* Stand-in for the two INI functions of the Windows kernel32 DLL that modINI declares, built
 * as libkernel32.so for Mono's P/Invoke. The Windows INI format: [Section] lines, Key=Value
 * lines, names compared without case, blanks around names and values ignored. Paths arrive as
 * the program writes them, with backslashes. */
#include <ctype.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* Windows serializes access to a profile file; so do these functions, within the process. */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

/* The file's lines, each without its line end; *count is set. NULL when it cannot be read. */
static char **read_lines(const char *file, int *count)
{
    char *path = unix_path(file), line[4096], **lines = NULL;
    FILE *f = fopen(path, "r");
    free(path);
    *count = 0;
    if (!f) return NULL;
    while (fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = 0;
        lines = realloc(lines, (*count + 1) * sizeof *lines);
        lines[(*count)++] = strdup(line);
    }
    fclose(f);
    return lines;
}

static void free_lines(char **lines, int count)
{
    for (int i = 0; i < count; i++) free(lines[i]);
    free(lines);
}

/* Copies s into out without its leading and trailing blanks (at most n chars). */
static void trimmed(const char *s, size_t n, char *out, size_t outsize)
{
    while (n && isspace((unsigned char)*s)) s++, n--;
    while (n && isspace((unsigned char)s[n - 1])) n--;
    if (n >= outsize) n = outsize - 1;
    memcpy(out, s, n);
    out[n] = 0;
}

/* The section name when line is a [Section] line, else NULL. */
static int section_of(const char *line, char *name, size_t size)
{
    const char *s = line, *e;
    while (isspace((unsigned char)*s)) s++;
    if (*s != '[' || !(e = strchr(s, ']'))) return 0;
    trimmed(s + 1, e - s - 1, name, size);
    return 1;
}

/* Splits a Key=Value line; 0 when the line holds none. */
static int key_of(const char *line, char *key, size_t size, const char **value)
{
    const char *eq = strchr(line, '=');
    if (!eq) return 0;
    trimmed(line, eq - line, key, size);
    *value = eq + 1;
    return 1;
}

static unsigned int get_string(const char *app, const char *key, const char *def,
                               char *buf, unsigned int size, const char *file)
{
    char name[1024], value[4096], current[1024] = "";
    const char *found = NULL, *v;
    int count, in_section = 0;
    char **lines = read_lines(file, &count);
    if (size == 0) { free_lines(lines, count); return 0; }
    for (int i = 0; i < count && !found; i++) {
        if (section_of(lines[i], current, sizeof current))
            in_section = strcasecmp(current, app) == 0;
        else if (in_section && key_of(lines[i], name, sizeof name, &v) && strcasecmp(name, key) == 0) {
            trimmed(v, strlen(v), value, sizeof value);
            size_t n = strlen(value);
            /* A value in matching quotes is returned without them. */
            if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) {
                memmove(value, value + 1, n - 2);
                value[n - 2] = 0;
            }
            found = value;
        }
    }
    if (!found) {
        trimmed(def ? def : "", def ? strlen(def) : 0, value, sizeof value);
        found = value;
    }
    /* As Windows does: cut to the buffer, always terminated, the count without the null. */
    size_t n = strlen(found);
    if (n > size - 1) n = size - 1;
    memcpy(buf, found, n);
    buf[n] = 0;
    free_lines(lines, count);
    return (unsigned int)n;
}

unsigned int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                                      char *buf, unsigned int size, const char *file)
{
    pthread_mutex_lock(&lock);
    unsigned int n = get_string(app, key, def, buf, size, file);
    pthread_mutex_unlock(&lock);
    return n;
}

/* A NULL key removes the section, a NULL string removes the key. Returns 0 on failure. */
static int write_string(const char *app, const char *key, const char *str, const char *file)
{
    char name[1024], current[1024];
    const char *v;
    int count, in_section = 0, section_end = -1, done = 0;
    char **lines = read_lines(file, &count);
    char *path = unix_path(file);
    FILE *f = fopen(path, "w");
    free(path);
    if (!f) { free_lines(lines, count); return 0; }
    for (int i = 0; i < count; i++) {
        if (section_of(lines[i], current, sizeof current)) {
            if (in_section && !done && key && str) fprintf(f, "%s=%s\n", key, str), done = 1;
            in_section = strcasecmp(current, app) == 0;
            if (in_section) section_end = i;
            if (in_section && !key) continue;
        } else if (in_section) {
            if (!key) continue;
            if (key_of(lines[i], name, sizeof name, &v) && strcasecmp(name, key) == 0) {
                if (str && !done) fprintf(f, "%s=%s\n", key, str);
                done = 1;
                continue;
            }
        }
        fprintf(f, "%s\n", lines[i]);
    }
    if (in_section && !done && key && str) fprintf(f, "%s=%s\n", key, str), done = 1;
    if (section_end < 0 && key && str) fprintf(f, "[%s]\n%s=%s\n", app, key, str);
    fclose(f);
    free_lines(lines, count);
    return 1;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *str, const char *file)
{
    pthread_mutex_lock(&lock);
    int done = write_string(app, key, str, file);
    pthread_mutex_unlock(&lock);
    return done;
}
