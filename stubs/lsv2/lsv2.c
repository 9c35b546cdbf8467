/*
 * Stand-in for the Heidenhain LSV2 library P_LSV2HN.dll (a TNC control's file transfer over the
 * SuperCom TCP port that TSCom opened). It replaces the control itself: the control's file
 * system is the folder $LSV2_STANDIN_ROOT/<ip>_<port>/ of the peer that the port's TCP
 * connection reaches; TNC:\NC_PROG\A.H is <folder>/TNC/NC_PROG/A.H, a name without a drive
 * lies in <folder> itself. HN_SetConfig, which follows each connect, ties the Com id to that
 * connection; a Com whose peer has no folder answers HN_ERR_NO_RESPONSE (-1).
 * Only the HN_* calls of SuperCom_PLSV2.cs that BraveBex reaches.
 * Built by build.sh into libP_LSV2HN.so; SYRAVIOComm.dll.config maps P_LSV2HN.dll onto it.
 */
#include <arpa/inet.h>
#include <dirent.h>
#include <stdio.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <sys/stat.h>
#include <netinet/in.h>

#define PLEN 1024
#define MAXCOM 256
#define HN_ERR_NO_RESPONSE (-1)
#define HN_ERR_WRONG_PARAM (-21)
#define HN_ERR_FILE_NOT_FOUND (-12)
#define HN_ERR_FILE_WRITE (-14)

static struct { int fd; char peer[64]; } bound[MAXCOM];

static int isdir(const char *p) { struct stat st; return stat(p, &st) == 0 && S_ISDIR(st.st_mode); }

/* "ip_port" of a connected TCP socket, or -1 */
static int peer_of(int fd, char *out) {
    struct sockaddr_storage a; socklen_t l = sizeof a; int t; socklen_t tl = sizeof t; char ip[64];
    if (getsockopt(fd, SOL_SOCKET, SO_TYPE, &t, &tl) || t != SOCK_STREAM) return -1;
    if (getpeername(fd, (struct sockaddr *)&a, &l)) return -1;
    if (a.ss_family == AF_INET) {
        struct sockaddr_in *v = (struct sockaddr_in *)&a;
        inet_ntop(AF_INET, &v->sin_addr, ip, sizeof ip); sprintf(out, "%s_%u", ip, ntohs(v->sin_port));
    } else if (a.ss_family == AF_INET6) {
        struct sockaddr_in6 *v = (struct sockaddr_in6 *)&a;
        inet_ntop(AF_INET6, &v->sin6_addr, ip, sizeof ip);
        sprintf(out, "%s_%u", strncmp(ip, "::ffff:", 7) ? ip : ip + 7, ntohs(v->sin6_port));
    } else return -1;
    return 0;
}

static void folder_of(const char *peer, char *out) {
    const char *r = getenv("LSV2_STANDIN_ROOT");
    snprintf(out, PLEN, "%s/%s", r ? r : ".", peer);
}

/* the control folder of Com while its connection lasts */
static int control(int com, char *out) {
    char peer[64];
    if (com < 0 || com >= MAXCOM || !bound[com].peer[0]) return -1;
    if (peer_of(bound[com].fd, peer) || strcmp(peer, bound[com].peer)) { bound[com].peer[0] = 0; return -1; }
    folder_of(peer, out);
    return 0;
}

/* ties Com to the newest connected socket of this process that reaches a control folder and
   that no other Com holds */
static int bind_com(int com) {
    char peer[64], f[PLEN], dummy[PLEN]; DIR *d; struct dirent *e; int best = -1;
    if (com < 0 || com >= MAXCOM) return HN_ERR_WRONG_PARAM;
    if (control(com, dummy) == 0) return 0;
    if (!(d = opendir("/proc/self/fd"))) return HN_ERR_NO_RESPONSE;
    while ((e = readdir(d))) {
        int fd = atoi(e->d_name), taken = 0;
        if (e->d_name[0] == '.' || fd <= best || peer_of(fd, peer)) continue;
        folder_of(peer, f);
        if (!isdir(f)) continue;
        for (int c = 0; c < MAXCOM; c++) if (c != com && bound[c].fd == fd && control(c, dummy) == 0) taken = 1;
        if (!taken) { best = fd; snprintf(bound[com].peer, sizeof bound[com].peer, "%s", peer); }
    }
    closedir(d);
    if (best < 0) { bound[com].peer[0] = 0; return HN_ERR_NO_RESPONSE; }
    bound[com].fd = best;
    return 0;
}

