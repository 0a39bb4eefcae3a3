/* Stand-in for the native session bus library hoyabus.dll (Windows only), built as libhoyabus.so and loaded by
 * 007_BraraRix through Mono's dllmap (BraraRix.exe.config). It keeps the sessions as folders under the folder named
 * by the environment variable HOYAILINK_DIRECTORY (the program's hoyaiLinkDirectory parameter; "." when unset):
 * <dir>/<sessionId>/session.meta holds the commission, the session's files sit beside it. Entry points: the ones the
 * program's jobs call (initializeApplication, finalizeApplication, getLastError, createSessionW, openSessionW,
 * closeSession, deleteSessionW, setSessionCommissionW, createFileW, openFileW, writeFile, readFile, closeFile,
 * launchApplicationWithSessionW, openSessionListW, getFirstSessionItemW, getNextSessionItemW, closeSessionList).
 * launchApplicationWithSessionW starts no application: it appends "<appId> <sessionId>" to <dir>/launched.log.
 * Strings are UTF-16 (CharSet.Unicode); handles are small positive integers, 0 is the invalid handle. */
#include <dirent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

typedef uint16_t wc;
#define ID_LEN 64
#define MAX 256

#pragma pack(push, 1)
typedef struct { uint16_t year; uint8_t month, day, hours, minutes, seconds; } bus_datetime;
typedef struct { wc sessionId[ID_LEN]; wc commission[ID_LEN]; bus_datetime changedFrom, changedTo; } session_filter;
typedef struct {
    wc sessionId[ID_LEN]; wc commission[ID_LEN];
    bus_datetime createdDate; uint32_t createdFrom; bus_datetime changedDate; uint32_t changedFrom;
    uint32_t applications[64];
} session_item;
#pragma pack(pop)

static char sessions[MAX][ID_LEN];
static FILE *files[MAX];
static struct { int used, count, cursor; char ids[MAX][ID_LEN]; char commissions[MAX][ID_LEN]; } lists[8];
static int counter;

static const char *root(void) { const char *d = getenv("HOYAILINK_DIRECTORY"); return d && *d ? d : "."; }

static void to_utf8(const wc *s, char *out, int max) {
    int n = 0;
    for (; s && *s && n < max - 4; s++) {
        if (*s < 0x80) out[n++] = (char)*s;
        else if (*s < 0x800) { out[n++] = (char)(0xC0 | (*s >> 6)); out[n++] = (char)(0x80 | (*s & 0x3F)); }
        else { out[n++] = (char)(0xE0 | (*s >> 12)); out[n++] = (char)(0x80 | ((*s >> 6) & 0x3F)); out[n++] = (char)(0x80 | (*s & 0x3F)); }
    }
    out[n] = 0;
}

static void to_utf16(const char *s, wc *out, int max) {
    int n = 0;
    while (*s && n < max - 1) {
        unsigned char c = (unsigned char)*s;
        if (c < 0x80) { out[n++] = c; s++; }
        else if ((c & 0xE0) == 0xC0) { out[n++] = (wc)(((c & 0x1F) << 6) | (s[1] & 0x3F)); s += 2; }
        else { out[n++] = (wc)(((c & 0x0F) << 12) | ((s[1] & 0x3F) << 6) | (s[2] & 0x3F)); s += 3; }
    }
    out[n] = 0;
}

static void session_path(const char *id, const char *name, char *out) {
    if (name) snprintf(out, 1024, "%s/%s/%s", root(), id, name); else snprintf(out, 1024, "%s/%s", root(), id);
}

static void read_commission(const char *id, char *out) {
    char p[1024]; FILE *f; out[0] = 0;
    session_path(id, "session.meta", p);
    if ((f = fopen(p, "r")) != NULL) { if (fgets(out, ID_LEN, f)) out[strcspn(out, "\n")] = 0; fclose(f); }
}

static uint32_t open_handle(const char *id) {
    for (int i = 0; i < MAX; i++) if (!sessions[i][0]) { strncpy(sessions[i], id, ID_LEN - 1); return (uint32_t)i + 1; }
    return 0;
}

static const char *handle_id(uint32_t h) { return h >= 1 && h <= MAX && sessions[h - 1][0] ? sessions[h - 1] : NULL; }

void initializeApplication(uint32_t appId) { (void)appId; mkdir(root(), 0755); }
void finalizeApplication(void) {}
uint32_t getLastError(void) { return 0; }

uint32_t createSessionW(wc *sessionId) {
    char id[ID_LEN], p[1024]; FILE *f;
    snprintf(id, sizeof id, "%ld-%d-%d", (long)time(NULL), (int)getpid(), ++counter);
    session_path(id, NULL, p);
    if (mkdir(p, 0755) != 0) return 0;
    session_path(id, "session.meta", p);
    if ((f = fopen(p, "w")) != NULL) fclose(f);
    to_utf16(id, sessionId, ID_LEN);
    return open_handle(id);
}

uint32_t openSessionW(const wc *sessionId) {
    char id[ID_LEN], p[1024]; struct stat st;
    to_utf8(sessionId, id, ID_LEN);
    session_path(id, NULL, p);
    return stat(p, &st) == 0 ? open_handle(id) : 0;
}

