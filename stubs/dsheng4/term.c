/*
 * Engine stand-in, terminal messages, remote commands and spooling: S10F1 to the host, the
 * decoders of the host's S10F3, S10F5, S2F41, S2F49 and S2F43, the S2F42 / S2F50 / S2F44 replies
 * built from what the program puts, and the spool table (which functions of which stream are
 * spooled), kept in memory as the program sets it. Not a rebuilt engine.
 */
#include <stdlib.h>
#include <string.h>
#include "eng.h"

/* ---- C mirrors of the library's structs (field order as in DshTerminal.cs) ---- */
typedef struct { int tid; int count; char **list; } TTERMTEXT_INFO;
typedef struct { char *name; int format; int size; void *value; } TCP_VALUE;
typedef struct { char *cp_name; int format; int size; void *value; TCP_VALUE *sub_list; } TRCMD_PARA;
typedef struct { char *rcmd; int count; TRCMD_PARA *list; } TRCMD_INFO;
typedef struct { char *cp_name; int cpack; } TRCMD_HERR_PARA;
typedef struct { int hcack; int count; TRCMD_HERR_PARA *list; } TRCMD_HERR_INFO;
typedef struct {
    char *cp_name; int multi_flag; int count; TCP_VALUE *para_list; int data_count; TCP_VALUE *data_list;
} TERCMD_PARA;
typedef struct { unsigned int dataid; char *objspec; char *rcmd; int count; TERCMD_PARA *list; } TERCMD_INFO;
typedef struct { char *cp_name; int cepack; } TERCMD_HERR_PARA;
typedef struct { int hcack; int count; TERCMD_HERR_PARA *list; } TERCMD_HERR_INFO;
typedef struct { int stream; int count; int *func_list; } TSTRE_INFO;
typedef struct { int count; TSTRE_INFO *list; } TSPOOL_INFO;
typedef struct { int f_code; int func_err; } TFUNC_ERR;
typedef struct { int strack; int stream; int count; TFUNC_ERR *list; } TSTRE_ERR_INFO;
typedef struct { int rsack; int count; TSTRE_ERR_INFO *list; } TSPOOL_ERR_INFO;

/* the body of a message as a reader */
static void msg_reader(sr_t *r, const DSHMSG *m)
{
    sr_init(r, m ? m->buffer : NULL, m && m->length > 0 ? (size_t)m->length : 0);
}

/* the writer's body into the caller's buffer; smsg gets stream/function/length */
static int make_reply(sw_t *w, DSHMSG *smsg, int s, int f, unsigned char *buff, int buff_size)
{
    int len = (int)w->len;
    if (smsg == NULL || buff == NULL || len > buff_size) { sw_free(w); return DSH_ERR_PARAM; }
    memcpy(buff, w->buf, w->len);
    sw_free(w);
    smsg->stream = s;
    smsg->function = f;
    smsg->wbit = 0;
    smsg->length = len;
    return len;
}

/* a one-element B or U1 item (TID) */
static int read_byte(sr_t *r, int *v)
{
    int fmt, n;
    int64_t x;
    if (sr_peek(r, &fmt, &n) < 0 || (fmt != F_B && fmt != F_U1) || n != 1 || sr_num(r, &x) < 0) return -1;
    *v = (int)x;
    return 0;
}

/* ---------------------------------------------------------------- terminal (S10) */
typedef struct { int (*cb)(int, void *, unsigned int); unsigned int upara; } s10f1_t;

static void s10f1_done(int status, int s, int f, const uint8_t *body, size_t len, void *ctx)
{
    (void)s; (void)f;
    s10f1_t *c = ctx;
    int ack = 0;
    if (status == DSH_OK) {
        sr_t r;
        int64_t v;
        sr_init(&r, body, len);
        if (sr_num(&r, &v) < 0) status = DSH_ERR_PARAM;
        else ack = (int)v;
    }
    if (c->cb && ev_may_call()) c->cb(status, status == DSH_OK ? &ack : NULL, c->upara);
    free(c);
}

