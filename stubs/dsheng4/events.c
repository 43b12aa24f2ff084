/*
 * Engine stand-in, events area: collection events (CE), reports (RP) and alarms (AL) from the
 * CE / RP / AL records of cnf/equip.cnf, the id hooks and the S6F11 event report of EngDisable,
 * and the sends EngNotifyEvent (S6F11 W) and EngNotifyAlarm (S5F1 W) with their end callbacks.
 * Report values are read through the variables area's EngGetV* exports.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#include "eng.h"

/* the variables area's exports (vars.c); weak so that this file links without them */
extern int EngGetVFormat(uint32_t vid, int *fmt) __attribute__((weak));
extern int EngGetVArraySize(uint32_t vid, int *size) __attribute__((weak));
extern int EngGetVVal(uint32_t vid, void *val, int *arraysize) __attribute__((weak));
extern int EngGetVListVid(uint32_t vid, uint32_t *list, int max) __attribute__((weak));
extern int EngGetVName(uint32_t vid, char *name, int *size) __attribute__((weak));

#define NONE 0xFFFFFFFFu

typedef struct { uint32_t id; char *name; int n; uint32_t *vids; } rp_t;
typedef struct { uint32_t id; char *name; int enabled; int n; uint32_t *rpids; } ce_t;
typedef struct { uint32_t id; char *name; int alcd; int enabled; int on_off; uint32_t ce_on, ce_off; char *altx; } al_t;

static rp_t *rps;  static uint32_t *rp_ids; static int n_rp;
static ce_t *ces;  static uint32_t *ce_ids; static int n_ce;
static al_t *als;  static uint32_t *al_ids; static int n_al;

/* the C mirror of DshEngClass.TAL_INFO */
typedef struct {
    uint32_t alid;
    int alcd;
    int aled;
    int on_off;
    uint32_t ceid_on;
    uint32_t ceid_off;
    char *name;
    char *altx;
} TAL_INFO;

static rp_t *find_rp(uint32_t id) { for (int i = 0; i < n_rp; i++) if (rps[i].id == id) return &rps[i]; return NULL; }
static ce_t *find_ce(uint32_t id) { for (int i = 0; i < n_ce; i++) if (ces[i].id == id) return &ces[i]; return NULL; }
static al_t *find_al(uint32_t id) { for (int i = 0; i < n_al; i++) if (als[i].id == id) return &als[i]; return NULL; }

/* ---------------------------------------------------------------- equip.cnf */
static int parse_id(const char *s, uint32_t *id)
{
    char *end;
    unsigned long v = strtoul(s, &end, 0);
    if (*s == 0 || *end || v > 0xFFFFFFFFul) return -1;
    *id = (uint32_t)v;
    return 0;
}

/* ids argv[from..argc-1] into a new array; each must pass check (NULL: any) */
static int parse_ids(int argc, char **argv, int from, uint32_t **out, int (*check)(uint32_t), const char *what,
                     char *err, size_t errlen)
{
    uint32_t *ids = malloc(sizeof *ids * (argc > from ? argc - from : 1));
    for (int i = from; i < argc; i++) {
        if (parse_id(argv[i], &ids[i - from]) < 0) { snprintf(err, errlen, "bad id %s", argv[i]); free(ids); return -1; }
        if (check && !check(ids[i - from])) { snprintf(err, errlen, "%s %s not defined", what, argv[i]); free(ids); return -1; }
    }
    *out = ids;
    return argc - from;
}

static int var_defined(uint32_t vid) { int fmt; return !EngGetVFormat || EngGetVFormat(vid, &fmt) >= 0; }
static int rp_defined(uint32_t id) { return find_rp(id) != NULL; }

/* RP rpid name vid... */
static int cnf_rp(int argc, char **argv, char *err, size_t errlen)
{
    uint32_t id;
    if (argc < 3 || parse_id(argv[1], &id) < 0) { snprintf(err, errlen, "RP needs rpid name vid..."); return -1; }
    if (find_rp(id)) { snprintf(err, errlen, "RP %s twice", argv[1]); return -1; }
    rp_t r = { id, xstrdup(argv[2]), 0, NULL };
    if ((r.n = parse_ids(argc, argv, 3, &r.vids, var_defined, "variable", err, errlen)) < 0) { free(r.name); return -1; }
    rps = realloc(rps, sizeof *rps * (n_rp + 1));
    rp_ids = realloc(rp_ids, sizeof *rp_ids * (n_rp + 1));
    rp_ids[n_rp] = id;
    rps[n_rp++] = r;
    return 0;
}

