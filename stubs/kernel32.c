/* Stand-in for the two profile (.ini) functions of Windows' kernel32.dll that AiSort calls
 * through Config.vb: GetPrivateProfileStringA and WritePrivateProfileStringA. Built as
 * libkernel32.so beside AiSort.exe, where Mono looks for "kernel32".
 * Sections and keys match without regard to case; quotes around a value are dropped;
 * backslashes in file names are read as slashes; lines may end in LF or CRLF, and added lines
 * follow the file's own line ends. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *name)
{
    char *path = strdup(name), *p;
    for (p = path; *p; p++)
        if (*p == '\\') *p = '/';
    return path;
}

static char *read_all(const char *name, long *len)
{
    char *path = unix_path(name), *text = NULL;
    FILE *f = fopen(path, "rb");
    free(path);
    *len = 0;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    *len = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = malloc(*len + 1);
    *len = (long)fread(text, 1, *len, f);
    text[*len] = 0;
    fclose(f);
    return text;
}

/* Points start/end at the line's text without leading and trailing blanks and line ends. */
static void trim(const char **start, const char **end)
{
    while (*start < *end && (**start == ' ' || **start == '\t')) (*start)++;
    while (*end > *start && strchr(" \t\r\n", (*end)[-1])) (*end)--;
}

static int same(const char *a, const char *a_end, const char *b)
{
    size_t n = (size_t)(a_end - a);
    return strlen(b) == n && strncasecmp(a, b, n) == 0;
}

/* Walks the file line by line. Sets *sec_end to the end of the last line of the section
 * (NULL when the section is missing) and returns the start of the key's line, or NULL. */
static const char *find_key(const char *text, const char *section, const char *key,
                            const char **value, const char **value_end, const char **sec_end)
{
    const char *line = text, *next, *s, *e, *eq;
    int in_section = 0;
    *sec_end = NULL;
    for (; *line; line = next) {
        next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        s = line; e = next;
        trim(&s, &e);
        if (s < e && *s == '[') {
            const char *close = memchr(s, ']', (size_t)(e - s));
            const char *ns = s + 1, *ne = close ? close : e;
            trim(&ns, &ne);
            in_section = same(ns, ne, section);
            if (in_section) *sec_end = next;
            continue;
        }
        if (!in_section) continue;
        if (s < e) *sec_end = next;
        eq = memchr(s, '=', (size_t)(e - s));
        if (eq) {
            const char *ke = eq, *vs = eq + 1, *ve = e;
            trim(&s, &ke);
            if (same(s, ke, key)) {
                trim(&vs, &ve);
                *value = vs; *value_end = ve;
                return line;
            }
        }
    }
    return NULL;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *buffer, unsigned int size, const char *file)
{
    long len;
    char *text = read_all(file, &len);
    const char *value = def ? def : "", *value_end = value + strlen(value), *sec_end;
    size_t n;
    if (size == 0) { free(text); return 0; }
    if (text && section && key && find_key(text, section, key, &value, &value_end, &sec_end)
        && value_end - value >= 2 && (*value == '"' || *value == '\'') && value_end[-1] == *value) {
        /* As on Windows, quotes around a value are dropped. */
        value++;
        value_end--;
    }
    n = (size_t)(value_end - value);
    if (n > size - 1) n = size - 1;
    memcpy(buffer, value, n);
    buffer[n] = 0;
    free(text);
    return (unsigned int)n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    long len;
    char *text = read_all(file, &len), *path;
    const char *old_value, *old_end, *sec_end, *line, *cut_from, *cut_to;
    const char *eol;
    char *added;
    FILE *f;
    if (!section || !key || !value) { free(text); return 0; }
    if (!text) { text = strdup(""); len = 0; }
    eol = strstr(text, "\r\n") ? "\r\n" : "\n";
    added = malloc(strlen(section) + strlen(key) + strlen(value) + 16);
    line = find_key(text, section, key, &old_value, &old_end, &sec_end);
    if (line) {
        /* The key's value is replaced in place; the rest of the line stays. */
        cut_from = old_value; cut_to = old_end;
        strcpy(added, value);
    } else if (sec_end) {
        cut_from = cut_to = sec_end;
        sprintf(added, "%s%s=%s%s", (sec_end > text && sec_end[-1] != '\n') ? eol : "", key, value, eol);
    } else {
        cut_from = cut_to = text + len;
        sprintf(added, "%s[%s]%s%s=%s%s", (len > 0 && text[len - 1] != '\n') ? eol : "",
                section, eol, key, value, eol);
    }
    path = unix_path(file);
    f = fopen(path, "wb");
    free(path);
    if (f) {
        fwrite(text, 1, (size_t)(cut_from - text), f);
        fputs(added, f);
        fputs(cut_to, f);
        fclose(f);
    }
    free(added);
    free(text);
    return f != NULL;
}