int EngSendS10F1(int tid, const char *text, int *ackc10, int (*cb)(int, void *, unsigned int), unsigned int upara)
{
    (void)ackc10;
    if (!eng_selected()) return DSH_ERR_NOT_SELECTED;
    if (!eng_communicating()) return DSH_ERR_DISABLED;
    sw_t w;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_B, tid);
    sw_ascii(&w, text);
    s10f1_t *c = malloc(sizeof *c);
    c->cb = cb;
    c->upara = upara;
    int ret = hsms_send_primary(10, 1, 1, w.buf, w.len, s10f1_done, c);
    sw_free(&w);
    if (ret < 0) free(c);
    return ret;
}

int DshDecodeS10F3(DSHMSG *smsg, int *tid, char *text)
{
    sr_t r;
    int t;
    msg_reader(&r, smsg);
    if (sr_list(&r) != 2 || read_byte(&r, &t) < 0) return DSH_ERR_PARAM;
    char *s = sr_ascii(&r);
    if (s == NULL) return DSH_ERR_PARAM;
    if (!sr_at_end(&r)) { free(s); return DSH_ERR_PARAM; }
    *tid = t;
    strcpy(text, s);
    free(s);
    return DSH_OK;
}

void DshFreeTTERMTEXT_INFO(TTERMTEXT_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; info->list && i < info->count; i++) free(info->list[i]);
    free(info->list);
    memset(info, 0, sizeof *info);
}

int DshDecodeS10F5(DSHMSG *smsg, TTERMTEXT_INFO *info)
{
    sr_t r;
    int t, n;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) != 2 || read_byte(&r, &t) < 0 || (n = sr_list(&r)) < 0) return DSH_ERR_PARAM;
    info->tid = t;
    info->list = calloc(n ? n : 1, sizeof(char *));
    for (; info->count < n; info->count++)
        if ((info->list[info->count] = sr_ascii(&r)) == NULL) break;
    if (info->count < n || !sr_at_end(&r)) { DshFreeTTERMTEXT_INFO(info); return DSH_ERR_PARAM; }
    return DSH_OK;
}

/* ---------------------------------------------------------------- values of remote commands */
/* one item that is not a list into v (name given) */
static int read_value(sr_t *r, TCP_VALUE *v, char *name)
{
    v->name = name;
    v->value = sr_raw(r, &v->format, &v->size);
    return v->value ? 0 : -1;
}

static void free_values(TCP_VALUE *l, int n)
{
    for (int i = 0; l && i < n; i++) { free(l[i].name); free(l[i].value); }
    free(l);
}

/* L,m of items that are not lists: m values (no names) */
static TCP_VALUE *read_values(sr_t *r, int m)
{
    TCP_VALUE *l = calloc(m ? m : 1, sizeof *l);
    for (int j = 0; j < m; j++)
        if (read_value(r, &l[j], NULL) < 0) { free_values(l, j); return NULL; }
    return l;
}

/* ---------------------------------------------------------------- S2F41 / S2F42 */
void DshFreeTRCMD_INFO(TRCMD_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; info->list && i < info->count; i++) {
        TRCMD_PARA *p = &info->list[i];
        free(p->cp_name);
        free(p->value);
        if (p->sub_list) free_values(p->sub_list, p->size);
    }
    free(info->list);
    free(info->rcmd);
    memset(info, 0, sizeof *info);
}

int DshDecodeS2F41(DSHMSG *smsg, TRCMD_INFO *info)
{
    sr_t r;
    int n = 0, fmt, m;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) != 2 || (info->rcmd = sr_ascii(&r)) == NULL || (n = sr_list(&r)) < 0) goto bad;
    info->list = calloc(n ? n : 1, sizeof *info->list);
    for (; info->count < n; info->count++) {
        TRCMD_PARA *p = &info->list[info->count];
        char *name;
        if (sr_list(&r) != 2 || (name = sr_ascii(&r)) == NULL) goto bad;
        p->cp_name = name;
        if (sr_peek(&r, &fmt, &m) < 0) goto bad;
        if (fmt == F_L) {
            sr_list(&r);
            if ((p->sub_list = read_values(&r, m)) == NULL) goto bad;
            p->size = m;
        } else {
            TCP_VALUE v;
            if (read_value(&r, &v, NULL) < 0) goto bad;
            p->format = v.format; p->size = v.size; p->value = v.value;
        }
    }
    if (!sr_at_end(&r)) goto bad;
    return DSH_OK;
