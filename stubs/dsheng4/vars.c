/*
 * Engine stand-in, variables area: the variable table of cnf/equip.cnf (SV, EC, DV and plain V:
 * name, format, units, min, max, nominal and current value, linked ids of a list), the exports
 * the variable windows call, traces (TRACE window, host S2F23; the engine sends S6F1) and limits
 * (LIMIT window, host S2F45 / S2F46).
 * Values are raw native elements of the variable's format (A: characters, L: no data).
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include "eng.h"

#define VERR_MIN -2                     /* an element below min */
#define VERR_MAX -3                     /* an element above max */

enum { K_EC, K_SV, K_DV, K_V, K_ANY };
static const char *kind_names[] = { "EC", "SV", "DV", "V" };

/* ---- C mirrors of the library's structs (same field order) ---- */
typedef struct {                        /* TLIMIT_INFO */
    uint32_t vid;
    int format;
    int asize;
    int count;
    int *limit_id;
    void *upperdb;
    void *lowerdb;
} TLIMIT_INFO;

typedef struct { int count; TLIMIT_INFO *list; } TLIMIT_LIST;

typedef struct {                        /* TLIMIT_ERR_INFO */
    uint32_t vid;
    int lvack;
    int count;
    int *limit_id;
    int *limitack;
} TLIMIT_ERR_INFO;

typedef struct { int vlaack; int count; TLIMIT_ERR_INFO *list; } TLIMIT_ERR_LIST;

typedef struct {                        /* TTRACE_INFO */
    char *trid;
    char *dsper;
    int dsper_time;
    int totsmp;
    int repgsz;
    int svid_count;
    uint32_t *svid_list;
} TTRACE_INFO;

/* ---- the variable table ---- */
typedef struct {
    uint32_t id;
    int kind;
    char *name, *units;
    int fmt;
    int max_size;                       /* elements the value may hold; 0 = any */
    uint8_t *val; int n;                /* current value */
    uint8_t *nom; int nom_n;            /* nominal (initial) value */
    int has_min, has_max;
    uint8_t min[8], max[8];
    uint32_t *links; int nlinks;        /* format L: the linked ids */
    int clock;                          /* reads as the engine's time "YYYYMMDDhhmmsscc" */
    TLIMIT_INFO lim;                    /* lim.count 0 = no limits */
} var_t;

static var_t *vars;
static int n_vars, cap_vars;
static uint32_t *id_lists[K_ANY + 1];   /* EngGetXxList: the engine's own arrays */

static var_t *find(int kind, uint32_t id)
{
    for (int i = 0; i < n_vars; i++)
        if (vars[i].id == id && (kind == K_ANY || vars[i].kind == kind)) return &vars[i];
    return NULL;
}

static int numeric(int fmt) { return fmt != F_L && fmt != F_A && fmt != F_B && fmt != F_BOOL && fmt_size(fmt) > 0; }

/* one element as a number, for min / max / limit comparisons */
static long double elem(int fmt, const void *p)
{
    switch (fmt) {
    case F_I1: return *(const int8_t *)p;
    case F_I2: return *(const int16_t *)p;
    case F_I4: return *(const int32_t *)p;
    case F_I8: return *(const int64_t *)p;
    case F_U2: return *(const uint16_t *)p;
    case F_U4: return *(const uint32_t *)p;
    case F_U8: return *(const uint64_t *)p;
    case F_F4: return *(const float *)p;
    case F_F8: return *(const double *)p;
    }
    return *(const uint8_t *)p;         /* B, BOOLEAN, U1 */
}

/* text -> one element of fmt; <0 when it is not a number of the format */
static int parse_elem(int fmt, const char *s, uint8_t *out)
{
    char *end;
    if (fmt == F_BOOL && (strcmp(s, "True") == 0 || strcmp(s, "False") == 0)) { out[0] = s[0] == 'T'; return 0; }
    if (fmt == F_F4 || fmt == F_F8) {
        double d = strtod(s, &end);
        if (*end || end == s) return -1;
        if (fmt == F_F4) { float f = (float)d; memcpy(out, &f, 4); } else memcpy(out, &d, 8);
        return 0;
    }
    int64_t v = (int64_t)(s[0] == '-' ? (uint64_t)strtoll(s, &end, 0) : strtoull(s, &end, 0));
    if (*end || end == s) return -1;
    if (fmt == F_BOOL) v = v != 0;
    memcpy(out, &v, fmt_size(fmt));    /* little-endian: the low bytes */
    return 0;
}

