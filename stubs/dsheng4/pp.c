/*
 * Engine stand-in, area PP: process programs (S7F1/F3/F5/F27/F29), formatted process programs
 * (S7F23/F25) and recipes (S15F3/F5/F7/F9/F13/F17). Three tables (id -> record + state) come from
 * equip.cnf (records PP, FPP, FPPCC, RCP) and from what the program and the host set; the S7/S15
 * bodies are built and decoded with the codec of secs.c.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include "eng.h"

/* ---- C mirrors of the library's structs (field order = C#) ---- */
typedef struct { char *ppid; char *ppbody; } TPP_INFO;
typedef struct { char *ppid; unsigned int length; } TPPINQ_INFO;
typedef struct { int ackc7a; int seqnum; char *errw7; } TPP_PVS;
typedef struct { char *ppid; int count; TPP_PVS *list; } TPP_PVS_LIST;
typedef struct { int fmt; int size; void *value; } TFPP_PPARA;
typedef struct { int ccode_fmt; int ccode_size; void *ccode; int ppara_count; TFPP_PPARA *ppara_list; } TFPP_CCODE;
typedef struct { char *ppid; char *mdln; char *softrev; int ccode_count; TFPP_CCODE *ccode_list; } TFPP_INFO;
typedef struct { char *name; int format; int size; void *value; } TRCP_PARA;
typedef struct { char *rcpid; char *rcpbody; int para_count; TRCP_PARA *para_list; } TRCP_INFO;
typedef struct { int errcode; char *errtext; } TRCP_ERR;
typedef struct { int rmack; int count; TRCP_ERR *list; } TRCP_ERR_INFO;
typedef struct { char *rcpid; int cmd; } TRCP_ACT_INFO;
typedef struct { char *rcpid; char *new_rcpid; } TRCP_RENAME_INFO;
typedef struct { char *rcpid; int seccode; } TRCP_RETRIEVE_INFO;
typedef struct { unsigned int rmspace; TRCP_ERR_INFO err; } TRCP_S15F8_INFO;
typedef struct { int rcpstate; char *rcpver; TRCP_ERR_INFO err; } TRCP_S15F10_INFO;
typedef struct { char *attrid; int format; int size; void *value; } TRCP_ATTR;
typedef struct { char *secnm; int attr_count; TRCP_ATTR *attr_list; } TRCP_SECNM;
typedef struct {
    int q_count; TRCP_SECNM *m_secnm; char *rcpbody;
    int s_count; TRCP_SECNM *secnm_list;
    int rmack; int err_count; TRCP_ERR *err_list;
} TRCP_S15F18_INFO;

/* ---- values: size elements of fmt (chars for A, bytes for B) in native order ---- */
static size_t vbytes(int fmt, int size)
{
    int n = fmt_size(fmt);
    return (size_t)(size > 0 ? size : 0) * (n ? n : 1);
}

static void *vdup(int fmt, int size, const void *v)
{
    size_t n = vbytes(fmt, size);
    char *d = calloc(1, n + 1);
    if (v && n) memcpy(d, v, n);
    return d;
}

static void *grow(void *p, int count, size_t size) { return realloc(p, (size_t)(count > 0 ? count : 1) * size); }

/* ---- copies and frees of the records ---- */
void DshFreeTPP_INFO(TPP_INFO *info)
{
    if (info == NULL) return;
    free(info->ppid); free(info->ppbody);
    memset(info, 0, sizeof *info);
}

static void pp_copy(void *d, const void *s)
{
    TPP_INFO *o = d; const TPP_INFO *i = s;
    o->ppid = xstrdup(i->ppid); o->ppbody = xstrdup(i->ppbody);
}

void DshFreeTFPP_INFO(TFPP_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; i < info->ccode_count && info->ccode_list; i++) {
        TFPP_CCODE *c = &info->ccode_list[i];
        for (int j = 0; j < c->ppara_count && c->ppara_list; j++) free(c->ppara_list[j].value);
        free(c->ppara_list); free(c->ccode);
    }
    free(info->ccode_list); free(info->ppid); free(info->mdln); free(info->softrev);
    memset(info, 0, sizeof *info);
}

static void fpp_copy(void *d, const void *s)
{
    TFPP_INFO *o = d; const TFPP_INFO *i = s;
    o->ppid = xstrdup(i->ppid); o->mdln = xstrdup(i->mdln); o->softrev = xstrdup(i->softrev);
    o->ccode_count = i->ccode_list ? i->ccode_count : 0;
    o->ccode_list = calloc(o->ccode_count > 0 ? o->ccode_count : 1, sizeof *o->ccode_list);
    for (int k = 0; k < o->ccode_count; k++) {
        const TFPP_CCODE *c = &i->ccode_list[k];
        TFPP_CCODE *e = &o->ccode_list[k];
        e->ccode_fmt = c->ccode_fmt; e->ccode_size = c->ccode_size;
        e->ccode = vdup(c->ccode_fmt, c->ccode_size, c->ccode);
        e->ppara_count = c->ppara_list ? c->ppara_count : 0;
        e->ppara_list = calloc(e->ppara_count > 0 ? e->ppara_count : 1, sizeof *e->ppara_list);
        for (int j = 0; j < e->ppara_count; j++) {
            const TFPP_PPARA *p = &c->ppara_list[j];
            e->ppara_list[j].fmt = p->fmt; e->ppara_list[j].size = p->size;
            e->ppara_list[j].value = vdup(p->fmt, p->size, p->value);
        }
    }
}

void DshFreeTRCP_INFO(TRCP_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; i < info->para_count && info->para_list; i++) {
        free(info->para_list[i].name); free(info->para_list[i].value);
    }
    free(info->para_list); free(info->rcpid); free(info->rcpbody);
    memset(info, 0, sizeof *info);
}