/* CE ceid name enabled rpid... */
static int cnf_ce(int argc, char **argv, char *err, size_t errlen)
{
    uint32_t id;
    if (argc < 4 || parse_id(argv[1], &id) < 0 || (strcmp(argv[3], "0") && strcmp(argv[3], "1"))) {
        snprintf(err, errlen, "CE needs ceid name enabled(0/1) rpid...");
        return -1;
    }
    if (find_ce(id)) { snprintf(err, errlen, "CE %s twice", argv[1]); return -1; }
    ce_t c = { id, xstrdup(argv[2]), atoi(argv[3]), 0, NULL };
    if ((c.n = parse_ids(argc, argv, 4, &c.rpids, rp_defined, "report", err, errlen)) < 0) { free(c.name); return -1; }
    ces = realloc(ces, sizeof *ces * (n_ce + 1));
    ce_ids = realloc(ce_ids, sizeof *ce_ids * (n_ce + 1));
    ce_ids[n_ce] = id;
    ces[n_ce++] = c;
    return 0;
}

static int parse_ceid(const char *s, uint32_t *id)
{
    if (strcmp(s, "-") == 0) { *id = NONE; return 0; }
    return parse_id(s, id) < 0 || !find_ce(*id) ? -1 : 0;
}

/* AL alid name alcd enabled ceid_on ceid_off altx */
static int cnf_al(int argc, char **argv, char *err, size_t errlen)
{
    uint32_t id, on, off;
    char *end;
    long alcd = argc == 8 ? strtol(argv[3], &end, 0) : -1;
    if (argc != 8 || parse_id(argv[1], &id) < 0 || alcd < 0 || alcd > 127 || *end
        || (strcmp(argv[4], "0") && strcmp(argv[4], "1"))) {
        snprintf(err, errlen, "AL needs alid name alcd(0-127) enabled(0/1) ceid_on ceid_off altx");
        return -1;
    }
    if (parse_ceid(argv[5], &on) < 0 || parse_ceid(argv[6], &off) < 0) { snprintf(err, errlen, "AL %s: event not defined", argv[1]); return -1; }
    if (strlen(argv[7]) > 40) { snprintf(err, errlen, "AL %s: ALTX longer than 40", argv[1]); return -1; }
    if (find_al(id)) { snprintf(err, errlen, "AL %s twice", argv[1]); return -1; }
    als = realloc(als, sizeof *als * (n_al + 1));
    al_ids = realloc(al_ids, sizeof *al_ids * (n_al + 1));
    al_ids[n_al] = id;
    als[n_al++] = (al_t){ id, xstrdup(argv[2]), (int)alcd, atoi(argv[4]), 0, on, off, xstrdup(argv[7]) };
    return 0;
}

static void clear_events(void)
{
    for (int i = 0; i < n_rp; i++) { free(rps[i].name); free(rps[i].vids); }
    for (int i = 0; i < n_ce; i++) { free(ces[i].name); free(ces[i].rpids); }
    for (int i = 0; i < n_al; i++) { free(als[i].name); free(als[i].altx); }
    free(rps); free(rp_ids); free(ces); free(ce_ids); free(als); free(al_ids);
    rps = NULL; rp_ids = NULL; ces = NULL; ce_ids = NULL; als = NULL; al_ids = NULL;
    n_rp = n_ce = n_al = 0;
}

static int ce_defined(uint32_t ceid)
{
    ENG_LOCK();
    int r = find_ce(ceid) != NULL;
    ENG_UNLOCK();
    return r;
}

static void event_report(uint32_t ceid);

__attribute__((constructor)) static void events_init(void)
{
    cnf_register("RP", cnf_rp);
    cnf_register("CE", cnf_ce);
    cnf_register("AL", cnf_al);
    eng_register_clear(clear_events);
    eng_ce_defined_hook = ce_defined;
    eng_event_hook = event_report;
}

