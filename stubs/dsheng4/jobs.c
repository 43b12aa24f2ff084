/*
 * Engine stand-in, control jobs and process jobs (E94 / E40): the engine's tables of control
 * jobs and process jobs (what the program and the host create), the decoders of the host's
 * S14F9 / S14F11 / S16F5 / S16F11 / S16F15 / S16F17 / S16F27 and the makers of their replies.
 * A plain stand-in, not a rebuilt engine. equip.cnf: "JOBS <max control jobs> <max process jobs>".
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include "eng.h"

/* ---- C mirrors of the library's structs (field order = C# order) ---- */
typedef struct { int errcode; char *errtext; } TERR_INFO;
typedef struct { char *attrid; int attr_index; int num_data; void *attrdata; } TOBJ_ATTR_INFO;
typedef struct { char *objspec; char *objtype; char *objid; int attr_count; TOBJ_ATTR_INFO *attr_list; } TOBJ_INFO;
typedef struct { int objack; int err_count; TERR_INFO *err_list; } TOBJ_ERR_INFO;
typedef struct { int count; char **text_list; } TCJ_TEXT_INFO;
typedef struct { int count; void **list; } TVOID_LIST;
typedef struct { int status; char *carid; int slot_count; int *slotid_list; } TMTRL_OUT_STAT;
typedef struct {
    char *src_carid; int src_slot_count; int *src_slotid_list;
    char *dst_carid; int dst_slot_count; int *dst_slotid_list;
} TMTRL_OUT_SPEC;
typedef struct { int count; unsigned int *ceid_list; } TPAUSE_EVENT;
typedef struct { char *name; int format; int size; void *value; } TJOB_PARA;
typedef struct { int status; int format; int size; void *value; } TJOB_OUT_RULE;
typedef struct {
    char *prjobid;
    int ctrl_rule_count; TJOB_PARA *ctrl_rule_list;
    int out_rule_count; TJOB_OUT_RULE *out_rule_list;
} TCTRL_SPEC;
typedef struct { int count; char **prjid_list; int *state_list; } TPRJ_STATE_LIST;
typedef struct { char *ctljobid; int cmd; int cp_count; TJOB_PARA *cp_list; } TCJ_CMD_INFO;
typedef struct { int acka; int err_flag; int errcode; char *errtext; } TCJ_CMD_ERR_INFO;
typedef struct { char *carid; int slot_count; int *slotid_list; } TPRJ_CAR;
typedef struct {
    char *prjobid;
    int mf;
    int cj_index;
    int prrecipemethod;
    char *rcpid;
    int prprocessstart;
    int car_count; TPRJ_CAR *car_list;
    int mid_count; char **mid_list;
    int ceid_count; unsigned int *ceid_list;
} TPRJ_INFO;
typedef struct { int count; TPRJ_INFO *prj_list; } TPRJ_LIST;
typedef struct { char *prjobid; char *cmd; int cp_count; TJOB_PARA *cp_list; } TPRJ_CMD_INFO;
typedef struct { char *prjobid; int acka; int err_count; TERR_INFO *err_list; } TPRJ_CMD_ERR_INFO;
typedef struct { int count; char **prjid_list; } TPRJ_DEQ_INFO;
typedef struct { int prj_count; char **prjid_list; int acka; int err_count; TERR_INFO *err_list; } TPRJ_ERR_INFO;
/* other areas' structs, only read here (DshCarrier.cs, DshProcessProgram.cs) */
typedef struct { int slotid; char *mid; char *substid; char *substloc; } TSLOT_INFO;
typedef struct {
    char *carid; char *usage; int map_status; int id_status; int acc_status; char *location;
    int slot_count; TSLOT_INFO **slot_list;
} TCAR_INFO;
typedef struct { char *rcpid; char *rcpbody; int para_count; void *para_list; } TRCP_INFO;

/* control job attribute names, by attr_index */
static const char *cj_attr_names[] = {
    "ObjID", "CarrierInputSpec", "CurrentPRJob", "DataCollectionPlan", "MtrlOutByStatus",
    "MtrlOutSpec", "PauseEvent", "ProcessingCtrlSpec", "ProcessingOrderMgmt", "PRJobStatusList",
    "StartMethod", "State"
};
#define N_CJ_ATTR 12

/* ---- tables ---- */
typedef struct { int state; TOBJ_INFO info; } cj_rec;
typedef struct { int state; TPRJ_INFO info; } prj_rec;
static cj_rec *cjs;
static char **cj_ids;          /* the ids of cjs, handed out by EngGetCjList */
static int n_cj, max_cj;
static prj_rec *prjs;
static char **prj_ids;
static int n_prj, max_prj;

/* appends n zeroed elements of size sz to *list holding *count; returns the first */
static void *grow(void *list_p, int *count, size_t sz)
{
    void **list = list_p;
    *list = realloc(*list, (size_t)(*count + 1) * sz);
    void *e = (char *)*list + (size_t)*count * sz;
    memset(e, 0, sz);
    (*count)++;
    return e;
}

static int rd_int(sr_t *r, int *v)
{
    int64_t x;
    if (sr_num(r, &x) < 0) return -1;
    *v = (int)x;
    return 0;
}

/* ============ frees ============ */
static void free_para(TJOB_PARA *p, int n)
{
    for (int i = 0; i < n; i++) { free(p[i].name); free(p[i].value); }
    free(p);
}

