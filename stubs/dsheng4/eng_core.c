/*
 * Engine stand-in, core: start/stop, cnf/comm.def and cnf/equip.cnf, HSMS passive on 127.0.0.1,
 * GEM communication enable/cancel/disable (S1F13/S1F14), the host primaries handed to the
 * program (EngRegMsgFunc / EngGetSecsMsgReq), replies (EngSendResponse), the program's own
 * primaries (EngSendPrimary), T3, and the small library services (serial text, timers).
 * Not a rebuilt engine: only what the program's library calls.
 */
#define _GNU_SOURCE
#include <arpa/inet.h>
#include <errno.h>
#include <netinet/in.h>
#include <netinet/tcp.h>
#include <poll.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <time.h>
#include <unistd.h>
#include "eng.h"

extern int mono_runtime_is_shutting_down(void) __attribute__((weak));

pthread_mutex_t eng_mutex;
static pthread_mutex_t send_mutex = PTHREAD_MUTEX_INITIALIZER;

/* ---- settings ---- */
static struct {
    int port, device_id, t3, t5, t6, t7, t8, comm_delay;
} comm;
static char mdln[64] = "", softrev[64] = "";
static int mdln_free = 0;
static int data_format[16];
static uint32_t reserved[3][16];        /* 0 CEID, 1 ECID, 2 SVID */
static uint8_t reg_msg[128][256];
static int debug_flag = 0;
static int leak_check = 0;
static uint32_t dataid = 0;

/* ---- state ---- */
static volatile int running = 0, stopping = 0;
static volatile int selected = 0;
static int listen_fd = -1, conn_fd = -1;
static pthread_t server_thd, event_thd;
static uint32_t sysbytes_no = 0;

enum { GEM_DISABLED, GEM_ENABLING, GEM_COMMUNICATING };
static int gem_state = GEM_DISABLED;
static cb_default_t enable_cb;
static uint32_t enable_upara;
static int enable_busy = 0;             /* an S1F13 is out */

/* ---- parsers of equip.cnf ---- */
#define MAX_KINDS 64
static struct { const char *kind; cnf_fn fn; } parsers[MAX_KINDS];
static int n_parsers;
static void (*clears[MAX_KINDS])(void);
static int n_clears;
int (*eng_var_defined_hook)(int kind, uint32_t id);
int (*eng_ce_defined_hook)(uint32_t ceid);
void (*eng_event_hook)(uint32_t ceid);

void cnf_register(const char *kind, cnf_fn fn)
{
    if (n_parsers < MAX_KINDS) { parsers[n_parsers].kind = kind; parsers[n_parsers].fn = fn; n_parsers++; }
}

void eng_register_clear(void (*clear)(void))
{
    if (n_clears < MAX_KINDS) clears[n_clears++] = clear;
}

__attribute__((constructor)) static void core_init(void)
{
    pthread_mutexattr_t a;
    pthread_mutexattr_init(&a);
    pthread_mutexattr_settype(&a, PTHREAD_MUTEX_RECURSIVE);
    pthread_mutex_init(&eng_mutex, &a);
}

/* ---- helpers ---- */
char *xstrdup(const char *s) { return strdup(s ? s : ""); }

void copy_text(char *dst, const char *src, int *arraysize)
{
    if (dst == NULL) return;
    size_t n = strlen(src ? src : "");
    if (arraysize != NULL && *arraysize > 0 && n >= (size_t)*arraysize) n = *arraysize - 1;
    memcpy(dst, src ? src : "", n);
    dst[n] = 0;
    if (arraysize != NULL) *arraysize = (int)n;
}

void eng_log(const char *fmt, ...)
{
    char b[4096];
    va_list ap;
    struct timespec ts;
    clock_gettime(CLOCK_REALTIME, &ts);
    struct tm tm;
    localtime_r(&ts.tv_sec, &tm);
    va_start(ap, fmt);
    vsnprintf(b, sizeof b, fmt, ap);
    va_end(ap);
    fprintf(stderr, "%02d:%02d:%02d.%03ld dsheng4: %s\n", tm.tm_hour, tm.tm_min, tm.tm_sec,
            ts.tv_nsec / 1000000, b);
}

static int64_t now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (int64_t)ts.tv_sec * 1000 + ts.tv_nsec / 1000000;
}

int eng_running(void) { return running && !stopping; }
int eng_selected(void) { return running && selected; }
int eng_communicating(void) { return running && gem_state == GEM_COMMUNICATING; }
int ev_may_call(void)
{
    return running && !stopping && !(mono_runtime_is_shutting_down && mono_runtime_is_shutting_down());
}
const char *eng_mdln(void) { return mdln; }
const char *eng_softrev(void) { return softrev; }
uint32_t eng_next_dataid(void) { return ++dataid; }

int eng_id_format(int kind)
{
    if (kind < 0 || kind > 15 || data_format[kind] == 0) return F_U4;
    return data_format[kind];
}