/* ---------------------------------------------------------------- collection events */
int EngGetCeCount(void) { return n_ce; }
int EngGetCeList(uint32_t **list) { if (list == NULL) return DSH_ERR_PARAM; *list = ce_ids; return n_ce; }

int EngGetCeName(uint32_t ceid, char *name)
{
    ENG_LOCK();
    ce_t *c = find_ce(ceid);
    if (c && name) copy_text(name, c->name, NULL);
    ENG_UNLOCK();
    return c ? DSH_OK : DSH_ERR_NOT_FOUND;
}

int EngGetCeEnabled(uint32_t ceid)
{
    ENG_LOCK();
    ce_t *c = find_ce(ceid);
    int r = c ? c->enabled : DSH_ERR_NOT_FOUND;
    ENG_UNLOCK();
    return r;
}

int EngSetCeEnabled(uint32_t ceid, int on_off)
{
    ENG_LOCK();
    ce_t *c = find_ce(ceid);
    if (c) c->enabled = on_off != 0;
    ENG_UNLOCK();
    return c ? DSH_OK : DSH_ERR_NOT_FOUND;
}

int EngGetCeRpCount(uint32_t ceid)
{
    ENG_LOCK();
    ce_t *c = find_ce(ceid);
    int r = c ? c->n : DSH_ERR_NOT_FOUND;
    ENG_UNLOCK();
    return r;
}

/* the report linked at order, or NULL */
static rp_t *ce_rp(uint32_t ceid, int order)
{
    ce_t *c = find_ce(ceid);
    return c && order >= 0 && order < c->n ? find_rp(c->rpids[order]) : NULL;
}

int EngGetCeRpid(uint32_t ceid, int order, uint32_t *rpid)
{
    ENG_LOCK();
    rp_t *r = ce_rp(ceid, order);
    if (r && rpid) *rpid = r->id;
    ENG_UNLOCK();
    return r ? DSH_OK : DSH_ERR_PARAM;
}

int EngGetCeAllRpid(uint32_t ceid, uint32_t *rpid)
{
    ENG_LOCK();
    ce_t *c = find_ce(ceid);
    if (c && rpid) memcpy(rpid, c->rpids, sizeof *rpid * c->n);
    int r = c ? c->n : DSH_ERR_NOT_FOUND;
    ENG_UNLOCK();
    return r;
}

int EngGetCeRpName(uint32_t ceid, int order, char *rpname)
{
    ENG_LOCK();
    rp_t *r = ce_rp(ceid, order);
    if (r && rpname) copy_text(rpname, r->name, NULL);
    ENG_UNLOCK();
    return r ? DSH_OK : DSH_ERR_PARAM;
}

/* ---------------------------------------------------------------- reports */
int EngGetRpCount(void) { return n_rp; }
int EngGetRpList(uint32_t **list) { if (list == NULL) return DSH_ERR_PARAM; *list = rp_ids; return n_rp; }

int EngGetRpName(uint32_t rpid, char *name)
{
    ENG_LOCK();
    rp_t *r = find_rp(rpid);
    if (r && name) copy_text(name, r->name, NULL);
    ENG_UNLOCK();
    return r ? DSH_OK : DSH_ERR_NOT_FOUND;
}

int EngGetRpVCount(uint32_t rpid)
{
    ENG_LOCK();
    rp_t *r = find_rp(rpid);
    int n = r ? r->n : DSH_ERR_NOT_FOUND;
    ENG_UNLOCK();
    return n;
}

int EngGetRpVid(uint32_t rpid, int order, uint32_t *vid)
{
    ENG_LOCK();
    rp_t *r = find_rp(rpid);
    int ok = r && order >= 0 && order < r->n;
    if (ok && vid) *vid = r->vids[order];
    ENG_UNLOCK();
    return ok ? DSH_OK : DSH_ERR_PARAM;
}

int EngGetRpAllVid(uint32_t rpid, uint32_t *vid)
{
    ENG_LOCK();
    rp_t *r = find_rp(rpid);
    if (r && vid) memcpy(vid, r->vids, sizeof *vid * r->n);
    int n = r ? r->n : DSH_ERR_NOT_FOUND;
    ENG_UNLOCK();
    return n;
}