static void free_strs(char **s, int n)
{
    for (int i = 0; i < n; i++) free(s[i]);
    free(s);
}

static void free_errs(TERR_INFO *e, int n)
{
    for (int i = 0; i < n; i++) free(e[i].errtext);
    free(e);
}

static void free_attrdata(int index, void *d)
{
    if (d == NULL) return;
    TVOID_LIST *v = d;
    switch (index) {
    case 1: case 2: { TCJ_TEXT_INFO *t = d; free_strs(t->text_list, t->count); break; }
    case 4:
        for (int i = 0; i < v->count; i++) {
            TMTRL_OUT_STAT *s = v->list[i];
            if (s) { free(s->carid); free(s->slotid_list); free(s); }
        }
        free(v->list);
        break;
    case 5:
        for (int i = 0; i < v->count; i++) {
            TMTRL_OUT_SPEC *s = v->list[i];
            if (s) { free(s->src_carid); free(s->src_slotid_list); free(s->dst_carid); free(s->dst_slotid_list); free(s); }
        }
        free(v->list);
        break;
    case 6: free(((TPAUSE_EVENT *)d)->ceid_list); break;
    case 7:
        for (int i = 0; i < v->count; i++) {
            TCTRL_SPEC *c = v->list[i];
            if (c == NULL) continue;
            free(c->prjobid);
            free_para(c->ctrl_rule_list, c->ctrl_rule_count);
            for (int j = 0; j < c->out_rule_count; j++) free(c->out_rule_list[j].value);
            free(c->out_rule_list);
            free(c);
        }
        free(v->list);
        break;
    case 9: { TPRJ_STATE_LIST *p = d; free_strs(p->prjid_list, p->count); free(p->state_list); break; }
    }
    free(d);
}

void DshFreeTOBJ_INFO(TOBJ_INFO *info)
{
    if (info == NULL) return;
    free(info->objspec);
    free(info->objtype);
    free(info->objid);
    for (int i = 0; i < info->attr_count; i++) {
        free(info->attr_list[i].attrid);
        free_attrdata(info->attr_list[i].attr_index, info->attr_list[i].attrdata);
    }
    free(info->attr_list);
    memset(info, 0, sizeof *info);
}

void DshFreeTPRJ_INFO(TPRJ_INFO *info)
{
    if (info == NULL) return;
    free(info->prjobid);
    free(info->rcpid);
    for (int i = 0; i < info->car_count; i++) { free(info->car_list[i].carid); free(info->car_list[i].slotid_list); }
    free(info->car_list);
    free_strs(info->mid_list, info->mid_count);
    free(info->ceid_list);
    memset(info, 0, sizeof *info);
}

void DshFreeTPRJ_LIST(TPRJ_LIST *tlist)
{
    if (tlist == NULL) return;
    for (int i = 0; i < tlist->count; i++) DshFreeTPRJ_INFO(&tlist->prj_list[i]);
    free(tlist->prj_list);
    memset(tlist, 0, sizeof *tlist);
}

void DshFreeTCJ_CMD_INFO(TCJ_CMD_INFO *info)
{
    if (info == NULL) return;
    free(info->ctljobid);
    free_para(info->cp_list, info->cp_count);
    memset(info, 0, sizeof *info);
}

void DshFreeTPRJ_CMD_INFO(TPRJ_CMD_INFO *info)
{
    if (info == NULL) return;
    free(info->prjobid);
    free(info->cmd);
    free_para(info->cp_list, info->cp_count);
    memset(info, 0, sizeof *info);
}

void DshFreeTPRJ_DEQ_INFO(TPRJ_DEQ_INFO *info)
{
    if (info == NULL) return;
    free_strs(info->prjid_list, info->count);
    memset(info, 0, sizeof *info);
}

void DshFreeTOBJ_ERR_INFO(TOBJ_ERR_INFO *e)
{
    if (e == NULL) return;
    free_errs(e->err_list, e->err_count);
    memset(e, 0, sizeof *e);
}

void DshFreeTCJ_CMD_ERR_INFO(TCJ_CMD_ERR_INFO *e)
{
    if (e == NULL) return;
    free(e->errtext);
    memset(e, 0, sizeof *e);
}

void DshFreeTPRJ_CMD_ERR_INFO(TPRJ_CMD_ERR_INFO *e)
{
    if (e == NULL) return;
    free(e->prjobid);
    free_errs(e->err_list, e->err_count);
    memset(e, 0, sizeof *e);
}

void DshFreeTPRJ_ERR_INFO(TPRJ_ERR_INFO *e)
{
    if (e == NULL) return;
    free_strs(e->prjid_list, e->prj_count);
    free_errs(e->err_list, e->err_count);
    memset(e, 0, sizeof *e);
}

/* ============ reading items (counts grow with what is filled, so a free after a failure is safe) ============ */
static int rd_slots(sr_t *r, int *count, int **list)
{
    int n = sr_list(r);
    if (n < 0) return -1;
    for (int i = 0; i < n; i++)
        if (rd_int(r, grow(list, count, sizeof(int))) < 0) return -1;
    return 0;
}

/* L,2 {A CARRIERID, L,k SLOTID} */
static int rd_car_slot(sr_t *r, char **carid, int *count, int **list)
{
    if (sr_list(r) != 2 || (*carid = sr_ascii(r)) == NULL) return -1;
    return rd_slots(r, count, list);
}