static void rcp_copy(void *d, const void *s)
{
    TRCP_INFO *o = d; const TRCP_INFO *i = s;
    o->rcpid = xstrdup(i->rcpid); o->rcpbody = xstrdup(i->rcpbody);
    o->para_count = i->para_list ? i->para_count : 0;
    o->para_list = calloc(o->para_count > 0 ? o->para_count : 1, sizeof *o->para_list);
    for (int k = 0; k < o->para_count; k++) {
        const TRCP_PARA *p = &i->para_list[k];
        o->para_list[k].name = xstrdup(p->name);
        o->para_list[k].format = p->format; o->para_list[k].size = p->size;
        o->para_list[k].value = vdup(p->format, p->size, p->value);
    }
}

/* ---- the tables: every record starts with its id (char *) ---- */
typedef struct {
    size_t rsize;
    void (*copy)(void *d, const void *s);
    void (*free)(void *rec);
    int n;
    char **ids;                 /* EngGet*List hands out this array */
    int *state;
    char *recs;
} tab_t;

#define REC(t, i) ((t)->recs + (size_t)(i) * (t)->rsize)

static tab_t pps = { sizeof(TPP_INFO), pp_copy, (void (*)(void *))DshFreeTPP_INFO, 0, NULL, NULL, NULL };
static tab_t fpps = { sizeof(TFPP_INFO), fpp_copy, (void (*)(void *))DshFreeTFPP_INFO, 0, NULL, NULL, NULL };
static tab_t rcps = { sizeof(TRCP_INFO), rcp_copy, (void (*)(void *))DshFreeTRCP_INFO, 0, NULL, NULL, NULL };

static int tab_find(tab_t *t, const char *id)
{
    if (id == NULL) return -1;
    for (int i = 0; i < t->n; i++) if (strcmp(t->ids[i], id) == 0) return i;
    return -1;
}

/* a new empty record (its texts NULL, read back as "") */
static int tab_add(tab_t *t, const char *id)
{
    int i = t->n++;
    t->ids = grow(t->ids, t->n, sizeof *t->ids);
    t->state = grow(t->state, t->n, sizeof *t->state);
    t->recs = grow(t->recs, t->n, t->rsize);
    t->ids[i] = xstrdup(id);
    t->state[i] = 0;
    memset(REC(t, i), 0, t->rsize);
    *(char **)REC(t, i) = xstrdup(id);
    return i;
}

static void tab_clear(tab_t *t)
{
    for (int i = 0; i < t->n; i++) { t->free(REC(t, i)); free(t->ids[i]); }
    free(t->ids); free(t->state); free(t->recs);
    t->ids = NULL; t->state = NULL; t->recs = NULL; t->n = 0;
}