/* a name ends at its terminating zero (or any other control byte) */
static void name_of(const unsigned char *b, char *out) {
    int k = 0;
    while (b && b[k] >= 0x20 && b[k] < 0x7f && k < PLEN - 1) { out[k] = b[k]; k++; }
    out[k] = 0;
}

/* TNC:\NC_PROG\A.H -> <folder>/TNC/NC_PROG/A.H */
static int tnc_path(const char *folder, const unsigned char *name, char *out) {
    char n[PLEN], *c;
    name_of(name, n);
    for (c = n; *c; c++) if (*c == '\\') *c = '/';
    if ((c = strchr(n, ':'))) memmove(c, c + 1, strlen(c));
    if (!n[0] || strstr(n, "..")) return -1;
    snprintf(out, PLEN, "%s/%s", folder, n[0] == '/' ? n + 1 : n);
    return 0;
}

static int copy(const char *from, const char *to) {
    FILE *i = fopen(from, "rb"), *o; char buf[8192]; size_t k; int r = 0;
    if (!i) return HN_ERR_FILE_NOT_FOUND;
    if (!(o = fopen(to, "wb"))) { fclose(i); return HN_ERR_FILE_WRITE; }
    while ((k = fread(buf, 1, sizeof buf, i))) if (fwrite(buf, 1, k, o) != k) { r = HN_ERR_FILE_WRITE; break; }
    fclose(i);
    if (fclose(o)) r = HN_ERR_FILE_WRITE;
    return r;
}

static pthread_mutex_t binding = PTHREAD_MUTEX_INITIALIZER;

/* each port connects from its own thread: one binding at a time */
int HN_SetConfig(int Com, const unsigned char *cfg) {
    int r; (void)cfg;
    pthread_mutex_lock(&binding); r = bind_com(Com); pthread_mutex_unlock(&binding);
    return r;
}

int HN_SetBufferSize(int Com, int size) { char f[PLEN]; (void)size; return control(Com, f) ? HN_ERR_NO_RESPONSE : 0; }

int HN_LogOutAll(int Com) {
    if (Com >= 0 && Com < MAXCOM) bound[Com].peer[0] = 0;
    return 0;
}

int HN_GetTNCVersion(int Com, unsigned char *version) {
    char f[PLEN];
    if (control(Com, f)) return HN_ERR_NO_RESPONSE;
    strcpy((char *)version, "LSV2 STAND-IN");
    return 0;
}

/* PC file -> control */
int HN_SendFile(int Com, const unsigned char *pc, const unsigned char *tnc, void *info) {
    char f[PLEN], src[PLEN], dst[PLEN], *c; (void)info;
    if (control(Com, f)) return HN_ERR_NO_RESPONSE;
    name_of(pc, src); for (c = src; *c; c++) if (*c == '\\') *c = '/';
    if (tnc_path(f, tnc, dst)) return HN_ERR_WRONG_PARAM;
    return copy(src, dst);
}

/* control file -> PC */
int HN_ReceiveFile(int Com, const unsigned char *tnc, const unsigned char *pc, void *info) {
    char f[PLEN], src[PLEN], dst[PLEN], *c; (void)info;
    if (control(Com, f)) return HN_ERR_NO_RESPONSE;
    if (tnc_path(f, tnc, src)) return HN_ERR_WRONG_PARAM;
    name_of(pc, dst); for (c = dst; *c; c++) if (*c == '\\') *c = '/';
    return copy(src, dst);
}
