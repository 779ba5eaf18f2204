/*
 * Stands in for the Windows kernel32.dll calls 025_showReport90 declares: GetPrivateProfileStringA and
 * WritePrivateProfileStringA (INI files: [section] and key=value lines, names matched without regard to case) and
 * GetTickCount (milliseconds since the system started). Built by 025's project into libkernel32.so, which
 * showReport90.exe.config maps "kernel32" to. Windows paths are taken with '\' as '/'.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

unsigned int GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (unsigned int)(ts.tv_sec * 1000u + ts.tv_nsec / 1000000);
}

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

/* the file's lines, without their line ends */
static char **read_lines(const char *file, int *count)
{
    char **lines = NULL, buffer[70000];
    char *path = unix_path(file);
    FILE *f = fopen(path, "r");
    *count = 0;
    free(path);
    if (f == NULL) return NULL;
    while (fgets(buffer, sizeof buffer, f) != NULL) {
        buffer[strcspn(buffer, "\r\n")] = 0;
        lines = realloc(lines, sizeof(char *) * (size_t)(*count + 1));
        lines[(*count)++] = strdup(buffer);
    }
    fclose(f);
    return lines;
}

static void free_lines(char **lines, int count)
{
    int i;
    for (i = 0; i < count; i++) free(lines[i]);
    free(lines);
}

static const char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = 0;
    return s;
}

/* whether a line opens the section; whether it holds the key (its value then in *value) */
static int is_section(const char *line, const char *section)
{
    char copy[70000];
    const char *t;
    size_t n;
    snprintf(copy, sizeof copy, "%s", line);
    t = trim(copy);
    n = strlen(t);
    if (n < 2 || t[0] != '[' || t[n - 1] != ']') return -1;
    return strlen(section) == n - 2 && strncasecmp(t + 1, section, n - 2) == 0;
}

static int is_key(const char *line, const char *key, char *value, size_t size)
{
    char copy[70000], *eq;
    snprintf(copy, sizeof copy, "%s", line);
    eq = strchr(copy, '=');
    if (eq == NULL) return 0;
    *eq = 0;
    if (strcasecmp(trim(copy), key) != 0) return 0;
    if (value) snprintf(value, size, "%s", trim(eq + 1));
    return 1;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *deflt, char *returned, int size, const char *file)
{
    int count, i, in_section = 0, found = 0;
    char value[70000];
    char **lines = read_lines(file, &count);
    if (size <= 0) { free_lines(lines, count); return 0; }
    for (i = 0; i < count && !found; i++) {
        int s = is_section(lines[i], section);
        if (s >= 0) in_section = s;
        else if (in_section && is_key(lines[i], key, value, sizeof value)) found = 1;
    }
    free_lines(lines, count);
    snprintf(returned, (size_t)size, "%s", found ? value : (deflt ? deflt : ""));
    return (int)strlen(returned);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    int count, i, in_section = 0, section_end = -1, key_line = -1;
    char **lines = read_lines(file, &count);
    char *path = unix_path(file);
    FILE *f;
    for (i = 0; i < count; i++) {
        int s = is_section(lines[i], section);
        if (s >= 0) {
            if (in_section && section_end < 0) section_end = i;
            in_section = s;
            if (s) section_end = -1;
        } else if (in_section && key_line < 0 && is_key(lines[i], key, NULL, 0)) key_line = i;
    }
    if (in_section && section_end < 0) section_end = count;
    f = fopen(path, "w");
    free(path);
    if (f == NULL) { free_lines(lines, count); return 0; }
    for (i = 0; i < count; i++) {
        if (i == key_line) { fprintf(f, "%s=%s\r\n", key, value); continue; }
        if (key_line < 0 && i == section_end) fprintf(f, "%s=%s\r\n", key, value);
        fprintf(f, "%s\r\n", lines[i]);
    }
    if (key_line < 0 && section_end == count) fprintf(f, "%s=%s\r\n", key, value);
    if (section_end < 0) fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    fclose(f);
    free_lines(lines, count);
    return 1;
}