void sw_id(sw_t *w, int kind, uint32_t id) { sw_num(w, eng_id_format(kind), id); }

/* ---- engine-allocated message buffers (DshFreeMsg frees only these) ---- */
#define MAX_BUFS 1024
static void *bufs[MAX_BUFS];
static int n_bufs;

static void *buf_alloc(const void *d, size_t n)
{
    void *p = malloc(n ? n : 1);
    if (n) memcpy(p, d, n);
    ENG_LOCK();
    if (n_bufs < MAX_BUFS) bufs[n_bufs++] = p;
    ENG_UNLOCK();
    return p;
}

static int buf_release(void *p)
{
    int found = 0;
    ENG_LOCK();
    for (int i = 0; i < n_bufs; i++)
        if (bufs[i] == p) { bufs[i] = bufs[--n_bufs]; found = 1; break; }
    ENG_UNLOCK();
    if (found) free(p);
    return found;
}

/* ---- the event thread: work items in time order ---- */
typedef struct work { int64_t due; work_fn fn; void *ctx; struct work *next; } work_t;
static work_t *works;
static pthread_cond_t ev_cond = PTHREAD_COND_INITIALIZER;
static pthread_mutex_t ev_mutex = PTHREAD_MUTEX_INITIALIZER;

void ev_post(work_fn fn, void *ctx, int delay_ms)
{
    work_t *w = malloc(sizeof *w), **pp;
    w->due = now_ms() + delay_ms;
    w->fn = fn;
    w->ctx = ctx;
    pthread_mutex_lock(&ev_mutex);
    for (pp = &works; *pp && (*pp)->due <= w->due; pp = &(*pp)->next) ;
    w->next = *pp;
    *pp = w;
    pthread_cond_signal(&ev_cond);
    pthread_mutex_unlock(&ev_mutex);
}

static void check_t3(void);

static void *event_thread(void *arg)
{
    (void)arg;
    pthread_mutex_lock(&ev_mutex);
    while (!stopping) {
        int64_t t = now_ms();
        if (works && works->due <= t) {
            work_t *w = works;
            works = w->next;
            pthread_mutex_unlock(&ev_mutex);
            w->fn(w->ctx);
            free(w);
            pthread_mutex_lock(&ev_mutex);
            continue;
        }
        pthread_mutex_unlock(&ev_mutex);
        check_t3();
        pthread_mutex_lock(&ev_mutex);
        int64_t wait = works ? works->due - now_ms() : 100;
        if (wait > 100) wait = 100;
        if (wait > 0) {
            struct timespec ts;
            clock_gettime(CLOCK_REALTIME, &ts);
            ts.tv_nsec += (long)(wait % 1000) * 1000000;
            ts.tv_sec += wait / 1000 + ts.tv_nsec / 1000000000;
            ts.tv_nsec %= 1000000000;
            pthread_cond_timedwait(&ev_cond, &ev_mutex, &ts);
        }
    }
    pthread_mutex_unlock(&ev_mutex);
    return NULL;
}

/* ---- HSMS ---- */
static int write_all(int fd, const void *d, size_t n)
{
    const uint8_t *p = d;
    while (n > 0) {
        ssize_t k = send(fd, p, n, MSG_NOSIGNAL);
        if (k <= 0) { if (k < 0 && errno == EINTR) continue; return -1; }
        p += k; n -= (size_t)k;
    }
    return 0;
}

static int hsms_write(int session, int b2, int b3, int stype, uint32_t sysb, const void *body, size_t len)
{
    uint8_t h[14];
    uint32_t total = 10 + (uint32_t)len;
    h[0] = total >> 24; h[1] = total >> 16; h[2] = total >> 8; h[3] = total;
    h[4] = session >> 8; h[5] = session; h[6] = b2; h[7] = b3; h[8] = 0; h[9] = stype;
    h[10] = sysb >> 24; h[11] = sysb >> 16; h[12] = sysb >> 8; h[13] = sysb;
    pthread_mutex_lock(&send_mutex);
    int fd = conn_fd, ret = -1;
    if (fd >= 0) ret = (write_all(fd, h, 14) == 0 && (len == 0 || write_all(fd, body, len) == 0)) ? 0 : -1;
    pthread_mutex_unlock(&send_mutex);
    return ret;
}

static void log_msg(const char *dir, int s, int f, int w, const void *body, size_t len)
{
    char t[2048];
    sml_text(body, len, t, sizeof t);
    eng_log("%s S%dF%d%s%s", dir, s, f, w ? " W" : "", t);
}

static int hsms_data(int s, int f, int wbit, uint32_t sysb, const void *body, size_t len)
{
    if (debug_flag & 2) log_msg("send", s, f, wbit, body, len);
    return hsms_write(comm.device_id, (wbit ? 0x80 : 0) | (s & 0x7F), f & 0xFF, 0, sysb, body, len);
}