static int tab_alloc(tab_t *t, const char *id, int *index)
{
    if (id == NULL || *id == 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = tab_find(t, id) >= 0 ? DSH_ERR_PARAM : tab_add(t, id);
    ENG_UNLOCK();
    if (i >= 0 && index) *index = i;
    return i < 0 ? i : DSH_OK;
}

static void tab_put(tab_t *t, const void *rec)
{
    const char *id = *(char *const *)rec;
    int i = tab_find(t, id);
    if (i < 0) i = tab_add(t, id);
    t->free(REC(t, i));
    t->copy(REC(t, i), rec);
}

static int tab_set(tab_t *t, const void *rec)
{
    if (rec == NULL || *(char *const *)rec == NULL || **(char *const *)rec == 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    tab_put(t, rec);
    ENG_UNLOCK();
    return DSH_OK;
}

static int tab_get(tab_t *t, const char *id, void *out)
{
    if (out == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = tab_find(t, id);
    if (i >= 0) t->copy(out, REC(t, i));
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_NOT_FOUND : DSH_OK;
}

static int tab_del(tab_t *t, const char *id)
{
    ENG_LOCK();
    int i = tab_find(t, id);
    if (i >= 0) {
        t->free(REC(t, i));
        free(t->ids[i]);
        t->n--;
        memmove(&t->ids[i], &t->ids[i + 1], (size_t)(t->n - i) * sizeof *t->ids);
        memmove(&t->state[i], &t->state[i + 1], (size_t)(t->n - i) * sizeof *t->state);
        memmove(REC(t, i), REC(t, i + 1), (size_t)(t->n - i) * t->rsize);
    }
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_NOT_FOUND : DSH_OK;
}

static int tab_state(tab_t *t, const char *id, int *get, int set)
{
    ENG_LOCK();
    int i = tab_find(t, id);
    if (i >= 0 && get) *get = t->state[i];
    else if (i >= 0) t->state[i] = set;
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_NOT_FOUND : DSH_OK;
}

static int tab_count(tab_t *t, char ***list)
{
    ENG_LOCK();
    int n = t->n;
    if (list) *list = t->ids;
    ENG_UNLOCK();
    return n;
}

#define TABLE_EXPORTS(Name, tab, T) \
    int EngGet##Name##Count(void) { return tab_count(&tab, NULL); } \
    int EngGet##Name##List(char ***list) { return list ? tab_count(&tab, list) : DSH_ERR_PARAM; } \
    int EngAlloc##Name##Info(const char *id, int *index) { return tab_alloc(&tab, id, index); } \
    int EngSet##Name##Info(T *info) { return tab_set(&tab, info); } \
    int EngGet##Name##Info(const char *id, T *info) { return tab_get(&tab, id, info); } \
    int EngDel##Name##Info(const char *id) { return tab_del(&tab, id); } \
    int EngGet##Name##State(const char *id, int *state) { return state ? tab_state(&tab, id, state, 0) : DSH_ERR_PARAM; } \
    int EngSet##Name##State(const char *id, int state) { return tab_state(&tab, id, NULL, state); }

TABLE_EXPORTS(Pp, pps, TPP_INFO)
TABLE_EXPORTS(Fpp, fpps, TFPP_INFO)
TABLE_EXPORTS(Rcp, rcps, TRCP_INFO)

int EngRenameRcpId(const char *rcpid, const char *new_rcpid)
{
    if (new_rcpid == NULL || *new_rcpid == 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = tab_find(&rcps, rcpid);
    int ret = i < 0 ? DSH_ERR_NOT_FOUND : tab_find(&rcps, new_rcpid) >= 0 ? DSH_ERR_PARAM : DSH_OK;
    if (ret == DSH_OK) {
        char **rid = (char **)REC(&rcps, i);
        free(rcps.ids[i]); rcps.ids[i] = xstrdup(new_rcpid);
        free(*rid); *rid = xstrdup(new_rcpid);
    }
    ENG_UNLOCK();
    return ret;
}

/* ---- builders of the library ---- */
void DshInitPpInfo(TPP_INFO *info, int ppid_fmt, int ppid_size, const char *ppid,
                   int ppbody_fmt, int ppbody_size, const char *ppbody)
{
    info->ppid = vdup(ppid_fmt, ppid_size, ppid);
    info->ppbody = vdup(ppbody_fmt, ppbody_size, ppbody);
}

void DshFreePpInqInfo(TPPINQ_INFO *info)
{
    if (info == NULL) return;
    free(info->ppid);
    memset(info, 0, sizeof *info);
}

void DshInitTPP_PVS_LIST(TPP_PVS_LIST *list, const char *ppid, int err_count)
{
    list->ppid = xstrdup(ppid);
    list->count = 0;
    list->list = calloc(err_count > 0 ? err_count : 1, sizeof *list->list);
}

int DshAddTPP_PVS_LIST(TPP_PVS_LIST *list, int ackc7a, int seqnum, const char *errw7)
{
    if (list == NULL) return DSH_ERR_PARAM;
    list->list = grow(list->list, list->count + 1, sizeof *list->list);
    TPP_PVS *e = &list->list[list->count];
    e->ackc7a = ackc7a; e->seqnum = seqnum; e->errw7 = xstrdup(errw7);
    return list->count++;
}

void DshFreeTPP_PVS_LIST(TPP_PVS_LIST *list)
{
    if (list == NULL) return;
    for (int i = 0; i < list->count && list->list; i++) free(list->list[i].errw7);
    free(list->list); free(list->ppid);
    memset(list, 0, sizeof *list);
}

void DshInitFppInfo(TFPP_INFO *info, const char *ppid, const char *mdln, const char *softrev, int ccode_count)
{
    info->ppid = xstrdup(ppid); info->mdln = xstrdup(mdln); info->softrev = xstrdup(softrev);
    info->ccode_count = 0;
    info->ccode_list = calloc(ccode_count > 0 ? ccode_count : 1, sizeof *info->ccode_list);
}

int DshPutFppCCode(TFPP_INFO *info, int ccode_fmt, int ccode_size, int max_ccode_size,
                   const void *ccode, int ppara_count)
{
    (void)max_ccode_size;
    if (info == NULL) return DSH_ERR_PARAM;
    info->ccode_list = grow(info->ccode_list, info->ccode_count + 1, sizeof *info->ccode_list);
    TFPP_CCODE *c = &info->ccode_list[info->ccode_count];
    c->ccode_fmt = ccode_fmt; c->ccode_size = ccode_size;
    c->ccode = vdup(ccode_fmt, ccode_size, ccode);
    c->ppara_count = 0;
    c->ppara_list = calloc(ppara_count > 0 ? ppara_count : 1, sizeof *c->ppara_list);
    return info->ccode_count++;
}

int DshPutFppPParaInfo(TFPP_INFO *info, int index, int ppara_fmt, int ppara_size,
                       int max_ppara_size, const void *ppara)
{
    (void)max_ppara_size;
    if (info == NULL || index < 0 || index >= info->ccode_count) return DSH_ERR_PARAM;
    TFPP_CCODE *c = &info->ccode_list[index];
    c->ppara_list = grow(c->ppara_list, c->ppara_count + 1, sizeof *c->ppara_list);
    TFPP_PPARA *p = &c->ppara_list[c->ppara_count];
    p->fmt = ppara_fmt; p->size = ppara_size; p->value = vdup(ppara_fmt, ppara_size, ppara);
    return c->ppara_count++;
}

void DshInitRcpInfo(TRCP_INFO *info, const char *rcpspec, const char *rcpbody, int para_count)
{
    info->rcpid = xstrdup(rcpspec); info->rcpbody = xstrdup(rcpbody);
    info->para_count = 0;
    info->para_list = calloc(para_count > 0 ? para_count : 1, sizeof *info->para_list);
}

int DshPutRcpPara(TRCP_INFO *info, const char *rcpparnm, int para_fmt, int para_size, const void *rcpparval)
{
    if (info == NULL) return DSH_ERR_PARAM;
    info->para_list = grow(info->para_list, info->para_count + 1, sizeof *info->para_list);
    TRCP_PARA *p = &info->para_list[info->para_count];
    p->name = xstrdup(rcpparnm); p->format = para_fmt; p->size = para_size;
    p->value = vdup(para_fmt, para_size, rcpparval);
    return info->para_count++;
}

static int err_put(int *count, TRCP_ERR **list, int errcode, const char *errtext)
{
    *list = grow(*list, *count + 1, sizeof **list);
    (*list)[*count].errcode = errcode;
    (*list)[*count].errtext = xstrdup(errtext);
    return (*count)++;
}

static void err_free(int count, TRCP_ERR *list)
{
    for (int i = 0; i < count && list; i++) free(list[i].errtext);
    free(list);
}

void DshInitTRCP_ERR_INFO(TRCP_ERR_INFO *info, int rmack, int errcount)
{
    info->rmack = rmack;
    info->count = 0;
    info->list = calloc(errcount > 0 ? errcount : 1, sizeof *info->list);
}

int DshPutTRCP_ERR_INFO(TRCP_ERR_INFO *info, int errcode, const char *errtext)
{
    return info ? err_put(&info->count, &info->list, errcode, errtext) : DSH_ERR_PARAM;
}

void DshFreeTRCP_ERR_INFO(TRCP_ERR_INFO *info)
{
    if (info == NULL) return;
    err_free(info->count, info->list);
    memset(info, 0, sizeof *info);
}

static void secnm_free(TRCP_SECNM *s)
{
    for (int i = 0; i < s->attr_count && s->attr_list; i++) {
        free(s->attr_list[i].attrid); free(s->attr_list[i].value);
    }
    free(s->attr_list); free(s->secnm);
}

int DshInitTRCP_S15F18_INFO(TRCP_S15F18_INFO *info, int q_count, int r_count, const char *rcpbody,
                            int s_count, int rmack, int err_count)
{
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    info->q_count = q_count > 0 ? 1 : 0;
    if (info->q_count) {
        info->m_secnm = calloc(1, sizeof *info->m_secnm);
        info->m_secnm->secnm = xstrdup("");
        info->m_secnm->attr_list = calloc(r_count > 0 ? r_count : 1, sizeof(TRCP_ATTR));
    }
    info->rcpbody = xstrdup(rcpbody);
    info->secnm_list = calloc(s_count > 0 ? s_count : 1, sizeof *info->secnm_list);
    info->rmack = rmack;
    info->err_list = calloc(err_count > 0 ? err_count : 1, sizeof *info->err_list);
    return DSH_OK;
}

int DshPutTRCP_S15F18_ERR(TRCP_S15F18_INFO *info, int errcode, const char *errtext)
{
    return info ? err_put(&info->err_count, &info->err_list, errcode, errtext) : DSH_ERR_PARAM;
}

void DshFreeTRCP_S15F18_INFO(TRCP_S15F18_INFO *info)
{
    if (info == NULL) return;
    if (info->m_secnm) secnm_free(info->m_secnm);
    free(info->m_secnm);
    for (int i = 0; i < info->s_count && info->secnm_list; i++) secnm_free(&info->secnm_list[i]);
    free(info->secnm_list); free(info->rcpbody);
    err_free(info->err_count, info->err_list);
    memset(info, 0, sizeof *info);
}

void DshFreeTRCP_ACT_INFO(TRCP_ACT_INFO *info) { if (info) { free(info->rcpid); memset(info, 0, sizeof *info); } }
void DshFreeTRCP_RENAME_INFO(TRCP_RENAME_INFO *info)
{
    if (info) { free(info->rcpid); free(info->new_rcpid); memset(info, 0, sizeof *info); }
}
void DshFreeTRCP_RETRIEVE_INFO(TRCP_RETRIEVE_INFO *info) { if (info) { free(info->rcpid); memset(info, 0, sizeof *info); } }

/* ---- bodies: writers ---- */
static void fpp_write(sw_t *w, const TFPP_INFO *f)
{
    int c = f->ccode_list ? f->ccode_count : 0;
    sw_list(w, 4);
    sw_ascii(w, f->ppid); sw_ascii(w, f->mdln); sw_ascii(w, f->softrev);
    sw_list(w, c);
    for (int i = 0; i < c; i++) {
        const TFPP_CCODE *k = &f->ccode_list[i];
        int p = k->ppara_list ? k->ppara_count : 0;
        sw_list(w, 2);
        sw_raw(w, k->ccode_fmt, k->ccode, k->ccode_size);
        sw_list(w, p);
        for (int j = 0; j < p; j++) sw_raw(w, k->ppara_list[j].fmt, k->ppara_list[j].value, k->ppara_list[j].size);
    }
}

/* L,2 <U1 RMACK> <L,p <L,2 <U4 ERRCODE> <A ERRTEXT>>...> */
static void errs_write(sw_t *w, int rmack, int count, const TRCP_ERR *list)
{
    if (list == NULL) count = 0;
    sw_list(w, 2);
    sw_num(w, F_U1, rmack);
    sw_list(w, count);
    for (int i = 0; i < count; i++) {
        sw_list(w, 2);
        sw_num(w, F_U4, (uint32_t)list[i].errcode);
        sw_ascii(w, list[i].errtext);
    }
}

/* L,2 <A RCPSECNM> <L,r <L,2 <A RCPATTRID> <RCPATTRDATA>>...> */
static void secnm_write(sw_t *w, const TRCP_SECNM *s)
{
    int n = s->attr_list ? s->attr_count : 0;
    sw_list(w, 2);
    sw_ascii(w, s->secnm);
    sw_list(w, n);
    for (int i = 0; i < n; i++) {
        sw_list(w, 2);
        sw_ascii(w, s->attr_list[i].attrid);
        sw_raw(w, s->attr_list[i].format, s->attr_list[i].value, s->attr_list[i].size);
    }
}

/* ---- bodies: readers (every one leaves nothing allocated when it fails) ---- */
static char *sr_text(sr_t *r)                           /* A, or B as text */
{
    int fmt, n;
    if (sr_peek(r, &fmt, &n) < 0) return NULL;
    if (fmt == F_A) return sr_ascii(r);
    return fmt == F_B ? sr_raw(r, &fmt, &n) : NULL;
}

static int sr_int(sr_t *r, int *v)
{
    int64_t x;
    if (sr_num(r, &x) < 0) return -1;
    *v = (int)x;
    return 0;
}

static int sr_value(sr_t *r, int *fmt, int *size, void **value)
{
    int f, n;
    if (sr_peek(r, &f, &n) < 0 || f == F_L) return -1;
    *value = sr_raw(r, fmt, size);
    return *value ? 0 : -1;
}

/* shape of S7F23 (S7F26 may be L,0: empty) */
static int fpp_read(sr_t *r, TFPP_INFO *o, int empty_ok)
{
    memset(o, 0, sizeof *o);
    int n = sr_list(r);
    if (n == 0 && empty_ok) {
        o->ppid = xstrdup(""); o->mdln = xstrdup(""); o->softrev = xstrdup("");
        return 0;
    }
    if (n != 4 || !(o->ppid = sr_text(r)) || !(o->mdln = sr_text(r)) || !(o->softrev = sr_text(r))) goto bad;
    int c = sr_list(r);
    if (c < 0) goto bad;
    o->ccode_list = calloc(c > 0 ? c : 1, sizeof *o->ccode_list);
    o->ccode_count = c;
    for (int i = 0; i < c; i++) {
        TFPP_CCODE *k = &o->ccode_list[i];
        if (sr_list(r) != 2 || sr_value(r, &k->ccode_fmt, &k->ccode_size, &k->ccode) < 0) goto bad;
        int p = sr_list(r);
        if (p < 0) goto bad;
        k->ppara_list = calloc(p > 0 ? p : 1, sizeof *k->ppara_list);
        k->ppara_count = p;
        for (int j = 0; j < p; j++)
            if (sr_value(r, &k->ppara_list[j].fmt, &k->ppara_list[j].size, &k->ppara_list[j].value) < 0) goto bad;
    }
    return 0;
bad:
    DshFreeTFPP_INFO(o);
    return DSH_ERR_PARAM;
}

static int errs_read(sr_t *r, int *rmack, int *count, TRCP_ERR **list)
{
    *count = 0; *list = NULL;
    if (sr_list(r) != 2 || sr_int(r, rmack) < 0) return DSH_ERR_PARAM;
    int n = sr_list(r);
    if (n < 0) return DSH_ERR_PARAM;
    *list = calloc(n > 0 ? n : 1, sizeof **list);
    for (*count = 0; *count < n; (*count)++) {
        TRCP_ERR *e = &(*list)[*count];
        if (sr_list(r) != 2 || sr_int(r, &e->errcode) < 0 || !(e->errtext = sr_text(r))) {
            err_free(*count, *list);
            *count = 0; *list = NULL;
            return DSH_ERR_PARAM;
        }
    }
    return 0;
}

static int secnm_read(sr_t *r, TRCP_SECNM *s)
{
    memset(s, 0, sizeof *s);
    if (sr_list(r) != 2 || !(s->secnm = sr_text(r))) goto bad;
    int n = sr_list(r);
    if (n < 0) goto bad;
    s->attr_list = calloc(n > 0 ? n : 1, sizeof *s->attr_list);
    s->attr_count = n;
    for (int i = 0; i < n; i++) {
        TRCP_ATTR *a = &s->attr_list[i];
        if (sr_list(r) != 2 || !(a->attrid = sr_text(r)) || sr_value(r, &a->format, &a->size, &a->value) < 0) goto bad;
    }
    return 0;
bad:
    secnm_free(s);
    memset(s, 0, sizeof *s);
    return DSH_ERR_PARAM;
}

/* S15F18: L,2 <L,q SECT> <L,2 <U1 RMACK> ERRS> */
static int s15f18_read(sr_t *r, TRCP_S15F18_INFO *o)
{
    memset(o, 0, sizeof *o);
    int q;
    if (sr_list(r) != 2 || (q = sr_list(r)) < 0 || q > 1) return DSH_ERR_PARAM;
    if (q == 1) {
        o->q_count = 1;
        o->m_secnm = calloc(1, sizeof *o->m_secnm);
        if (sr_list(r) != 3 || secnm_read(r, o->m_secnm) < 0 || !(o->rcpbody = sr_text(r))) goto bad;
        int s = sr_list(r);
        if (s < 0) goto bad;
        o->secnm_list = calloc(s > 0 ? s : 1, sizeof *o->secnm_list);
        for (o->s_count = 0; o->s_count < s; o->s_count++)
            if (secnm_read(r, &o->secnm_list[o->s_count]) < 0) goto bad;
    } else {
        o->rcpbody = xstrdup("");
    }
    if (errs_read(r, &o->rmack, &o->err_count, &o->err_list) < 0) goto bad;
    return 0;
bad:
    DshFreeTRCP_S15F18_INFO(o);
    return DSH_ERR_PARAM;
}

/* ---- decoders of the host's primaries ---- */
static void msg_reader(sr_t *r, const DSHMSG *m)
{
    sr_init(r, m ? m->buffer : NULL, m && m->length > 0 ? (size_t)m->length : 0);
}

int DshDecodeS7F1(DSHMSG *smsg, TPPINQ_INFO *info)
{
    sr_t r;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) == 2 && (info->ppid = sr_text(&r)) && sr_uint(&r, &info->length) == 0 && sr_at_end(&r)) return 0;
    DshFreePpInqInfo(info);
    return DSH_ERR_PARAM;
}

int DshDecodeS7F3(DSHMSG *smsg, TPP_INFO *info)
{
    sr_t r;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) == 2 && (info->ppid = sr_text(&r)) && (info->ppbody = sr_text(&r)) && sr_at_end(&r)) return 0;
    DshFreeTPP_INFO(info);
    return DSH_ERR_PARAM;
}

