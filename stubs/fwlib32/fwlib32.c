/*
 * Stand-in for the FOCAS library FWLIB32.DLL (a Fanuc control reached over Ethernet).
 * It replaces the control itself: the control's program memory is the folder
 * $FOCAS_STANDIN_ROOT/<ip>_<port>/, and a control whose folder is missing refuses the
 * connection (-16). A folder holding CNC_MEM/ is a 30 series (paths like
 * //CNC_MEM/USER/PATH1/O1234 are files under it, PATH<n> folders are the paths); any other
 * folder is a series 0 whose programs O<number> lie in the folder itself.
 * Only the cnc_* calls that Focas1.NativeCalls.vb declares, with the layouts written there.
 * Built by build.sh into libfwlib32.so; BraveBex.dll.config maps FWLIB32.DLL onto it.
 */
#include <ctype.h>
#include <dirent.h>
#include <stdio.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

#define MAXH 64
#define PLEN 1024

typedef struct { short err_no, err_dtno; } ODBERR;
typedef struct { char cnc_type[2], mt_type[2], axes[2]; } ODBSYS;
typedef struct { short aut, run, motion, mstb, emergency, alarm, edit; } ODBST;
typedef struct { char path[212]; short req_num, dummy; } IDBPDFSDIR;
typedef struct { short sub_exist, dummy; char d_f[36]; } ODBPDFSDIR;
typedef struct { char path[212]; short req_num, size_kind, type, dummy; } IDBPDFADIR;
typedef struct { short data_kind; int size; char d_f[36], comment[52]; } PDFADIR_ENT;
typedef struct { short year, month, day, hour, minute, dummy; } DIRDATE;
typedef struct { int number, length, page; char comment[52]; DIRDATE mdate, cdate; } PRGDIR3_ENT;

typedef struct {
    int used, path_no, s30;
    char root[PLEN], curdir[3][213];
    FILE *up;
    char *dwn, dwndir[PLEN];
    size_t dwnlen;
} SESSION;

static SESSION ses[MAXH];
static short lasterr;

static SESSION *get(int h) { return (h > 0 && h <= MAXH && ses[h - 1].used) ? &ses[h - 1] : NULL; }

static int isdir(const char *p) { struct stat st; return stat(p, &st) == 0 && S_ISDIR(st.st_mode); }

/* //CNC_MEM/USER/PATH1/ -> <root>/CNC_MEM/USER/PATH1/ ; no ".." */
static int local(SESSION *s, const char *cnc, char *out) {
    while (*cnc == '/') cnc++;
    if (strstr(cnc, "..")) return -1;
    snprintf(out, PLEN, "%s/%s", s->root, cnc);
    return 0;
}

/* the folder number-based calls work in: the current folder of a 30 series, else the root */
static void progdir(SESSION *s, char *out) {
    if (s->s30) local(s, s->curdir[1], out); else snprintf(out, PLEN, "%s", s->root);
}

static void setpathdirs(SESSION *s) {
    for (int t = 1; t <= 2; t++) snprintf(s->curdir[t], 213, "//CNC_MEM/USER/PATH%d/", s->path_no);
}

static int count_paths(SESSION *s) {
    char p[PLEN]; int n = 0;
    if (!s->s30) return 1;
    for (;;) { snprintf(p, PLEN, "%s/CNC_MEM/USER/PATH%d", s->root, n + 1); if (!isdir(p)) break; n++; }
    return n ? n : 1;
}

static int cmp(const void *a, const void *b) { return strcmp(*(char *const *)a, *(char *const *)b); }

/* sorted names in dir (dirs only when dirsonly), caller frees */
static char **list(const char *dir, int dirsonly, int *n) {
    DIR *d = opendir(dir); struct dirent *e; char **v = NULL, p[PLEN]; *n = 0;
    if (!d) return NULL;
    while ((e = readdir(d))) {
        if (e->d_name[0] == '.') continue;
        snprintf(p, PLEN, "%s/%s", dir, e->d_name);
        if (dirsonly && !isdir(p)) continue;
        v = realloc(v, sizeof(char *) * (*n + 1)); v[(*n)++] = strdup(e->d_name);
    }
    closedir(d);
    qsort(v, *n, sizeof(char *), cmp);
    return v;
}
static void freelist(char **v, int n) { for (int i = 0; i < n; i++) free(v[i]); free(v); }

