/* Stand-in for Windows' kernel32 profile (INI file) calls that Wordfunc declares:
   GetPrivateProfileStringA, WritePrivateProfileStringA and GetPrivateProfileIntA.
   Mono loads it as libkernel32.so from the folder of the calling assembly. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* AppProFileName joins folder and file with "\". */
static char *unix_path(const char *file)
{
    char *p = strdup(file), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

static char *read_all(const char *file)
{
    char *path = unix_path(file), *text = NULL;
    FILE *f = fopen(path, "rb");
    free(path);
    if (f) {
        long n;
        fseek(f, 0, SEEK_END);
        n = ftell(f);
        fseek(f, 0, SEEK_SET);
        text = calloc(n + 1, 1);
        if (fread(text, 1, n, f) != (size_t)n) text[0] = 0;
        fclose(f);
    }
    return text;
}

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Splits off the next line (CR LF, CR or LF); returns NULL at the end of the text. */
static char *next_line(char **rest)
{
    char *line = *rest, *end;
    if (!line || !*line) return NULL;
    end = line + strcspn(line, "\r\n");
    if (*end == '\r' && end[1] == '\n') *end++ = 0;
    *rest = *end ? end + 1 : end;
    *end = 0;
    return line;
}

/* The section name of a "[name]" line, or NULL. */
static char *section_of(char *line)
{
    char *t = trim(line), *close;
    if (*t != '[' || !(close = strchr(t, ']'))) return NULL;
    *close = 0;
    return trim(t + 1);
}

/* The key of a "key=value" line (value set to what follows "="), or NULL. */
static char *key_of(char *line, char **value)
{
    char *eq = strchr(line, '=');
    if (!eq) return NULL;
    *eq = 0;
    *value = trim(eq + 1);
    return trim(line);
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                             char *ret, int size, const char *file)
{
    char *text = read_all(file), *rest = text, *line, *value, *name, *sec;
    char *copy = malloc(text ? strlen(text) + 1 : 1);
    const char *found = NULL;
    int in = 0;
    if (size <= 0) return 0;
    while (!found && (line = next_line(&rest))) {
        if ((sec = section_of(strcpy(copy, line)))) in = strcasecmp(sec, app) == 0;
        else if (in && (name = key_of(line, &value)) && strcasecmp(name, key) == 0) found = value;
    }
    snprintf(ret, size, "%s", found ? found : (def ? def : ""));
    free(copy);
    free(text);
    return (int)strlen(ret);
}

int GetPrivateProfileIntA(const char *app, const char *key, int def, const char *file)
{
    char buf[64], *end;
    long n;
    GetPrivateProfileStringA(app, key, "", buf, sizeof buf, file);
    n = strtol(buf, &end, 10);
    return end == buf ? def : (int)n;
}

/* A NULL key removes the whole section, a NULL value the key. */
int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char *text = read_all(file), *rest = text, *line, *name, *old, *path, *sec;
    size_t len = text ? strlen(text) : 0;
    /* A line grows at most to twice its length with its CR LF; one key line and header are added. */
    char *out = malloc(2 * len + strlen(app) + (key ? strlen(key) : 0) + (value ? strlen(value) : 0) + 16), *o = out;
    char *copy = malloc(len + 1);
    int in = 0, done = !key || !value;
    FILE *f;
    /* Copies the file line by line, replacing the key's value or adding it at the section's end. */
    while ((line = next_line(&rest))) {
        if ((sec = section_of(strcpy(copy, line)))) {
            if (in && !done) { o += sprintf(o, "%s=%s\r\n", key, value); done = 1; }
            in = strcasecmp(sec, app) == 0;
        } else if (in && key && (!done || !value) && (name = key_of(strcpy(copy, line), &old)) && strcasecmp(name, key) == 0) {
            if (value) o += sprintf(o, "%s=%s\r\n", name, value);
            done = 1;
            continue;
        }
        if (!in || key) o += sprintf(o, "%s\r\n", line);
    }
    if (!done) {
        if (!in) o += sprintf(o, "[%s]\r\n", app);
        o += sprintf(o, "%s=%s\r\n", key, value);
    }
    path = unix_path(file);
    f = fopen(path, "wb");
    free(path);
    if (f) {
        fwrite(out, 1, o - out, f);
        fclose(f);
    }
    free(copy);
    free(out);
    free(text);
    return f != NULL;
}
