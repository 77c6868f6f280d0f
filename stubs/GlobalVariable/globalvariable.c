/*
 * Stand-in for MultiCharts' GlobalVariable.dll (a host program's library); this is a stand-in, not that library.
 * Only the four calls the project makes: GV_SetNamedString, GV_GetNamedString, GV_SetNamedDouble, GV_GetNamedDouble.
 * Named values are kept in a file shared by every process of the user:
 *   $GV_STORE if set, else $XDG_DATA_HOME/GlobalVariable/store, else ~/.local/share/GlobalVariable/store.
 * One line per name: S<TAB>name<TAB>value or D<TAB>name<TAB>value (tabs and newlines in names/values are escaped).
 * An flock() on the file guards each read and each read-modify-write. Unknown names give back the caller's default.
 */
#include <errno.h>
#include <fcntl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/file.h>
#include <sys/stat.h>
#include <unistd.h>

static char store_path[4096];

static void make_dir(const char *p)
{
    char buf[4096];
    size_t i, n = strlen(p);
    if (n >= sizeof(buf)) return;
    memcpy(buf, p, n + 1);
    for (i = 1; i < n; i++) {
        if (buf[i] == '/') { buf[i] = 0; mkdir(buf, 0700); buf[i] = '/'; }
    }
    mkdir(buf, 0700);
}

static const char *get_store_path(void)
{
    const char *env = getenv("GV_STORE");
    char dir[4096];
    if (env && *env) {
        snprintf(store_path, sizeof(store_path), "%s", env);
        return store_path;
    }
    env = getenv("XDG_DATA_HOME");
    if (env && *env) snprintf(dir, sizeof(dir), "%s/GlobalVariable", env);
    else snprintf(dir, sizeof(dir), "%s/.local/share/GlobalVariable", getenv("HOME") ? getenv("HOME") : ".");
    make_dir(dir);
    snprintf(store_path, sizeof(store_path), "%s/store", dir);
    return store_path;
}

/* escape \, tab and newline so one entry stays on one line */
static char *escape(const char *s)
{
    size_t n = strlen(s);
    char *o = malloc(n * 2 + 1), *q = o;
    if (!o) return NULL;
    for (; *s; s++) {
        if (*s == '\\') { *q++ = '\\'; *q++ = '\\'; }
        else if (*s == '\t') { *q++ = '\\'; *q++ = 't'; }
        else if (*s == '\n') { *q++ = '\\'; *q++ = 'n'; }
        else if (*s == '\r') { *q++ = '\\'; *q++ = 'r'; }
        else *q++ = *s;
    }
    *q = 0;
    return o;
}

static void unescape(char *s)
{
    char *q = s;
    for (; *s; s++) {
        if (*s == '\\' && s[1]) {
            s++;
            *q++ = *s == 't' ? '\t' : *s == 'n' ? '\n' : *s == 'r' ? '\r' : *s;
        } else *q++ = *s;
    }
    *q = 0;
}

static char *read_all(int fd)
{
    struct stat st;
    char *buf;
    ssize_t got = 0, r;
    if (fstat(fd, &st) != 0) return NULL;
    buf = malloc((size_t)st.st_size + 1);
    if (!buf) return NULL;
    lseek(fd, 0, SEEK_SET);
    while (got < st.st_size && (r = read(fd, buf + got, (size_t)(st.st_size - got))) > 0) got += r;
    buf[got] = 0;
    return buf;
}

/* find kind/name in the text; returns a malloc'd unescaped value or NULL */
static char *lookup(const char *text, char kind, const char *ename)
{
    const char *line = text;
    size_t nlen = strlen(ename);
    while (line && *line) {
        const char *end = strchr(line, '\n');
        size_t len = end ? (size_t)(end - line) : strlen(line);
        if (len > nlen + 3 && line[0] == kind && line[1] == '\t'
            && strncmp(line + 2, ename, nlen) == 0 && line[2 + nlen] == '\t') {
            size_t vlen = len - nlen - 3;
            char *v = malloc(vlen + 1);
            if (!v) return NULL;
            memcpy(v, line + nlen + 3, vlen);
            v[vlen] = 0;
            unescape(v);
            return v;
        }
        line = end ? end + 1 : NULL;
    }
    return NULL;
}

static char *get_value(char kind, const char *name)
{
    int fd;
    char *text, *ename, *v = NULL;
    if (!name) return NULL;
    fd = open(get_store_path(), O_RDONLY | O_CREAT, 0600);
    if (fd < 0) return NULL;
    flock(fd, LOCK_SH);
    text = read_all(fd);
    ename = escape(name);
    if (text && ename) v = lookup(text, kind, ename);
    flock(fd, LOCK_UN);
    close(fd);
    free(text);
    free(ename);
    return v;
}

static int set_value(char kind, const char *name, const char *value)
{
    int fd, rc = 0;
    char *text, *ename, *evalue;
    FILE *out;
    const char *line;
    if (!name || !value) return 0;
    fd = open(get_store_path(), O_RDWR | O_CREAT, 0600);
    if (fd < 0) return 0;
    flock(fd, LOCK_EX);
    text = read_all(fd);
    ename = escape(name);
    evalue = escape(value);
    if (text && ename && evalue && ftruncate(fd, 0) == 0 && lseek(fd, 0, SEEK_SET) == 0) {
        size_t nlen = strlen(ename);
        out = fdopen(dup(fd), "w");
        if (out) {
            /* keep every other entry, then write this one */
            for (line = text; line && *line;) {
                const char *end = strchr(line, '\n');
                size_t len = end ? (size_t)(end - line) : strlen(line);
                int same = len > nlen + 2 && line[0] == kind && line[1] == '\t'
                    && strncmp(line + 2, ename, nlen) == 0 && line[2 + nlen] == '\t';
                if (!same && len > 0) { fwrite(line, 1, len, out); fputc('\n', out); }
                line = end ? end + 1 : NULL;
            }
            fprintf(out, "%c\t%s\t%s\n", kind, ename, evalue);
            rc = fclose(out) == 0 ? 1 : 0;
        }
    }
    flock(fd, LOCK_UN);
    close(fd);
    free(text);
    free(ename);
    free(evalue);
    return rc;
}

int GV_SetNamedString(const char *name, const char *value)
{
    return set_value('S', name, value);
}

/* The returned text stays valid until the next GV_GetNamedString call of this thread. */
const char *GV_GetNamedString(const char *name, const char *defaultValue)
{
    static __thread char *last = NULL;
    char *v = get_value('S', name);
    /* the caller's default is copied: its buffer may be freed as soon as the call returns */
    if (!v) v = strdup(defaultValue ? defaultValue : "");
    if (!v) return defaultValue;
    free(last);
    last = v;
    return last;
}

int GV_SetNamedDouble(const char *name, double value)
{
    char buf[64];
    snprintf(buf, sizeof(buf), "%.17g", value);
    return set_value('D', name, buf);
}

double GV_GetNamedDouble(const char *name, double defaultValue)
{
    char *v = get_value('D', name), *end;
    double d;
    if (!v) return defaultValue;
    d = strtod(v, &end);
    if (end == v) d = defaultValue;
    free(v);
    return d;
}