/* first "(...)" of the program's first block, as the listing comment */
static void comment_of(const char *file, char *out, size_t max) {
    FILE *f = fopen(file, "rb"); char buf[256] = ""; size_t k; char *a, *b;
    out[0] = 0;
    if (!f) return;
    k = fread(buf, 1, sizeof buf - 1, f); buf[k] = 0; fclose(f);
    a = buf; while (*a == '%' || isspace((unsigned char)*a)) a++;
    b = strpbrk(a, "\r\n"); if (b) *b = 0;
    if ((a = strchr(a, '(')) && (b = strchr(a, ')'))) { k = b - a + 1; if (k >= max) k = max - 1; memcpy(out, a, k); out[k] = 0; }
}

static long fsize(const char *p) { struct stat st; return stat(p, &st) ? 0 : (long)st.st_size; }

/* program name from downloaded text: "<NAME>" or "O1234" on its first block */
static int progname(const char *t, char *name) {
    int k = 0;
    while (*t == '%' || isspace((unsigned char)*t)) t++;
    if (*t == '<') { t++; while (*t && *t != '>' && k < 32) name[k++] = *t++; if (*t != '>') return -1; }
    else if (*t == 'O' && isdigit((unsigned char)t[1])) { name[k++] = *t++; while (isdigit((unsigned char)*t) && k < 10) name[k++] = *t++; }
    else return -1;
    name[k] = 0;
    return (k && !strchr(name, '/')) ? 0 : -1;
}

static pthread_mutex_t slots = PTHREAD_MUTEX_INITIALIZER;

short cnc_allclibhndl3(const char *ip, short port, int timeout, int *h) {
    const char *r = getenv("FOCAS_STANDIN_ROOT"); char p[PLEN];
    (void)timeout;
    snprintf(p, PLEN, "%s/%s_%u", r ? r : ".", ip ? ip : "", (unsigned short)port);
    lasterr = -16;
    if (!isdir(p)) return -16;               /* nothing listens there: refused */
    pthread_mutex_lock(&slots);              /* each port connects from its own thread */
    for (int i = 0; i < MAXH; i++) if (!ses[i].used) {
        SESSION *s = &ses[i];
        memset(s, 0, sizeof *s); s->used = 1; s->path_no = 1;
        pthread_mutex_unlock(&slots);
        snprintf(s->root, PLEN, "%s", p);
        snprintf(p, PLEN, "%s/CNC_MEM", s->root); s->s30 = isdir(p);
        if (s->s30) setpathdirs(s);
        *h = i + 1; lasterr = 0;
        return 0;
    }
    pthread_mutex_unlock(&slots);
    return -8;
}

short cnc_freelibhndl(int h) {
    SESSION *s = get(h); if (!s) return -8;
    if (s->up) fclose(s->up);
    free(s->dwn); s->used = 0;
    return 0;
}

short cnc_getdtailerr(int h, ODBERR *e) { (void)h; e->err_no = lasterr; e->err_dtno = 0; return 0; }

short cnc_sysinfo(int h, ODBSYS *o) {
    SESSION *s = get(h); if (!s) return -8;
    memcpy(o->cnc_type, s->s30 ? "30" : " 0", 2); memcpy(o->mt_type, " M", 2); memcpy(o->axes, "3\0", 2);
    return 0;
}

short cnc_statinfo(int h, ODBST *o) {
    SESSION *s = get(h); if (!s) return -8;
    memset(o, 0, sizeof *o); o->run = s->up || s->dwn ? 1 : 0;
    return 0;
}

short cnc_getpath(int h, short *path_no, short *maxpath) {
    SESSION *s = get(h); if (!s) return -8;
    *path_no = s->path_no; *maxpath = count_paths(s);
    return 0;
}

short cnc_setpath(int h, short n) {
    SESSION *s = get(h); if (!s) return -8;
    if (n < 1 || n > count_paths(s)) return 11;
    s->path_no = n; if (s->s30) setpathdirs(s);
    return 0;
}

short cnc_rdetherinfo(int h, short *mtnum, short *cond) {
    SESSION *s = get(h); if (!s) return -8;
    *mtnum = 1; *cond = 0;                   /* one board, no data server disk */
    return 0;
}