int DshDecodeS7F23(DSHMSG *smsg, TFPP_INFO *info)
{
    sr_t r;
    msg_reader(&r, smsg);
    if (fpp_read(&r, info, 0) < 0) return DSH_ERR_PARAM;
    if (sr_at_end(&r)) return 0;
    DshFreeTFPP_INFO(info);
    return DSH_ERR_PARAM;
}

/* L,4 <BOOLEAN RCPUPDT> <A RCPSPEC> <L,n <L,2 <A RCPPARNM> <RCPPARVAL>>...> <A RCPBODY> */
int DshDecodeS15F13(DSHMSG *smsg, TRCP_INFO *info, int *updt_flag)
{
    sr_t r;
    int updt, n;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) != 4 || sr_int(&r, &updt) < 0 || !(info->rcpid = sr_text(&r)) || (n = sr_list(&r)) < 0) goto bad;
    info->para_list = calloc(n > 0 ? n : 1, sizeof *info->para_list);
    for (info->para_count = 0; info->para_count < n; info->para_count++) {
        TRCP_PARA *p = &info->para_list[info->para_count];
        if (sr_list(&r) != 2 || !(p->name = sr_text(&r)) || sr_value(&r, &p->format, &p->size, &p->value) < 0) {
            free(p->name);
            goto bad;
        }
    }
    if (!(info->rcpbody = sr_text(&r)) || !sr_at_end(&r)) goto bad;
    if (updt_flag) *updt_flag = updt != 0;
    return 0;