int EngGetRpVName(uint32_t rpid, int order, char *vname)
{
    uint32_t vid;
    int size = 1024;
    if (EngGetRpVid(rpid, order, &vid) < 0) return DSH_ERR_PARAM;
    if (!EngGetVName || vname == NULL) return DSH_ERR_NOT_FOUND;
    return EngGetVName(vid, vname, &size) < 0 ? DSH_ERR_NOT_FOUND : DSH_OK;
}

/* ---------------------------------------------------------------- alarms */
int EngGetAlCount(void) { return n_al; }
int EngGetAlList(uint32_t **list) { if (list == NULL) return DSH_ERR_PARAM; *list = al_ids; return n_al; }

int EngGetAlName(uint32_t alid, char *name)
{
    ENG_LOCK();
    al_t *a = find_al(alid);
    if (a && name) copy_text(name, a->name, NULL);
    ENG_UNLOCK();
    return a ? DSH_OK : DSH_ERR_NOT_FOUND;
}

int EngGetAlEnabled(uint32_t alid)
{
    ENG_LOCK();
    al_t *a = find_al(alid);
    int r = a ? a->enabled : DSH_ERR_NOT_FOUND;
    ENG_UNLOCK();
    return r;
}

int EngSetAlEnabled(uint32_t alid, int on_off)
{
    ENG_LOCK();
    al_t *a = find_al(alid);
    if (a) a->enabled = on_off != 0;
    ENG_UNLOCK();
    return a ? DSH_OK : DSH_ERR_NOT_FOUND;
}

unsigned char EngGetAlcd(uint32_t alid)
{
    ENG_LOCK();
    al_t *a = find_al(alid);
    unsigned char r = a ? (unsigned char)a->alcd : 0;
    ENG_UNLOCK();
    return r;
}

int EngGetAltx(uint32_t alid, char *altx)
{
    ENG_LOCK();
    al_t *a = find_al(alid);
    if (a && altx) copy_text(altx, a->altx, NULL);
    ENG_UNLOCK();
    return a ? DSH_OK : DSH_ERR_NOT_FOUND;
}

uint32_t EngGetAlCeOn(uint32_t alid)
{
    ENG_LOCK();
    al_t *a = find_al(alid);
    uint32_t r = a ? a->ce_on : NONE;
    ENG_UNLOCK();
    return r;
}

uint32_t EngGetAlCeOff(uint32_t alid)
{
    ENG_LOCK();
    al_t *a = find_al(alid);
    uint32_t r = a ? a->ce_off : NONE;
    ENG_UNLOCK();
    return r;
}