/* a value: any non-list item, raw */
static int rd_value(sr_t *r, int *fmt, int *size, void **value)
{
    *value = sr_raw(r, fmt, size);
    return *value ? 0 : -1;
}

/* L,2 {A name, value} */
static int rd_para(sr_t *r, TJOB_PARA *p)
{
    if (sr_list(r) != 2 || (p->name = sr_ascii(r)) == NULL) return -1;
    return rd_value(r, &p->format, &p->size, &p->value);
}

static int rd_attrdata(sr_t *r, TOBJ_ATTR_INFO *a)
{
    int n, fmt;
    switch (a->attr_index) {
    case 0: case 3:
        return (a->attrdata = sr_ascii(r)) ? 0 : -1;
    case 1: case 2: {
        TCJ_TEXT_INFO *t = a->attrdata = calloc(1, sizeof *t);
        if ((n = sr_list(r)) < 0) return -1;
        for (int i = 0; i < n; i++) {
            char **s = grow(&t->text_list, &t->count, sizeof(char *));
            if ((*s = sr_ascii(r)) == NULL) return -1;
        }
        return 0;
    }
    case 4: case 5: case 7: {
        TVOID_LIST *v = a->attrdata = calloc(1, sizeof *v);
        if ((n = sr_list(r)) < 0) return -1;
        for (int i = 0; i < n; i++) {
            void **e = grow(&v->list, &v->count, sizeof(void *));
            if (a->attr_index == 4) {
                TMTRL_OUT_STAT *s = *e = calloc(1, sizeof *s);
                if (sr_list(r) != 2 || rd_int(r, &s->status) < 0 ||
                    rd_car_slot(r, &s->carid, &s->slot_count, &s->slotid_list) < 0) return -1;
            } else if (a->attr_index == 5) {
                TMTRL_OUT_SPEC *s = *e = calloc(1, sizeof *s);
                if (sr_list(r) != 2 ||
                    rd_car_slot(r, &s->src_carid, &s->src_slot_count, &s->src_slotid_list) < 0 ||
                    rd_car_slot(r, &s->dst_carid, &s->dst_slot_count, &s->dst_slotid_list) < 0) return -1;
            } else {
                TCTRL_SPEC *c = *e = calloc(1, sizeof *c);
                int m;
                if (sr_list(r) != 3 || (c->prjobid = sr_ascii(r)) == NULL || (m = sr_list(r)) < 0) return -1;
                for (int j = 0; j < m; j++)
                    if (rd_para(r, grow(&c->ctrl_rule_list, &c->ctrl_rule_count, sizeof(TJOB_PARA))) < 0) return -1;
                if ((m = sr_list(r)) < 0) return -1;
                for (int j = 0; j < m; j++) {
                    TJOB_OUT_RULE *o = grow(&c->out_rule_list, &c->out_rule_count, sizeof(TJOB_OUT_RULE));
                    if (sr_list(r) != 2 || rd_int(r, &o->status) < 0 ||
                        rd_value(r, &o->format, &o->size, &o->value) < 0) return -1;
                }
            }
        }
        return 0;
    }
    case 6: {
        TPAUSE_EVENT *p = a->attrdata = calloc(1, sizeof *p);
        if ((n = sr_list(r)) < 0) return -1;
        for (int i = 0; i < n; i++)
            if (sr_uint(r, grow(&p->ceid_list, &p->count, sizeof(unsigned int))) < 0) return -1;
        return 0;
    }
    case 8: case 11:
        return rd_int(r, &a->num_data);
    case 9: {
        TPRJ_STATE_LIST *p = a->attrdata = calloc(1, sizeof *p);
        if ((n = sr_list(r)) < 0) return -1;
        for (int i = 0; i < n; i++) {
            int c = p->count;
            char **s = grow(&p->prjid_list, &p->count, sizeof(char *));
            int *st = grow(&p->state_list, &c, sizeof(int));
            if (sr_list(r) != 2 || (*s = sr_ascii(r)) == NULL || rd_int(r, st) < 0) return -1;
        }
        return 0;
    }
    case 10:
        if (rd_int(r, &a->num_data) < 0) return -1;
        a->num_data = a->num_data != 0;
        return 0;
    }
    if (sr_peek(r, &fmt, &n) < 0) return -1;             /* unknown name */
    if (fmt == F_A) return (a->attrdata = sr_ascii(r)) ? 0 : -1;
    return sr_skip(r);
}

/* L,a {L,2 {A ATTRID, ATTRDATA}} */
static int rd_attrs(sr_t *r, TOBJ_INFO *info)
{
    int n = sr_list(r);
    if (n < 0) return -1;
    for (int i = 0; i < n; i++) {
        TOBJ_ATTR_INFO *a = grow(&info->attr_list, &info->attr_count, sizeof(TOBJ_ATTR_INFO));
        a->attr_index = -1;
        if (sr_list(r) != 2 || (a->attrid = sr_ascii(r)) == NULL) return -1;
        for (int k = 0; k < N_CJ_ATTR; k++)
            if (strcmp(a->attrid, cj_attr_names[k]) == 0) a->attr_index = k;
        if (rd_attrdata(r, a) < 0) return -1;
    }
    return 0;
}