bad:
    DshFreeTRCP_INFO(info);
    return DSH_ERR_PARAM;
}

int DshDecodeS15F3(DSHMSG *smsg, TRCP_ACT_INFO *info)
{
    sr_t r;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) == 2 && (info->rcpid = sr_text(&r)) && sr_int(&r, &info->cmd) == 0 && sr_at_end(&r)) return 0;
    DshFreeTRCP_ACT_INFO(info);
    return DSH_ERR_PARAM;
}

int DshDecodeS15F5(DSHMSG *smsg, TRCP_RENAME_INFO *info)
{
    sr_t r;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) == 2 && (info->rcpid = sr_text(&r)) && (info->new_rcpid = sr_text(&r)) && sr_at_end(&r)) return 0;
    DshFreeTRCP_RENAME_INFO(info);
    return DSH_ERR_PARAM;
}

int DshDecodeS15F17(DSHMSG *smsg, TRCP_RETRIEVE_INFO *info)
{
    sr_t r;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) == 2 && (info->rcpid = sr_text(&r)) && sr_int(&r, &info->seccode) == 0 && sr_at_end(&r)) return 0;
    DshFreeTRCP_RETRIEVE_INFO(info);
    return DSH_ERR_PARAM;
}

/* ---- replies to the host: the body into buff, the header into smsg ---- */
static int make_out(sw_t *w, DSHMSG *smsg, int s, int f, unsigned char *buff, int buff_size)
{
    int len = (int)w->len;
    if (smsg == NULL || buff == NULL || len > buff_size) { sw_free(w); return DSH_ERR_PARAM; }
    memcpy(buff, w->buf, w->len);
    sw_free(w);
    smsg->stream = s; smsg->function = f; smsg->wbit = 0; smsg->length = len;
    return len;
}

