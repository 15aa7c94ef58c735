/* Shared helpers of the native translator stand-ins in stubs/Native (seiges, sestep, seinventor): UTF-16 strings of
   the options structures, Windows paths read as local paths, the options file, and the file conversion itself.
   A conversion here reads the input file and writes an output file (the options applied, then the input's bytes)
   and a log file; it does not translate geometry. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dlfcn.h>
#include <errno.h>
#include <stddef.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef uint16_t wchar16;

/* UTF-16 to UTF-8 (malloc'ed; NULL gives ""). */
static char *w2a(const wchar16 *w)
{
    size_t n = 0, i = 0;
    char *s, *p;
    while (w && w[n]) n++;
    s = p = malloc(3 * n + 1);
    for (; i < n; i++) {
        unsigned c = w[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n) c = 0x10000 + ((c - 0xD800) << 10) + (w[++i] - 0xDC00);
        if (c < 0x80) *p++ = c;
        else if (c < 0x800) { *p++ = 0xC0 | c >> 6; *p++ = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { *p++ = 0xE0 | c >> 12; *p++ = 0x80 | (c >> 6 & 0x3F); *p++ = 0x80 | (c & 0x3F); }
        else { *p++ = 0xF0 | c >> 18; *p++ = 0x80 | (c >> 12 & 0x3F); *p++ = 0x80 | (c >> 6 & 0x3F); *p++ = 0x80 | (c & 0x3F); }
    }
    *p = 0;
    return s;
}

/* UTF-8 to UTF-16, malloc'ed: the caller's marshaller takes it over and frees it. */
static wchar16 *a2w(const char *s)
{
    wchar16 *w = malloc(2 * (strlen(s) + 1)), *p = w;
    const unsigned char *u = (const unsigned char *)s;
    while (*u) {
        unsigned c = *u++;
        if (c >= 0xF0) { c = (c & 7) << 18 | (u[0] & 0x3F) << 12 | (u[1] & 0x3F) << 6 | (u[2] & 0x3F); u += 3; }
        else if (c >= 0xE0) { c = (c & 15) << 12 | (u[0] & 0x3F) << 6 | (u[1] & 0x3F); u += 2; }
        else if (c >= 0xC0) { c = (c & 31) << 6 | (u[0] & 0x3F); u += 1; }
        if (c >= 0x10000) { *p++ = 0xD800 + ((c - 0x10000) >> 10); *p++ = 0xDC00 + ((c - 0x10000) & 0x3FF); }
        else *p++ = c;
    }
    *p = 0;
    return w;
}

/* A path as given by the caller ("c:\parts\a.igs", "/home/u/parts\import\a") read as a local path. */
static char *local_path(const wchar16 *w)
{
    char *s = w2a(w), *c;
    size_t n = strlen(s);
    while (n && s[n - 1] == ' ') s[--n] = 0;
    if (n >= 2 && s[1] == ':' && isalpha((unsigned char)s[0])) memmove(s, s + 2, n - 1);
    for (c = s; *c; c++)
        if (*c == '\\') *c = '/';
    return s;
}

/* The path with ext appended when its file name has no extension. */
static char *with_ext(const char *path, const char *ext)
{
    const char *name = strrchr(path, '/');
    char *s = malloc(strlen(path) + strlen(ext) + 1);
    strcpy(s, path);
    if (!strchr(name ? name : path, '.')) strcat(s, ext);
    return s;
}

static void set_error(wchar16 **field, const char *fmt, const char *arg)
{
    char msg[1024];
    snprintf(msg, sizeof msg, fmt, arg, strerror(errno));
    *field = a2w(msg);
}

/* ---- options file: one "key=value" line per option ---- */

typedef struct { const char *key; size_t off; char kind; const char *def; } option_field; /* kind 'i' or 's' */

/* The chosen file where one is named, else file beside this library. */
static char *options_file(const char *file, const wchar16 *chosen)
{
    Dl_info info;
    char *s, *slash;
    if (chosen && chosen[0] && chosen[0] != ' ') return local_path(chosen);
    dladdr((void *)options_file, &info);
    s = malloc(strlen(info.dli_fname) + strlen(file) + 2);
    strcpy(s, info.dli_fname);
    slash = strrchr(s, '/');
    strcpy(slash ? slash + 1 : s, file);
    return s;
}

/* Fills the options from the file; what it lacks keeps its value (numbers) or gets the default (strings).
   Returns 1 when the file was read, 0 when there is none. */
static short options_read(void *opts, const option_field *f, int n, const char *path)
{
    char line[4096], *vals[64] = {0};
    FILE *fp = fopen(path, "r");
    int i;
    while (fp && fgets(line, sizeof line, fp)) {
        char *eq = strchr(line, '=');
        if (!eq) continue;
        *eq = 0;
        eq[strcspn(eq + 1, "\r\n") + 1] = 0;
        for (i = 0; i < n; i++)
            if (!strcmp(line, f[i].key) && !vals[i]) vals[i] = strdup(eq + 1);
    }
    for (i = 0; i < n; i++) {
        char *field = (char *)opts + f[i].off;
        if (f[i].kind == 'i') { if (vals[i]) *(int32_t *)field = atoi(vals[i]); }
        else *(wchar16 **)field = a2w(vals[i] ? vals[i] : f[i].def);
        free(vals[i]);
    }
    if (!fp) return 0;
    fclose(fp);
    return 1;
}

/* Writes every option to the file. Returns 1 when written, 0 when the file can't be written. */
static short options_write(const void *opts, const option_field *f, int n, const char *path)
{
    FILE *fp = fopen(path, "w");
    int i;
    if (!fp) return 0;
    for (i = 0; i < n; i++) {
        const char *field = (const char *)opts + f[i].off;
        if (f[i].kind == 'i') fprintf(fp, "%s=%d\n", f[i].key, *(const int32_t *)field);
        else {
            char *v = w2a(*(wchar16 *const *)field), *c;
            for (c = v; *c; c++)
                if (*c == '\r' || *c == '\n') *c = ' ';
            fprintf(fp, "%s=%s\n", f[i].key, v);
            free(v);
        }
    }
    return fclose(fp) == 0;
}

/* ---- conversion ---- */

/* Reads input, writes output (out_ext added where its name has none) headed by the settings, and the log
   (".log" added likewise). Returns 0, or 1 with *err filled when the input can't be read or a file can't be written. */
static int convert_file(const char *what, const wchar16 *input, const wchar16 *output, const char *out_ext,
                        const wchar16 *logfile, const char *settings, wchar16 **err)
{
    char *in = local_path(input), *out0 = local_path(output), *log0 = local_path(logfile);
    char *out = with_ext(out0, out_ext), *log = with_ext(log0, ".log");
    char *data = NULL;
    long size = 0;
    int rc = 1;
    FILE *fp = fopen(in, "rb"), *lp;
    if (!fp) set_error(err, "Cannot read the input file %s: %s", in);
    else {
        fseek(fp, 0, SEEK_END);
        size = ftell(fp);
        rewind(fp);
        data = malloc(size + 1);
        if (size < 0 || fread(data, 1, size, fp) != (size_t)size) set_error(err, "Cannot read the input file %s: %s", in);
        else {
            FILE *op = fopen(out, "wb");
            if (!op) set_error(err, "Cannot write the output file %s: %s", out);
            else {
                fprintf(op, "%s of %s\n%s\n", what, in, settings);
                fwrite(data, 1, size, op);
                rc = fclose(op) != 0;
                if (rc) set_error(err, "Cannot write the output file %s: %s", out);
            }
        }
        fclose(fp);
    }
    lp = fopen(log, "w");
    if (lp) {
        fprintf(lp, "%s\ninput: %s\noutput: %s\n%s\n", what, in, out, settings);
        if (rc) { char *e = w2a(*err); fprintf(lp, "error: %s\n", e); free(e); }
        else fprintf(lp, "%ld bytes read, output written\n", size);
        fclose(lp);
    }
    free(in); free(out0); free(log0); free(out); free(log); free(data);
    return rc;
}