/* PRJOBID, MF, L mtrl, L,3 {PRRECIPEMETHOD, RCPSPEC, L params}, PRPROCESSSTART, L PRPAUSEEVENT */
static int rd_prj(sr_t *r, TPRJ_INFO *p)
{
    int n, fmt, cnt;
    if ((p->prjobid = sr_ascii(r)) == NULL || rd_int(r, &p->mf) < 0 || (n = sr_list(r)) < 0) return -1;
    for (int i = 0; i < n; i++) {
        if (sr_peek(r, &fmt, &cnt) < 0) return -1;
        if (fmt == F_A) {
            char **m = grow(&p->mid_list, &p->mid_count, sizeof(char *));
            *m = sr_ascii(r);
        } else {
            TPRJ_CAR *c = grow(&p->car_list, &p->car_count, sizeof(TPRJ_CAR));
            if (rd_car_slot(r, &c->carid, &c->slot_count, &c->slotid_list) < 0) return -1;
        }
    }
    if (sr_list(r) != 3 || rd_int(r, &p->prrecipemethod) < 0 || (p->rcpid = sr_ascii(r)) == NULL ||
        (n = sr_list(r)) < 0) return -1;
    for (int i = 0; i < n; i++) {                      /* recipe parameters: checked, dropped */
        TJOB_PARA q = { 0 };
        int ret = rd_para(r, &q);
        free(q.name);
        free(q.value);
        if (ret < 0) return -1;
    }
    if (rd_int(r, &p->prprocessstart) < 0 || (n = sr_list(r)) < 0) return -1;
    for (int i = 0; i < n; i++)
        if (sr_uint(r, grow(&p->ceid_list, &p->ceid_count, sizeof(unsigned int))) < 0) return -1;
    return 0;
}

static void msg_reader(sr_t *r, DSHMSG *smsg)
{
    sr_init(r, smsg ? smsg->buffer : NULL, smsg && smsg->length > 0 ? (size_t)smsg->length : 0);
}

/* ============ decoders ============ */
int DshDecodeS14F9(DSHMSG *smsg, TOBJ_INFO *info)
{
    sr_t r;
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    msg_reader(&r, smsg);
    if (sr_list(&r) != 3 || (info->objspec = sr_ascii(&r)) == NULL || (info->objtype = sr_ascii(&r)) == NULL ||
        rd_attrs(&r, info) < 0) return DSH_ERR_PARAM;
    for (int i = 0; i < info->attr_count; i++)
        if (info->attr_list[i].attr_index == 0) info->objid = xstrdup(info->attr_list[i].attrdata);
    return 0;
}

int DshDecodeS14F11(DSHMSG *smsg, TOBJ_INFO *info)
{
    sr_t r;
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    msg_reader(&r, smsg);
    if (sr_list(&r) != 2 || (info->objspec = sr_ascii(&r)) == NULL || rd_attrs(&r, info) < 0) return DSH_ERR_PARAM;
    const char *c = strrchr(info->objspec, ':');
    info->objid = xstrdup(c ? c + 1 : info->objspec);
    return 0;
}

int DshDecodeS16F27(DSHMSG *smsg, TCJ_CMD_INFO *info)
{
    sr_t r;
    int fmt, n;
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    msg_reader(&r, smsg);
    if (sr_list(&r) != 3 || (info->ctljobid = sr_ascii(&r)) == NULL || rd_int(&r, &info->cmd) < 0) return DSH_ERR_PARAM;
    if (sr_peek(&r, &fmt, &n) < 0 || fmt != F_L || (n != 0 && n != 2)) return DSH_ERR_PARAM;
    if (n == 0) return sr_list(&r) == 0 ? 0 : DSH_ERR_PARAM;
    return rd_para(&r, grow(&info->cp_list, &info->cp_count, sizeof(TJOB_PARA))) < 0 ? DSH_ERR_PARAM : 0;
}

int DshDecodeS16F11(DSHMSG *smsg, TPRJ_INFO *info)
{
    sr_t r;
    int dataid;
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    msg_reader(&r, smsg);
    if (sr_list(&r) != 7 || rd_int(&r, &dataid) < 0 || rd_prj(&r, info) < 0) return DSH_ERR_PARAM;
    return 0;
}

int DshDecodeS16F15(DSHMSG *smsg, TPRJ_LIST *tlist)
{
    sr_t r;
    int dataid, n;
    if (tlist == NULL) return DSH_ERR_PARAM;
    memset(tlist, 0, sizeof *tlist);
    msg_reader(&r, smsg);
    if (sr_list(&r) != 2 || rd_int(&r, &dataid) < 0 || (n = sr_list(&r)) < 0) return DSH_ERR_PARAM;
    for (int i = 0; i < n; i++)
        if (sr_list(&r) != 6 || rd_prj(&r, grow(&tlist->prj_list, &tlist->count, sizeof(TPRJ_INFO))) < 0)
            return DSH_ERR_PARAM;
    return 0;
}

static void copy_prj(TPRJ_INFO *d, const TPRJ_INFO *s)
{
    *d = *s;
    d->prjobid = xstrdup(s->prjobid);
    d->rcpid = xstrdup(s->rcpid);
    d->car_list = calloc(s->car_count + 1, sizeof(TPRJ_CAR));
    for (int i = 0; i < s->car_count; i++) {
        d->car_list[i].carid = xstrdup(s->car_list[i].carid);
        d->car_list[i].slot_count = s->car_list[i].slot_count;
        d->car_list[i].slotid_list = calloc(s->car_list[i].slot_count + 1, sizeof(int));
        memcpy(d->car_list[i].slotid_list, s->car_list[i].slotid_list, s->car_list[i].slot_count * sizeof(int));
    }
    d->mid_list = calloc(s->mid_count + 1, sizeof(char *));
    for (int i = 0; i < s->mid_count; i++) d->mid_list[i] = xstrdup(s->mid_list[i]);
    d->ceid_list = calloc(s->ceid_count + 1, sizeof(unsigned int));
    memcpy(d->ceid_list, s->ceid_list, s->ceid_count * sizeof(unsigned int));
}