/* pending primaries that wait for their reply */
typedef struct pend { uint32_t sysb; int stream, function; int64_t deadline; reply_fn done; void *ctx; struct pend *next; } pend_t;
static pend_t *pends;

typedef struct { reply_fn done; void *ctx; int status, s, f; size_t len; uint8_t body[]; } done_t;

static void run_done(void *p)
{
    done_t *d = p;
    if (d->done && ev_may_call()) d->done(d->status, d->s, d->f, d->status == DSH_OK ? d->body : NULL, d->len, d->ctx);
    else if (d->done) d->done(DSH_ERR_CANCEL, d->s, d->f, NULL, 0, d->ctx);
    free(d);
}

static void post_done(reply_fn done, void *ctx, int status, int s, int f, const void *body, size_t len)
{
    if (done == NULL) return;
    done_t *d = malloc(sizeof *d + len + 1);
    d->done = done; d->ctx = ctx; d->status = status; d->s = s; d->f = f; d->len = len;
    if (len) memcpy(d->body, body, len);
    ev_post(run_done, d, 0);
}

int hsms_send_primary(int stream, int function, int wbit, const void *body, size_t len, reply_fn done, void *ctx)
{
    if (stream < 0 || stream > 127 || function < 0 || function > 255) return DSH_ERR_PARAM;
    if (!eng_selected()) { post_done(done, ctx, DSH_ERR_NOT_SELECTED, stream, function, NULL, 0); return 0; }
    ENG_LOCK();
    uint32_t sysb = ++sysbytes_no;
    if (wbit) {
        pend_t *p = malloc(sizeof *p);
        p->sysb = sysb; p->stream = stream; p->function = function;
        p->deadline = now_ms() + (int64_t)comm.t3 * 1000; p->done = done; p->ctx = ctx;
        p->next = pends; pends = p;
    }
    ENG_UNLOCK();
    if (hsms_data(stream, function, wbit, sysb, body, len) < 0) {
        ENG_LOCK();
        for (pend_t **pp = &pends; *pp; pp = &(*pp)->next)
            if ((*pp)->sysb == sysb) { pend_t *p = *pp; *pp = p->next; free(p); break; }
        ENG_UNLOCK();
        post_done(done, ctx, DSH_ERR_NOT_SELECTED, stream, function, NULL, 0);
    } else if (!wbit) {
        post_done(done, ctx, DSH_OK, stream, function, NULL, 0);
    }
    return 0;
}

static void end_pends(int status, int only_expired)
{
    int64_t t = now_ms();
    ENG_LOCK();
    for (pend_t **pp = &pends; *pp;) {
        pend_t *p = *pp;
        if (!only_expired || p->deadline <= t) {
            *pp = p->next;
            if (only_expired) eng_log("T3 timeout S%dF%d", p->stream, p->function);
            post_done(p->done, p->ctx, status, p->stream, p->function, NULL, 0);
            free(p);
        } else {
            pp = &p->next;
        }
    }
    ENG_UNLOCK();
}

static void check_t3(void) { end_pends(DSH_ERR_T3, 1); }

/* transactions of host primaries that wait for the program's reply */
#define MAX_TR 256
static struct { uint32_t trid, sysb; int stream, function; } trs[MAX_TR];
static uint32_t trid_no;

static uint32_t tr_open(uint32_t sysb, int s, int f)
{
    ENG_LOCK();
    uint32_t trid = ++trid_no;
    int k = trid % MAX_TR;
    trs[k].trid = trid; trs[k].sysb = sysb; trs[k].stream = s; trs[k].function = f;
    ENG_UNLOCK();
    return trid;
}

int hsms_send_reply(uint32_t trid, int stream, int function, const void *body, size_t len)
{
    ENG_LOCK();
    int k = trid % MAX_TR;
    if (trid == 0 || trs[k].trid != trid) { ENG_UNLOCK(); return DSH_ERR_PARAM; }
    uint32_t sysb = trs[k].sysb;
    trs[k].trid = 0;
    ENG_UNLOCK();
    if (!eng_selected()) return DSH_ERR_NOT_SELECTED;
    return hsms_data(stream, function, 0, sysb, body, len) == 0 ? DSH_OK : DSH_ERR_NOT_SELECTED;
}

/* host primaries for the program */
typedef struct qmsg { uint32_t trid; DSHMSG msg; struct qmsg *next; } qmsg_t;
static qmsg_t *q_head, *q_tail;
static pthread_cond_t q_cond = PTHREAD_COND_INITIALIZER;

