/* Stand-in for Windows kernel32 GetPrivateProfileStringA (ini file reads), which Mono lacks.
   Mapped by a Mono dllmap (kernel32.dll.config), so the Declare lines of the parts stay.
   Like Windows: sections and keys match without regard to case, and so does the file name
   (Windows file systems ignore case); backslashes in the path are read as folder separators. */
#include <ctype.h>
#include <dirent.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

static FILE *open_nocase(const char *name)
{
    char path[4096], dir[4096];
    const char *base;
    FILE *f;
    DIR *d;
    struct dirent *e;
    size_t i;

    for (i = 0; name[i] && i < sizeof path - 1; i++)
        path[i] = name[i] == '\\' ? '/' : name[i];
    path[i] = 0;
    if ((f = fopen(path, "r")) != NULL)
        return f;
    base = strrchr(path, '/');
    if (base) {
        snprintf(dir, sizeof dir, "%.*s", (int)(base - path), path);
        base++;
    } else {
        strcpy(dir, ".");
        base = path;
    }
    if ((d = opendir(dir[0] ? dir : "/")) == NULL)
        return NULL;
    while ((e = readdir(d)) != NULL)
        if (strcasecmp(e->d_name, base) == 0) {
            snprintf(path, sizeof path, "%s/%s", dir, e->d_name);
            f = fopen(path, "r");
            break;
        }
    closedir(d);
    return f;
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s))
        s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = 0;
    return s;
}

static int put(char *ret, int size, const char *value)
{
    int n = (int)strlen(value);
    if (size <= 0)
        return 0;
    if (n > size - 1)
        n = size - 1;
    memcpy(ret, value, n);
    ret[n] = 0;
    return n;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *ret, int size, const char *file)
{
    char line[4096], *s, *eq;
    int in_section = 0;
    FILE *f = file ? open_nocase(file) : NULL;

    if (f != NULL && section != NULL && key != NULL) {
        while (fgets(line, sizeof line, f)) {
            s = trim(line);
            if (*s == '[') {
                char *close = strchr(s, ']');
                if (close)
                    *close = 0;
                in_section = strcasecmp(trim(s + 1), section) == 0;
            } else if (in_section && *s != ';' && (eq = strchr(s, '=')) != NULL) {
                *eq = 0;
                if (strcasecmp(trim(s), key) == 0) {
                    fclose(f);
                    return put(ret, size, trim(eq + 1));
                }
            }
        }
    }
    if (f != NULL)
        fclose(f);
    return put(ret, size, def ? def : "");
}
