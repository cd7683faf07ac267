/* Stand-in for the kernel32.dll entries that FritzBox Monitor calls (Windows API, not to be had
 * under Mono). It reads and writes INI files for real with the profile-function semantics that
 * IniFunctions relies on, and gives mod_ExitWindows a process handle. src/App.config maps
 * kernel32 to this library. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct { char *text; int is_section; } Line;

static char *trim(char *s)
{
    char *e;
    while (*s == ' ' || *s == '\t') s++;
    e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r' || e[-1] == '\n')) *--e = 0;
    return s;
}

/* Reads the file into lines; a missing file gives no lines. */
static Line *load(const char *file, int *count)
{
    FILE *f = fopen(file, "r");
    char buf[65536];
    Line *lines = NULL;
    *count = 0;
    if (!f) return NULL;
    while (fgets(buf, sizeof buf, f)) {
        char *t = trim(buf);
        lines = realloc(lines, (*count + 1) * sizeof(Line));
        lines[*count].text = strdup(t);
        lines[*count].is_section = t[0] == '[';
        (*count)++;
    }
    fclose(f);
    return lines;
}

static int save(const char *file, Line *lines, int count)
{
    FILE *f = fopen(file, "w");
    int i;
    if (!f) return 0;
    for (i = 0; i < count; i++) if (lines[i].text) fprintf(f, "%s\n", lines[i].text);
    fclose(f);
    return 1;
}

static void release(Line *lines, int count)
{
    int i;
    for (i = 0; i < count; i++) free(lines[i].text);
    free(lines);
}

/* The name between the brackets of a section line, compared without case. */
static int is_section(const Line *l, const char *section)
{
    const char *end;
    if (!l->text || !l->is_section) return 0;
    end = strchr(l->text, ']');
    return end && (size_t)(end - l->text - 1) == strlen(section) && strncasecmp(l->text + 1, section, strlen(section)) == 0;
}

/* The key of a key=value line, copied into key; 0 for other lines. */
static int key_of(const Line *l, char *key, size_t size)
{
    const char *eq, *trimmed;
    if (!l->text || l->is_section || l->text[0] == ';' || !(eq = strchr(l->text, '='))) return 0;
    snprintf(key, size, "%.*s", (int)(eq - l->text), l->text);
    trimmed = trim(key);
    memmove(key, trimmed, strlen(trimmed) + 1);
    return 1;
}

static int find_section(Line *lines, int count, const char *section)
{
    int i;
    for (i = 0; i < count; i++) if (is_section(&lines[i], section)) return i;
    return -1;
}

/* Appends name and a null to the list in buf; returns the new length. */
static unsigned add_name(char *buf, unsigned size, unsigned len, const char *name)
{
    size_t n = strlen(name);
    if (size < 2 || len + n + 2 > size) return len;
    memcpy(buf + len, name, n + 1);
    return len + n + 1;
}

unsigned GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buf, unsigned size, const char *file)
{
    int count, i, s;
    unsigned len = 0;
    char k[4096];
    Line *lines = load(file, &count);
    if (size == 0) { release(lines, count); return 0; }
    memset(buf, 0, size);
    if (!section) {
        for (i = 0; i < count; i++)
            if (lines[i].is_section) {
                char *end = strchr(lines[i].text, ']');
                snprintf(k, sizeof k, "%.*s", end ? (int)(end - lines[i].text - 1) : (int)strlen(lines[i].text + 1), lines[i].text + 1);
                len = add_name(buf, size, len, k);
            }
    } else if ((s = find_section(lines, count, section)) >= 0) {
        for (i = s + 1; i < count && !lines[i].is_section; i++) {
            if (!key_of(&lines[i], k, sizeof k)) continue;
            if (!key) len = add_name(buf, size, len, k);
            else if (strcasecmp(k, key) == 0) { def = trim(strchr(lines[i].text, '=') + 1); break; }
        }
    }
    if (section && key) {
        strncpy(buf, def ? def : "", size - 1);
        len = strlen(buf);
    }
    release(lines, count);
    return len;
}

unsigned GetPrivateProfileSectionNamesA(char *buf, unsigned size, const char *file)
{
    return GetPrivateProfileStringA(NULL, NULL, "", buf, size, file);
}

/* Removes the lines of a section, its header included. */
static void drop_section(Line *lines, int count, int s)
{
    int i;
    free(lines[s].text);
    lines[s].text = NULL;
    for (i = s + 1; i < count && !lines[i].is_section; i++) { free(lines[i].text); lines[i].text = NULL; }
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    int count, i, s, end, ok;
    char k[4096];
    Line *lines = load(file, &count);
    if (!section) { release(lines, count); return 0; }
    s = find_section(lines, count, section);
    if (!key) {
        if (s >= 0) drop_section(lines, count, s);
    } else {
        if (s < 0 && value) {
            lines = realloc(lines, (count + 1) * sizeof(Line));
            snprintf(k, sizeof k, "[%s]", section);
            lines[count].text = strdup(k);
            lines[count].is_section = 1;
            s = count++;
        }
        for (i = s + 1, end = s + 1; s >= 0 && i < count && !lines[i].is_section; i++) {
            if (lines[i].text && lines[i].text[0]) end = i + 1;
            if (!key_of(&lines[i], k, sizeof k) || strcasecmp(k, key) != 0) continue;
            free(lines[i].text);
            lines[i].text = NULL;
            if (value) {
                lines[i].text = malloc(strlen(key) + strlen(value) + 2);
                sprintf(lines[i].text, "%s=%s", key, value);
                value = NULL;
            }
        }
        if (s >= 0 && value) {
            lines = realloc(lines, (count + 1) * sizeof(Line));
            memmove(lines + end + 1, lines + end, (count - end) * sizeof(Line));
            lines[end].text = malloc(strlen(key) + strlen(value) + 2);
            sprintf(lines[end].text, "%s=%s", key, value);
            lines[end].is_section = 0;
            count++;
        }
    }
    ok = save(file, lines, count);
    release(lines, count);
    return ok;
}

/* A null string deletes the section; otherwise its keys are replaced by the null-separated
 * key=value pairs of the string. */
int WritePrivateProfileSectionA(const char *section, const char *pairs, const char *file)
{
    int ok = WritePrivateProfileStringA(section, NULL, NULL, file);
    for (; ok && pairs && *pairs; pairs += strlen(pairs) + 1) {
        char k[4096];
        const char *eq = strchr(pairs, '=');
        if (!eq) continue;
        snprintf(k, sizeof k, "%.*s", (int)(eq - pairs), pairs);
        ok = WritePrivateProfileStringA(section, k, eq + 1, file);
    }
    return ok;
}

/* The pseudo-handle that Windows gives for the calling process. */
void *GetCurrentProcess(void)
{
    return (void *)-1;
}