static void queue_put(uint32_t trid, int s, int f, int w, const void *body, size_t len)
{
    qmsg_t *q = calloc(1, sizeof *q);
    q->trid = trid;
    q->msg.stream = s; q->msg.function = f; q->msg.wbit = w; q->msg.length = (int)len;
    q->msg.buffer = len ? buf_alloc(body, len) : NULL;
    ENG_LOCK();
    if (q_tail) q_tail->next = q; else q_head = q;
    q_tail = q;
    pthread_cond_broadcast(&q_cond);
    ENG_UNLOCK();
}

static void queue_clear(void)
{
    ENG_LOCK();
    while (q_head) { qmsg_t *q = q_head; q_head = q->next; if (q->msg.buffer) buf_release(q->msg.buffer); free(q); }
    q_tail = NULL;
    pthread_cond_broadcast(&q_cond);
    ENG_UNLOCK();
}

/* ---- GEM communication (S1F13) ---- */
static void s1f13_body(sw_t *w)
{
    char m[64];
    snprintf(m, sizeof m, "%s", mdln);
    if (!mdln_free && strlen(m) > 6) m[6] = 0;
    sw_list(w, 2);
    sw_ascii(w, m);
    sw_ascii(w, softrev);
}

static void enable_step(void *ctx);

static void communication_established(void)
{
    ENG_LOCK();
    int was = gem_state;
    cb_default_t cb = enable_cb;
    uint32_t up = enable_upara;
    if (was == GEM_ENABLING) gem_state = GEM_COMMUNICATING;
    ENG_UNLOCK();
    if (was == GEM_ENABLING) {
        eng_log("GEM communication established");
        if (cb && ev_may_call()) cb(DSH_OK, up);
    }
}

static void enable_reply(int status, int s, int f, const uint8_t *body, size_t len, void *ctx)
{
    (void)s; (void)f; (void)ctx;
    int64_t commack = -1;
    if (status == DSH_OK) {
        sr_t r;
        sr_init(&r, body, len);
        if (sr_list(&r) == 2) sr_num(&r, &commack);
    }
    ENG_LOCK();
    enable_busy = 0;
    ENG_UNLOCK();
    if (status == DSH_OK && commack == 0) communication_established();
    else ev_post(enable_step, NULL, comm.comm_delay * 1000);
}

static void enable_step(void *ctx)
{
    (void)ctx;
    ENG_LOCK();
    int go = running && !stopping && gem_state == GEM_ENABLING && !enable_busy;
    if (go && selected) enable_busy = 1;
    ENG_UNLOCK();
    if (!go) return;
    if (!selected) { ev_post(enable_step, NULL, 200); return; }     /* until a host is selected */
    sw_t w;
    sw_init(&w);
    s1f13_body(&w);
    hsms_send_primary(1, 13, 1, w.buf, w.len, enable_reply, NULL);
    sw_free(&w);
}

typedef struct { cb_default_t cb; uint32_t upara; int status; } cbd_t;
static void run_cb_default(void *p)
{
    cbd_t *c = p;
    if (c->cb && ev_may_call()) c->cb(c->status, c->upara);
    free(c);
}
static void post_cb_default(cb_default_t cb, uint32_t upara, int status)
{
    if (cb == NULL) return;
    cbd_t *c = malloc(sizeof *c);
    c->cb = cb; c->upara = upara; c->status = status;
    ev_post(run_cb_default, c, 0);
}

/* ---- received data messages ---- */
static void on_data(int session, int s, int f, int w, uint32_t sysb, const uint8_t *body, size_t len)
{
    (void)session;
    if (debug_flag & 1) log_msg("recv", s, f, w, body, len);
    if ((f & 1) == 0 || f == 0) {                       /* a reply: match its primary */
        pend_t *found = NULL;
        ENG_LOCK();
        for (pend_t **pp = &pends; *pp; pp = &(*pp)->next)
            if ((*pp)->sysb == sysb) { found = *pp; *pp = found->next; break; }
        ENG_UNLOCK();
        if (found) {
            post_done(found->done, found->ctx, f == 0 ? DSH_ERR_REJECT : DSH_OK, s, f, body, len);
            free(found);
        }
        return;
    }
    if (s == 1 && f == 13) {                            /* the host establishes communication */
        sw_t wr;
        sw_init(&wr);
        ENG_LOCK();
        int ack = gem_state == GEM_DISABLED ? 1 : 0;
        ENG_UNLOCK();
        sw_list(&wr, 2);
        sw_num(&wr, F_B, ack);
        s1f13_body(&wr);
        if (w) hsms_data(1, 14, 0, sysb, wr.buf, wr.len);
        sw_free(&wr);
        if (ack == 0) ev_post((work_fn)communication_established, NULL, 0);
        return;
    }
    if (reg_msg[s & 127][f & 255]) {
        queue_put(w ? tr_open(sysb, s, f) : 0, s, f, w, body, len);
        return;
    }
    if (w) {                                            /* S9F5 unrecognized function, with MHEAD */
        uint8_t mh[10] = { comm.device_id >> 8, comm.device_id, 0x80 | s, f, 0, 0,
                           sysb >> 24, sysb >> 16, sysb >> 8, sysb };
        sw_t wr;
        sw_init(&wr);
        sw_raw(&wr, F_B, mh, 10);
        hsms_data(9, 5, 0, ++sysbytes_no, wr.buf, wr.len);
        sw_free(&wr);
    }
}

