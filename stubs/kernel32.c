/* Stand-in for the Windows kernel32 pieces that ZapBing calls (Module1: lireINI, ecrireINI,
 * SetProcessWorkingSetSize), built as libkernel32.so beside the program.
 * INI files as Windows reads and writes them: "[section]" and "key=value" lines, section and
 * key names matched ignoring case, a missing key gives the default, writing creates the file,
 * the section or the key, or replaces the value. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

#define MAX_LINES 4096

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

/* Reads the file into lines (line endings removed); returns the count, 0 for a missing file. */
static int read_lines(const char *file, char **lines)
{
    char buf[65536];
    int n = 0;
    FILE *f = fopen(file, "r");
    if (!f) return 0;
    while (n < MAX_LINES && fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = '\0';
        lines[n++] = strdup(buf);
    }
    fclose(f);
    return n;
}

/* 1 when the line opens the section named, ignoring case. */
static int is_section(const char *line, const char *section)
{
    char copy[65536], *s, *end;
    strncpy(copy, line, sizeof copy - 1);
    copy[sizeof copy - 1] = '\0';
    s = trim(copy);
    if (*s != '[' || !(end = strchr(s, ']'))) return 0;
    *end = '\0';
    return strcasecmp(trim(s + 1), section) == 0;
}

/* The value of the line when it holds the key named (ignoring case), else NULL. */
static char *key_value(const char *line, const char *key, char *copy, size_t size)
{
    char *eq;
    strncpy(copy, line, size - 1);
    copy[size - 1] = '\0';
    eq = strchr(copy, '=');
    if (!eq) return NULL;
    *eq = '\0';
    if (strcasecmp(trim(copy), key) != 0) return NULL;
    return trim(eq + 1);
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *returned, unsigned int size, const char *file)
{
    char *lines[MAX_LINES], copy[65536];
    const char *value = def ? def : "";
    int n = read_lines(file, lines), i, in_section = 0;
    for (i = 0; i < n; i++) {
        char *v;
        if (trim(strcpy(copy, lines[i]))[0] == '[') {
            in_section = is_section(lines[i], section);
            continue;
        }
        if (in_section && (v = key_value(lines[i], key, copy, sizeof copy))) {
            value = v;
            break;
        }
    }
    if (size > 0) {
        strncpy(returned, value, size - 1);
        returned[size - 1] = '\0';
    }
    for (i = 0; i < n; i++) free(lines[i]);
    return size > 0 ? (unsigned int)strlen(returned) : 0;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    char *lines[MAX_LINES + 2], copy[65536], *added = NULL, *header = NULL;
    int n = read_lines(file, lines), i, start = -1, end = n, done = 0;
    FILE *f;
    for (i = 0; i < n; i++) {
        if (trim(strcpy(copy, lines[i]))[0] != '[') continue;
        if (start >= 0) { end = i; break; }
        if (is_section(lines[i], section)) start = i;
    }
    if (start >= 0) {
        for (i = start + 1; i < end; i++) {
            if (key_value(lines[i], key, copy, sizeof copy)) {
                free(lines[i]);
                lines[i] = malloc(strlen(key) + strlen(value) + 2);
                sprintf(lines[i], "%s=%s", key, value);
                done = 1;
                break;
            }
        }
    }
    if (!done) {
        added = malloc(strlen(key) + strlen(value) + 2);
        sprintf(added, "%s=%s", key, value);
        if (start < 0) {
            header = malloc(strlen(section) + 3);
            sprintf(header, "[%s]", section);
            end = n;
        } else {
            while (end > start + 1 && trim(strcpy(copy, lines[end - 1]))[0] == '\0') end--;
        }
    }
    f = fopen(file, "w");
    if (!f) return 0;
    for (i = 0; i < n; i++) {
        if (!done && i == end) {
            if (header) fprintf(f, "%s\r\n", header);
            fprintf(f, "%s\r\n", added);
        }
        fprintf(f, "%s\r\n", lines[i]);
        free(lines[i]);
    }
    if (!done && end == n) {
        if (header) fprintf(f, "%s\r\n", header);
        fprintf(f, "%s\r\n", added);
    }
    fclose(f);
    free(added);
    free(header);
    return 1;
}

/* The working set is the kernel's business here: success, as Windows answers. */
int SetProcessWorkingSetSize(void *process, long minimum, long maximum)
{
    return 1;
}
