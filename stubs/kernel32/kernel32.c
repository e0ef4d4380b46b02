/*
 * Stand-in for kernel32.dll, a Windows DLL that cannot be had off Windows. It holds the four
 * functions that Logging.vb and ModSub.vb declare and call: the INI profile calls and
 * GetSystemTime. The build compiles it into libkernel32.so beside OYAKICHK.exe, where Mono
 * finds it for "kernel32". Under Mono a Declare Auto passes strings as UTF-8.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

/* The callers join paths with "\": it counts as a path separator here. */
static char *unix_path(const char *name)
{
    char *path = strdup(name), *p;
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return path;
}

/* The whole file as a string; "" when it does not exist. */
static char *read_file(const char *name)
{
    char *path = unix_path(name), *text;
    FILE *f = fopen(path, "rb");
    long n = 0;
    free(path);
    if (f) {
        fseek(f, 0, SEEK_END);
        n = ftell(f);
        rewind(f);
    }
    text = calloc(n + 1, 1);
    if (f) {
        n = (long)fread(text, 1, n, f);
        text[n] = 0;
        fclose(f);
    }
    return text;
}

static void trim(const char **a, const char **b)
{
    while (*a < *b && isspace((unsigned char)**a))
        (*a)++;
    while (*b > *a && isspace((unsigned char)(*b)[-1]))
        (*b)--;
}

static int same(const char *a, const char *b, const char *name)
{
    return (size_t)(b - a) == strlen(name) && strncasecmp(a, name, b - a) == 0;
}

/*
 * Looks for key in section sec, both without regard to case. Found: 1, with *at and *end around
 * "key=value" and *val at the value's start. Not found: 0, with *at where a new key of the
 * section goes (after its last line that is not blank), or NULL when there is no such section.
 */
static int find_key(const char *text, const char *sec, const char *key,
                    const char **at, const char **end, const char **val)
{
    const char *p = text, *e, *a, *b, *eq;
    int in = 0;
    *at = NULL;
    for (; *p; p = *e ? e + 1 : e) {
        e = p + strcspn(p, "\n");
        a = p;
        b = e;
        trim(&a, &b);
        if (a < b && *a == '[') {
            const char *c = memchr(a, ']', b - a), *n = a + 1;
            if (!c)
                c = b;
            trim(&n, &c);
            in = same(n, c, sec);
            if (in)
                *at = *e ? e + 1 : e;
        } else if (in && a < b) {
            *at = *e ? e + 1 : e;
            eq = memchr(a, '=', b - a);
            if (eq) {
                const char *k = a, *ke = eq, *v = eq + 1, *ve = b;
                trim(&k, &ke);
                trim(&v, &ve);
                if (same(k, ke, key)) {
                    *at = a;
                    *end = b;
                    *val = v;
                    return 1;
                }
            }
        }
    }
    return 0;
}

/* Copies the value (or lpDefault) cut to fit nSize, and returns the number of characters copied. */
int GetPrivateProfileString(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                            char *lpReturnedString, unsigned nSize, const char *lpFileName)
{
    char *text = read_file(lpFileName);
    const char *at, *end, *val = lpDefault ? lpDefault : "";
    size_t n;
    if (find_key(text, lpAppName, lpKeyName, &at, &end, &val))
        n = end - val;
    else
        n = strlen(val);
    if (nSize == 0) {
        free(text);
        return 0;
    }
    if (n > nSize - 1)
        n = nSize - 1;
    memcpy(lpReturnedString, val, n);
    lpReturnedString[n] = 0;
    free(text);
    return (int)n;
}

/* The value's leading whole number; nDefault when the key or the file is missing. */
int GetPrivateProfileInt(const char *lpAppName, const char *lpKeyName, int nDefault,
                         const char *lpFileName)
{
    char *text = read_file(lpFileName);
    const char *at, *end, *val;
    int n = nDefault;
    if (find_key(text, lpAppName, lpKeyName, &at, &end, &val))
        n = (int)strtol(val, NULL, 10);
    free(text);
    return n;
}

/* Sets key=value in the section, making the file, section or key as needed; the rest stays. */
int WritePrivateProfileString(const char *lpAppName, const char *lpKeyName, const char *lpString,
                              const char *lpFileName)
{
    char *text = read_file(lpFileName), *path = unix_path(lpFileName);
    const char *at, *end, *val;
    int found = find_key(text, lpAppName, lpKeyName, &at, &end, &val), section = at != NULL;
    FILE *f = fopen(path, "wb");
    free(path);
    if (!f) {
        free(text);
        return 0;
    }
    if (!found)
        end = at = section ? at : text + strlen(text);
    fwrite(text, 1, at - text, f);
    if (!found && at > text && at[-1] != '\n')
        fputc('\n', f);
    if (!section)
        fprintf(f, "[%s]\n", lpAppName);
    fprintf(f, found ? "%s=%s" : "%s=%s\n", lpKeyName, lpString);
    fputs(end, f);
    fclose(f);
    free(text);
    return 1;
}

/* The current UTC time in the eight 16-bit fields of a SYSTEMTIME. */
void GetSystemTime(unsigned short *lpSystemTime)
{
    struct timespec ts;
    struct tm tm;
    clock_gettime(CLOCK_REALTIME, &ts);
    gmtime_r(&ts.tv_sec, &tm);
    lpSystemTime[0] = (unsigned short)(tm.tm_year + 1900);
    lpSystemTime[1] = (unsigned short)(tm.tm_mon + 1);
    lpSystemTime[2] = (unsigned short)tm.tm_wday;
    lpSystemTime[3] = (unsigned short)tm.tm_mday;
    lpSystemTime[4] = (unsigned short)tm.tm_hour;
    lpSystemTime[5] = (unsigned short)tm.tm_min;
    lpSystemTime[6] = (unsigned short)tm.tm_sec;
    lpSystemTime[7] = (unsigned short)(ts.tv_nsec / 1000000);
}