static int read_full(int fd, void *d, size_t n, int timeout_ms)
{
    uint8_t *p = d;
    while (n > 0) {
        struct pollfd pf = { fd, POLLIN, 0 };
        int k = poll(&pf, 1, timeout_ms);
        if (stopping) return -1;
        if (k == 0) return -2;
        if (k < 0) { if (errno == EINTR) continue; return -1; }
        ssize_t m = recv(fd, p, n, 0);
        if (m <= 0) return -1;
        p += m; n -= (size_t)m;
    }
    return 0;
}

static void serve_connection(int fd)
{
    int64_t connected = now_ms();
    for (;;) {
        uint8_t lb[4];
        int k = read_full(fd, lb, 1, 200);
        if (k == -2) {
            if (!selected && now_ms() - connected > (int64_t)comm.t7 * 1000) { eng_log("T7 timeout"); return; }
            continue;
        }
        if (k < 0 || read_full(fd, lb + 1, 3, comm.t8 * 1000) < 0) return;
        uint32_t total = (uint32_t)lb[0] << 24 | lb[1] << 16 | lb[2] << 8 | lb[3];
        if (total < 10 || total > 16 * 1024 * 1024) return;
        uint8_t *m = malloc(total);
        if (read_full(fd, m, total, comm.t8 * 1000) < 0) { free(m); return; }
        int session = m[0] << 8 | m[1];
        int stype = m[5];
        uint32_t sysb = (uint32_t)m[6] << 24 | m[7] << 16 | m[8] << 8 | m[9];
        switch (stype) {
        case 0:
            if (selected) on_data(session, m[2] & 0x7F, m[3], m[2] >> 7, sysb, m + 10, total - 10);
            else hsms_write(session, 0, 4, 7, sysb, NULL, 0);     /* reject: not selected */
            break;
        case 1:                                                 /* select.req */
            hsms_write(session, 0, selected ? 1 : 0, 2, sysb, NULL, 0);
            if (!selected) { selected = 1; eng_log("HSMS selected"); }
            break;
        case 3:                                                 /* deselect.req */
            hsms_write(session, 0, 0, 4, sysb, NULL, 0);
            selected = 0;
            break;
        case 5:                                                 /* linktest.req */
            hsms_write(0xFFFF, 0, 0, 6, sysb, NULL, 0);
            break;
        case 9:                                                 /* separate.req */
            free(m);
            return;
        default:
            break;
        }
        free(m);
    }
}

static void *server_thread(void *arg)
{
    (void)arg;
    while (!stopping) {
        struct pollfd pf = { listen_fd, POLLIN, 0 };
        if (poll(&pf, 1, 200) <= 0) continue;
        int fd = accept(listen_fd, NULL, NULL);
        if (fd < 0) continue;
        int one = 1;
        setsockopt(fd, IPPROTO_TCP, TCP_NODELAY, &one, sizeof one);
        pthread_mutex_lock(&send_mutex);
        conn_fd = fd;
        pthread_mutex_unlock(&send_mutex);
        eng_log("HSMS connected");
        serve_connection(fd);
        pthread_mutex_lock(&send_mutex);
        conn_fd = -1;
        pthread_mutex_unlock(&send_mutex);
        selected = 0;
        close(fd);
        eng_log("HSMS disconnected");
        end_pends(DSH_ERR_NOT_SELECTED, 0);
    }
    return NULL;
}

/* ---- cnf files ---- */
int cnf_tokens(char *line, char **tok, int max)
{
    int n = 0;
    char *p = line;
    while (*p && n < max) {
        while (*p == ' ' || *p == '\t' || *p == '\r' || *p == '\n') p++;
        if (*p == 0 || *p == '#') break;
        if (*p == '"') {
            tok[n++] = ++p;
            while (*p && *p != '"') p++;
        } else {
            tok[n++] = p;
            while (*p && *p != ' ' && *p != '\t' && *p != '\r' && *p != '\n') p++;
        }
        if (*p) *p++ = 0;
    }
    return n;
}

static void unix_path(const char *in, char *out, size_t n)
{
    snprintf(out, n, "%s", in ? in : "");
    for (char *p = out; *p; p++) if (*p == '\\') *p = '/';
}

