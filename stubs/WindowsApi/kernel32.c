/* Stand-in for the Windows kernel32 ini API (GetPrivateProfileStringA, WritePrivateProfileStringA,
   GetPrivateProfileSectionNamesA) for this project's tests and runs under Mono on Linux: built into libkernel32.so,
   placed beside SoldeLia.exe, where Mono looks for Lib "kernel32" / "kernel32.dll".
   Real ini files: Windows paths (\ becomes /), file and folder names matched without case against what is on disk,
   sections and keys without case, the default when missing, return values as the Windows API defines them. */
#include <ctype.h>
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

/* Windows path -> existing Linux path, each part matched without case; a part not found is kept as written. */
static void chemin(const char *fichier, char *res, size_t taille) {
    char tmp[4096], *part, *reste;
    snprintf(tmp, sizeof tmp, "%s", fichier ? fichier : "");
    for (char *p = tmp; *p; p++) if (*p == '\\') *p = '/';
    snprintf(res, taille, "%s", tmp[0] == '/' ? "/" : "");
    for (part = strtok_r(tmp, "/", &reste); part; part = strtok_r(NULL, "/", &reste)) {
        size_t n = strlen(res);
        snprintf(res + n, taille - n, "%s", part);
        if (access(res, F_OK) != 0) {
            res[n] = 0;
            DIR *d = opendir(n ? res : ".");
            struct dirent *e;
            while (d && (e = readdir(d)) && strcasecmp(e->d_name, part)) ;
            snprintf(res + n, taille - n, "%s", d && e ? e->d_name : part);
            if (d) closedir(d);
        }
        n = strlen(res);
        if (reste && *reste) snprintf(res + n, taille - n, "/");
    }
}

static char *lire(const char *f) {
    FILE *h = fopen(f, "rb");
    char *t;
    long n = 0;
    if (h) { fseek(h, 0, SEEK_END); n = ftell(h); fseek(h, 0, SEEK_SET); }
    t = calloc(n + 1, 1);
    if (h) { n = fread(t, 1, n, h); t[n] = 0; fclose(h); }
    return t;
}

static char *trim(char *s) {
    char *e;
    while (isspace((unsigned char)*s)) s++;
    for (e = s + strlen(s); e > s && isspace((unsigned char)e[-1]); ) *--e = 0;
    return s;
}

/* Copies the next line (without its end) into l and returns the raw length taken from p, or 0 at the end. */
static size_t ligne(const char *p, char *l, size_t taille) {
    const char *e = strchr(p, '\n');
    size_t brut = e ? (size_t)(e - p + 1) : strlen(p), n = brut;
    while (n && (p[n - 1] == '\n' || p[n - 1] == '\r')) n--;
    if (n >= taille) n = taille - 1;
    memcpy(l, p, n);
    l[n] = 0;
    return brut;
}

/* Name of a [section] line, or NULL. */
static char *section(char *l) {
    char *s = trim(l), *e;
    if (*s != '[') return NULL;
    if ((e = strchr(s, ']'))) *e = 0;
    return trim(s + 1);
}

/* key of a key=value line (value in *val), or NULL. */
static char *cle(char *l, char **val) {
    char *e = strchr(l, '=');
    if (!e || *trim(l) == ';') return NULL;
    *e = 0;
    *val = trim(e + 1);
    return trim(l);
}

/* Double-NUL list into buf: length copied without the last NUL, or size - 2 when cut. */
static unsigned int liste(char *buf, unsigned int size, const char *l, size_t n) {
    if (size < 2) { if (size) buf[0] = 0; return 0; }
    if (n + 2 > size) { memcpy(buf, l, size - 2); buf[size - 2] = buf[size - 1] = 0; return size - 2; }
    memcpy(buf, l, n);
    buf[n] = buf[n + 1] = 0;
    return n;
}

unsigned int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *buf, unsigned int size, const char *fichier) {
    char f[4096], l[65536], *s, *k, *v, *trouve = NULL, *txt, *noms;
    size_t pos = 0, n, nb = 0;
    int dans = 0;
    if (!buf || !size) return 0;
    chemin(fichier, f, sizeof f);
    txt = lire(f);
    noms = calloc(strlen(txt) + 1, 1);
    for (; (n = ligne(txt + pos, l, sizeof l)); pos += n) {
        if ((s = section(l))) {
            dans = app && !strcasecmp(s, app);
            if (!app) { strcpy(noms + nb, s); nb += strlen(s) + 1; }
        } else if (dans && (k = cle(l, &v))) {
            if (!key) { strcpy(noms + nb, k); nb += strlen(k) + 1; }
            else if (!strcasecmp(k, key)) { trouve = strdup(v); break; }
        }
    }
    if (!app || !key) {
        unsigned int r = liste(buf, size, noms, nb);
        free(noms); free(txt);
        return r;
    }
    free(noms); free(txt);
    v = trouve ? trouve : strdup(def ? def : "");
    n = strlen(v);
    if (trouve && n >= 2 && (v[0] == '"' || v[0] == '\'') && v[n - 1] == v[0]) { memmove(v, v + 1, n -= 2); v[n] = 0; }
    if (!trouve) while (n && v[n - 1] == ' ') v[--n] = 0;
    if (n > size - 1) n = size - 1;
    memcpy(buf, v, n);
    buf[n] = 0;
    free(v);
    return n;
}

unsigned int GetPrivateProfileSectionNamesA(char *buf, unsigned int size, const char *fichier) {
    return GetPrivateProfileStringA(NULL, NULL, NULL, buf, size, fichier);
}

/* Sets key=value in [section] (section and file created when missing); a NULL value removes the key, a NULL key
   the whole section. Nonzero on success (declared Long by the callers, so the whole register is set). */
long WritePrivateProfileStringA(const char *app, const char *key, const char *val, const char *fichier) {
    char f[4096], l[65536], *s, *k, *v, *txt;
    const char *fin;
    size_t pos = 0, n;
    int dans = 0, vu = 0, fait = 0;
    FILE *h;
    if (!app) return 0;
    chemin(fichier, f, sizeof f);
    txt = lire(f);
    fin = (!*txt || strstr(txt, "\r\n")) ? "\r\n" : "\n";
    if (!(h = fopen(f, "wb"))) { free(txt); return 0; }
    for (; (n = ligne(txt + pos, l, sizeof l)); pos += n) {
        if ((s = section(l))) {
            if (dans && key && val && !fait) { fprintf(h, "%s=%s%s", key, val, fin); fait = 1; }
            dans = !strcasecmp(s, app);
            vu |= dans;
            if (dans && !key) continue;
        } else if (dans && (!key || ((k = cle(l, &v)) && !strcasecmp(k, key)))) {
            if (key && val && !fait) fprintf(h, "%s=%s%s", key, val, fin);
            fait = 1;
            continue;
        }
        fwrite(txt + pos, 1, n, h);
    }
    if (key && val && !fait) {
        if (pos && txt[pos - 1] != '\n') fputs(fin, h);
        if (!vu) fprintf(h, "[%s]%s", app, fin);
        fprintf(h, "%s=%s%s", key, val, fin);
    }
    fclose(h);
    free(txt);
    return 1;
}
