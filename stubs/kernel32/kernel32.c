/* STAND-IN for the two functions of Windows' kernel32.dll that Form1's Declare statements call:
 * GetPrivateProfileStringA and WritePrivateProfileStringA, the INI file API. Built as
 * libkernel32.so beside the program, where Mono finds Lib "kernel32". Mono passes the strings as
 * UTF-8 and the file stays UTF-8; section and key names match without regard to case, and a
 * backslash in the file name is a path separator. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

typedef struct { char **lines; int count; } Ini;

static char *path_of(const char *name) {
    char *path = strdup(name), *c;
    for (c = path; *c; c++) if (*c == '\\') *c = '/';
    return path;
}

static int load(const char *path, Ini *ini) {
    FILE *f = fopen(path, "rb");
    char *line = NULL;
    size_t cap = 0;
    ssize_t len;
    ini->lines = NULL;
    ini->count = 0;
    if (!f) return 0;
    while ((len = getline(&line, &cap, f)) >= 0) {
        while (len > 0 && (line[len - 1] == '\n' || line[len - 1] == '\r')) line[--len] = 0;
        ini->lines = realloc(ini->lines, (ini->count + 1) * sizeof(char *));
        ini->lines[ini->count++] = strdup(line);
    }
    free(line);
    fclose(f);
    return 1;
}

static void save(const char *path, Ini *ini) {
    FILE *f = fopen(path, "wb");
    int i;
    if (!f) return;
    for (i = 0; i < ini->count; i++) fprintf(f, "%s\r\n", ini->lines[i]);
    fclose(f);
}

static void release(Ini *ini) {
    int i;
    for (i = 0; i < ini->count; i++) free(ini->lines[i]);
    free(ini->lines);
}

/* Whether text, less surrounding blanks, up to the first of the stop characters, is name. */
static int names(const char *text, const char *stop, const char *name) {
    size_t len;
    while (isspace((unsigned char)*text)) text++;
    len = strcspn(text, stop);
    while (len > 0 && isspace((unsigned char)text[len - 1])) len--;
    return len == strlen(name) && strncasecmp(text, name, len) == 0;
}

static int is_header(const char *line) {
    while (isspace((unsigned char)*line)) line++;
    return *line == '[';
}

static int find_section(Ini *ini, const char *section) {
    int i;
    for (i = 0; i < ini->count; i++)
        if (is_header(ini->lines[i]) && names(strchr(ini->lines[i], '[') + 1, "]", section)) return i;
    return -1;
}

/* The line after the section's last line. */
static int section_end(Ini *ini, int start) {
    int i = start + 1;
    while (i < ini->count && !is_header(ini->lines[i])) i++;
    return i;
}

static int find_key(Ini *ini, int start, const char *key) {
    int i, end = section_end(ini, start);
    for (i = start + 1; i < end; i++)
        if (strchr(ini->lines[i], '=') && names(ini->lines[i], "=", key)) return i;
    return -1;
}

static void remove_lines(Ini *ini, int from, int to) {
    int i;
    for (i = from; i < to; i++) free(ini->lines[i]);
    memmove(ini->lines + from, ini->lines + to, (ini->count - to) * sizeof(char *));
    ini->count -= to - from;
}

static void insert_line(Ini *ini, int at, char *line) {
    ini->lines = realloc(ini->lines, (ini->count + 1) * sizeof(char *));
    memmove(ini->lines + at + 1, ini->lines + at, (ini->count - at) * sizeof(char *));
    ini->lines[at] = line;
    ini->count++;
}

static int is_lead(const char *c) { return (*c & 0xC0) != 0x80; }

/* After the call, Mono copies each string argument back, decoding as many bytes as the string had
 * characters; the bytes from the last whole character within that many bytes on become NULs, so
 * that the copy holds no part of a character. */
static void keep_whole(const char *text) {
    char *s = (char *)text;
    size_t chars = 0, i, cut = 0, len;
    if (!s) return;
    len = strlen(s);
    for (i = 0; i < len; i++) if (is_lead(s + i)) chars++;
    for (i = 0; i <= chars && i <= len; i++) if (i == len || is_lead(s + i)) cut = i;
    memset(s + cut, 0, chars > cut ? chars - cut + 1 : 1);
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *fallback, char *buffer, int size, const char *name) {
    char *path = path_of(name), *value = (char *)(fallback ? fallback : "");
    Ini ini;
    int at = -1, len;
    load(path, &ini);
    if (section && key && (at = find_section(&ini, section)) >= 0) at = find_key(&ini, at, key);
    if (at >= 0) {
        value = strchr(ini.lines[at], '=') + 1;
        while (isspace((unsigned char)*value)) value++;
        len = strlen(value);
        while (len > 0 && isspace((unsigned char)value[len - 1])) value[--len] = 0;
    }
    len = strlen(value);
    if (len > size - 1) len = size - 1;
    while (len > 0 && !is_lead(value + len)) len--; /* cut between characters */
    memcpy(buffer, value, len);
    buffer[len] = 0;
    release(&ini);
    free(path);
    keep_whole(section);
    keep_whole(key);
    keep_whole(fallback);
    keep_whole(name);
    return len;
}

/* A NULL key deletes the whole section, a NULL value deletes the key; a missing file or section
 * is created only to hold a value. */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *name) {
    char *path = path_of(name), *line;
    Ini ini;
    int existed = load(path, &ini), start = find_section(&ini, section), at, end;
    if (start >= 0 && !key) {
        remove_lines(&ini, start, section_end(&ini, start));
    } else if (key && value) {
        line = malloc(strlen(key) + strlen(value) + 2);
        sprintf(line, "%s=%s", key, value);
        if (start < 0) {
            char *header = malloc(strlen(section) + 3);
            sprintf(header, "[%s]", section);
            insert_line(&ini, ini.count, header);
            insert_line(&ini, ini.count, line);
        } else if ((at = find_key(&ini, start, key)) >= 0) {
            free(ini.lines[at]);
            ini.lines[at] = line;
        } else {
            end = section_end(&ini, start);
            while (end > start + 1 && ini.lines[end - 1][strspn(ini.lines[end - 1], " \t")] == 0) end--;
            insert_line(&ini, end, line);
        }
    } else if (start >= 0 && key && (at = find_key(&ini, start, key)) >= 0) {
        remove_lines(&ini, at, at + 1);
    }
    if (existed || (key && value)) save(path, &ini);
    release(&ini);
    free(path);
    keep_whole(section);
    keep_whole(key);
    keep_whole(value);
    keep_whole(name);
    return 1;
}