static int read_comm(const char *file, char *err, size_t errlen)
{
    char path[1024], line[512];
    unix_path(file, path, sizeof path);
    FILE *fp = fopen(path, "r");
    if (fp == NULL) { snprintf(err, errlen, "%s: cannot open (%s)", file, strerror(errno)); return -1; }
    memset(&comm, 0, sizeof comm);
    comm.port = -1;
    comm.t3 = 45; comm.t5 = 10; comm.t6 = 5; comm.t7 = 10; comm.t8 = 5; comm.comm_delay = 5;
    int ln = 0, passive = 1;
    while (fgets(line, sizeof line, fp)) {
        char *tok[4];
        ln++;
        for (char *p = line; *p; p++) if (*p == '=') *p = ' ';
        int n = cnf_tokens(line, tok, 4);
        if (n == 0) continue;
        if (n != 2) { snprintf(err, errlen, "%s line %d: expected KEY = VALUE", file, ln); fclose(fp); return -1; }
        char *end;
        long v = strtol(tok[1], &end, 10);
        if (strcmp(tok[0], "MODE") == 0) { passive = strcmp(tok[1], "PASSIVE") == 0; continue; }
        if (*end) { snprintf(err, errlen, "%s line %d: %s is not a number", file, ln, tok[1]); fclose(fp); return -1; }
        if (strcmp(tok[0], "PORT") == 0) comm.port = (int)v;
        else if (strcmp(tok[0], "DEVICE_ID") == 0) comm.device_id = (int)v;
        else if (strcmp(tok[0], "T3") == 0) comm.t3 = (int)v;
        else if (strcmp(tok[0], "T5") == 0) comm.t5 = (int)v;
        else if (strcmp(tok[0], "T6") == 0) comm.t6 = (int)v;
        else if (strcmp(tok[0], "T7") == 0) comm.t7 = (int)v;
        else if (strcmp(tok[0], "T8") == 0) comm.t8 = (int)v;
        else if (strcmp(tok[0], "COMM_DELAY") == 0) comm.comm_delay = (int)v;
        else { snprintf(err, errlen, "%s line %d: unknown key %s", file, ln, tok[0]); fclose(fp); return -1; }
    }
    fclose(fp);
    if (!passive) { snprintf(err, errlen, "%s: only MODE = PASSIVE is supported", file); return -1; }
    if (comm.port <= 0 || comm.port > 65535) { snprintf(err, errlen, "%s: no valid PORT", file); return -1; }
    if (comm.t3 <= 0 || comm.t7 <= 0 || comm.t8 <= 0 || comm.comm_delay <= 0) {
        snprintf(err, errlen, "%s: T3, T7, T8 and COMM_DELAY must be above 0", file);
        return -1;
    }
    return 0;
}

static int cnf_core(int argc, char **argv, char *err, size_t errlen)
{
    if (argc != 2) { snprintf(err, errlen, "%s needs one value", argv[0]); return -1; }
    snprintf(strcmp(argv[0], "MDLN") == 0 ? mdln : softrev, 64, "%s", argv[1]);
    return 0;
}

static int read_cnf(const char *file, char *err, size_t errlen)
{
    char path[1024], line[4096];
    unix_path(file, path, sizeof path);
    FILE *fp = fopen(path, "r");
    if (fp == NULL) { snprintf(err, errlen, "%s: cannot open (%s)", file, strerror(errno)); return -1; }
    int ln = 0;
    while (fgets(line, sizeof line, fp)) {
        char *tok[256], e[256] = "";
        ln++;
        int n = cnf_tokens(line, tok, 256);
        if (n == 0) continue;
        int i, ret = -1;
        if (strcmp(tok[0], "MDLN") == 0 || strcmp(tok[0], "SOFTREV") == 0) ret = cnf_core(n, tok, e, sizeof e);
        else {
            for (i = 0; i < n_parsers; i++) if (strcmp(parsers[i].kind, tok[0]) == 0) break;
            if (i == n_parsers) snprintf(e, sizeof e, "unknown kind %s", tok[0]);
            else ret = parsers[i].fn(n, tok, e, sizeof e);
        }
        if (ret < 0) { snprintf(err, errlen, "%s line %d: %s", file, ln, e); fclose(fp); return -1; }
    }
    fclose(fp);
    return 0;
}

/* ======================== exports ======================== */