int DshDecodePrj(DSHMSG *smsg, TPRJ_INFO *info, TPRJ_LIST *tlist, int lx)
{
    (void)smsg;
    if (info == NULL || tlist == NULL || lx < 0 || lx >= tlist->count) return DSH_ERR_PARAM;
    copy_prj(info, &tlist->prj_list[lx]);
    return 0;
}

int DshDecodeS16F5(DSHMSG *smsg, TPRJ_CMD_INFO *info)
{
    sr_t r;
    int dataid, n;
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    msg_reader(&r, smsg);
    if (sr_list(&r) != 4 || rd_int(&r, &dataid) < 0 || (info->prjobid = sr_ascii(&r)) == NULL ||
        (info->cmd = sr_ascii(&r)) == NULL || (n = sr_list(&r)) < 0) return DSH_ERR_PARAM;
    for (int i = 0; i < n; i++)
        if (rd_para(&r, grow(&info->cp_list, &info->cp_count, sizeof(TJOB_PARA))) < 0) return DSH_ERR_PARAM;
    return 0;
}

int DshDecodeS16F17(DSHMSG *smsg, TPRJ_DEQ_INFO *info)
{
    sr_t r;
    int n;
    if (info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    msg_reader(&r, smsg);
    if ((n = sr_list(&r)) < 0) return DSH_ERR_PARAM;
    for (int i = 0; i < n; i++) {
        char **s = grow(&info->prjid_list, &info->count, sizeof(char *));
        if ((*s = sr_ascii(&r)) == NULL) return DSH_ERR_PARAM;
    }
    return 0;
}

/* ============ writing items ============ */
static void wr_slots(sw_t *w, const char *carid, int n, const int *list)
{
    sw_list(w, 2);
    sw_ascii(w, carid);
    sw_list(w, n);
    for (int i = 0; i < n; i++) sw_num(w, F_U1, list[i]);
}

static void wr_errs(sw_t *w, int n, const TERR_INFO *e)
{
    sw_list(w, n);
    for (int i = 0; i < n; i++) {
        sw_list(w, 2);
        sw_num(w, F_U4, (uint32_t)e[i].errcode);
        sw_ascii(w, e[i].errtext);
    }
}

static void wr_attrdata(sw_t *w, const TOBJ_ATTR_INFO *a)
{
    const TVOID_LIST *v = a->attrdata;
    int n = v ? v->count : 0;
    switch (a->attr_index) {
    case 0: case 3:
        sw_ascii(w, a->attrdata);
        return;
    case 1: case 2: {
        const TCJ_TEXT_INFO *t = a->attrdata;
        sw_list(w, t ? t->count : 0);
        for (int i = 0; t && i < t->count; i++) sw_ascii(w, t->text_list[i]);
        return;
    }
    case 4:
        sw_list(w, n);
        for (int i = 0; i < n; i++) {
            const TMTRL_OUT_STAT *s = v->list[i];
            sw_list(w, 2);
            sw_num(w, F_U1, s->status);
            wr_slots(w, s->carid, s->slot_count, s->slotid_list);
        }
        return;
    case 5:
        sw_list(w, n);
        for (int i = 0; i < n; i++) {
            const TMTRL_OUT_SPEC *s = v->list[i];
            sw_list(w, 2);
            wr_slots(w, s->src_carid, s->src_slot_count, s->src_slotid_list);
            wr_slots(w, s->dst_carid, s->dst_slot_count, s->dst_slotid_list);
        }
        return;
    case 6: {
        const TPAUSE_EVENT *p = a->attrdata;
        sw_list(w, p ? p->count : 0);
        for (int i = 0; p && i < p->count; i++) sw_id(w, 9, p->ceid_list[i]);
        return;
    }
    case 7:
        sw_list(w, n);
        for (int i = 0; i < n; i++) {
            const TCTRL_SPEC *c = v->list[i];
            sw_list(w, 3);
            sw_ascii(w, c->prjobid);
            sw_list(w, c->ctrl_rule_count);
            for (int j = 0; j < c->ctrl_rule_count; j++) {
                sw_list(w, 2);
                sw_ascii(w, c->ctrl_rule_list[j].name);
                sw_raw(w, c->ctrl_rule_list[j].format, c->ctrl_rule_list[j].value, c->ctrl_rule_list[j].size);
            }
            sw_list(w, c->out_rule_count);
            for (int j = 0; j < c->out_rule_count; j++) {
                sw_list(w, 2);
                sw_num(w, F_U1, c->out_rule_list[j].status);
                sw_raw(w, c->out_rule_list[j].format, c->out_rule_list[j].value, c->out_rule_list[j].size);
            }
        }
        return;
    case 8: case 11:
        sw_num(w, F_U1, a->num_data);
        return;
    case 9: {
        const TPRJ_STATE_LIST *p = a->attrdata;
        sw_list(w, p ? p->count : 0);
        for (int i = 0; p && i < p->count; i++) {
            sw_list(w, 2);
            sw_ascii(w, p->prjid_list[i]);
            sw_num(w, F_U1, p->state_list[i]);
        }
        return;
    }
    case 10:
        sw_num(w, F_BOOL, a->num_data != 0);
        return;
    }
    if (a->attrdata) sw_ascii(w, a->attrdata);          /* unknown name: its text, if it had one */
    else sw_list(w, 0);
}

static void wr_attrs(sw_t *w, const TOBJ_INFO *info)
{
    int n = info ? info->attr_count : 0;
    sw_list(w, n);
    for (int i = 0; i < n; i++) {
        sw_list(w, 2);
        sw_ascii(w, info->attr_list[i].attrid);
        wr_attrdata(w, &info->attr_list[i]);
    }
}

/* the body of w into buff, smsg = the reply's header; frees w */
static int put_body(sw_t *w, int s, int f, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    int ret = DSH_ERR_PARAM;
    if (smsg && buff && w->len <= (size_t)(buff_size < 0 ? 0 : buff_size)) {
        memcpy(buff, w->buf, w->len);
        smsg->stream = s;
        smsg->function = f;
        smsg->wbit = 0;
        smsg->length = (int)w->len;
        ret = 0;
    }
    sw_free(w);
    return ret;
}

/* L,2 {BOOLEAN ACKA, L,n errors} */
static void wr_acka(sw_t *w, int acka, int n, const TERR_INFO *e)
{
    sw_list(w, 2);
    sw_num(w, F_BOOL, acka != 0);
    wr_errs(w, n, e);
}

/* ============ reply makers ============ */
int DshMakeS14F9Response(TOBJ_INFO *pinfo, TOBJ_ERR_INFO *e, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    sw_init(&w);
    sw_list(&w, 3);
    sw_ascii(&w, pinfo ? pinfo->objspec : NULL);
    wr_attrs(&w, pinfo);
    sw_list(&w, 2);
    sw_num(&w, F_U1, e ? e->objack : 0);
    wr_errs(&w, e ? e->err_count : 0, e ? e->err_list : NULL);
    return put_body(&w, 14, 10, smsg, buff, buff_size);
}

int DshMakeS14F11Response(TOBJ_INFO *pinfo, TOBJ_ERR_INFO *e, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    sw_init(&w);
    sw_list(&w, 2);
    wr_attrs(&w, pinfo);
    sw_list(&w, 2);
    sw_num(&w, F_U1, e ? e->objack : 0);
    wr_errs(&w, e ? e->err_count : 0, e ? e->err_list : NULL);
    return put_body(&w, 14, 12, smsg, buff, buff_size);
}

int DshMakeS16F5ResponseExt(TPRJ_CMD_ERR_INFO *e, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_ascii(&w, e->prjobid);
    wr_acka(&w, e->acka, e->err_count, e->err_list);
    return put_body(&w, 16, 6, smsg, buff, buff_size);
}

int DshMakeS16F11ResponseExt(TPRJ_ERR_INFO *e, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_ascii(&w, e->prj_count > 0 ? e->prjid_list[0] : NULL);
    wr_acka(&w, e->acka, e->err_count, e->err_list);
    return put_body(&w, 16, 12, smsg, buff, buff_size);
}

static int make_multi(TPRJ_ERR_INFO *e, int f, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_list(&w, e->prj_count);
    for (int i = 0; i < e->prj_count; i++) sw_ascii(&w, e->prjid_list[i]);
    wr_acka(&w, e->acka, e->err_count, e->err_list);
    return put_body(&w, 16, f, smsg, buff, buff_size);
}

int DshMakeS16F15ResponseExt(TPRJ_ERR_INFO *e, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    return make_multi(e, 16, smsg, buff, buff_size);
}

int DshMakeS16F17ResponseExt(TPRJ_ERR_INFO *e, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    return make_multi(e, 18, smsg, buff, buff_size);
}

int DshMakeS16F27ResponseExt(TCJ_CMD_ERR_INFO *e, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_BOOL, e->acka != 0);
    if (e->err_flag) {
        sw_list(&w, 2);
        sw_num(&w, F_U4, (uint32_t)e->errcode);
        sw_ascii(&w, e->errtext);
    } else {
        sw_list(&w, 0);
    }
    return put_body(&w, 16, 28, smsg, buff, buff_size);
}