bad:
    if (info->list && info->count < n) info->count++;       /* the entry read in part */
    DshFreeTRCMD_INFO(info);
    return DSH_ERR_PARAM;
}

void DshInitTRCMD_HERR_INFO(TRCMD_HERR_INFO *info, int hcack, int err_count)
{
    if (err_count < 0) err_count = 0;
    info->hcack = hcack;
    info->count = err_count;
    info->list = calloc(err_count ? err_count : 1, sizeof *info->list);
}

int DshPutTRCMD_HERR_PARA(TRCMD_HERR_INFO *info, int order, const char *cpname, int cpack)
{
    if (info == NULL || order < 0 || order >= info->count) return DSH_ERR_PARAM;
    free(info->list[order].cp_name);
    info->list[order].cp_name = xstrdup(cpname);
    info->list[order].cpack = cpack;
    return DSH_OK;
}

int DshMakeS2F41HResponse(TRCMD_HERR_INFO *erinfo, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (erinfo == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_B, erinfo->hcack);
    sw_list(&w, erinfo->count);
    for (int i = 0; i < erinfo->count; i++) {
        sw_list(&w, 2);
        sw_ascii(&w, erinfo->list[i].cp_name);
        sw_num(&w, F_B, erinfo->list[i].cpack);
    }
    return make_reply(&w, smsg, 2, 42, buff, buff_size);
}

void DshFreeTRCMD_HERR_INFO(TRCMD_HERR_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; info->list && i < info->count; i++) free(info->list[i].cp_name);
    free(info->list);
    memset(info, 0, sizeof *info);
}

/* ---------------------------------------------------------------- S2F49 / S2F50 */
void DshFreeTERCMD_INFO(TERCMD_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; info->list && i < info->count; i++) {
        TERCMD_PARA *p = &info->list[i];
        free(p->cp_name);
        if (p->para_list) {
            free_values(p->para_list, p->count > 1 ? p->count : 1);
        }
        if (p->data_list) free_values(p->data_list, p->data_count);
    }
    free(info->list);
    free(info->objspec);
    free(info->rcmd);
    memset(info, 0, sizeof *info);
}

/* whether the next item is an L,2 whose first item is A */
static int named_entry(sr_t *r)
{
    sr_t c = *r;
    int fmt, n;
    return sr_list(&c) == 2 && sr_peek(&c, &fmt, &n) == 0 && fmt == F_A;
}

/* CEPVAL of p (cp_name set) in one of its shapes */
static int read_cepval(sr_t *r, TERCMD_PARA *p)
{
    int fmt, m;
    if (sr_peek(r, &fmt, &m) < 0) return -1;
    if (fmt != F_L) {
        p->count = 1;
        p->para_list = calloc(1, sizeof *p->para_list);
        return read_value(r, &p->para_list[0], xstrdup(p->cp_name));
    }
    sr_list(r);
    if (m > 0 && named_entry(r)) {
        p->multi_flag = 1;
        p->para_list = calloc(m, sizeof *p->para_list);
        for (; p->count < m; p->count++) {
            char *name;
            if (sr_list(r) != 2 || (name = sr_ascii(r)) == NULL) return -1;
            if (read_value(r, &p->para_list[p->count], name) < 0) { p->count++; return -1; }
        }
        return 0;
    }
    p->para_list = calloc(1, sizeof *p->para_list);
    p->para_list[0].name = xstrdup(p->cp_name);
    if (m == 0) return 0;
    p->count = 1;
    p->para_list[0].size = m;
    if ((p->data_list = read_values(r, m)) == NULL) return -1;
    p->data_count = m;
    return 0;
}

int DshDecodeS2F49(DSHMSG *smsg, TERCMD_INFO *info)
{
    sr_t r;
    int n, fmt, k;
    int64_t id;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if (sr_list(&r) != 4 || sr_peek(&r, &fmt, &k) < 0 || k != 1 ||
        !(fmt == F_U1 || fmt == F_U2 || fmt == F_U4 || fmt == F_U8 ||
          fmt == F_I1 || fmt == F_I2 || fmt == F_I4 || fmt == F_I8) || sr_num(&r, &id) < 0)
        return DSH_ERR_PARAM;
    info->dataid = (unsigned int)id;
    if ((info->objspec = sr_ascii(&r)) == NULL || (info->rcmd = sr_ascii(&r)) == NULL ||
        (n = sr_list(&r)) < 0) goto bad;
    info->list = calloc(n ? n : 1, sizeof *info->list);
    for (; info->count < n; info->count++) {
        TERCMD_PARA *p = &info->list[info->count];
        if (sr_list(&r) != 2 || (p->cp_name = sr_ascii(&r)) == NULL) { info->count++; goto bad; }
        if (read_cepval(&r, p) < 0) { info->count++; goto bad; }
    }
    if (!sr_at_end(&r)) goto bad;
    return DSH_OK;
bad:
    DshFreeTERCMD_INFO(info);
    return DSH_ERR_PARAM;
}