int EngStart(const char *comm_file, const char *sysconf, int restore_bkup, char *err_str)
{
    char err[512] = "";
    (void)restore_bkup;
    if (running) { snprintf(err, sizeof err, "engine already started"); goto fail; }
    if (read_comm(comm_file, err, sizeof err) < 0) goto fail;
    ENG_LOCK();
    for (int i = 0; i < n_clears; i++) clears[i]();
    mdln[0] = softrev[0] = 0;
    memset(reg_msg, 0, sizeof reg_msg);
    memset(reserved, 0, sizeof reserved);
    for (int i = 0; i < 16; i++) data_format[i] = F_U4;
    int r = read_cnf(sysconf, err, sizeof err);
    ENG_UNLOCK();
    if (r < 0) goto fail;

    listen_fd = socket(AF_INET, SOCK_STREAM, 0);
    int one = 1;
    setsockopt(listen_fd, SOL_SOCKET, SO_REUSEADDR, &one, sizeof one);
    struct sockaddr_in a;
    memset(&a, 0, sizeof a);
    a.sin_family = AF_INET;
    a.sin_port = htons((uint16_t)comm.port);
    a.sin_addr.s_addr = htonl(INADDR_LOOPBACK);
    if (bind(listen_fd, (struct sockaddr *)&a, sizeof a) < 0 || listen(listen_fd, 1) < 0) {
        snprintf(err, sizeof err, "port %d: %s", comm.port, strerror(errno));
        close(listen_fd);
        listen_fd = -1;
        goto fail;
    }
    stopping = 0;
    selected = 0;
    gem_state = GEM_DISABLED;
    enable_busy = 0;
    running = 1;
    pthread_create(&event_thd, NULL, event_thread, NULL);
    pthread_create(&server_thd, NULL, server_thread, NULL);
    eng_log("started, HSMS passive on 127.0.0.1:%d", comm.port);
    if (err_str) err_str[0] = 0;
    return 0;
fail:
    eng_log("start error: %s", err);
    if (err_str) strcpy(err_str, err);
    return -1;
}

int EngStop(void)
{
    if (!running) return DSH_ERR_STATE;
    stopping = 1;
    ENG_LOCK();
    pthread_cond_broadcast(&q_cond);
    ENG_UNLOCK();
    pthread_join(server_thd, NULL);
    pthread_mutex_lock(&ev_mutex);
    pthread_cond_signal(&ev_cond);
    pthread_mutex_unlock(&ev_mutex);
    struct timespec ts;
    clock_gettime(CLOCK_REALTIME, &ts);
    ts.tv_sec += 3;
    if (pthread_timedjoin_np(event_thd, NULL, &ts) != 0) pthread_detach(event_thd);
    close(listen_fd);
    listen_fd = -1;
    pthread_mutex_lock(&ev_mutex);
    while (works) { work_t *w = works; works = w->next; if (w->fn == run_done) run_done(w->ctx); else if (w->fn == run_cb_default) free(w->ctx); free(w); }
    pthread_mutex_unlock(&ev_mutex);
    end_pends(DSH_ERR_CANCEL, 0);
    queue_clear();
    if (leak_check) eng_log("leak check: %d engine message buffer(s) not freed", n_bufs);
    gem_state = GEM_DISABLED;
    running = 0;
    selected = 0;
    eng_log("stopped");
    return 0;
}

void EngSetDebug(int flag) { debug_flag = flag; }

int EngSetMdlnLenFree(int f) { mdln_free = f; return 0; }

int EngSetDataFormat(int x, int format)
{
    if (x < 0 || x > 15 || fmt_size(format) == 0 || format == F_A) return DSH_ERR_PARAM;
    data_format[x] = format;
    return 0;
}

int EngGetDataFormat(int x) { return (x < 0 || x > 15) ? DSH_ERR_PARAM : eng_id_format(x); }

static int set_reserved(int which, int kind, int index, uint32_t id)
{
    if (index < 0 || index > 15) return DSH_ERR_PARAM;
    if (kind == 9 ? (eng_ce_defined_hook && !eng_ce_defined_hook(id))
                  : (eng_var_defined_hook && !eng_var_defined_hook(kind, id))) return DSH_ERR_NOT_FOUND;
    reserved[which][index] = id;
    return 0;
}
int EngSetReservedCeid(int index, uint32_t id) { return set_reserved(0, 9, index, id); }
int EngSetReservedEcid(int index, uint32_t id) { return set_reserved(1, 2, index, id); }
int EngSetReservedSvid(int index, uint32_t id) { return set_reserved(2, 4, index, id); }

int EngRegMsgFunc(int stream, int function)
{
    if (stream < 0 || stream > 127 || function < 0 || function > 255 || (function & 1) == 0) return DSH_ERR_PARAM;
    reg_msg[stream][function] = 1;
    return 0;
}

void EngInitSecsMsgReq(int count, void *evt) { (void)count; (void)evt; }

typedef struct { uint32_t trid; DSHMSG msg; } TMSG_QUEUE_INFO;

/* The next host primary for the program; waits up to 100 ms; -1 when none came. */
int EngGetSecsMsgReq(TMSG_QUEUE_INFO *info)
{
    ENG_LOCK();
    if (q_head == NULL && running && !stopping) {
        struct timespec ts;
        clock_gettime(CLOCK_REALTIME, &ts);
        ts.tv_nsec += 100000000;
        if (ts.tv_nsec >= 1000000000) { ts.tv_sec++; ts.tv_nsec -= 1000000000; }
        pthread_cond_timedwait(&q_cond, &eng_mutex, &ts);
    }
    qmsg_t *q = q_head;
    if (q) { q_head = q->next; if (!q_head) q_tail = NULL; }
    ENG_UNLOCK();
    if (q == NULL) return -1;
    info->trid = q->trid;
    info->msg = q->msg;
    free(q);
    return 0;
}