short cnc_rdpdf_curdir(int h, short type, char *dir) {
    SESSION *s = get(h); if (!s) return -8;
    if (!s->s30) return 1;
    if (type < 1 || type > 2) return 4;
    memset(dir, 0, 212); strncpy(dir, s->curdir[type], 211);
    return 0;
}

short cnc_wrpdf_curdir(int h, short type, const char *dir) {
    SESSION *s = get(h); char p[PLEN]; if (!s) return -8;
    if (!s->s30) return 1;
    if (type < 1 || type > 2) return 4;
    if (local(s, dir, p) || !isdir(p)) return 5;
    snprintf(s->curdir[type], 213, "%s", dir);
    return 0;
}

short cnc_rdpdf_subdir(int h, short *num, IDBPDFSDIR *in, ODBPDFSDIR *out) {
    SESSION *s = get(h); char p[PLEN], q[PLEN]; char **v; int n, m; if (!s) return -8;
    if (local(s, in->path, p) || !isdir(p)) return 5;
    v = list(p, 1, &n);
    memset(out, 0, sizeof *out); *num = 0;
    if (in->req_num >= 0 && in->req_num < n) {
        snprintf(out->d_f, 36, "%s", v[in->req_num]);
        snprintf(q, PLEN, "%s/%s", p, v[in->req_num]);
        { char **w = list(q, 1, &m); freelist(w, m); }
        out->sub_exist = m; *num = 1;
    }
    freelist(v, n);
    return 0;
}

short cnc_rdpdf_alldir(int h, short *num, IDBPDFADIR *in, PDFADIR_ENT *out) {
    SESSION *s = get(h); char p[PLEN], q[PLEN]; char **v; int n, k = 0; if (!s) return -8;
    if (local(s, in->path, p) || !isdir(p)) return 5;
    v = list(p, 0, &n);
    memset(out, 0, sizeof(PDFADIR_ENT) * *num);
    for (int i = in->req_num; i >= 0 && i < n && k < *num; i++, k++) {
        snprintf(q, PLEN, "%s/%s", p, v[i]);
        out[k].data_kind = isdir(q) ? 0 : 1;
        snprintf(out[k].d_f, 36, "%s", v[i]);
        if (out[k].data_kind) { out[k].size = fsize(q); comment_of(q, out[k].comment, 52); }
    }
    *num = k;
    freelist(v, n);
    return 0;
}

short cnc_rdpdf_drive(int h, char (*drive)[12]) {
    SESSION *s = get(h); char **v; int n; if (!s) return -8;
    if (!s->s30) return 1;
    v = list(s->root, 1, &n);
    memset(drive, 0, 16 * 12);
    for (int i = 0; i < n && i < 16; i++) snprintf(drive[i], 12, "%s", v[i]);
    freelist(v, n);
    return 0;
}

/* the file of program number no in the program folder */
static int progfile(SESSION *s, int no, char *out) {
    char p[PLEN], **v; int n, found = -1;
    progdir(s, p);
    v = list(p, 0, &n);
    for (int i = 0; i < n && found < 0; i++)
        if (v[i][0] == 'O' && isdigit((unsigned char)v[i][1]) && strspn(v[i] + 1, "0123456789") == strlen(v[i] + 1) && atoi(v[i] + 1) == no) {
            snprintf(out, PLEN, "%s/%s", p, v[i]); found = 0;
        }
    freelist(v, n);
    return found;
}

short cnc_rdprogdir3(int h, short type, int *top, short *num, PRGDIR3_ENT *buf) {
    SESSION *s = get(h); char p[PLEN], q[PLEN]; char **v; int n, k = 0, max = *num, *nos, cnt = 0;
    (void)type; if (!s) return -8;
    progdir(s, p);
    v = list(p, 0, &n);
    nos = malloc(sizeof(int) * (n + 1));
    for (int i = 0; i < n; i++) {            /* programs are the files O<number> */
        char *e; long no;
        if (v[i][0] != 'O' || !isdigit((unsigned char)v[i][1])) continue;
        no = strtol(v[i] + 1, &e, 10);
        if (!*e && no >= *top) nos[cnt++] = (int)no;
    }
    for (int i = 1; i < cnt; i++) for (int j = i; j > 0 && nos[j] < nos[j - 1]; j--) { int t = nos[j]; nos[j] = nos[j - 1]; nos[j - 1] = t; }
    memset(buf, 0, sizeof(PRGDIR3_ENT) * max);
    for (; k < cnt && k < max; k++) {
        progfile(s, nos[k], q);
        buf[k].number = nos[k]; buf[k].length = fsize(q);
        comment_of(q, buf[k].comment, 52);
    }
    *num = k;
    free(nos); freelist(v, n);
    return 0;
}

