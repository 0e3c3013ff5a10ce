/* Stand-in for the Windows kernel32 functions that the main program (003_MP3loaderSpace) declares, built as libKernel32.so for Mono.
   GetVolumeInformationA (DriveComboBox.AddDrive): serial number of the volume holding the root, taken from
   stat's st_dev (the name buffers are left as given); returns 0 and leaves the serial alone where the root
   does not exist.
   GetPrivateProfileStringA / GetPrivateProfileIntA / WritePrivateProfileStringA (UpgradeApp): read and write
   "key=value" lines under "[section]" in an INI file; names compare without case. The file name is taken as
   Mono's own file calls take it: with MONO_IOMAP set, a backslash separates folders as on Windows. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>

int GetVolumeInformationA(const char *root, char *name, int nameSize, long long *serial,
                          int maxComponentLength, int fileSystemFlags, char *fsName, int fsNameSize)
{
    struct stat st;
    if (!root || stat(root, &st) != 0) return 0;
    if (serial) *serial = (unsigned int)(st.st_dev ^ (st.st_dev >> 32));
    return 1;
}

static char *trim(char *s)
{
    char *e = s + strlen(s);
    while (*s == ' ' || *s == '\t') s++;
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r' || e[-1] == '\n')) *--e = 0;
    return s;
}

static const char *file_name(const char *file, char *buf, size_t n)
{
    char *p;
    if (!getenv("MONO_IOMAP")) return file;
    snprintf(buf, n, "%s", file);
    for (p = buf; *p; p++) if (*p == '\\') *p = '/';
    return buf;
}

/* Finds the key's value in the section; copies it to out (size n) and returns 1, or returns 0. */
static int find_value(const char *app, const char *key, const char *file, char *out, size_t n)
{
    char line[4096], name[4096], *p, *eq;
    int in = 0, found = 0;
    FILE *f = fopen(file_name(file, name, sizeof name), "r");
    if (!f) return 0;
    while (!found && fgets(line, sizeof line, f)) {
        p = trim(line);
        if (*p == '[') {
            if ((eq = strchr(p, ']'))) *eq = 0;
            in = strcasecmp(trim(p + 1), app) == 0;
        } else if (in && (eq = strchr(p, '='))) {
            *eq = 0;
            if (strcasecmp(trim(p), key) == 0) {
                snprintf(out, n, "%s", trim(eq + 1));
                found = 1;
            }
        }
    }
    fclose(f);
    return found;
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *buf, int size, const char *file)
{
    char value[4096];
    if (!buf || size <= 0) return 0;
    if (!find_value(app, key, file, value, sizeof value)) snprintf(value, sizeof value, "%s", def ? def : "");
    snprintf(buf, size, "%s", value);
    return (int)strlen(buf);
}

int GetPrivateProfileIntA(const char *app, const char *key, int def, const char *file)
{
    char value[4096];
    if (!find_value(app, key, file, value, sizeof value)) return def;
    return (int)strtol(value, NULL, 10);
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char line[4096], copy[4096], name[4096], *p, *eq, *text = NULL;
    size_t len = 0;
    int in = 0, done = 0;
    FILE *f = fopen(file = file_name(file, name, sizeof name), "r"), *o;
    FILE *m = open_memstream(&text, &len);
    if (!m) return 0;
    while (f && fgets(line, sizeof line, f)) {
        strcpy(copy, line);
        p = trim(copy);
        if (*p == '[') {
            if (in && !done) { fprintf(m, "%s=%s\n", key, value); done = 1; }
            if ((eq = strchr(p, ']'))) *eq = 0;
            in = strcasecmp(trim(p + 1), app) == 0;
        } else if (in && !done && (eq = strchr(p, '='))) {
            *eq = 0;
            if (strcasecmp(trim(p), key) == 0) { fprintf(m, "%s=%s\n", key, value); done = 1; continue; }
        }
        fputs(line, m);
        if (line[strlen(line) - 1] != '\n') fputc('\n', m);
    }
    if (f) fclose(f);
    if (!done) {
        if (!in) fprintf(m, "[%s]\n", app);
        fprintf(m, "%s=%s\n", key, value);
    }
    fclose(m);
    o = fopen(file, "w");
    if (o) { fputs(text, o); fclose(o); }
    free(text);
    return o != NULL;
}
