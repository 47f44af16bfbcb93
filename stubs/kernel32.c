/* Stand-in for the Windows DLL kernel32: the two profile (INI file) calls that modMain and frmMenu
 * make, GetPrivateProfileStringA and WritePrivateProfileStringA. Section and key names match
 * without regard to case, and a backslash in the path is a separator. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *read_file(const char *file, char *path, size_t size)
{
    FILE *f;
    long length;
    char *text;

    snprintf(path, size, "%s", file);
    for (char *p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    f = fopen(path, "rb");
    if (!f)
        return calloc(1, 1);
    fseek(f, 0, SEEK_END);
    length = ftell(f);
    rewind(f);
    text = calloc(length + 1, 1);
    if (fread(text, 1, length, f) != (size_t)length)
        text[0] = 0;
    fclose(f);
    return text;
}

static void trim(const char **start, const char **end)
{
    while (*start < *end && (**start == ' ' || **start == '\t'))
        (*start)++;
    while (*end > *start && strchr(" \t\r\n", (*end)[-1]))
        (*end)--;
}

/* Reads one line: 1 for "[section]", 2 for "key=value", 0 for anything else. The name is copied
 * into name, and for a key the trimmed value is given by value and value_end. */
static int parse_line(const char *line, const char *end, char *name, size_t size,
                      const char **value, const char **value_end)
{
    const char *close, *equal;

    trim(&line, &end);
    if (line < end && *line == '[' && (close = memchr(line, ']', end - line))) {
        snprintf(name, size, "%.*s", (int)(close - line - 1), line + 1);
        return 1;
    }
    equal = memchr(line, '=', end - line);
    if (!equal)
        return 0;
    *value = equal + 1;
    *value_end = end;
    trim(value, value_end);
    trim(&line, &equal);
    snprintf(name, size, "%.*s", (int)(equal - line), line);
    return 2;
}

static const char *line_end(const char *line)
{
    const char *end = strchr(line, '\n');
    return end ? end + 1 : line + strlen(line);
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *file)
{
    char path[4096], name[256];
    char *text = read_file(file, path, sizeof path);
    const char *found = def ? def : "", *found_end = found + strlen(found), *value, *value_end;
    int in_section = 0, length;

    for (const char *line = text, *end; *line; line = end) {
        end = line_end(line);
        int kind = parse_line(line, end, name, sizeof name, &value, &value_end);

        if (kind == 1) {
            in_section = strcasecmp(name, section) == 0;
        } else if (kind == 2 && in_section && strcasecmp(name, key) == 0) {
            found = value;
            found_end = value_end;
            break;
        }
    }
    length = found_end - found;
    if (length > size - 1)
        length = size - 1;
    memcpy(buffer, found, length);
    buffer[length] = 0;
    free(text);
    return length;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char path[4096], name[256];
    char *text = read_file(file, path, sizeof path);
    const char *old_value, *old_end;
    int in_section = 0, written = 0;
    FILE *f = fopen(path, "wb");

    if (!f) {
        free(text);
        return 0;
    }
    for (const char *line = text, *end; *line; line = end) {
        int kind;

        end = line_end(line);
        kind = parse_line(line, end, name, sizeof name, &old_value, &old_end);
        if (kind == 1) {
            /* The key was not in its section: it goes at the section's end. */
            if (in_section && !written)
                written = fprintf(f, "%s=%s\n", key, value);
            in_section = strcasecmp(name, section) == 0;
        } else if (kind == 2 && in_section && !written && strcasecmp(name, key) == 0) {
            written = fprintf(f, "%s=%s\n", key, value);
            continue;
        }
        fwrite(line, 1, end - line, f);
        if (end[-1] != '\n')
            fputc('\n', f);
    }
    if (!written) {
        if (!in_section)
            fprintf(f, "[%s]\n", section);
        fprintf(f, "%s=%s\n", key, value);
    }
    free(text);
    return fclose(f) == 0;
}
