/*
 * Stand-in for the functions of the Windows library kernel32 that LANRERIA and
 * JaldaVex call through their Declare lines: the INI-file functions
 * GetPrivateProfileStringA and WritePrivateProfileStringA, and RtlMoveMemory (libc's
 * memmove; Mono 6.8 cannot map one entry of a library to another library). Mono
 * maps "kernel32" to this library with <dllmap> in LANRERIA.exe.config and
 * JaldaVex.dll.config.
 *
 * Sections and keys are matched case-insensitively; white space around them and
 * around values is dropped; a missing key gives the default; the return value is
 * the number of characters copied; a NULL key deletes the section, a NULL value the
 * key; the file is created on the first write and its other lines are kept; "\" in
 * a path is taken as "/".
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct { char **line; int count; } Ini;

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

static void load(Ini *ini, const char *path)
{
    char buf[4096];
    char *name = unix_path(path);
    FILE *f = fopen(name, "r");
    ini->line = NULL; ini->count = 0;
    free(name);
    if (!f) return;
    while (fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        ini->line = realloc(ini->line, (ini->count + 1) * sizeof(char *));
        ini->line[ini->count++] = strdup(buf);
    }
    fclose(f);
}

static int save(Ini *ini, const char *path)
{
    int i;
    char *name = unix_path(path);
    FILE *f = fopen(name, "w");
    free(name);
    if (!f) return 0;
    for (i = 0; i < ini->count; i++) fprintf(f, "%s\r\n", ini->line[i]);
    fclose(f);
    return 1;
}

static void release(Ini *ini)
{
    int i;
    for (i = 0; i < ini->count; i++) free(ini->line[i]);
    free(ini->line);
}

/* Copies s without the white space around it into out (size n). */
static void trim(const char *s, size_t len, char *out, size_t n)
{
    while (len && isspace((unsigned char)*s)) { s++; len--; }
    while (len && isspace((unsigned char)s[len - 1])) len--;
    if (len >= n) len = n - 1;
    memcpy(out, s, len);
    out[len] = 0;
}

/* Whether line is the header of section (of any section when section is NULL). */
static int is_section(const char *line, const char *section)
{
    char name[1024];
    const char *end;
    while (isspace((unsigned char)*line)) line++;
    if (*line != '[' || !(end = strchr(line, ']'))) return 0;
    if (!section) return 1;
    trim(line + 1, end - line - 1, name, sizeof name);
    return strcasecmp(name, section) == 0;
}

/* Line index of the section header, or -1. */
static int find_section(Ini *ini, const char *section)
{
    int i;
    for (i = 0; i < ini->count; i++)
        if (is_section(ini->line[i], section)) return i;
    return -1;
}

/* One past the last line of the section that starts at line head. */
static int section_end(Ini *ini, int head)
{
    int i;
    for (i = head + 1; i < ini->count; i++)
        if (is_section(ini->line[i], NULL)) break;
    return i;
}

/* Line index of key within the section at head, or -1; *value points at its value. */
static int find_key(Ini *ini, int head, const char *key, const char **value)
{
    char name[1024];
    int i, end = section_end(ini, head);
    for (i = head + 1; i < end; i++) {
        const char *eq = strchr(ini->line[i], '=');
        if (!eq) continue;
        trim(ini->line[i], eq - ini->line[i], name, sizeof name);
        if (strcasecmp(name, key) == 0) { *value = eq + 1; return i; }
    }
    return -1;
}

static void insert_line(Ini *ini, int at, char *text)
{
    ini->line = realloc(ini->line, (ini->count + 1) * sizeof(char *));
    memmove(ini->line + at + 1, ini->line + at, (ini->count - at) * sizeof(char *));
    ini->line[at] = text;
    ini->count++;
}

static void delete_lines(Ini *ini, int from, int to)
{
    int i;
    for (i = from; i < to; i++) free(ini->line[i]);
    memmove(ini->line + from, ini->line + to, (ini->count - to) * sizeof(char *));
    ini->count -= to - from;
}

/* Mono hands the strings over in UTF-8; the caller counts characters, not bytes. */
static int characters(const char *s)
{
    int n = 0;
    for (; *s; s++) n += ((unsigned char)*s & 0xC0) != 0x80;
    return n;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *deflt,
                             char *returned, int size, const char *file)
{
    Ini ini;
    const char *value = deflt ? deflt : "";
    int head;
    if (size <= 0) return 0;
    load(&ini, file);
    head = find_section(&ini, section);
    if (head >= 0) find_key(&ini, head, key, &value);
    trim(value, strlen(value), returned, size);
    release(&ini);
    return characters(returned);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *string,
                               const char *file)
{
    Ini ini;
    const char *value;
    char *text;
    int head, at, ok;
    load(&ini, file);
    head = find_section(&ini, section);
    if (!key) {
        if (head >= 0) delete_lines(&ini, head, section_end(&ini, head));
    } else if (!string) {
        if (head >= 0 && (at = find_key(&ini, head, key, &value)) >= 0)
            delete_lines(&ini, at, at + 1);
    } else {
        if (head < 0) {
            text = malloc(strlen(section) + 3);
            sprintf(text, "[%s]", section);
            insert_line(&ini, ini.count, text);
            head = ini.count - 1;
        }
        text = malloc(strlen(key) + strlen(string) + 2);
        sprintf(text, "%s=%s", key, string);
        if ((at = find_key(&ini, head, key, &value)) >= 0) {
            free(ini.line[at]);
            ini.line[at] = text;
        } else {
            at = section_end(&ini, head);
            while (at > head + 1 && ini.line[at - 1][strspn(ini.line[at - 1], " \t")] == 0) at--;
            insert_line(&ini, at, text);
        }
    }
    ok = save(&ini, file);
    release(&ini);
    return ok;
}

void RtlMoveMemory(void *dest, const void *source, size_t bytes)
{
    memmove(dest, source, bytes);
}