static void clock_text(char *b)
{
    struct timespec ts;
    struct tm tm;
    char t[80];
    clock_gettime(CLOCK_REALTIME, &ts);
    localtime_r(&ts.tv_sec, &tm);
    snprintf(t, sizeof t, "%04d%02d%02d%02d%02d%02d%02ld", tm.tm_year + 1900, tm.tm_mon + 1, tm.tm_mday,
             tm.tm_hour, tm.tm_min, tm.tm_sec, ts.tv_nsec / 10000000);
    memcpy(b, t, 16);
    b[16] = 0;
}

/* the current value: data and element count (the clock's text into tmp) */
static const uint8_t *cur_value(var_t *v, int *n, char *tmp)
{
    if (v->clock) { clock_text(tmp); *n = 16; return (const uint8_t *)tmp; }
    *n = v->n;
    return v->val;
}

/* the variable's current value as a SECS-II item (a list holds its linked variables) */
static void put_value(sw_t *w, var_t *v, int depth)
{
    char tmp[20];
    int n;
    if (v->fmt == F_L) {
        sw_list(w, depth < 8 ? v->nlinks : 0);
        for (int i = 0; depth < 8 && i < v->nlinks; i++) {
            var_t *x = find(K_ANY, v->links[i]);
            if (x) put_value(w, x, depth + 1); else sw_list(w, 0);
        }
        return;
    }
    const uint8_t *d = cur_value(v, &n, tmp);
    if (v->fmt == F_A) sw_ascii_n(w, (const char *)d, n);
    else sw_raw(w, v->fmt, d, n);
}

/* ---- equip.cnf: SV|EC|DV|V id name format size units min max value... ; SVCLOCK id ---- */
static int cnf_var(int argc, char **argv, char *err, size_t errlen)
{
    int kind;
    for (kind = 0; kind < K_ANY && strcmp(argv[0], kind_names[kind]) != 0; kind++) ;
    if (argc < 8) { snprintf(err, errlen, "%s: expected id name format size units min max value...", argv[0]); return -1; }
    char *end;
    uint32_t id = (uint32_t)strtoul(argv[1], &end, 0);
    int fmt = fmt_from_name(argv[3]);
    if (*end || fmt < 0) { snprintf(err, errlen, "%s %s: bad id or format %s", argv[0], argv[1], argv[3]); return -1; }
    if (find(K_ANY, id)) { snprintf(err, errlen, "%s %s: id defined twice", argv[0], argv[1]); return -1; }
    if (n_vars == cap_vars) { cap_vars = cap_vars ? cap_vars * 2 : 64; vars = realloc(vars, cap_vars * sizeof *vars); }
    var_t *v = &vars[n_vars];
    memset(v, 0, sizeof *v);
    v->id = id;
    v->kind = kind;
    v->fmt = fmt;
    v->name = xstrdup(argv[2]);
    v->max_size = atoi(argv[4]);
    v->units = xstrdup(strcmp(argv[5], "-") == 0 ? "" : argv[5]);
    int es = fmt_size(fmt), nv = argc - 8, bad = 0;
    if (strcmp(argv[6], "-") != 0) { v->has_min = 1; bad |= parse_elem(fmt, argv[6], v->min); }
    if (strcmp(argv[7], "-") != 0) { v->has_max = 1; bad |= parse_elem(fmt, argv[7], v->max); }
    if (fmt == F_L) {
        v->links = malloc((nv + 1) * sizeof *v->links);
        for (int i = 0; i < nv; i++) v->links[v->nlinks++] = (uint32_t)strtoul(argv[8 + i], NULL, 0);
    } else if (fmt == F_A) {
        v->nom_n = nv ? (int)strlen(argv[8]) : 0;
        v->nom = (uint8_t *)xstrdup(nv ? argv[8] : "");
    } else {
        v->nom = calloc(nv + 1, es);
        for (int i = 0; i < nv; i++) bad |= parse_elem(fmt, argv[8 + i], v->nom + (size_t)i * es);
        v->nom_n = nv;
    }
    if (bad) { snprintf(err, errlen, "%s %s: a value is not %s", argv[0], argv[1], argv[3]); free(v->name); free(v->units); free(v->nom); free(v->links); return -1; }
    v->val = malloc((size_t)v->nom_n * (es ? es : 1) + 1);
    memcpy(v->val, v->nom ? v->nom : (uint8_t *)"", (size_t)v->nom_n * (es ? es : 1));
    v->n = v->nom_n;
    n_vars++;
    return 0;
}

static int cnf_clock(int argc, char **argv, char *err, size_t errlen)
{
    var_t *v = argc == 2 ? find(K_SV, (uint32_t)strtoul(argv[1], NULL, 0)) : NULL;
    if (v == NULL || v->fmt != F_A) { snprintf(err, errlen, "SVCLOCK: expected the id of an A SV defined above"); return -1; }
    v->clock = 1;
    return 0;
}

