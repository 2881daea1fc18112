/* Stand-in for the two kernel32 INI-file functions that Config declares, which Mono lacks:
 * GetPrivateProfileStringA and WritePrivateProfileStringA. Section and key names are matched
 * without regard to case; backslashes in the file's path are folder separators. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define LINE 4096

static void unix_path(const char *name, char *path)
{
    size_t i;
    for (i = 0; name[i] && i < LINE - 1; i++)
        path[i] = name[i] == '\\' ? '/' : name[i];
    path[i] = 0;
}

static char *trim(char *s)
{
    char *end = s + strlen(s);
    while (isspace((unsigned char)*s))
        s++;
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = 0;
    return s;
}

/* The section a "[name]" line opens, or NULL when the line opens none. */
static char *section_of(char *line)
{
    char *s = trim(line), *close;
    if (*s != '[' || !(close = strchr(s, ']')))
        return NULL;
    *close = 0;
    return trim(s + 1);
}

/* Splits "key=value"; returns the key, or NULL when the line holds none. */
static char *key_of(char *line, char **value)
{
    char *eq = strchr(line, '=');
    if (!eq)
        return NULL;
    *eq = 0;
    *value = trim(eq + 1);
    return trim(line);
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *file)
{
    char path[LINE], line[LINE], *name, *value;
    const char *found = def ? def : "";
    int in_section = 0, n;
    FILE *f;

    unix_path(file, path);
    if ((f = fopen(path, "r"))) {
        while (fgets(line, sizeof line, f)) {
            if ((name = section_of(line))) {
                in_section = strcasecmp(name, section) == 0;
            } else if (in_section && (name = key_of(line, &value)) && strcasecmp(name, key) == 0) {
                strcpy(line, value);
                found = line;
                break;
            }
        }
        fclose(f);
    }
    if (size <= 0)
        return 0;
    n = (int)strlen(found);
    if (n > size - 1)
        n = size - 1;
    memcpy(buffer, found, n);
    buffer[n] = 0;
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char path[LINE], line[LINE], copy[LINE], *name, *old;
    char *text = NULL;
    size_t length = 0;
    int in_section = 0, section_seen = 0, written = 0;
    FILE *f, *out;

    unix_path(file, path);
    if (!value)
        value = "";
    out = open_memstream(&text, &length);
    if ((f = fopen(path, "r"))) {
        while (fgets(line, sizeof line, f)) {
            strcpy(copy, line);
            if ((name = section_of(copy))) {
                if (in_section && !written) {
                    fprintf(out, "%s=%s\n", key, value);
                    written = 1;
                }
                in_section = strcasecmp(name, section) == 0;
                section_seen |= in_section;
            } else if (in_section && !written && (name = key_of(copy, &old)) && strcasecmp(name, key) == 0) {
                fprintf(out, "%s=%s\n", name, value);
                written = 1;
                continue;
            }
            fputs(line, out);
            if (line[strlen(line) - 1] != '\n')
                fputc('\n', out);
        }
        fclose(f);
    }
    if (!written) {
        if (!section_seen)
            fprintf(out, "[%s]\n", section);
        fprintf(out, "%s=%s\n", key, value);
    }
    fclose(out);
    if (!(f = fopen(path, "w"))) {
        free(text);
        return 0;
    }
    fwrite(text, 1, length, f);
    fclose(f);
    free(text);
    return 1;
}