int EngGetAlInfo(uint32_t alid, TAL_INFO *info)
{
    if (info == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    al_t *a = find_al(alid);
    if (a) *info = (TAL_INFO){ a->id, a->alcd, a->enabled, a->on_off, a->ce_on, a->ce_off, xstrdup(a->name), xstrdup(a->altx) };
    ENG_UNLOCK();
    return a ? DSH_OK : DSH_ERR_NOT_FOUND;
}

void DshFreeTAL_INFO(TAL_INFO *info)
{
    if (info == NULL) return;
    free(info->name);
    free(info->altx);
    info->name = info->altx = NULL;
}

/* ---------------------------------------------------------------- sends */
/* one variable's current value in its format (a list: its member variables, nested) */
static void sw_value(sw_t *w, uint32_t vid)
{
    int fmt = F_L, size = 0;
    if (!EngGetVFormat || EngGetVFormat(vid, &fmt) < 0) { sw_list(w, 0); return; }
    if (fmt == F_L) {
        int n = EngGetVListVid(vid, NULL, 0);
        uint32_t *ids = malloc(sizeof *ids * (n > 0 ? n : 1));
        n = n > 0 ? EngGetVListVid(vid, ids, n) : 0;
        sw_list(w, n > 0 ? n : 0);
        for (int i = 0; i < n; i++) sw_value(w, ids[i]);
        free(ids);
        return;
    }
    EngGetVArraySize(vid, &size);
    if (size < 0) size = 0;
    void *buf = calloc((size_t)size + 1, 8);
    EngGetVVal(vid, buf, &size);
    sw_raw(w, fmt, buf, size > 0 ? size : 0);
    free(buf);
}

/* S6F11: <L[3] DATAID CEID <L[n] <L[2] RPID <L[m] value...>>...>> (call with ENG_LOCK) */
static void s6f11_body(sw_t *w, ce_t *c)
{
    sw_list(w, 3);
    sw_id(w, 10, eng_next_dataid());
    sw_id(w, 9, c->id);
    sw_list(w, c->n);
    for (int i = 0; i < c->n; i++) {
        rp_t *r = find_rp(c->rpids[i]);
        sw_list(w, 2);
        sw_id(w, 8, r->id);
        sw_list(w, r->n);
        for (int j = 0; j < r->n; j++) sw_value(w, r->vids[j]);
    }
}

typedef struct { cb_id_t cb; uint32_t id, upara; int status; } end_t;

static void run_end(void *p)
{
    end_t *e = p;
    if (e->cb && ev_may_call()) e->cb(e->status, e->id, e->upara);
    free(e);
}

static void send_done(int status, int s, int f, const uint8_t *body, size_t len, void *ctx)
{
    (void)s; (void)f; (void)body; (void)len;
    end_t *e = ctx;
    e->status = status;
    run_end(e);
}

/* sends body as SsFf W, or ends at once with status (< 0) */
static int notify(int status, int s, int f, sw_t *w, cb_id_t cb, uint32_t id, uint32_t upara)
{
    end_t *e = malloc(sizeof *e);
    *e = (end_t){ cb, id, upara, status };
    if (status < 0) ev_post(run_end, e, 0);
    else hsms_send_primary(s, f, 1, w->buf, w->len, send_done, e);
    sw_free(w);
    return DSH_OK;
}

/* the end status of a send that may go out when enabled */
static int send_state(int enabled)
{
    return !enabled ? DSH_ERR_DISABLED : !eng_selected() ? DSH_ERR_NOT_SELECTED
         : !eng_communicating() ? DSH_ERR_DISABLED : DSH_OK;
}

int EngNotifyEvent(uint32_t ceid, cb_id_t cb, uint32_t upara)
{
    sw_t w;
    if (!eng_running()) return DSH_ERR_STATE;
    ENG_LOCK();
    ce_t *c = find_ce(ceid);
    if (c == NULL) { ENG_UNLOCK(); return DSH_ERR_NOT_FOUND; }
    int st = send_state(c->enabled);
    sw_init(&w);
    if (st == DSH_OK) s6f11_body(&w, c);
    ENG_UNLOCK();
    return notify(st, 6, 11, &w, cb, ceid, upara);
}

/* EngDisable's event report: S6F11 of ceid, no end callback */
static void event_report(uint32_t ceid)
{
    sw_t w;
    ENG_LOCK();
    ce_t *c = find_ce(ceid);
    int st = c ? send_state(c->enabled) : DSH_ERR_NOT_FOUND;
    sw_init(&w);
    if (st == DSH_OK) s6f11_body(&w, c);
    ENG_UNLOCK();
    if (st == DSH_OK) hsms_send_primary(6, 11, 1, w.buf, w.len, NULL, NULL);
    else eng_log("event report of CEID %u not sent (%d)", ceid, st);
    sw_free(&w);
}

int EngNotifyAlarm(uint32_t alid, int on_off, cb_id_t cb, uint32_t upara)
{
    sw_t w;
    if (!eng_running()) return DSH_ERR_STATE;
    ENG_LOCK();
    al_t *a = find_al(alid);
    if (a == NULL) { ENG_UNLOCK(); return DSH_ERR_NOT_FOUND; }
    a->on_off = on_off != 0;
    int st = send_state(a->enabled);
    sw_init(&w);
    if (st == DSH_OK) {
        sw_list(&w, 3);
        sw_num(&w, F_B, a->alcd | (a->on_off ? 0x80 : 0));
        sw_id(&w, 0, a->id);
        sw_ascii(&w, a->altx);
    }
    ENG_UNLOCK();
    return notify(st, 5, 1, &w, cb, alid, upara);
}