/* ---- traces ---- */
typedef struct {
    TTRACE_INFO def;
    int running;
    uint32_t gen;                       /* of the running trace's timer */
    int smpln;                          /* samples taken */
    sw_t group;                         /* values of the samples not yet sent */
    int in_group;
} trace_t;

static trace_t *traces;
static int n_traces, cap_traces;
static char **tr_list;                  /* EngGetTrList: the engine's own array */
static uint32_t trace_gen;

static trace_t *find_trace(const char *trid)
{
    for (int i = 0; trid && i < n_traces; i++)
        if (strcmp(traces[i].def.trid, trid) == 0) return &traces[i];
    return NULL;
}

static void free_trace_info(TTRACE_INFO *t)
{
    free(t->trid);
    free(t->dsper);
    free(t->svid_list);
    memset(t, 0, sizeof *t);
}

static void copy_trace_info(TTRACE_INFO *dst, const TTRACE_INFO *src)
{
    *dst = *src;
    dst->trid = xstrdup(src->trid);
    dst->dsper = xstrdup(src->dsper);
    dst->svid_count = src->svid_count > 0 ? src->svid_count : 0;
    dst->svid_list = malloc((dst->svid_count + 1) * sizeof(uint32_t));
    if (dst->svid_count) memcpy(dst->svid_list, src->svid_list, dst->svid_count * sizeof(uint32_t));
}

static void stop_trace(trace_t *t)
{
    t->running = 0;
    sw_free(&t->group);
    t->in_group = 0;
}

static trace_t *add_trace(const char *trid)
{
    if (n_traces == cap_traces) { cap_traces = cap_traces ? cap_traces * 2 : 16; traces = realloc(traces, cap_traces * sizeof *traces); }
    trace_t *t = &traces[n_traces++];
    memset(t, 0, sizeof *t);
    t->def.trid = xstrdup(trid);
    t->def.dsper = xstrdup("");
    t->def.svid_list = malloc(sizeof(uint32_t));
    return t;
}

int DshDsperToBin(const char *dsper)
{
    char d[7];
    size_t n = dsper ? strlen(dsper) : 0;
    if (n < 6) return dsper ? atoi(dsper) : 0;
    memcpy(d, dsper, 6);
    d[6] = 0;
    long v = atol(d);
    return (int)(v / 10000 * 3600 + v / 100 % 100 * 60 + v % 100);
}

static int trace_period_ms(trace_t *t) { return (t->def.dsper_time > 0 ? t->def.dsper_time : 1) * 1000; }

static void append(sw_t *w, const void *d, size_t n)
{
    if (w->len + n > w->cap) { w->cap = (w->len + n) * 2; w->buf = realloc(w->buf, w->cap); }
    memcpy(w->buf + w->len, d, n);
    w->len += n;
}

/* one sample of a running trace (event thread); S6F1 after each group and the last sample */
static void trace_tick(void *ctx)
{
    uint32_t gen = (uint32_t)(uintptr_t)ctx;
    sw_t m;
    sw_init(&m);
    ENG_LOCK();
    trace_t *t = NULL;
    for (int i = 0; i < n_traces; i++) if (traces[i].running && traces[i].gen == gen) t = &traces[i];
    if (t == NULL) { ENG_UNLOCK(); return; }
    t->smpln++;
    for (int i = 0; i < t->def.svid_count; i++) {
        var_t *v = find(K_SV, t->def.svid_list[i]);
        if (v) put_value(&t->group, v, 0); else sw_list(&t->group, 0);
    }
    t->in_group++;
    int last = t->smpln >= t->def.totsmp;
    if (t->in_group >= t->def.repgsz || last) {
        char stime[20];
        clock_text(stime);
        sw_list(&m, 4);
        sw_ascii(&m, t->def.trid);
        sw_num(&m, F_U2, t->smpln);
        sw_ascii(&m, stime);
        sw_list(&m, t->in_group * t->def.svid_count);
        append(&m, t->group.buf, t->group.len);
        sw_free(&t->group);
        t->in_group = 0;
    }
    if (last) stop_trace(t);
    else ev_post(trace_tick, ctx, trace_period_ms(t));
    ENG_UNLOCK();
    if (m.len) hsms_send_primary(6, 1, 1, m.buf, m.len, NULL, NULL);
    sw_free(&m);
}

int EngGetTraceCount(void) { return n_traces; }

