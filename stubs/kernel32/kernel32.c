/*
 * Stand-in for the two KERNEL32.DLL functions that CommonLib.clsFunc declares
 * (GetPrivateProfileStringA, WritePrivateProfileStringA), which only Windows has.
 * CommonLib.dll.config maps KERNEL32.DLL to this library under Mono. It reads and
 * writes the INI file for real; paths may use "\" as the separator.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *local_path(const char *path)
{
    char *s = strdup(path);
    for (char *c = s; *c; c++)
        if (*c == '\\')
            *c = '/';
    return s;
}

static char *read_file(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f)
        return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *buf = malloc(n + 1);
    buf[fread(buf, 1, n, f)] = '\0';
    fclose(f);
    return buf;
}

/* The text between b and e without surrounding blanks, CR or LF. */
static void trim(const char **b, const char **e)
{
    while (*b < *e && strchr(" \t\r\n", **b))
        (*b)++;
    while (*e > *b && strchr(" \t\r\n", (*e)[-1]))
        (*e)--;
}

static int same(const char *b, const char *e, const char *name)
{
    return (size_t)(e - b) == strlen(name) && strncasecmp(b, name, e - b) == 0;
}

/*
 * Finds key in [section]. Sets value and value_end to its value, line and line_end to its line,
 * and section_end to the end of the section's last line (NULL when the section is absent).
 */
static int find_key(const char *text, const char *section, const char *key,
                    const char **value, const char **value_end,
                    const char **line, const char **line_end, const char **section_end)
{
    int in_section = 0;
    *section_end = NULL;
    for (const char *p = text; *p;) {
        const char *eol = strchr(p, '\n');
        const char *next = eol ? eol + 1 : p + strlen(p);
        const char *b = p, *e = next;
        trim(&b, &e);
        if (b < e && *b == '[') {
            const char *nb = b + 1, *ne = memchr(b, ']', e - b);
            if (ne) {
                trim(&nb, &ne);
                in_section = same(nb, ne, section);
                if (in_section)
                    *section_end = next;
            }
        } else if (in_section) {
            *section_end = next;
            const char *eq = memchr(b, '=', e - b);
            if (eq) {
                const char *kb = b, *ke = eq, *vb = eq + 1, *ve = e;
                trim(&kb, &ke);
                trim(&vb, &ve);
                if (same(kb, ke, key)) {
                    *value = vb;
                    *value_end = ve;
                    *line = p;
                    *line_end = next;
                    return 1;
                }
            }
        }
        p = next;
    }
    return 0;
}

int GetPrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                             char *lpReturnedString, int nSize, const char *lpFileName)
{
    if (nSize <= 0)
        return 0;
    char *path = local_path(lpFileName);
    char *text = read_file(path);
    const char *v = lpDefault ? lpDefault : "", *ve = v + strlen(v);
    const char *line, *line_end, *section_end;
    if (text)
        find_key(text, lpAppName, lpKeyName, &v, &ve, &line, &line_end, &section_end);
    int n = (int)(ve - v);
    if (n > nSize - 1)
        n = nSize - 1;
    memcpy(lpReturnedString, v, n);
    lpReturnedString[n] = '\0';
    free(text);
    free(path);
    return n;
}

int WritePrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpString,
                               const char *lpFileName)
{
    char *path = local_path(lpFileName);
    char *text = read_file(path);
    if (!text)
        text = strdup("");
    const char *v, *ve, *line, *line_end, *section_end;
    FILE *f = fopen(path, "wb");
    free(path);
    if (!f) {
        free(text);
        return 0;
    }
    if (find_key(text, lpAppName, lpKeyName, &v, &ve, &line, &line_end, &section_end)) {
        fwrite(text, 1, line - text, f);
        fprintf(f, "%s=%s\r\n", lpKeyName, lpString);
        fputs(line_end, f);
    } else if (section_end) {
        fwrite(text, 1, section_end - text, f);
        if (section_end > text && section_end[-1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", lpKeyName, lpString);
        fputs(section_end, f);
    } else {
        fputs(text, f);
        if (*text && text[strlen(text) - 1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", lpAppName, lpKeyName, lpString);
    }
    int ok = fclose(f) == 0;
    free(text);
    return ok;
}