int DshInitTERCMD_HERR_INFO(TERCMD_HERR_INFO *erinfo, int hcack, int err_count)
{
    if (err_count < 0) err_count = 0;
    erinfo->hcack = hcack;
    erinfo->count = err_count;
    erinfo->list = calloc(err_count ? err_count : 1, sizeof *erinfo->list);
    return DSH_OK;
}

int DshPutTERCMD_HERR_PARA(TERCMD_HERR_INFO *erinfo, int order, const char *cpname, int cepack)
{
    if (erinfo == NULL || order < 0 || order >= erinfo->count) return DSH_ERR_PARAM;
    free(erinfo->list[order].cp_name);
    erinfo->list[order].cp_name = xstrdup(cpname);
    erinfo->list[order].cepack = cepack;
    return DSH_OK;
}

int DshMakeS2F49ResponseH(TERCMD_HERR_INFO *erinfo, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (erinfo == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_B, erinfo->hcack);
    sw_list(&w, erinfo->count);
    for (int i = 0; i < erinfo->count; i++) {
        sw_list(&w, 2);
        sw_ascii(&w, erinfo->list[i].cp_name);
        sw_num(&w, F_U1, erinfo->list[i].cepack);
    }
    return make_reply(&w, smsg, 2, 50, buff, buff_size);
}

void DshFreeTERCMD_HERR_INFO(TERCMD_HERR_INFO *erinfo)
{
    if (erinfo == NULL) return;
    for (int i = 0; erinfo->list && i < erinfo->count; i++) free(erinfo->list[i].cp_name);
    free(erinfo->list);
    memset(erinfo, 0, sizeof *erinfo);
}

/* ---------------------------------------------------------------- spool table */
#define SPOOL_STREAMS 128
#define SPOOL_FUNCS 128
static int spool_count[SPOOL_STREAMS];
static int spool_func[SPOOL_STREAMS][SPOOL_FUNCS];

int EngSetSpoolInfo(int stream, int f_count, const int *func_list)
{
    if (stream < 0 || stream >= SPOOL_STREAMS || f_count < 0 || f_count > SPOOL_FUNCS ||
        (f_count > 0 && func_list == NULL)) return DSH_ERR_PARAM;
    ENG_LOCK();
    if (f_count) memcpy(spool_func[stream], func_list, f_count * sizeof(int));
    spool_count[stream] = f_count;
    ENG_UNLOCK();
    return DSH_OK;
}

int EngGetSpoolInfo(int stream, int *func_list)
{
    if (stream < 0 || stream >= SPOOL_STREAMS) return DSH_ERR_PARAM;
    ENG_LOCK();
    int n = spool_count[stream];
    if (n && func_list) memcpy(func_list, spool_func[stream], n * sizeof(int));
    ENG_UNLOCK();
    return n;
}

int EngResetSpoolInfo(int stream)
{
    if (stream < 0 || stream >= SPOOL_STREAMS) return DSH_ERR_PARAM;
    ENG_LOCK();
    spool_count[stream] = 0;
    ENG_UNLOCK();
    return DSH_OK;
}

int EngResetAllSpoolInfo(void)
{
    ENG_LOCK();
    memset(spool_count, 0, sizeof spool_count);
    ENG_UNLOCK();
    return DSH_OK;
}

static void spool_clear(void) { EngResetAllSpoolInfo(); }

__attribute__((constructor)) static void term_init(void)
{
    eng_register_clear(spool_clear);
}

/* ---------------------------------------------------------------- S2F43 / S2F44 */
void DshFreeTSPOOL_INFO(TSPOOL_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; info->list && i < info->count; i++) free(info->list[i].func_list);
    free(info->list);
    memset(info, 0, sizeof *info);
}