static int make_ack(int ack, DSHMSG *smsg, int s, int f, unsigned char *buff, int buff_size)
{
    sw_t w;
    sw_init(&w);
    sw_num(&w, F_B, ack & 0xFF);
    return make_out(&w, smsg, s, f, buff, buff_size);
}

int DshMakeS7F1Response(unsigned char ppgnt, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    return make_ack(ppgnt, smsg, 7, 2, buff, buff_size);
}

int DshMakeS7F3Response(unsigned char ackc7, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    return make_ack(ackc7, smsg, 7, 4, buff, buff_size);
}

int DshMakeS7F23Response(int ackc7, TFPP_INFO *info, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    (void)info;
    return make_ack(ackc7, smsg, 7, 24, buff, buff_size);
}

static int make_errs(TRCP_ERR_INFO *e, DSHMSG *smsg, int f, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    errs_write(&w, e->rmack, e->count, e->list);
    return make_out(&w, smsg, 15, f, buff, buff_size);
}

int DshMakeS15F3ResponseExt(TRCP_ERR_INFO *erinfo, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    return make_errs(erinfo, smsg, 4, buff, buff_size);
}

int DshMakeS15F5ResponseExt(TRCP_ERR_INFO *erinfo, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    return make_errs(erinfo, smsg, 6, buff, buff_size);
}

int DshMakeS15F13ResponseExt(TRCP_ERR_INFO *erinfo, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    return make_errs(erinfo, smsg, 14, buff, buff_size);
}

int DshMakeS15F17ResponseExt(TRCP_S15F18_INFO *info, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (info == NULL) return DSH_ERR_PARAM;
    int q = info->q_count > 0 && info->m_secnm ? 1 : 0;
    sw_init(&w);
    sw_list(&w, 2);
    sw_list(&w, q);
    if (q) {
        int s = info->secnm_list ? info->s_count : 0;
        sw_list(&w, 3);
        secnm_write(&w, info->m_secnm);
        sw_ascii(&w, info->rcpbody);
        sw_list(&w, s);
        for (int i = 0; i < s; i++) secnm_write(&w, &info->secnm_list[i]);
    }
    errs_write(&w, info->rmack, info->err_count, info->err_list);
    return make_out(&w, smsg, 15, 18, buff, buff_size);
}

/* ---- sends to the host: the reply decoded for the callback, then freed ---- */
typedef struct { int s, f; cb_info_t cb; uint32_t upara; } sreq_t;

