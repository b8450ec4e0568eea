/* Stand-in for the two kernel32 INI functions that CommonUtilities declares
   (WritePrivateProfileStringA and GetPrivateProfileStringA), which are Windows-only. They read
   and write a real INI file: [section] headers and key=value lines, matched without regard to
   case. Mono loads this library as libkernel32.so from beside TablePrint.dll. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define MAX_LINES 4096

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = '\0';
    return s;
}

/* Reads the file into lines (without line ends); returns the count, 0 when there is no file. */
static int read_lines(const char *path, char **lines)
{
    char buf[8192];
    int n = 0;
    FILE *f = fopen(path, "r");
    if (f == NULL) return 0;
    while (n < MAX_LINES && fgets(buf, sizeof buf, f) != NULL) {
        buf[strcspn(buf, "\r\n")] = '\0';
        lines[n++] = strdup(buf);
    }
    fclose(f);
    return n;
}

static char *unix_path(const char *path)
{
    char *p, *copy = strdup(path);
    for (p = copy; *p; p++) if (*p == '\\') *p = '/';
    return copy;
}

/* The section header's line, or -1; *end gets the line after the section's last line. */
static int find_section(char **lines, int n, const char *section, int *end)
{
    int i, start = -1;
    for (i = 0; i < n; i++) {
        char tmp[8192], *t;
        snprintf(tmp, sizeof tmp, "%s", lines[i]);
        t = trim(tmp);
        if (*t != '[') continue;
        if (start >= 0) break;
        t[strcspn(t, "]")] = '\0';
        if (strcasecmp(trim(t + 1), section) == 0) start = i;
    }
    *end = i;
    return start;
}

/* The key's line within lines[from, to), or -1; *value gets a copy of its trimmed value. */
static int find_key(char **lines, int from, int to, const char *key, char **value)
{
    int i;
    for (i = from; i < to; i++) {
        char tmp[8192], *eq;
        snprintf(tmp, sizeof tmp, "%s", lines[i]);
        eq = strchr(tmp, '=');
        if (eq == NULL) continue;
        *eq = '\0';
        if (strcasecmp(trim(tmp), key) == 0) {
            if (value) *value = strdup(trim(eq + 1));
            return i;
        }
    }
    return -1;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    char *lines[MAX_LINES + 2], *path = unix_path(file), entry[8192], header[8192];
    int n = read_lines(path, lines), end, at, i;
    int start = find_section(lines, n, section, &end);
    FILE *f;
    snprintf(entry, sizeof entry, "%s=%s", key, value ? value : "");
    if (start < 0) {
        snprintf(header, sizeof header, "[%s]", section);
        lines[n++] = strdup(header);
        lines[n++] = strdup(entry);
    } else if ((at = find_key(lines, start + 1, end, key, NULL)) >= 0) {
        free(lines[at]);
        lines[at] = strdup(entry);
    } else {
        while (end > start + 1 && *trim(lines[end - 1]) == '\0') end--;
        memmove(&lines[end + 1], &lines[end], (n - end) * sizeof(char *));
        lines[end] = strdup(entry);
        n++;
    }
    f = fopen(path, "w");
    free(path);
    if (f == NULL) return 0;
    for (i = 0; i < n; i++) {
        fprintf(f, "%s\r\n", lines[i]);
        free(lines[i]);
    }
    fclose(f);
    return 1;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buf, int size, const char *file)
{
    char *lines[MAX_LINES + 2], *path = unix_path(file), *value = NULL;
    int n = read_lines(path, lines), end, i, len;
    int start = find_section(lines, n, section, &end);
    if (start >= 0) find_key(lines, start + 1, end, key, &value);
    for (i = 0; i < n; i++) free(lines[i]);
    free(path);
    if (size <= 0) return 0;
    snprintf(buf, size, "%s", value ? value : (def ? def : ""));
    free(value);
    len = (int)strlen(buf);
    return len;
}
