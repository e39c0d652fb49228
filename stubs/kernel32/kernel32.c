/*
 * Stand-in for the Windows kernel32 functions that the product declares (Lib "kernel32").
 * Mono resolves "kernel32" to libkernel32.so beside the assembly, else in the system's library
 * folder; the build makes it with gcc beside every output, the README's install step in /usr/local/lib.
 * Only the called functions are here, doing the real work: INI files are really read and
 * written (Windows profile-string rules: case-insensitive sections and keys, values trimmed,
 * NULL key or value deletes), ticks come from the monotonic clock, the system time from the
 * real-time clock in UTC; long and short path names are the path itself (Linux keeps no 8.3
 * names) when it exists; WOW64 means a 32-bit process on a 64-bit kernel.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>
#include <sys/stat.h>
#include <sys/utsname.h>

/* Windows paths reach here as they are: backslashes become slashes, a drive letter stays. */
static char *unix_path(const char *path)
{
    char *copy = strdup(path ? path : "");
    for (char *p = copy; *p; p++)
        if (*p == '\\')
            *p = '/';
    return copy;
}

static char *trim(char *s)
{
    while (*s && isspace((unsigned char)*s))
        s++;
    char *end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return s;
}

/* The whole file as lines; *count gets the number of lines. */
static char **read_lines(const char *file, int *count)
{
    char *path = unix_path(file);
    FILE *f = fopen(path, "r");
    free(path);
    *count = 0;
    if (!f)
        return NULL;
    char **lines = NULL;
    char *line = NULL;
    size_t cap = 0;
    ssize_t len;
    while ((len = getline(&line, &cap, f)) >= 0) {
        while (len > 0 && (line[len - 1] == '\n' || line[len - 1] == '\r'))
            line[--len] = '\0';
        lines = realloc(lines, sizeof(char *) * (*count + 1));
        lines[(*count)++] = strdup(line);
    }
    free(line);
    fclose(f);
    return lines;
}

static void free_lines(char **lines, int count)
{
    for (int i = 0; i < count; i++)
        free(lines[i]);
    free(lines);
}

/* The section name of a "[name]" line, trimmed, or NULL when the line is no section. */
static int section_of(const char *line, char *name, size_t size)
{
    char buf[1024];
    snprintf(buf, sizeof buf, "%s", line);
    char *s = trim(buf);
    if (*s != '[')
        return 0;
    char *end = strchr(s, ']');
    if (!end)
        return 0;
    *end = '\0';
    snprintf(name, size, "%s", trim(s + 1));
    return 1;
}

/* The key of a "key=value" line, trimmed, and a pointer to its value. */
static int key_of(const char *line, char *key, size_t size, const char **value)
{
    const char *eq = strchr(line, '=');
    char buf[1024];
    if (!eq || line[0] == ';')
        return 0;
    snprintf(buf, sizeof buf, "%.*s", (int)(eq - line), line);
    snprintf(key, size, "%s", trim(buf));
    *value = eq + 1;
    return 1;
}

/* Appends a string and its terminating null to a double-null list; returns 0 when full. */
static int add_to_list(char *buf, unsigned size, unsigned *used, const char *s)
{
    size_t n = strlen(s);
    if (*used + n + 2 > size)
        return 0;
    memcpy(buf + *used, s, n + 1);
    *used += n + 1;
    return 1;
}

static unsigned copy_out(char *buf, unsigned size, const char *value)
{
    if (!buf || size == 0)
        return 0;
    size_t n = strlen(value);
    if (n > size - 1)
        n = size - 1;
    memcpy(buf, value, n);
    buf[n] = '\0';
    return (unsigned)n;
}