static void send_done(int status, int s, int f, const uint8_t *body, size_t len, void *ctx)
{
    sreq_t *q = ctx;
    union {
        int code; TPP_INFO pp; TFPP_INFO fpp; TRCP_ERR_INFO err;
        TRCP_S15F8_INFO f8; TRCP_S15F10_INFO f10; TRCP_S15F18_INFO f18;
    } u;
    void *info = NULL;
    sr_t r;
    memset(&u, 0, sizeof u);
    sr_init(&r, body, len);
    if (status == DSH_OK && (s != q->s || f != q->f + 1)) status = DSH_ERR_REJECT;
    if (status == DSH_OK) {
        int ok = -1;
        switch (q->s * 100 + q->f) {
        case 701: case 703: case 723: case 729:          /* <B PPGNT> / <B ACKC7> */
            ok = sr_int(&r, &u.code);
            break;
        case 705:                                          /* L,2 <A PPID> <A PPBODY>, or L,0 */
            if ((ok = sr_list(&r)) == 0) { u.pp.ppid = xstrdup(""); u.pp.ppbody = xstrdup(""); }
            else if (ok == 2 && (u.pp.ppid = sr_text(&r)) && (u.pp.ppbody = sr_text(&r))) ok = 0;
            else { DshFreeTPP_INFO(&u.pp); ok = -1; }
            break;
        case 725:
            ok = fpp_read(&r, &u.fpp, 1);
            break;
        case 727:                                          /* S7F28: no body */
            ok = 0;
            break;
        case 1503: case 1505: case 1513:
            ok = errs_read(&r, &u.err.rmack, &u.err.count, &u.err.list);
            break;
        case 1507:                                         /* L,2 <U4 RMSPACE> <L,2 ...> */
            ok = sr_list(&r) == 2 && sr_uint(&r, &u.f8.rmspace) == 0 ? errs_read(&r, &u.f8.err.rmack, &u.f8.err.count, &u.f8.err.list) : -1;
            break;
        case 1509:                                         /* L,3 <U1 RCPSTATE> <A RCPVERS> <L,2 ...> */
            ok = sr_list(&r) == 3 && sr_int(&r, &u.f10.rcpstate) == 0 && (u.f10.rcpver = sr_text(&r))
                 ? errs_read(&r, &u.f10.err.rmack, &u.f10.err.count, &u.f10.err.list) : -1;
            if (ok < 0) { free(u.f10.rcpver); u.f10.rcpver = NULL; }
            break;
        case 1517:
            ok = s15f18_read(&r, &u.f18);
            break;
        }
        if (ok < 0) status = DSH_ERR_PARAM;
        else if (q->s * 100 + q->f != 727) info = &u;
    }
    if (status != DSH_OK) eng_log("S%dF%d: reply status %d", q->s, q->f, status);
    if (q->cb && ev_may_call()) q->cb(status, status == DSH_OK ? info : NULL, q->upara);
    if (info) {
        switch (q->s * 100 + q->f) {
        case 705: DshFreeTPP_INFO(&u.pp); break;
        case 725: DshFreeTFPP_INFO(&u.fpp); break;
        case 1503: case 1505: case 1513: DshFreeTRCP_ERR_INFO(&u.err); break;
        case 1507: DshFreeTRCP_ERR_INFO(&u.f8.err); break;
        case 1509: free(u.f10.rcpver); DshFreeTRCP_ERR_INFO(&u.f10.err); break;
        case 1517: DshFreeTRCP_S15F18_INFO(&u.f18); break;
        }
    }
    free(q);
}

/* sends the body in w (freed) as SsFf W; < 0 at once when the host cannot be reached */
static int send_req(int s, int f, sw_t *w, cb_info_t cb, uint32_t upara)
{
    int ret = !eng_running() ? DSH_ERR_STATE : !eng_selected() ? DSH_ERR_NOT_SELECTED
            : !eng_communicating() ? DSH_ERR_DISABLED : DSH_OK;
    if (ret == DSH_OK) {
        sreq_t *q = malloc(sizeof *q);
        q->s = s; q->f = f; q->cb = cb; q->upara = upara;
        ret = hsms_send_primary(s, f, 1, w->buf, w->len, send_done, q);
        if (ret < 0) free(q);
    }
    sw_free(w);
    return ret;
}