short cnc_delete(int h, short no) {
    SESSION *s = get(h); char f[PLEN]; if (!s) return -8;
    if (progfile(s, no, f)) return 5;
    return unlink(f) ? 7 : 0;
}

static short upopen(SESSION *s, const char *f) {
    if (s->up || s->dwn) return -1;
    s->up = fopen(f, "rb");
    return s->up ? 0 : 5;
}

short cnc_upstart3(int h, short type, int start, int end) {
    SESSION *s = get(h); char f[PLEN]; (void)type; (void)end; if (!s) return -8;
    if (progfile(s, start, f)) return 5;
    return upopen(s, f);
}

short cnc_upstart4(int h, short type, const char *path) {
    SESSION *s = get(h); char f[PLEN]; (void)type; if (!s) return -8;
    if (!s->s30) return 1;
    if (local(s, path, f) || isdir(f)) return 5;
    return upopen(s, f);
}

/* the end of the program is told by -2, which the callers take as "no more data" */
static short upload(int h, int *len, char *data) {
    SESSION *s = get(h); size_t k; if (!s) return -8;
    if (!s->up) return -1;
    k = fread(data, 1, *len > 0 ? (size_t)*len : 0, s->up);
    *len = (int)k;
    return k ? 0 : -2;
}
short cnc_upload3(int h, int *len, char *data) { return upload(h, len, data); }
short cnc_upload4(int h, int *len, char *data) { return upload(h, len, data); }

short cnc_upend(int h) {
    SESSION *s = get(h); if (!s) return -8;
    if (s->up) fclose(s->up);
    s->up = NULL;
    return 0;
}
short cnc_upend4(int h) { return cnc_upend(h); }

static short dwnopen(SESSION *s, const char *dir) {
    if (s->up || s->dwn) return -1;
    if (!isdir(dir)) return 5;
    snprintf(s->dwndir, PLEN, "%s", dir);
    s->dwn = calloc(1, 1); s->dwnlen = 0;
    return 0;
}

short cnc_dwnstart3(int h, short type) {
    SESSION *s = get(h); char p[PLEN]; (void)type; if (!s) return -8;
    progdir(s, p);
    return dwnopen(s, p);
}

short cnc_dwnstart4(int h, short type, const char *path) {
    SESSION *s = get(h); char p[PLEN]; (void)type; if (!s) return -8;
    if (!s->s30) return 1;
    if (local(s, path, p)) return 5;
    return dwnopen(s, p);
}

static short download(int h, int *len, const char *data) {
    SESSION *s = get(h); size_t k; if (!s) return -8;
    if (!s->dwn) return -1;
    k = strnlen(data, *len > 0 ? (size_t)*len : 0);
    s->dwn = realloc(s->dwn, s->dwnlen + k + 1);
    memcpy(s->dwn + s->dwnlen, data, k); s->dwnlen += k; s->dwn[s->dwnlen] = 0;
    *len = (int)k;
    return 0;
}
short cnc_download3(int h, int *len, const char *data) { return download(h, len, data); }
short cnc_download4(int h, int *len, const char *data) { return download(h, len, data); }

short cnc_dwnend3(int h) {
    SESSION *s = get(h); char name[40], f[PLEN]; FILE *o; short r = 0; if (!s) return -8;
    if (!s->dwn) return -1;
    if (progname(s->dwn, name)) r = 5;
    else {
        snprintf(f, PLEN, "%s/%s", s->dwndir, name);
        if (!(o = fopen(f, "wb"))) r = 7;
        else { if (fwrite(s->dwn, 1, s->dwnlen, o) != s->dwnlen) r = 8; fclose(o); }
    }
    free(s->dwn); s->dwn = NULL;
    return r;
}
short cnc_dwnend4(int h) { return cnc_dwnend3(h); }