unsigned GetPrivateProfileStringA(const char *section, const char *key, const char *deflt,
                                  char *buf, unsigned size, const char *file)
{
    int count, in_section = 0;
    char **lines = read_lines(file, &count);
    char name[1024], value[4096];
    const char *v;
    unsigned used = 0;

    if (buf && size > 1)
        buf[0] = buf[1] = '\0';
    if (!section || !key) {
        /* NULL section lists the sections, NULL key the section's keys. */
        for (int i = 0; i < count && buf; i++) {
            if (section_of(lines[i], name, sizeof name)) {
                in_section = section && strcasecmp(name, section) == 0;
                if (!section && !add_to_list(buf, size, &used, name))
                    break;
            } else if (in_section && key_of(lines[i], name, sizeof name, &v)) {
                if (!add_to_list(buf, size, &used, name))
                    break;
            }
        }
        if (buf && size > 0)
            buf[used] = '\0';
        free_lines(lines, count);
        return used;
    }
    for (int i = 0; i < count; i++) {
        if (section_of(lines[i], name, sizeof name)) {
            in_section = strcasecmp(name, section) == 0;
        } else if (in_section && key_of(lines[i], name, sizeof name, &v) && strcasecmp(name, key) == 0) {
            snprintf(value, sizeof value, "%s", v);
            char *t = trim(value);
            size_t n = strlen(t);
            if (n >= 2 && ((t[0] == '"' && t[n - 1] == '"') || (t[0] == '\'' && t[n - 1] == '\''))) {
                t[n - 1] = '\0';
                t++;
            }
            unsigned r = copy_out(buf, size, t);
            free_lines(lines, count);
            return r;
        }
    }
    free_lines(lines, count);
    snprintf(value, sizeof value, "%s", deflt ? deflt : "");
    return copy_out(buf, size, trim(value));
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    int count, in_section = 0, found_section = 0, done = 0;
    char **lines = read_lines(file, &count);
    char name[1024];
    const char *v;

    if (!section)
        return 0;
    char *path = unix_path(file);
    FILE *f = fopen(path, "w");
    free(path);
    if (!f) {
        free_lines(lines, count);
        return 0;
    }
    for (int i = 0; i < count; i++) {
        if (section_of(lines[i], name, sizeof name)) {
            /* A new key goes at the end of its section, before the next one starts. */
            if (in_section && !done && key && value) {
                fprintf(f, "%s=%s\n", key, value);
                done = 1;
            }
            in_section = strcasecmp(name, section) == 0;
            found_section |= in_section;
            if (in_section && !key)
                continue;
        } else if (in_section) {
            if (!key)
                continue;
            if (key_of(lines[i], name, sizeof name, &v) && strcasecmp(name, key) == 0) {
                if (value && !done)
                    fprintf(f, "%s=%s\n", key, value);
                done = 1;
                continue;
            }
        }
        fprintf(f, "%s\n", lines[i]);
    }
    if (key && value && !done) {
        if (!found_section)
            fprintf(f, "[%s]\n", section);
        fprintf(f, "%s=%s\n", key, value);
    }
    free_lines(lines, count);
    return fclose(f) == 0;
}

unsigned GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (unsigned)(ts.tv_sec * 1000u + ts.tv_nsec / 1000000u);
}

typedef struct {
    unsigned short wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
} SYSTEMTIME;

void GetSystemTime(SYSTEMTIME *st)
{
    struct timespec ts;
    struct tm tm;
    clock_gettime(CLOCK_REALTIME, &ts);
    gmtime_r(&ts.tv_sec, &tm);
    st->wYear = (unsigned short)(tm.tm_year + 1900);
    st->wMonth = (unsigned short)(tm.tm_mon + 1);
    st->wDayOfWeek = (unsigned short)tm.tm_wday;
    st->wDay = (unsigned short)tm.tm_mday;
    st->wHour = (unsigned short)tm.tm_hour;
    st->wMinute = (unsigned short)tm.tm_min;
    st->wSecond = (unsigned short)tm.tm_sec;
    st->wMilliseconds = (unsigned short)(ts.tv_nsec / 1000000);
}

int IsWow64Process(void *process, int *wow64)
{
    struct utsname u;
    (void)process;
    if (uname(&u) != 0)
        return 0;
    *wow64 = sizeof(void *) == 4 && strstr(u.machine, "64") != NULL;
    return 1;
}

/* The path as given (its "\\?\" prefix kept) when it exists; 0 when not, the size needed when
 * the buffer is too small. */
static unsigned existing_path_name(const char *in, char *out, unsigned size)
{
    char tmp[4096];
    struct stat st;
    const char *src = in ? in : "", *p = src;
    if (strncmp(p, "\\\\?\\UNC\\", 8) == 0) {
        snprintf(tmp, sizeof tmp, "\\\\%s", p + 8);
        p = tmp;
    } else if (strncmp(p, "\\\\?\\", 4) == 0) {
        p += 4;
    }
    char *path = unix_path(p);
    int found = stat(path, &st) == 0;
    free(path);
    if (!found)
        return 0;
    if (strlen(src) + 1 > size)
        return (unsigned)strlen(src) + 1;
    return copy_out(out, size, src);
}

unsigned GetLongPathNameA(const char *shortpath, char *longpath, unsigned size)
{
    return existing_path_name(shortpath, longpath, size);
}

unsigned GetShortPathNameA(const char *longpath, char *shortpath, unsigned size)
{
    return existing_path_name(longpath, shortpath, size);
}