/* ============ builders ============ */
static int put_err(TERR_INFO **list, int *count, int errcode, const char *errtext)
{
    TERR_INFO *e = grow(list, count, sizeof(TERR_INFO));
    e->errcode = errcode;
    e->errtext = xstrdup(errtext);
    return 0;
}

void DshInitTOBJ_ERR_INFO(TOBJ_ERR_INFO *e, int objack, int errcount)
{
    (void)errcount;
    if (e == NULL) return;
    memset(e, 0, sizeof *e);
    e->objack = objack;
}

int DshPutTOBJ_ERR_INFO(TOBJ_ERR_INFO *e, int errcode, const char *errtext)
{
    return e ? put_err(&e->err_list, &e->err_count, errcode, errtext) : DSH_ERR_PARAM;
}

void DshInitTCJ_CMD_ERR_INFO(TCJ_CMD_ERR_INFO *e, int acka, int err_flag, int errcode, const char *errtext)
{
    if (e == NULL) return;
    e->acka = acka;
    e->err_flag = err_flag;
    e->errcode = errcode;
    e->errtext = xstrdup(errtext);
}

void DshInitTPRJ_CMD_ERR_INFO(TPRJ_CMD_ERR_INFO *e, const char *prjobid, int acka, int errcount)
{
    (void)errcount;
    if (e == NULL) return;
    memset(e, 0, sizeof *e);
    e->prjobid = xstrdup(prjobid);
    e->acka = acka;
}