/* a one-element U1 item */
static int read_u1(sr_t *r, int *v)
{
    int fmt, n;
    int64_t x;
    if (sr_peek(r, &fmt, &n) < 0 || fmt != F_U1 || n != 1 || sr_num(r, &x) < 0) return -1;
    *v = (int)x;
    return 0;
}

int DshDecodeS2F43(DSHMSG *smsg, TSPOOL_INFO *info)
{
    sr_t r;
    int m, n;
    msg_reader(&r, smsg);
    memset(info, 0, sizeof *info);
    if ((m = sr_list(&r)) < 0) return DSH_ERR_PARAM;
    info->list = calloc(m ? m : 1, sizeof *info->list);
    for (; info->count < m; info->count++) {
        TSTRE_INFO *s = &info->list[info->count];
        if (sr_list(&r) != 2 || read_u1(&r, &s->stream) < 0 || s->stream >= SPOOL_STREAMS ||
            (n = sr_list(&r)) < 0) goto bad;
        s->func_list = calloc(n ? n : 1, sizeof(int));
        for (; s->count < n; s->count++)
            if (read_u1(&r, &s->func_list[s->count]) < 0) { info->count++; goto bad; }
    }
    if (!sr_at_end(&r)) goto bad;
    return DSH_OK;
bad:
    DshFreeTSPOOL_INFO(info);
    return DSH_ERR_PARAM;
}

void DshInitTSPOOL_ERR_INFO(TSPOOL_ERR_INFO *info, int rsack, int err_count)
{
    info->rsack = rsack;
    info->count = 0;
    info->list = calloc(err_count > 0 ? err_count : 1, sizeof *info->list);
}

void DshInitTSTRE_ERR_INFO(TSTRE_ERR_INFO *pinfo, int strack, int stream, int f_count)
{
    pinfo->strack = strack;
    pinfo->stream = stream;
    pinfo->count = 0;
    pinfo->list = calloc(f_count > 0 ? f_count : 1, sizeof *pinfo->list);
}

int DshPutTSTRE_ERR_INFO(TSTRE_ERR_INFO *info, int f_code, int func_err)
{
    if (info == NULL) return DSH_ERR_PARAM;
    info->list = realloc(info->list, (info->count + 1) * sizeof *info->list);
    info->list[info->count].f_code = f_code;
    info->list[info->count].func_err = func_err;
    return ++info->count;
}

int DshPutTSPOOL_ERR_INFO(TSPOOL_ERR_INFO *info, TSTRE_ERR_INFO *errinfo)
{
    if (info == NULL || errinfo == NULL) return DSH_ERR_PARAM;
    info->list = realloc(info->list, (info->count + 1) * sizeof *info->list);
    TSTRE_ERR_INFO *d = &info->list[info->count];
    *d = *errinfo;
    d->list = malloc((errinfo->count ? errinfo->count : 1) * sizeof *d->list);
    if (errinfo->count) memcpy(d->list, errinfo->list, errinfo->count * sizeof *d->list);
    return ++info->count;
}

void DshFreeTSTRE_ERR_INFO(TSTRE_ERR_INFO *info)
{
    if (info == NULL) return;
    free(info->list);
    memset(info, 0, sizeof *info);
}

int DshMakeS2F43ResponseExt(TSPOOL_ERR_INFO *erinfo, DSHMSG *smsg, unsigned char *buff, int buff_size)
{
    sw_t w;
    if (erinfo == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_B, erinfo->rsack);
    sw_list(&w, erinfo->count);
    for (int i = 0; i < erinfo->count; i++) {
        TSTRE_ERR_INFO *s = &erinfo->list[i];
        sw_list(&w, 3);
        sw_num(&w, F_U1, s->stream);
        sw_num(&w, F_B, s->strack);
        sw_list(&w, s->count);
        for (int j = 0; j < s->count; j++) sw_num(&w, F_U1, s->list[j].f_code);
    }
    return make_reply(&w, smsg, 2, 44, buff, buff_size);
}

void DshFreeTSPOOL_ERR_INFO(TSPOOL_ERR_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; info->list && i < info->count; i++) free(info->list[i].list);
    free(info->list);
    memset(info, 0, sizeof *info);
}