void DshFreeMsg(DSHMSG *msg)
{
    if (msg && msg->buffer && buf_release(msg->buffer)) { msg->buffer = NULL; msg->length = 0; }
}

void U_FreeMsg(DSHMSG *msg) { DshFreeMsg(msg); }

typedef int (*cb_resp_t)(int end_status, int para);
typedef struct { cb_resp_t cb; int para, status; } resp_t;
static void run_resp(void *p) { resp_t *r = p; if (ev_may_call()) r->cb(r->status, r->para); free(r); }

int EngSendResponse(DSHMSG *rmsg, const void *buff, uint32_t trid, cb_resp_t cb, int para)
{
    if (rmsg == NULL || rmsg->length < 0) return DSH_ERR_PARAM;
    int ret = hsms_send_reply(trid, rmsg->stream, rmsg->function, buff ? buff : rmsg->buffer, (size_t)rmsg->length);
    if (cb) { resp_t *r = malloc(sizeof *r); r->cb = cb; r->para = para; r->status = ret; ev_post(run_resp, r, 0); }
    return ret;
}

typedef struct { cb_primary_t cb; uint32_t upara; } prim_t;
static void primary_done(int status, int s, int f, const uint8_t *body, size_t len, void *ctx)
{
    prim_t *p = ctx;
    DSHMSG r = { s, f, 0, status == DSH_OK ? (int)len : 0, NULL };
    if (status == DSH_OK && len) { r.buffer = malloc(len); memcpy(r.buffer, body, len); }
    if (p->cb && ev_may_call()) p->cb(status, &r, p->upara);
    free(r.buffer);
    free(p);
}

int EngSendPrimary(DSHMSG *smsg, DSHMSG *rmsg, cb_primary_t cb, uint32_t upara)
{
    (void)rmsg;
    if (smsg == NULL || smsg->length < 0 || (smsg->length > 0 && smsg->buffer == NULL)) return DSH_ERR_PARAM;
    if (!running) return DSH_ERR_STATE;
    prim_t *p = malloc(sizeof *p);
    p->cb = cb; p->upara = upara;
    int ret = hsms_send_primary(smsg->stream, smsg->function, smsg->wbit, smsg->buffer, (size_t)smsg->length, primary_done, p);
    if (ret < 0) free(p);
    return ret;
}

int EngEnable(cb_default_t cb, uint32_t upara)
{
    if (!running) return DSH_ERR_STATE;
    ENG_LOCK();
    if (gem_state == GEM_COMMUNICATING) { ENG_UNLOCK(); return DSH_ERR_STATE; }
    enable_cb = cb;
    enable_upara = upara;
    gem_state = GEM_ENABLING;
    ENG_UNLOCK();
    ev_post(enable_step, NULL, 0);
    return 0;
}

int EngCancelEnable(void)
{
    ENG_LOCK();
    if (!running || gem_state != GEM_ENABLING) { ENG_UNLOCK(); return DSH_ERR_STATE; }
    gem_state = GEM_DISABLED;
    cb_default_t cb = enable_cb;
    uint32_t up = enable_upara;
    ENG_UNLOCK();
    post_cb_default(cb, up, DSH_ERR_CANCEL);
    return 0;
}

int EngDisable(uint32_t ceid, cb_default_t cb, uint32_t upara)
{
    if (!running) return DSH_ERR_STATE;
    ENG_LOCK();
    int was = gem_state;
    ENG_UNLOCK();
    if (was == GEM_COMMUNICATING && eng_event_hook) eng_event_hook(ceid);
    ENG_LOCK();
    gem_state = GEM_DISABLED;
    ENG_UNLOCK();
    post_cb_default(cb, upara, DSH_OK);
    return 0;
}

/* 0 while a host is selected, 1 otherwise */
int EngGetCommDeviceStatus(int device) { (void)device; return eng_selected() ? 0 : 1; }

/* ---- library services ---- */
void DshGetSerialNo(char *bb)
{
    if (bb) strcpy(bb, "dsheng4 stand-in (no serial number)");
}

void DshBeepAccept(void) { fputc('\a', stderr); fflush(stderr); }

void DshSetMemLeakCkFlag(int flag) { leak_check = flag; }

static struct timespec perf[16];
void DshStartPerformanceTimer(int index)
{
    if (index >= 0 && index < 16) clock_gettime(CLOCK_MONOTONIC, &perf[index]);
}

float DshStopPerformanceTimer(int index)
{
    struct timespec t;
    if (index < 0 || index >= 16) return 0;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (float)((t.tv_sec - perf[index].tv_sec) + (t.tv_nsec - perf[index].tv_nsec) / 1e9);
}