int DshPutTPRJ_CMD_ERR_INFO(TPRJ_CMD_ERR_INFO *e, int errcode, const char *errtext)
{
    return e ? put_err(&e->err_list, &e->err_count, errcode, errtext) : DSH_ERR_PARAM;
}

void DshInitTPRJ_ERR_INFO(TPRJ_ERR_INFO *e, int prj_count, int acka, int errcount)
{
    (void)prj_count;
    (void)errcount;
    if (e == NULL) return;
    memset(e, 0, sizeof *e);
    e->acka = acka;
}

int DshPutTPRJ_ERR_PRJID(TPRJ_ERR_INFO *e, const char *prjid)
{
    if (e == NULL) return DSH_ERR_PARAM;
    char **s = grow(&e->prjid_list, &e->prj_count, sizeof(char *));
    *s = xstrdup(prjid);
    return 0;
}

int DshPutTPRJ_ERR_INFO(TPRJ_ERR_INFO *e, int errcode, const char *errtext)
{
    return e ? put_err(&e->err_list, &e->err_count, errcode, errtext) : DSH_ERR_PARAM;
}

void DshInitPrjInfo(TPRJ_INFO *info, const char *prjobid, int mf, int cj_index, int m_count,
                    int prrecipemethod, int prprocessstart, int ceid_count)
{
    (void)m_count;
    (void)ceid_count;
    if (info == NULL) return;
    memset(info, 0, sizeof *info);
    info->prjobid = xstrdup(prjobid);
    info->mf = mf;
    info->cj_index = cj_index;
    info->prrecipemethod = prrecipemethod;
    info->prprocessstart = prprocessstart;
}

void DshPutPrjRcpInfo(TPRJ_INFO *info, TRCP_INFO *rcp)
{
    if (info == NULL || rcp == NULL) return;
    free(info->rcpid);
    info->rcpid = xstrdup(rcp->rcpid);
}

int DshPutPrjCarInfo(TPRJ_INFO *info, TCAR_INFO *car)
{
    if (info == NULL || car == NULL) return DSH_ERR_PARAM;
    TPRJ_CAR *c = grow(&info->car_list, &info->car_count, sizeof(TPRJ_CAR));
    c->carid = xstrdup(car->carid);
    for (int i = 0; car->slot_list && i < car->slot_count; i++)
        if (car->slot_list[i]) *(int *)grow(&c->slotid_list, &c->slot_count, sizeof(int)) = car->slot_list[i]->slotid;
    return 0;
}

int DshPutPrjMid(TPRJ_INFO *info, const char *mid)
{
    if (info == NULL) return DSH_ERR_PARAM;
    char **s = grow(&info->mid_list, &info->mid_count, sizeof(char *));
    *s = xstrdup(mid);
    return 0;
}

int DshPutPrjPauseCeid(TPRJ_INFO *info, int ceid)
{
    if (info == NULL) return DSH_ERR_PARAM;
    *(unsigned int *)grow(&info->ceid_list, &info->ceid_count, sizeof(unsigned int)) = (unsigned int)ceid;
    return 0;
}

/* ============ the tables ============ */
/* a deep copy of a control job: its attributes written out and read back */
static void copy_cj(TOBJ_INFO *d, const TOBJ_INFO *s)
{
    sw_t w;
    sr_t r;
    memset(d, 0, sizeof *d);
    sw_init(&w);
    wr_attrs(&w, s);
    sr_init(&r, w.buf, w.len);
    rd_attrs(&r, d);
    sw_free(&w);
    d->objspec = s->objspec ? xstrdup(s->objspec) : NULL;
    d->objtype = s->objtype ? xstrdup(s->objtype) : NULL;
    d->objid = xstrdup(s->objid);
}

static int find_cj(const char *id)
{
    for (int i = 0; id && i < n_cj; i++) if (strcmp(cj_ids[i], id) == 0) return i;
    return -1;
}

static int find_prj(const char *id)
{
    for (int i = 0; id && i < n_prj; i++) if (strcmp(prj_ids[i], id) == 0) return i;
    return -1;
}

/* the index of the record of id, added (empty) when absent; -1 for an empty id or a full table */
static int add_cj(const char *id)
{
    int i = find_cj(id);
    if (i >= 0 || id == NULL || id[0] == 0) return i;
    if (n_cj >= max_cj) return -1;
    cjs = realloc(cjs, (n_cj + 1) * sizeof *cjs);
    cj_ids = realloc(cj_ids, (n_cj + 1) * sizeof *cj_ids);
    memset(&cjs[n_cj], 0, sizeof cjs[n_cj]);
    cjs[n_cj].info.objid = xstrdup(id);
    return n_cj++;
}