int EngSendS7F1(const char *ppid, unsigned int length, int *ackc7, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    (void)ackc7;
    if (ppid == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_ascii(&w, ppid);
    sw_num(&w, F_U4, length);
    return send_req(7, 1, &w, cb, upara);
}

int EngSendS7F3(const char *ppid, int *ackc7, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    (void)ackc7;
    sw_init(&w);
    ENG_LOCK();
    int i = tab_find(&pps, ppid);
    if (i >= 0) {
        TPP_INFO *p = (TPP_INFO *)REC(&pps, i);
        sw_list(&w, 2);
        sw_ascii(&w, p->ppid);
        sw_ascii(&w, p->ppbody);
    }
    ENG_UNLOCK();
    if (i < 0) return DSH_ERR_NOT_FOUND;
    return send_req(7, 3, &w, cb, upara);
}

static int send_id(int s, int f, const char *id, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    if (id == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_ascii(&w, id);
    return send_req(s, f, &w, cb, upara);
}

int EngSendS7F5(const char *ppid, TPP_INFO *ppinfo, cb_info_t cb, uint32_t upara)
{
    (void)ppinfo;
    return send_id(7, 5, ppid, cb, upara);
}

int EngSendS7F23Ext(TFPP_INFO *info, int *ackc7, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    (void)ackc7;
    if (info == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    fpp_write(&w, info);
    return send_req(7, 23, &w, cb, upara);
}

int EngSendS7F25(const char *ppid, TFPP_INFO *ppinfo, cb_info_t cb, uint32_t upara)
{
    (void)ppinfo;
    return send_id(7, 25, ppid, cb, upara);
}

int EngSendS7F27(TPP_PVS_LIST *list, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    if (list == NULL) return DSH_ERR_PARAM;
    int n = list->list ? list->count : 0;
    sw_init(&w);
    sw_list(&w, 2);
    sw_ascii(&w, list->ppid);
    sw_list(&w, n);
    for (int i = 0; i < n; i++) {
        sw_list(&w, 3);
        sw_num(&w, F_B, list->list[i].ackc7a & 0xFF);
        sw_num(&w, F_U4, (uint32_t)list->list[i].seqnum);
        sw_ascii(&w, list->list[i].errw7);
    }
    return send_req(7, 27, &w, cb, upara);
}

int EngSendS7F29(unsigned int length, int *ppgnt, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    (void)ppgnt;
    sw_init(&w);
    sw_num(&w, F_U4, length);
    return send_req(7, 29, &w, cb, upara);
}

int EngSendS15F3(const char *rmnsspec, int rmnscmd, TRCP_ERR_INFO *erinfo, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    (void)erinfo;
    if (rmnsspec == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_ascii(&w, rmnsspec);
    sw_num(&w, F_U1, rmnscmd & 0xFF);
    return send_req(15, 3, &w, cb, upara);
}

int EngSendS15F5(const char *rmnsspec, const char *rmnewns, TRCP_ERR_INFO *erinfo, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    (void)erinfo;
    if (rmnsspec == NULL || rmnewns == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_ascii(&w, rmnsspec);
    sw_ascii(&w, rmnewns);
    return send_req(15, 5, &w, cb, upara);
}

int EngSendS15F7(const char *objspec, TRCP_S15F8_INFO *erinfo, cb_info_t cb, uint32_t upara)
{
    (void)erinfo;
    return send_id(15, 7, objspec, cb, upara);
}

int EngSendS15F9(const char *rcpspec, TRCP_S15F10_INFO *erinfo, cb_info_t cb, uint32_t upara)
{
    (void)erinfo;
    return send_id(15, 9, rcpspec, cb, upara);
}

int EngSendS15F13(TRCP_INFO *info, int updt_flag, TRCP_ERR_INFO *erinfo, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    (void)erinfo;
    if (info == NULL) return DSH_ERR_PARAM;
    int n = info->para_list ? info->para_count : 0;
    sw_init(&w);
    sw_list(&w, 4);
    sw_num(&w, F_BOOL, updt_flag != 0);
    sw_ascii(&w, info->rcpid);
    sw_list(&w, n);
    for (int i = 0; i < n; i++) {
        sw_list(&w, 2);
        sw_ascii(&w, info->para_list[i].name);
        sw_raw(&w, info->para_list[i].format, info->para_list[i].value, info->para_list[i].size);
    }
    sw_ascii(&w, info->rcpbody);
    return send_req(15, 13, &w, cb, upara);
}

int EngSendS15F17(const char *rcpspec, int rcpseccode, TRCP_S15F18_INFO *erinfo, cb_info_t cb, uint32_t upara)
{
    sw_t w;
    (void)erinfo;
    if (rcpspec == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_ascii(&w, rcpspec);
    sw_num(&w, F_U1, rcpseccode & 0xFF);
    return send_req(15, 17, &w, cb, upara);
}

/* ---- equip.cnf records ---- */
/* a value given as FORMAT TEXT: A takes the text, the other formats one number */
static int cnf_value(const char *fname, const char *text, int *fmt, int *size, void **value, char *err, size_t errlen)
{
    int f = fmt_from_name(fname);
    if (f < 0 || f == F_L) { snprintf(err, errlen, "unknown format %s", fname); return -1; }
    *fmt = f;
    if (f == F_A) { *size = (int)strlen(text); *value = xstrdup(text); return 0; }
    char *end;
    uint8_t d[8] = { 0 };
    if (f == F_F4 || f == F_F8) {
        double x = strtod(text, &end);
        float y = (float)x;
        if (f == F_F4) memcpy(d, &y, 4); else memcpy(d, &x, 8);
    } else {
        int64_t x = f == F_U8 ? (int64_t)strtoull(text, &end, 0) : strtoll(text, &end, 0);
        memcpy(d, &x, 8);                                  /* little-endian: the low bytes first */
    }
    if (*text == 0 || *end) { snprintf(err, errlen, "%s is not a number", text); return -1; }
    *size = 1;
    *value = vdup(f, 1, d);
    return 0;
}

/* PP ppid ppbody */
static int cnf_pp(int argc, char **argv, char *err, size_t errlen)
{
    if (argc != 3 || *argv[1] == 0) { snprintf(err, errlen, "PP needs ppid and ppbody"); return -1; }
    TPP_INFO p = { argv[1], argv[2] };
    tab_put(&pps, &p);
    return 0;
}

/* FPP ppid mdln softrev */
static int cnf_fpp(int argc, char **argv, char *err, size_t errlen)
{
    if (argc != 4 || *argv[1] == 0) { snprintf(err, errlen, "FPP needs ppid, mdln and softrev"); return -1; }
    TFPP_INFO f = { argv[1], argv[2], argv[3], 0, NULL };
    tab_put(&fpps, &f);
    return 0;
}

/* FPPCC ppid ccode-format ccode [pparm-format pparm]... : a ccode of an FPP above */
static int cnf_fppcc(int argc, char **argv, char *err, size_t errlen)
{
    int i = tab_find(&fpps, argc > 1 ? argv[1] : NULL);
    if (argc < 4 || argc % 2) { snprintf(err, errlen, "FPPCC needs ppid, ccode format and value, then format-value pairs"); return -1; }
    if (i < 0) { snprintf(err, errlen, "FPPCC: no FPP %s above", argv[1]); return -1; }
    TFPP_INFO *f = (TFPP_INFO *)REC(&fpps, i);
    int fmt, size;
    void *v;
    if (cnf_value(argv[2], argv[3], &fmt, &size, &v, err, errlen) < 0) return -1;
    int k = DshPutFppCCode(f, fmt, size, size, v, (argc - 4) / 2);
    free(v);
    for (int a = 4; a < argc; a += 2) {
        if (cnf_value(argv[a], argv[a + 1], &fmt, &size, &v, err, errlen) < 0) return -1;
        DshPutFppPParaInfo(f, k, fmt, size, size, v);
        free(v);
    }
    return 0;
}

/* RCP rcpid rcpbody [name format value]... */
static int cnf_rcp(int argc, char **argv, char *err, size_t errlen)
{
    if (argc < 3 || (argc - 3) % 3 || *argv[1] == 0) {
        snprintf(err, errlen, "RCP needs rcpid and rcpbody, then name-format-value triples");
        return -1;
    }
    TRCP_INFO rc;
    DshInitRcpInfo(&rc, argv[1], argv[2], (argc - 3) / 3);
    for (int a = 3; a < argc; a += 3) {
        int fmt, size;
        void *v;
        if (cnf_value(argv[a + 1], argv[a + 2], &fmt, &size, &v, err, errlen) < 0) { DshFreeTRCP_INFO(&rc); return -1; }
        DshPutRcpPara(&rc, argv[a], fmt, size, v);
        free(v);
    }
    tab_put(&rcps, &rc);
    DshFreeTRCP_INFO(&rc);
    return 0;
}

static void pp_clear(void)
{
    tab_clear(&pps);
    tab_clear(&fpps);
    tab_clear(&rcps);
}

__attribute__((constructor)) static void pp_init(void)
{
    cnf_register("PP", cnf_pp);
    cnf_register("FPP", cnf_fpp);
    cnf_register("FPPCC", cnf_fppcc);
    cnf_register("RCP", cnf_rcp);
    eng_register_clear(pp_clear);
}