int EngGetTrList(char ***list)
{
    ENG_LOCK();
    tr_list = realloc(tr_list, (n_traces + 1) * sizeof *tr_list);
    for (int i = 0; i < n_traces; i++) tr_list[i] = traces[i].def.trid;
    if (list) *list = tr_list;
    int n = n_traces;
    ENG_UNLOCK();
    return n;
}

int EngAllocTrInfo(const char *trid, int *index)
{
    if (trid == NULL || *trid == 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    int ret = find_trace(trid) ? DSH_ERR_PARAM : 0;
    if (ret == 0) { add_trace(trid); if (index) *index = n_traces - 1; }
    ENG_UNLOCK();
    return ret;
}

int EngSetTrInfo(TTRACE_INFO *info)
{
    if (info == NULL || info->trid == NULL || *info->trid == 0 || info->svid_count < 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    for (int i = 0; i < info->svid_count; i++)
        if (find(K_SV, info->svid_list[i]) == NULL) { ENG_UNLOCK(); return DSH_ERR_NOT_FOUND; }
    trace_t *t = find_trace(info->trid);
    if (t == NULL) t = add_trace(info->trid);
    stop_trace(t);
    free_trace_info(&t->def);
    copy_trace_info(&t->def, info);
    t->def.dsper_time = DshDsperToBin(t->def.dsper);
    ENG_UNLOCK();
    return 0;
}

int EngGetTrInfo(const char *trid, TTRACE_INFO *info)
{
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    ENG_LOCK();
    trace_t *t = find_trace(trid);
    if (t) copy_trace_info(info, &t->def);
    ENG_UNLOCK();
    return t ? 0 : DSH_ERR_NOT_FOUND;
}

int EngDelTrInfo(const char *trid)
{
    ENG_LOCK();
    trace_t *t = find_trace(trid);
    if (t) {
        stop_trace(t);
        free_trace_info(&t->def);
        memmove(t, t + 1, (size_t)(traces + n_traces - t - 1) * sizeof *t);
        n_traces--;
    }
    ENG_UNLOCK();
    return t ? 0 : DSH_ERR_NOT_FOUND;
}

int EngEnableTrace(const char *trid)
{
    ENG_LOCK();
    trace_t *t = find_trace(trid);
    int ret = t == NULL ? DSH_ERR_NOT_FOUND : (t->def.svid_count < 1 || t->def.totsmp < 1) ? DSH_ERR_PARAM : 0;
    if (ret == 0) {
        stop_trace(t);
        t->running = 1;
        t->smpln = 0;
        t->gen = ++trace_gen;
        if (t->def.repgsz < 1) t->def.repgsz = 1;
        ev_post(trace_tick, (void *)(uintptr_t)t->gen, trace_period_ms(t));
        eng_log("trace %s started: every %d s, %d samples", t->def.trid, trace_period_ms(t) / 1000, t->def.totsmp);
    }
    ENG_UNLOCK();
    return ret;
}

int DshInitTTRACE_INFO(TTRACE_INFO *info, const char *trid, const char *dsper, int totsmp, int repgsz, int svid_count)
{
    if (info == NULL) return DSH_ERR_PARAM;
    info->trid = xstrdup(trid);
    info->dsper = xstrdup(dsper);
    info->dsper_time = DshDsperToBin(dsper);
    info->totsmp = totsmp;
    info->repgsz = repgsz;
    info->svid_count = svid_count > 0 ? svid_count : 0;
    info->svid_list = calloc(info->svid_count + 1, sizeof(uint32_t));
    return 0;
}

int DshPutTTRACE_INFO(TTRACE_INFO *info, int order, uint32_t svid)
{
    if (info == NULL || order < 0 || order >= info->svid_count) return DSH_ERR_PARAM;
    info->svid_list[order] = svid;
    return 0;
}

void DshFreeTTRACE_INFO(TTRACE_INFO *info) { if (info) free_trace_info(info); }

/* an A item, or a number kept as its decimal text */
static char *text_or_number(sr_t *r)
{
    int64_t v;
    char b[24];
    char *s = sr_ascii(r);
    if (s || sr_num(r, &v) < 0) return s;
    snprintf(b, sizeof b, "%lld", (long long)v);
    return xstrdup(b);
}

int DshDecodeS2F23(DSHMSG *msg, TTRACE_INFO *info)
{
    if (msg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    sr_t r;
    int64_t totsmp, repgsz;
    sr_init(&r, msg->buffer, (size_t)msg->length);
    if (sr_list(&r) != 5) return DSH_ERR_PARAM;
    info->trid = text_or_number(&r);
    info->dsper = info->trid ? sr_ascii(&r) : NULL;
    int n = info->dsper && sr_num(&r, &totsmp) == 0 && sr_num(&r, &repgsz) == 0 ? sr_list(&r) : -1;
    if (n < 0) { free_trace_info(info); return DSH_ERR_PARAM; }
    info->dsper_time = DshDsperToBin(info->dsper);
    info->totsmp = (int)totsmp;
    info->repgsz = (int)repgsz;
    info->svid_list = malloc((n + 1) * sizeof(uint32_t));
    for (info->svid_count = 0; info->svid_count < n; info->svid_count++)
        if (sr_uint(&r, &info->svid_list[info->svid_count]) < 0) { free_trace_info(info); return DSH_ERR_PARAM; }
    return 0;
}

/* body w into buff as the reply stream/function */
static int make_reply(sw_t *w, int stream, int function, DSHMSG *msg, unsigned char *buff, int size)
{
    int len = (int)w->len;
    if (msg == NULL || buff == NULL || len > size) { sw_free(w); return DSH_ERR_PARAM; }
    memcpy(buff, w->buf, len);
    sw_free(w);
    msg->stream = stream;
    msg->function = function;
    msg->length = len;
    return len;
}

int DshMakeS2F23Response(int tiaack, DSHMSG *msg, unsigned char *buff, int size)
{
    sw_t w;
    sw_init(&w);
    sw_num(&w, F_B, tiaack);
    return make_reply(&w, 2, 24, msg, buff, size);
}

/* ---- limits ---- */
void DshInitTLIMIT_INFO(TLIMIT_INFO *info, uint32_t vid, int fmt, int asize, int count)
{
    if (info == NULL) return;
    int es = fmt_size(fmt) ? fmt_size(fmt) : 1;
    if (count < 1) count = 1;
    if (asize < 0) asize = 0;
    info->vid = vid;
    info->format = fmt;
    info->asize = asize;
    info->count = 0;
    info->limit_id = malloc(count * sizeof(int));
    info->upperdb = malloc((size_t)count * (asize ? asize : 1) * es);
    info->lowerdb = malloc((size_t)count * (asize ? asize : 1) * es);
}

int DshPutTLIMIT_INFO(TLIMIT_INFO *info, int limit_id, const void *upper, const void *lower)
{
    if (info == NULL || upper == NULL || lower == NULL) return DSH_ERR_PARAM;
    size_t vs = (size_t)info->asize * fmt_size(info->format), c = info->count + 1;
    info->limit_id = realloc(info->limit_id, c * sizeof(int));
    info->upperdb = realloc(info->upperdb, c * vs + 1);
    info->lowerdb = realloc(info->lowerdb, c * vs + 1);
    info->limit_id[info->count] = limit_id;
    memcpy((uint8_t *)info->upperdb + info->count * vs, upper, vs);
    memcpy((uint8_t *)info->lowerdb + info->count * vs, lower, vs);
    info->count++;
    return 0;
}

void DshFreeTLIMIT_INFO(TLIMIT_INFO *info)
{
    if (info == NULL) return;
    free(info->limit_id);
    free(info->upperdb);
    free(info->lowerdb);
    memset(info, 0, sizeof *info);
}

int DshCopyTLIMIT_INFO(TLIMIT_INFO *dst, const TLIMIT_INFO *src)
{
    if (dst == NULL || src == NULL) return DSH_ERR_PARAM;
    size_t vs = (size_t)src->asize * fmt_size(src->format), c = src->count > 0 ? src->count : 0;
    *dst = *src;
    dst->limit_id = malloc(c * sizeof(int) + 1);
    dst->upperdb = malloc(c * vs + 1);
    dst->lowerdb = malloc(c * vs + 1);
    if (c) {
        memcpy(dst->limit_id, src->limit_id, c * sizeof(int));
        memcpy(dst->upperdb, src->upperdb, c * vs);
        memcpy(dst->lowerdb, src->lowerdb, c * vs);
    }
    return 0;
}

int EngGetVLimitFormat(uint32_t vid, int *fmt)
{
    ENG_LOCK();
    var_t *v = find(K_ANY, vid);
    if (v && fmt) *fmt = v->fmt;
    ENG_UNLOCK();
    return v ? 0 : DSH_ERR_NOT_FOUND;
}

int EngSetVLimit(uint32_t vid, TLIMIT_INFO *info)
{
    if (info == NULL || info->count < 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    var_t *v = find(K_ANY, vid);
    int ret = v == NULL ? DSH_ERR_NOT_FOUND : !numeric(v->fmt) ? DSH_ERR_PARAM : 0;
    if (ret == 0 && info->count > 0) {
        int es = fmt_size(v->fmt);
        if (info->format != v->fmt || info->asize < 1) ret = DSH_ERR_PARAM;
        for (int i = 0; ret == 0 && i < info->count * info->asize; i++)
            if (elem(v->fmt, (uint8_t *)info->lowerdb + (size_t)i * es) > elem(v->fmt, (uint8_t *)info->upperdb + (size_t)i * es))
                ret = DSH_ERR_PARAM;
    }
    if (ret == 0) {
        DshFreeTLIMIT_INFO(&v->lim);
        if (info->count > 0) DshCopyTLIMIT_INFO(&v->lim, info);
        v->lim.vid = vid;
    }
    ENG_UNLOCK();
    return ret;
}

int EngGetVLimit(uint32_t vid, TLIMIT_INFO *info)
{
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    ENG_LOCK();
    var_t *v = find(K_ANY, vid);
    int ret = v == NULL ? DSH_ERR_NOT_FOUND : v->lim.count == 0 ? DSH_ERR_NOT_FOUND : 0;
    if (ret == 0) DshCopyTLIMIT_INFO(info, &v->lim);
    ENG_UNLOCK();
    return ret;
}

int EngDelVLimit(uint32_t vid)
{
    ENG_LOCK();
    var_t *v = find(K_ANY, vid);
    int ret = v == NULL || v->lim.count == 0 ? DSH_ERR_NOT_FOUND : 0;
    if (ret == 0) DshFreeTLIMIT_INFO(&v->lim);
    ENG_UNLOCK();
    return ret;
}

void DshFreeTLIMIT_LIST(TLIMIT_LIST *l)
{
    if (l == NULL) return;
    for (int i = 0; i < l->count; i++) DshFreeTLIMIT_INFO(&l->list[i]);
    free(l->list);
    memset(l, 0, sizeof *l);
}

int DshDecodeS2F45(DSHMSG *msg, TLIMIT_LIST *l)
{
    if (msg == NULL || l == NULL) return DSH_ERR_PARAM;
    memset(l, 0, sizeof *l);
    sr_t r;
    sr_init(&r, msg->buffer, (size_t)msg->length);
    int n = sr_list(&r) == 2 && sr_skip(&r) == 0 ? sr_list(&r) : -1;
    if (n < 0) return DSH_ERR_PARAM;
    l->list = calloc(n + 1, sizeof *l->list);
    for (int i = 0; i < n; i++) {
        TLIMIT_INFO *x = &l->list[l->count];
        uint32_t vid;
        int m = sr_list(&r) == 2 && sr_uint(&r, &vid) == 0 ? sr_list(&r) : -1;
        if (m < 0) goto bad;
        int fmt = F_U4, cnt = 0;
        if (m > 0) {                    /* format and size of the values: the first UPPERDB */
            sr_t p = r;
            int64_t id;
            if (sr_list(&p) != 3 || sr_num(&p, &id) < 0 || sr_peek(&p, &fmt, &cnt) < 0) goto bad;
        } else {
            ENG_LOCK();
            var_t *v = find(K_ANY, vid);
            if (v) fmt = v->fmt;
            ENG_UNLOCK();
        }
        DshInitTLIMIT_INFO(x, vid, fmt, cnt, m);
        l->count++;
        for (int j = 0; j < m; j++) {
            int64_t id;
            int f1, c1, f2, c2;
            if (sr_list(&r) != 3 || sr_num(&r, &id) < 0) goto bad;
            void *up = sr_raw(&r, &f1, &c1), *lo = up ? sr_raw(&r, &f2, &c2) : NULL;
            int ok = lo && f1 == fmt && f2 == fmt && c1 == cnt && c2 == cnt;
            if (ok) DshPutTLIMIT_INFO(x, (int)id, up, lo);
            free(up);
            free(lo);
            if (!ok) goto bad;
        }
    }
    return 0;
bad:
    DshFreeTLIMIT_LIST(l);
    return DSH_ERR_PARAM;
}

void DshInitTLIMIT_ERR_LIST(TLIMIT_ERR_LIST *l, int vlaack, int err_count)
{
    if (l == NULL) return;
    l->vlaack = vlaack;
    l->count = 0;
    l->list = calloc(err_count > 0 ? err_count : 1, sizeof *l->list);
}

void DshFreeTLIMIT_ERR_LIST(TLIMIT_ERR_LIST *l)
{
    if (l == NULL) return;
    for (int i = 0; i < l->count; i++) { free(l->list[i].limit_id); free(l->list[i].limitack); }
    free(l->list);
    memset(l, 0, sizeof *l);
}

int DshMakeS2F45ResponseExt(TLIMIT_ERR_LIST *l, DSHMSG *msg, unsigned char *buff, int size)
{
    if (l == NULL) return DSH_ERR_PARAM;
    sw_t w;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_B, l->vlaack);
    sw_list(&w, l->count);
    for (int i = 0; i < l->count; i++) {
        TLIMIT_ERR_INFO *e = &l->list[i];
        sw_list(&w, 3);
        sw_id(&w, 1, e->vid);
        sw_num(&w, F_B, e->lvack);
        sw_list(&w, e->count);
        for (int j = 0; j < e->count; j++) {
            sw_list(&w, 2);
            sw_num(&w, F_B, e->limit_id[j]);
            sw_num(&w, F_B, e->limitack[j]);
        }
    }
    return make_reply(&w, 2, 46, msg, buff, size);
}

/* ---- the variable exports: the same set for each kind (the V ones see every kind) ---- */
static int count_kind(int kind)
{
    int n = 0;
    ENG_LOCK();
    for (int i = 0; i < n_vars; i++) if (kind == K_ANY || vars[i].kind == kind) n++;
    ENG_UNLOCK();
    return n;
}

static int list_kind(int kind, uint32_t **list)
{
    int n = 0;
    ENG_LOCK();
    id_lists[kind] = realloc(id_lists[kind], (n_vars + 1) * sizeof(uint32_t));
    for (int i = 0; i < n_vars; i++) if (kind == K_ANY || vars[i].kind == kind) id_lists[kind][n++] = vars[i].id;
    if (list) *list = id_lists[kind];
    ENG_UNLOCK();
    return n;
}

static int get_text(int kind, uint32_t id, int units, char *buf, int *size)
{
    ENG_LOCK();
    var_t *v = find(kind, id);
    if (v) copy_text(buf, units ? v->units : v->name, size);
    ENG_UNLOCK();
    return v ? 0 : DSH_ERR_PARAM;
}

static int get_format(int kind, uint32_t id, int *fmt)
{
    ENG_LOCK();
    var_t *v = find(kind, id);
    if (v && fmt) *fmt = v->fmt;
    ENG_UNLOCK();
    return v ? 0 : DSH_ERR_PARAM;
}

static int get_array_size(int kind, uint32_t id, int *size)
{
    ENG_LOCK();
    var_t *v = find(kind, id);
    if (v && size) *size = v->fmt == F_L ? v->nlinks : v->clock ? 16 : v->n;
    ENG_UNLOCK();
    return v ? 0 : DSH_ERR_PARAM;
}

/* which: 0 value, 1 nominal, 2 min, 3 max */
static int get_data(int kind, uint32_t id, int which, void *buf, int *arraysize)
{
    char tmp[20];
    const uint8_t *d = NULL;
    int n = 0;
    ENG_LOCK();
    var_t *v = find(kind, id);
    if (v == NULL || arraysize == NULL) { ENG_UNLOCK(); return DSH_ERR_PARAM; }
    if (v->fmt != F_L) {
        if (which == 0) d = cur_value(v, &n, tmp);
        else if (which == 1) d = v->nom, n = v->nom_n;
        else if (which == 2 && v->has_min) d = v->min, n = 1;
        else if (which == 3 && v->has_max) d = v->max, n = 1;
    }
    if (n > *arraysize) n = *arraysize > 0 ? *arraysize : 0;
    if (buf && n > 0) memcpy(buf, d, (size_t)n * fmt_size(v->fmt));
    if (buf && v->fmt == F_A && n < *arraysize) ((char *)buf)[n] = 0;
    *arraysize = n;
    ENG_UNLOCK();
    return 0;
}

static int check_data(var_t *v, const void *val, int arraysize)
{
    int es = fmt_size(v->fmt);
    for (int i = 0; numeric(v->fmt) && i < arraysize; i++) {
        long double x = elem(v->fmt, (const uint8_t *)val + (size_t)i * es);
        if (v->has_min && x < elem(v->fmt, v->min)) return VERR_MIN;
        if (v->has_max && x > elem(v->fmt, v->max)) return VERR_MAX;
    }
    return 0;
}

static int check_val(int kind, uint32_t id, const void *val, int arraysize)
{
    ENG_LOCK();
    var_t *v = find(kind, id);
    int ret = v == NULL || val == NULL ? DSH_ERR_PARAM : check_data(v, val, arraysize);
    ENG_UNLOCK();
    return ret;
}

static int set_val(int kind, uint32_t id, const void *val, int arraysize)
{
    ENG_LOCK();
    var_t *v = find(kind, id);
    int ret = v == NULL || val == NULL || v->fmt == F_L || arraysize < (v->fmt == F_A ? 0 : 1)
              || (v->max_size > 0 && arraysize > v->max_size) ? DSH_ERR_PARAM : check_data(v, val, arraysize);
    if (ret == 0) {
        size_t bytes = (size_t)arraysize * fmt_size(v->fmt);
        free(v->val);
        v->val = malloc(bytes + 1);
        memcpy(v->val, val, bytes);
        v->n = arraysize;
    }
    ENG_UNLOCK();
    return ret;
}

static int list_vid(int kind, uint32_t id, uint32_t *buf, int max)
{
    ENG_LOCK();
    var_t *v = find(kind, id);
    int n = v == NULL ? DSH_ERR_PARAM : v->nlinks;
    for (int i = 0; buf && i < n && i < max; i++) buf[i] = v->links[i];
    ENG_UNLOCK();
    return n;
}

#define VAR_EXPORTS(X, K) \
int EngGet##X##Count(void) { return count_kind(K); } \
int EngGet##X##List(uint32_t **list) { return list_kind(K, list); } \
int EngGet##X##Name(uint32_t id, char *buf, int *size) { return get_text(K, id, 0, buf, size); } \
int EngGet##X##Units(uint32_t id, char *buf, int *size) { return get_text(K, id, 1, buf, size); } \
int EngGet##X##Format(uint32_t id, int *fmt) { return get_format(K, id, fmt); } \
int EngGet##X##ArraySize(uint32_t id, int *size) { return get_array_size(K, id, size); } \
int EngGet##X##Val(uint32_t id, void *buf, int *arraysize) { return get_data(K, id, 0, buf, arraysize); } \
int EngGet##X##Nominal(uint32_t id, void *buf, int *arraysize) { return get_data(K, id, 1, buf, arraysize); } \
int EngGet##X##Min(uint32_t id, void *buf, int *arraysize) { return get_data(K, id, 2, buf, arraysize); } \
int EngGet##X##Max(uint32_t id, void *buf, int *arraysize) { return get_data(K, id, 3, buf, arraysize); } \
int EngSet##X##Val(uint32_t id, const void *val, int arraysize) { return set_val(K, id, val, arraysize); } \
int EngCheck##X##Val(uint32_t id, const void *val, int arraysize) { return check_val(K, id, val, arraysize); } \
int EngGet##X##ListVid(uint32_t id, uint32_t *buf, int max) { return list_vid(K, id, buf, max); }

VAR_EXPORTS(Ec, K_EC)
VAR_EXPORTS(Sv, K_SV)
VAR_EXPORTS(Dv, K_DV)
VAR_EXPORTS(V, K_ANY)

/* EngSetReserved*: kind 1 VID, 2 ECID, 3 DVID, 4 SVID */
static int var_defined(int kind, uint32_t id)
{
    ENG_LOCK();
    int k = kind == 2 ? K_EC : kind == 3 ? K_DV : kind == 4 ? K_SV : K_ANY;
    int ret = find(k, id) != NULL;
    ENG_UNLOCK();
    return ret;
}

static void clear_vars(void)
{
    ENG_LOCK();
    for (int i = 0; i < n_vars; i++) {
        var_t *v = &vars[i];
        free(v->name); free(v->units); free(v->val); free(v->nom); free(v->links);
        DshFreeTLIMIT_INFO(&v->lim);
    }
    n_vars = 0;
    for (int i = 0; i < n_traces; i++) { stop_trace(&traces[i]); free_trace_info(&traces[i].def); }
    n_traces = 0;
    ENG_UNLOCK();
}

/* equip.cnf: TRACE trid dsper totsmp repgsz svid... */
static int cnf_trace(int argc, char **argv, char *err, size_t errlen)
{
    if (argc < 6) { snprintf(err, errlen, "TRACE: expected trid dsper totsmp repgsz svid..."); return -1; }
    TTRACE_INFO t;
    DshInitTTRACE_INFO(&t, argv[1], argv[2], atoi(argv[3]), atoi(argv[4]), argc - 5);
    for (int i = 5; i < argc; i++) t.svid_list[i - 5] = (uint32_t)strtoul(argv[i], NULL, 0);
    int ret = find_trace(argv[1]) ? DSH_ERR_PARAM : EngSetTrInfo(&t);
    free_trace_info(&t);
    if (ret < 0) snprintf(err, errlen, "TRACE %s: defined twice, or an SVID is not an SV defined above", argv[1]);
    return ret;
}

__attribute__((constructor)) static void vars_init(void)
{
    for (int k = 0; k < K_ANY; k++) cnf_register(kind_names[k], cnf_var);
    cnf_register("SVCLOCK", cnf_clock);
    cnf_register("TRACE", cnf_trace);
    eng_register_clear(clear_vars);
    eng_var_defined_hook = var_defined;
}