static int add_prj(const char *id)
{
    int i = find_prj(id);
    if (i >= 0 || id == NULL || id[0] == 0) return i;
    if (n_prj >= max_prj) return -1;
    prjs = realloc(prjs, (n_prj + 1) * sizeof *prjs);
    prj_ids = realloc(prj_ids, (n_prj + 1) * sizeof *prj_ids);
    memset(&prjs[n_prj], 0, sizeof prjs[n_prj]);
    prjs[n_prj].info.prjobid = xstrdup(id);
    return n_prj++;
}

/* the id lists point into the records, which move when the tables change */
static void reindex(void)
{
    for (int i = 0; i < n_cj; i++) cj_ids[i] = cjs[i].info.objid;
    for (int i = 0; i < n_prj; i++) prj_ids[i] = prjs[i].info.prjobid;
}

int EngGetCjCount(void)
{
    ENG_LOCK();
    int n = n_cj;
    ENG_UNLOCK();
    return n;
}

int EngGetCjList(char ***list)
{
    if (list == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    *list = cj_ids;
    int n = n_cj;
    ENG_UNLOCK();
    return n;
}

int EngAllocCjInfo(const char *cjid, int *index)
{
    ENG_LOCK();
    int i = add_cj(cjid);
    reindex();
    ENG_UNLOCK();
    if (i < 0) return DSH_ERR_PARAM;
    if (index) *index = i;
    return 0;
}

int EngSetCjInfo(TOBJ_INFO *pinfo)
{
    if (pinfo == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = add_cj(pinfo->objid);
    if (i >= 0) {
        DshFreeTOBJ_INFO(&cjs[i].info);
        copy_cj(&cjs[i].info, pinfo);
    }
    reindex();
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngGetCjInfo(const char *cjid, TOBJ_INFO *pinfo)
{
    if (pinfo == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = find_cj(cjid);
    if (i >= 0) copy_cj(pinfo, &cjs[i].info);
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngDelCjInfo(const char *cjid)
{
    ENG_LOCK();
    int i = find_cj(cjid);
    if (i >= 0) {
        DshFreeTOBJ_INFO(&cjs[i].info);
        memmove(&cjs[i], &cjs[i + 1], (n_cj - i - 1) * sizeof *cjs);
        n_cj--;
        reindex();
    }
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngSetCjState(const char *cjid, int state)
{
    ENG_LOCK();
    int i = find_cj(cjid);
    if (i >= 0) cjs[i].state = state;
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngGetCjState(const char *cjid, int *state)
{
    ENG_LOCK();
    int i = find_cj(cjid);
    if (i >= 0 && state) *state = cjs[i].state;
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngGetPrjCount(void)
{
    ENG_LOCK();
    int n = n_prj;
    ENG_UNLOCK();
    return n;
}

int EngGetPrjList(char ***list)
{
    if (list == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    *list = prj_ids;
    int n = n_prj;
    ENG_UNLOCK();
    return n;
}

int EngAllocPrjInfo(const char *prjid, int *index)
{
    ENG_LOCK();
    int i = add_prj(prjid);
    reindex();
    ENG_UNLOCK();
    if (i < 0) return DSH_ERR_PARAM;
    if (index) *index = i;
    return 0;
}

int EngSetPrjInfo(TPRJ_INFO *pinfo)
{
    if (pinfo == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = add_prj(pinfo->prjobid);
    if (i >= 0) {
        DshFreeTPRJ_INFO(&prjs[i].info);
        copy_prj(&prjs[i].info, pinfo);
    }
    reindex();
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngGetPrjInfo(const char *prjid, TPRJ_INFO *pinfo)
{
    if (pinfo == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = find_prj(prjid);
    if (i >= 0) copy_prj(pinfo, &prjs[i].info);
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngDelPrjInfo(const char *prjid)
{
    ENG_LOCK();
    int i = find_prj(prjid);
    if (i >= 0) {
        DshFreeTPRJ_INFO(&prjs[i].info);
        memmove(&prjs[i], &prjs[i + 1], (n_prj - i - 1) * sizeof *prjs);
        n_prj--;
        reindex();
    }
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngSetPrjState(const char *prjid, int state)
{
    ENG_LOCK();
    int i = find_prj(prjid);
    if (i >= 0) prjs[i].state = state;
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

int EngGetPrjState(const char *prjid, int *state)
{
    ENG_LOCK();
    int i = find_prj(prjid);
    if (i >= 0 && state) *state = prjs[i].state;
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_PARAM : 0;
}

/* ============ equip.cnf ============ */
static int cnf_jobs(int argc, char **argv, char *err, size_t errlen)
{
    char *e1, *e2;
    if (argc != 3) { snprintf(err, errlen, "JOBS needs <max control jobs> <max process jobs>"); return -1; }
    max_cj = (int)strtol(argv[1], &e1, 10);
    max_prj = (int)strtol(argv[2], &e2, 10);
    if (*e1 || *e2 || max_cj < 0 || max_prj < 0) { snprintf(err, errlen, "JOBS: bad count"); return -1; }
    return 0;
}

static void jobs_clear(void)
{
    for (int i = 0; i < n_cj; i++) DshFreeTOBJ_INFO(&cjs[i].info);
    for (int i = 0; i < n_prj; i++) DshFreeTPRJ_INFO(&prjs[i].info);
    n_cj = n_prj = 0;
    max_cj = max_prj = 0;
}

__attribute__((constructor)) static void jobs_init(void)
{
    cnf_register("JOBS", cnf_jobs);
    eng_register_clear(jobs_clear);
}