uint8_t closeSession(uint32_t h) { if (!handle_id(h)) return 0; sessions[h - 1][0] = 0; return 1; }

uint8_t deleteSessionW(const wc *sessionId) {
    char id[ID_LEN], p[1024], f[1024]; DIR *d; struct dirent *e;
    to_utf8(sessionId, id, ID_LEN);
    session_path(id, NULL, p);
    if (!id[0] || (d = opendir(p)) == NULL) return 0;
    while ((e = readdir(d)) != NULL) if (e->d_name[0] != '.') { session_path(id, e->d_name, f); unlink(f); }
    closedir(d);
    return rmdir(p) == 0;
}

uint8_t setSessionCommissionW(uint32_t h, const wc *commission) {
    char c[ID_LEN], p[1024]; FILE *f; const char *id = handle_id(h);
    if (!id) return 0;
    to_utf8(commission, c, ID_LEN);
    session_path(id, "session.meta", p);
    if ((f = fopen(p, "w")) == NULL) return 0;
    fprintf(f, "%s\n", c); fclose(f);
    return 1;
}

static uint32_t file_handle(uint32_t h, const wc *name, const char *mode) {
    char n[256], p[1024]; const char *id = handle_id(h);
    if (!id) return 0;
    to_utf8(name, n, sizeof n);
    session_path(id, n, p);
    for (int i = 0; i < MAX; i++) if (!files[i]) { files[i] = fopen(p, mode); return files[i] ? (uint32_t)i + 1 : 0; }
    return 0;
}

uint32_t createFileW(uint32_t h, const wc *name, uint32_t format) { (void)format; return file_handle(h, name, "ab"); }
uint32_t openFileW(uint32_t h, const wc *name, uint32_t format) { (void)format; return file_handle(h, name, "rb"); }

int32_t writeFile(uint32_t fh, const uint8_t *data, int32_t count) {
    return fh >= 1 && fh <= MAX && files[fh - 1] ? (int32_t)fwrite(data, 1, (size_t)count, files[fh - 1]) : 0;
}

int32_t readFile(uint32_t fh, uint8_t *data, int32_t count) {
    return fh >= 1 && fh <= MAX && files[fh - 1] ? (int32_t)fread(data, 1, (size_t)count, files[fh - 1]) : 0;
}

uint8_t closeFile(uint32_t fh) {
    if (fh < 1 || fh > MAX || !files[fh - 1]) return 0;
    fclose(files[fh - 1]); files[fh - 1] = NULL;
    return 1;
}

uint32_t launchApplicationWithSessionW(uint32_t appId, const wc *sessionId) {
    char id[ID_LEN], p[1024]; FILE *f;
    to_utf8(sessionId, id, ID_LEN);
    snprintf(p, sizeof p, "%s/launched.log", root());
    if ((f = fopen(p, "a")) != NULL) { fprintf(f, "%u %s\n", appId, id); fclose(f); }
    return 0;
}

uint32_t openSessionListW(const session_filter *filter) {
    char want[ID_LEN] = "", c[ID_LEN], p[1024]; DIR *d; struct dirent *e; struct stat st; int l;
    for (l = 0; l < 8 && lists[l].used; l++) {}
    if (l == 8 || (d = opendir(root())) == NULL) return 0;
    if (filter) to_utf8(filter->commission, want, ID_LEN);
    lists[l].used = 1; lists[l].count = 0; lists[l].cursor = 0;
    while ((e = readdir(d)) != NULL && lists[l].count < MAX) {
        if (e->d_name[0] == '.') continue;
        session_path(e->d_name, "session.meta", p);
        if (stat(p, &st) != 0) continue;
        read_commission(e->d_name, c);
        if (want[0] && strcmp(want, c) != 0) continue;
        strncpy(lists[l].ids[lists[l].count], e->d_name, ID_LEN - 1);
        strncpy(lists[l].commissions[lists[l].count], c, ID_LEN - 1);
        lists[l].count++;
    }
    closedir(d);
    return (uint32_t)l + 1;
}

static uint8_t fill_item(uint32_t lh, session_item *item) {
    int l = (int)lh - 1, i;
    if (l < 0 || l >= 8 || !lists[l].used || lists[l].cursor >= lists[l].count) return 0;
    i = lists[l].cursor++;
    memset(item, 0, sizeof *item);
    to_utf16(lists[l].ids[i], item->sessionId, ID_LEN);
    to_utf16(lists[l].commissions[i], item->commission, ID_LEN);
    return 1;
}

uint8_t getFirstSessionItemW(uint32_t lh, session_item *item) {
    if (lh < 1 || lh > 8) return 0;
    lists[lh - 1].cursor = 0;
    return fill_item(lh, item);
}

uint8_t getNextSessionItemW(uint32_t lh, session_item *item) { return fill_item(lh, item); }

void closeSessionList(uint32_t lh) { if (lh >= 1 && lh <= 8) lists[lh - 1].used = 0; }
