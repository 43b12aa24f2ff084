/*
 * Engine stand-in, carriers / substrates / ports / reticles: the carrier and substrate
 * tables the program fills (the CAR window, S3F17), the decoders of the host's S3F17, S3F23,
 * S3F25, S3F27, S3F35 and S14F19 and the makers of their replies S3F18, S3F24, S3F26, S3F28,
 * S3F36 and S14F20. The name tables (carrier actions and attributes, pod actions and attributes,
 * reticle services and their parameters) and the default carrier capacity come from equip.cnf.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include "eng.h"

/* ---- C mirrors of the DshEngClass structs (same field order) ---- */
typedef struct { int errcode; char *errtext; } TERR_INFO;

typedef struct { int slotid; char *mid; char *substid; char *substloc; } TSLOT_INFO;
typedef struct {
    char *carid; char *usage; int map_status; int id_status; int acc_status; char *location;
    int slot_count; TSLOT_INFO **slot_list;
} TCAR_INFO;

typedef struct { int count; char **location; char **time_in; char **time_out; } TSUBST_LOC_HIST;
typedef struct {
    char *substid; char *acquired_id; char *lot_id; char *location; char *source;
    char *destination; char *batch_location; char *pos_in_batch;
    int id_status; int material_status; int proc_state; int state; int loc_state; int usage;
    int type;
    TSUBST_LOC_HIST hist;
} TSUBST_INFO;

typedef struct { int count; char **lotid_list; char **substid_list; } TCACT_CONTENT;
typedef struct {
    char *attrid; int attr_index; char *text; int value; TCACT_CONTENT content;
    int slot_count; int *slot_map;
} TCACT_PARA;
typedef struct {
    uint32_t dataid; char *caction; int action_index; char *carid; int ptn;
    int attr_count; TCACT_PARA **attr_list;
} TCACT_INFO;
typedef struct { int caack; int err_count; TERR_INFO **err_list; } TCACT_ERR_INFO;

typedef struct { char *name; int format; int size; void *value; } TPORT_PARA;
typedef struct { char *paction; int ptn; int para_count; TPORT_PARA **para_list; } TPORT_INFO;
typedef struct { char *paction; char *group_name; int para_count; TPORT_PARA **para_list; } TPORTG_INFO;

typedef struct { int accessmode; int port_count; int *port_list; } TACCESS_INFO;
typedef struct { int port; int errcode; char *errtext; } TACCESS_ERR;
typedef struct { int caack; int err_count; TACCESS_ERR **err_list; } TACCESS_ERR_INFO;

typedef struct { int count; char **slotid; } TPACT_CONTENTMAP;
typedef struct { int count; int *slotmap; } TPACT_SLOTMAP;
typedef struct { char *attrid; int attr_index; void *attrdata; } TRTC_ATTR_INFO;
typedef TRTC_ATTR_INFO TPACT_PARA;
typedef struct {
    uint32_t dataid; char *paction; int action_index; char *podid; int ptn;
    int attr_count; TPACT_PARA **attr_list;
} TPACT_INFO;
typedef struct { char *ret_id; char *inst; int attr_count; TRTC_ATTR_INFO **attr_list; } TRTC_REMOVE_INST_INFO;
typedef struct { char *ret_id; char *inst; } TRTC_PLACE_INST_INFO;
typedef struct {
    char *jobaction; char *podid; int in_ptn; int out_ptn;
    int attr_count; TRTC_ATTR_INFO **attr_list;
    int remove_inst_count; TRTC_REMOVE_INST_INFO **remove_inst_list;
    int place_inst_count; TRTC_PLACE_INST_INFO **place_inst_list;
} TS3F35_INFO;
typedef struct { int rpmack; int err_count; TERR_INFO **err_list; } TS3F36_ERR_INFO;

typedef struct { char *sp_name; int sp_index; void *sp_val; } TRACT_PARA;
typedef struct {
    int opid; char *objspec; char *action; int action_index; int sp_count; TRACT_PARA **sp_list;
} TRACT_INFO;
typedef struct {
    int svcack; uint32_t linkid; int sp_count; TRACT_PARA **sp_list; int err_count;
    TERR_INFO **err_list;
} TRACT_ERR_INFO;
typedef struct { char *spname; int format; int size; void *spval; } TGSV_PARA;
typedef struct { uint32_t opid; char *objspec; char *svcname; int sp_count; TGSV_PARA **sp_list; } TS14F19_INFO;
typedef struct {
    int svcack; uint32_t linkid; int sp_count; TGSV_PARA **sp_list; int err_count;
    TERR_INFO **err_list;
} TS14F20_ERR_INFO;

/* ---- name tables of equip.cnf: index -> name (and the SECS format for RTC_SP) ---- */
#define MAX_NAMES 32
typedef struct { char *name[MAX_NAMES]; int fmt[MAX_NAMES]; } names_t;
static names_t ca_actions, ca_attrs, pod_actions, pod_attrs, rtc_services, rtc_sps;
static int default_capacity;

static int name_index(names_t *t, const char *name)
{
    for (int i = 0; name && i < MAX_NAMES; i++)
        if (t->name[i] && strcmp(t->name[i], name) == 0) return i;
    return -1;
}

/* carrier attribute indexes (the program's numbering: s3f17_proc, diff_disp) */
enum { CA_OBJTYPE, CA_OBJID, CA_CAPACITY, CA_ACCESS, CA_IDSTATUS, CA_CONTENTMAP, CA_LOCATION,
       CA_SLOTMAP, CA_MAPSTATUS, CA_SUBSTCOUNT, CA_USAGE };
/* pod attribute indexes (disp_s3f35) */
enum { PA_CONTENTMAP = 5, PA_SLOTMAP = 8 };

/* ---- carriers and substrates kept by the engine ---- */
typedef struct { int slotid; char *mid, *substid, *substloc; int state; } slot_t;
typedef struct {
    char *carid, *usage, *location;
    int map_status, id_status, acc_status, capacity;
    int slot_count;
    slot_t *slots;
} car_t;
static car_t **cars;
static int n_cars;
static char **car_ids;
static TSUBST_INFO **substs;
static int n_substs;
static char **subst_ids;

static int find_car(const char *carid)
{
    for (int i = 0; carid && i < n_cars; i++) if (strcmp(cars[i]->carid, carid) == 0) return i;
    return -1;
}

static int find_subst(const char *substid)
{
    for (int i = 0; substid && i < n_substs; i++) if (strcmp(substs[i]->substid, substid) == 0) return i;
    return -1;
}

static void free_slots(car_t *c)
{
    for (int i = 0; i < c->slot_count; i++) {
        free(c->slots[i].mid); free(c->slots[i].substid); free(c->slots[i].substloc);
    }
    free(c->slots);
    c->slots = NULL;
    c->slot_count = 0;
}

static void free_car(car_t *c)
{
    free_slots(c);
    free(c->carid); free(c->usage); free(c->location);
    free(c);
}

static car_t *add_car(const char *carid)
{
    car_t *c = calloc(1, sizeof *c);
    c->carid = xstrdup(carid);
    c->usage = xstrdup("");
    c->location = xstrdup("");
    c->capacity = default_capacity;
    cars = realloc(cars, (n_cars + 1) * sizeof *cars);
    cars[n_cars++] = c;
    return c;
}

static car_t *car_of(const char *carid)
{
    int i = find_car(carid);
    return i < 0 ? NULL : cars[i];
}

static void now_text(char *out, size_t n)
{
    time_t t = time(NULL);
    struct tm tm;
    localtime_r(&t, &tm);
    strftime(out, n, "%Y%m%d%H%M%S", &tm);
}

static void hist_add(TSUBST_LOC_HIST *h, const char *loc, const char *tin, const char *tout)
{
    h->location = realloc(h->location, (h->count + 1) * sizeof(char *));
    h->time_in = realloc(h->time_in, (h->count + 1) * sizeof(char *));
    h->time_out = realloc(h->time_out, (h->count + 1) * sizeof(char *));
    h->location[h->count] = xstrdup(loc);
    h->time_in[h->count] = xstrdup(tin);
    h->time_out[h->count] = xstrdup(tout);
    h->count++;
}

/* A substrate placed in a slot of carid is at that slot: location and location history. */
static void subst_placed(const char *carid, slot_t *s)
{
    int i = find_subst(s->substid);
    if (i < 0) return;
    TSUBST_INFO *p = substs[i];
    char loc[256], now[32];
    if (s->substloc && s->substloc[0]) snprintf(loc, sizeof loc, "%s", s->substloc);
    else snprintf(loc, sizeof loc, "%s.%d", carid, s->slotid);
    free(p->location);
    p->location = xstrdup(loc);
    TSUBST_LOC_HIST *h = &p->hist;
    if (h->count > 0 && strcmp(h->location[h->count - 1], loc) == 0) return;
    now_text(now, sizeof now);
    if (h->count > 0 && h->time_out[h->count - 1][0] == 0) {
        free(h->time_out[h->count - 1]);
        h->time_out[h->count - 1] = xstrdup(now);
    }
    hist_add(h, loc, now, "");
}

/* ---- equip.cnf ---- */
static int cnf_names(int argc, char **argv, char *err, size_t errlen)
{
    names_t *t = strcmp(argv[0], "CAR_ACTION") == 0 ? &ca_actions
               : strcmp(argv[0], "CAR_ATTR") == 0 ? &ca_attrs
               : strcmp(argv[0], "POD_ACTION") == 0 ? &pod_actions
               : strcmp(argv[0], "POD_ATTR") == 0 ? &pod_attrs
               : strcmp(argv[0], "RTC_SERVICE") == 0 ? &rtc_services : &rtc_sps;
    int want = t == &rtc_sps ? 4 : 3, fmt = 0;
    char *end;
    if (argc != want) {
        snprintf(err, errlen, "%s needs: index name%s", argv[0], want == 4 ? " format" : "");
        return -1;
    }
    long i = strtol(argv[1], &end, 10);
    if (*end || i < 0 || i >= MAX_NAMES) { snprintf(err, errlen, "%s: bad index %s", argv[0], argv[1]); return -1; }
    if (want == 4 && (fmt = fmt_from_name(argv[3])) < 0) {
        snprintf(err, errlen, "%s: bad format %s", argv[0], argv[3]);
        return -1;
    }
    free(t->name[i]);
    t->name[i] = xstrdup(argv[2]);
    t->fmt[i] = fmt;
    return 0;
}

static int cnf_capacity(int argc, char **argv, char *err, size_t errlen)
{
    char *end = NULL;
    long n = argc == 2 ? strtol(argv[1], &end, 10) : -1;
    if (argc != 2 || *end || n < 0) { snprintf(err, errlen, "CAR_CAPACITY needs a count"); return -1; }
    default_capacity = (int)n;
    return 0;
}

void DshFreeTSUBST_INFO(TSUBST_INFO *info);

static void car_clear(void)
{
    names_t *t[] = { &ca_actions, &ca_attrs, &pod_actions, &pod_attrs, &rtc_services, &rtc_sps };
    for (int k = 0; k < 6; k++) {
        for (int i = 0; i < MAX_NAMES; i++) free(t[k]->name[i]);
        memset(t[k], 0, sizeof *t[k]);
    }
    default_capacity = 0;
    for (int i = 0; i < n_cars; i++) free_car(cars[i]);
    free(cars); cars = NULL; n_cars = 0;
    free(car_ids); car_ids = NULL;
    for (int i = 0; i < n_substs; i++) { DshFreeTSUBST_INFO(substs[i]); free(substs[i]); }
    free(substs); substs = NULL; n_substs = 0;
    free(subst_ids); subst_ids = NULL;
}

__attribute__((constructor)) static void car_init(void)
{
    cnf_register("CAR_CAPACITY", cnf_capacity);
    cnf_register("CAR_ACTION", cnf_names);
    cnf_register("CAR_ATTR", cnf_names);
    cnf_register("POD_ACTION", cnf_names);
    cnf_register("POD_ATTR", cnf_names);
    cnf_register("RTC_SERVICE", cnf_names);
    cnf_register("RTC_SP", cnf_names);
    eng_register_clear(car_clear);
}

/* ======================== carrier exports ======================== */

int EngGetCarCount(void)
{
    ENG_LOCK();
    int n = n_cars;
    ENG_UNLOCK();
    return n;
}

int EngGetCarList(char ***list)
{
    if (list == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    car_ids = realloc(car_ids, (n_cars + 1) * sizeof *car_ids);
    for (int i = 0; i < n_cars; i++) car_ids[i] = cars[i]->carid;
    *list = car_ids;
    ENG_UNLOCK();
    return 0;
}

int EngGetDefaultCarCapacity(void)
{
    return default_capacity;
}

int EngAllocCarInfo(const char *carid, int *index)
{
    if (carid == NULL || carid[0] == 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    int ret = DSH_ERR_PARAM;
    if (find_car(carid) < 0) {
        add_car(carid);
        if (index) *index = n_cars - 1;
        ret = 0;
    }
    ENG_UNLOCK();
    return ret;
}

int EngSetCarInfo(TCAR_INFO *cinfo)
{
    if (cinfo == NULL || cinfo->carid == NULL || cinfo->carid[0] == 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    car_t *c = car_of(cinfo->carid);
    if (c == NULL) c = add_car(cinfo->carid);
    free(c->usage); c->usage = xstrdup(cinfo->usage);
    free(c->location); c->location = xstrdup(cinfo->location);
    c->map_status = cinfo->map_status;
    c->id_status = cinfo->id_status;
    c->acc_status = cinfo->acc_status;
    free_slots(c);
    c->slots = calloc(cinfo->slot_count + 1, sizeof *c->slots);
    for (int i = 0; i < cinfo->slot_count; i++) {
        TSLOT_INFO *s = cinfo->slot_list[i];
        slot_t *d = &c->slots[c->slot_count++];
        d->slotid = s->slotid;
        d->mid = xstrdup(s->mid);
        d->substid = xstrdup(s->substid);
        d->substloc = xstrdup(s->substloc);
        subst_placed(c->carid, d);
    }
    ENG_UNLOCK();
    return 0;
}

int EngGetCarInfo(const char *carid, TCAR_INFO *cinfo)
{
    if (cinfo == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    car_t *c = car_of(carid);
    if (c == NULL) { ENG_UNLOCK(); return DSH_ERR_NOT_FOUND; }
    memset(cinfo, 0, sizeof *cinfo);
    cinfo->carid = xstrdup(c->carid);
    cinfo->usage = xstrdup(c->usage);
    cinfo->location = xstrdup(c->location);
    cinfo->map_status = c->map_status;
    cinfo->id_status = c->id_status;
    cinfo->acc_status = c->acc_status;
    cinfo->slot_list = calloc(c->slot_count + 1, sizeof *cinfo->slot_list);
    for (int i = 0; i < c->slot_count; i++) {
        TSLOT_INFO *s = calloc(1, sizeof *s);
        s->slotid = c->slots[i].slotid;
        s->mid = xstrdup(c->slots[i].mid);
        s->substid = xstrdup(c->slots[i].substid);
        s->substloc = xstrdup(c->slots[i].substloc);
        cinfo->slot_list[cinfo->slot_count++] = s;
    }
    ENG_UNLOCK();
    return 0;
}

int EngDelCarInfo(const char *carid)
{
    ENG_LOCK();
    int i = find_car(carid);
    if (i >= 0) {
        free_car(cars[i]);
        memmove(&cars[i], &cars[i + 1], (n_cars - i - 1) * sizeof *cars);
        n_cars--;
    }
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_NOT_FOUND : 0;
}

/* the one-attribute setters and getters: < 0 for an unknown carrier */
#define CAR_SET_INT(fn, field)                                          \
    int fn(const char *carid, int v)                                    \
    {                                                                   \
        ENG_LOCK();                                                     \
        car_t *c = car_of(carid);                                       \
        if (c) c->field = v;                                            \
        ENG_UNLOCK();                                                   \
        return c ? 0 : DSH_ERR_NOT_FOUND;                               \
    }
CAR_SET_INT(EngSetCarIdStatus, id_status)
CAR_SET_INT(EngSetCarMapStatus, map_status)
CAR_SET_INT(EngSetCarAccessStatus, acc_status)
CAR_SET_INT(EngSetCarCapacity, capacity)

#define CAR_SET_TEXT(fn, field)                                         \
    int fn(const char *carid, const char *v)                            \
    {                                                                   \
        ENG_LOCK();                                                     \
        car_t *c = car_of(carid);                                       \
        if (c) { free(c->field); c->field = xstrdup(v); }               \
        ENG_UNLOCK();                                                   \
        return c ? 0 : DSH_ERR_NOT_FOUND;                               \
    }
CAR_SET_TEXT(EngSetCarLocation, location)
CAR_SET_TEXT(EngSetCarUsage, usage)

int EngGetCarCapacity(const char *carid, int *count)
{
    ENG_LOCK();
    car_t *c = car_of(carid);
    if (c && count) *count = c->capacity;
    ENG_UNLOCK();
    return c ? 0 : DSH_ERR_NOT_FOUND;
}

int EngSetCarSlotmap(const char *carid, int order, int slotmap)
{
    ENG_LOCK();
    car_t *c = car_of(carid);
    int ret = c == NULL ? DSH_ERR_NOT_FOUND : order < 0 || order >= c->slot_count ? DSH_ERR_PARAM : 0;
    if (ret == 0) c->slots[order].state = slotmap;
    ENG_UNLOCK();
    return ret;
}

int EngGetCarSlotmap(const char *carid, int order, int *slotmap)
{
    ENG_LOCK();
    car_t *c = car_of(carid);
    int ret = c == NULL ? DSH_ERR_NOT_FOUND : order < 0 || order >= c->slot_count ? DSH_ERR_PARAM : 0;
    if (ret == 0 && slotmap) *slotmap = c->slots[order].state;
    ENG_UNLOCK();
    return ret;
}

void DshInitCarInfo(TCAR_INFO *info, const char *carid, const char *usage, int map_status,
                    int id_status, int acc_status, const char *location, int slot_count)
{
    memset(info, 0, sizeof *info);
    info->carid = xstrdup(carid);
    info->usage = xstrdup(usage);
    info->map_status = map_status;
    info->id_status = id_status;
    info->acc_status = acc_status;
    info->location = xstrdup(location);
    info->slot_list = calloc(slot_count > 0 ? slot_count : 1, sizeof *info->slot_list);
}

void DshInitCarSlotInfo(TSLOT_INFO *sinfo, int slotid, const char *mid, const char *substid,
                        const char *substloc)
{
    sinfo->slotid = slotid;
    sinfo->mid = xstrdup(mid);
    sinfo->substid = xstrdup(substid);
    sinfo->substloc = xstrdup(substloc);
}

int DshPutCarSlotInfoCopy(TCAR_INFO *info, TSLOT_INFO *sinfo)
{
    if (info == NULL || sinfo == NULL) return DSH_ERR_PARAM;
    TSLOT_INFO *s = malloc(sizeof *s);
    DshInitCarSlotInfo(s, sinfo->slotid, sinfo->mid, sinfo->substid, sinfo->substloc);
    info->slot_list = realloc(info->slot_list, (info->slot_count + 1) * sizeof *info->slot_list);
    info->slot_list[info->slot_count++] = s;
    return 0;
}

void DshFreeTSLOT_INFO(TSLOT_INFO *info)
{
    if (info == NULL) return;
    free(info->mid); free(info->substid); free(info->substloc);
    memset(info, 0, sizeof *info);
}

void DshFreeTCAR_INFO(TCAR_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; i < info->slot_count; i++) { DshFreeTSLOT_INFO(info->slot_list[i]); free(info->slot_list[i]); }
    free(info->slot_list);
    free(info->carid); free(info->usage); free(info->location);
    memset(info, 0, sizeof *info);
}

/* ======================== substrate exports ======================== */

int EngGetSubstCount(void)
{
    ENG_LOCK();
    int n = n_substs;
    ENG_UNLOCK();
    return n;
}

int EngGetSubstList(char ***list)
{
    if (list == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    subst_ids = realloc(subst_ids, (n_substs + 1) * sizeof *subst_ids);
    for (int i = 0; i < n_substs; i++) subst_ids[i] = substs[i]->substid;
    *list = subst_ids;
    ENG_UNLOCK();
    return 0;
}

void DshInitSubstInfo(TSUBST_INFO *info, const char *substid, const char *acquiredID,
                      const char *lotID, const char *subst_locID, const char *subst_source,
                      const char *subst_destination, const char *batch_locID,
                      const char *subst_pos_in_batch, int substIDstatus, int material_status,
                      int subst_proc_state, int subst_state, int subst_loc_state, int subst_usage,
                      int subst_type)
{
    memset(info, 0, sizeof *info);
    info->substid = xstrdup(substid);
    info->acquired_id = xstrdup(acquiredID);
    info->lot_id = xstrdup(lotID);
    info->location = xstrdup(subst_locID);
    info->source = xstrdup(subst_source);
    info->destination = xstrdup(subst_destination);
    info->batch_location = xstrdup(batch_locID);
    info->pos_in_batch = xstrdup(subst_pos_in_batch);
    info->id_status = substIDstatus;
    info->material_status = material_status;
    info->proc_state = subst_proc_state;
    info->state = subst_state;
    info->loc_state = subst_loc_state;
    info->usage = subst_usage;
    info->type = subst_type;
}

int DshPutSubstLocHist(TSUBST_INFO *info, const char *loc, const char *time_in, const char *time_out)
{
    if (info == NULL) return DSH_ERR_PARAM;
    hist_add(&info->hist, loc, time_in, time_out);
    return 0;
}

void DshFreeTSUBST_INFO(TSUBST_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; i < info->hist.count; i++) {
        free(info->hist.location[i]); free(info->hist.time_in[i]); free(info->hist.time_out[i]);
    }
    free(info->hist.location); free(info->hist.time_in); free(info->hist.time_out);
    free(info->substid); free(info->acquired_id); free(info->lot_id); free(info->location);
    free(info->source); free(info->destination); free(info->batch_location); free(info->pos_in_batch);
    memset(info, 0, sizeof *info);
}

static void subst_copy(TSUBST_INFO *d, const TSUBST_INFO *s)
{
    DshInitSubstInfo(d, s->substid, s->acquired_id, s->lot_id, s->location, s->source,
                     s->destination, s->batch_location, s->pos_in_batch, s->id_status,
                     s->material_status, s->proc_state, s->state, s->loc_state, s->usage, s->type);
    for (int i = 0; i < s->hist.count; i++)
        hist_add(&d->hist, s->hist.location[i], s->hist.time_in[i], s->hist.time_out[i]);
}

int EngAllocSubstInfo(const char *substid, int *index)
{
    if (substid == NULL || substid[0] == 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    int ret = DSH_ERR_PARAM;
    if (find_subst(substid) < 0) {
        TSUBST_INFO *p = malloc(sizeof *p);
        DshInitSubstInfo(p, substid, "", "", "", "", "", "", "", 0, 0, 0, 0, 0, 0, 0);
        substs = realloc(substs, (n_substs + 1) * sizeof *substs);
        substs[n_substs++] = p;
        if (index) *index = n_substs - 1;
        ret = 0;
    }
    ENG_UNLOCK();
    return ret;
}

int EngSetSubstInfo(TSUBST_INFO *pinfo)
{
    if (pinfo == NULL || pinfo->substid == NULL || pinfo->substid[0] == 0) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = find_subst(pinfo->substid);
    if (i < 0) {
        substs = realloc(substs, (n_substs + 1) * sizeof *substs);
        substs[i = n_substs++] = malloc(sizeof(TSUBST_INFO));
    } else {
        DshFreeTSUBST_INFO(substs[i]);
    }
    subst_copy(substs[i], pinfo);
    ENG_UNLOCK();
    return 0;
}

int EngGetSubstInfo(const char *substid, TSUBST_INFO *pinfo)
{
    if (pinfo == NULL) return DSH_ERR_PARAM;
    ENG_LOCK();
    int i = find_subst(substid);
    if (i >= 0) subst_copy(pinfo, substs[i]);
    ENG_UNLOCK();
    return i < 0 ? DSH_ERR_NOT_FOUND : 0;
}

/* ======================== message helpers ======================== */

/* The reply body of w into buff and smsg (stream s, function f); its length, or < 0. */
static int put_reply(sw_t *w, int s, int f, DSHMSG *smsg, char *buff, int buff_size)
{
    int n = (int)w->len;
    if (smsg == NULL || (buff && n > buff_size)) { sw_free(w); return DSH_ERR_PARAM; }
    if (buff) memcpy(buff, w->buf, w->len);
    smsg->stream = s;
    smsg->function = f;
    smsg->wbit = 0;
    smsg->length = n;
    sw_free(w);
    return n;
}

static void sw_errs(sw_t *w, int count, TERR_INFO **list)
{
    sw_list(w, list ? count : 0);
    for (int i = 0; list && i < count; i++) {
        sw_list(w, 2);
        sw_num(w, F_U2, list[i]->errcode);
        sw_ascii(w, list[i]->errtext);
    }
}

static void free_errs(int count, TERR_INFO **list)
{
    for (int i = 0; list && i < count; i++) { free(list[i]->errtext); free(list[i]); }
    free(list);
}

static int sr_int(sr_t *r, int *v)
{
    int64_t x;
    if (sr_num(r, &x) < 0) return -1;
    *v = (int)x;
    return 0;
}

/* A value of any format: a non-list item as raw native values; a list as format L with its
   item count and no data. */
static int sr_value(sr_t *r, int *fmt, int *size, void **val)
{
    int n;
    if (sr_peek(r, fmt, &n) < 0) return -1;
    *size = n;
    if (*fmt == F_L) { *val = NULL; return sr_skip(r); }
    *val = sr_raw(r, fmt, size);
    return *val ? 0 : -1;
}

/* ======================== S3F17 / S3F18 ======================== */

/* 1 (a pod) when the S3F17's action, L {DATAID, action, ...}, is a POD_ACTION of equip.cnf;
   else 0 (a carrier, whose decoder also answers a body of another shape). */
int DshGetS3F17ActionObjectIndex(DSHMSG *smsg)
{
    sr_t r;
    char *action;
    int pod;
    if (smsg == NULL) return 0;
    sr_init(&r, smsg->buffer, smsg->length);
    if (sr_list(&r) < 2 || sr_skip(&r) < 0 || !(action = sr_ascii(&r))) return 0;
    ENG_LOCK();
    pod = name_index(&pod_actions, action) >= 0;
    ENG_UNLOCK();
    free(action);
    return pod;
}

void DshFreeTCACT_INFO(TCACT_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; i < info->attr_count; i++) {
        TCACT_PARA *p = info->attr_list[i];
        for (int k = 0; k < p->content.count; k++) { free(p->content.lotid_list[k]); free(p->content.substid_list[k]); }
        free(p->content.lotid_list); free(p->content.substid_list);
        free(p->attrid); free(p->text); free(p->slot_map);
        free(p);
    }
    free(info->attr_list);
    free(info->caction); free(info->carid);
    memset(info, 0, sizeof *info);
}

/* CATTRDATA of attribute p (its attr_index set). */
static int cact_value(sr_t *r, TCACT_PARA *p)
{
    int n;
    switch (p->attr_index) {
    case CA_OBJTYPE: case CA_OBJID: case CA_LOCATION: case CA_USAGE:
        return (p->text = sr_ascii(r)) ? 0 : -1;
    case CA_CAPACITY: case CA_ACCESS: case CA_IDSTATUS: case CA_MAPSTATUS: case CA_SUBSTCOUNT:
        return sr_int(r, &p->value);
    case CA_CONTENTMAP:                                  /* L,n {L,2 {LOTID, SUBSTID}} */
        if ((n = sr_list(r)) < 0) return -1;
        p->content.lotid_list = calloc(n + 1, sizeof(char *));
        p->content.substid_list = calloc(n + 1, sizeof(char *));
        for (int i = 0; i < n; i++) {
            if (sr_list(r) != 2) return -1;
            char *lot = sr_ascii(r), *sub = lot ? sr_ascii(r) : NULL;
            if (sub == NULL) { free(lot); return -1; }
            p->content.lotid_list[i] = lot;
            p->content.substid_list[i] = sub;
            p->content.count++;
        }
        return 0;
    case CA_SLOTMAP:                                     /* L,n {SLOTSTATE} */
        if ((n = sr_list(r)) < 0) return -1;
        p->slot_map = calloc(n + 1, sizeof(int));
        for (int i = 0; i < n; i++) {
            if (sr_int(r, &p->slot_map[i]) < 0) return -1;
            p->slot_count++;
        }
        return 0;
    }
    return sr_skip(r);                                   /* unknown attribute: no value */
}

int DshDecodeS3F17(DSHMSG *smsg, TCACT_INFO *info)
{
    sr_t r;
    int n;
    if (smsg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    sr_init(&r, smsg->buffer, smsg->length);
    if (sr_list(&r) != 5 || sr_uint(&r, &info->dataid) < 0 || !(info->caction = sr_ascii(&r))
        || !(info->carid = sr_ascii(&r)) || sr_int(&r, &info->ptn) < 0 || (n = sr_list(&r)) < 0)
        goto bad;
    ENG_LOCK();
    info->action_index = name_index(&ca_actions, info->caction);
    ENG_UNLOCK();
    info->attr_list = calloc(n + 1, sizeof *info->attr_list);
    for (int i = 0; i < n; i++) {
        TCACT_PARA *p = calloc(1, sizeof *p);
        info->attr_list[info->attr_count++] = p;
        if (sr_list(&r) != 2 || !(p->attrid = sr_ascii(&r))) goto bad;
        ENG_LOCK();
        p->attr_index = name_index(&ca_attrs, p->attrid);
        ENG_UNLOCK();
        if (cact_value(&r, p) < 0) goto bad;
    }
    if (!sr_at_end(&r)) goto bad;
    return 0;
bad:
    DshFreeTCACT_INFO(info);
    return DSH_ERR_PARAM;
}

void DshInitTCACT_ERR_INFO(TCACT_ERR_INFO *e, int caack, int errcount)
{
    memset(e, 0, sizeof *e);
    e->caack = caack;
    if (errcount <= 0) return;
    e->err_list = calloc(errcount, sizeof *e->err_list);
    for (int i = 0; i < errcount; i++) {
        e->err_list[i] = calloc(1, sizeof(TERR_INFO));
        e->err_list[i]->errtext = xstrdup("");
    }
    e->err_count = errcount;
}

void DshPutTCACT_ERR_INFO(TCACT_ERR_INFO *e, int order, int errcode, const char *errtext)
{
    if (e == NULL || order < 0 || order >= e->err_count) return;
    e->err_list[order]->errcode = errcode;
    free(e->err_list[order]->errtext);
    e->err_list[order]->errtext = xstrdup(errtext);
}

void DshFreeTCACT_ERR_INFO(TCACT_ERR_INFO *e)
{
    if (e == NULL) return;
    free_errs(e->err_count, e->err_list);
    memset(e, 0, sizeof *e);
}

/* S3F18 / S3F24 / S3F26: L,2 {CAACK, L,n {L,2 {ERRCODE, ERRTEXT}}} */
static int make_cack(int f, TCACT_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_U1, e->caack);
    sw_errs(&w, e->err_count, e->err_list);
    return put_reply(&w, 3, f, smsg, buff, buff_size);
}

int DshMakeS3F17ResponseExt(TCACT_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    return make_cack(18, e, smsg, buff, buff_size);
}

/* ======================== S3F23 / S3F25 ======================== */

static void free_port_paras(int count, TPORT_PARA **list)
{
    for (int i = 0; list && i < count; i++) { free(list[i]->name); free(list[i]->value); free(list[i]); }
    free(list);
}

/* L,m {L,2 {PARAMNAME, PARAMVAL}} */
static int port_paras(sr_t *r, int *count, TPORT_PARA ***list)
{
    int n = sr_list(r);
    if (n < 0) return -1;
    *list = calloc(n + 1, sizeof **list);
    for (int i = 0; i < n; i++) {
        TPORT_PARA *p = calloc(1, sizeof *p);
        (*list)[(*count)++] = p;
        if (sr_list(r) != 2 || !(p->name = sr_ascii(r)) || sr_value(r, &p->format, &p->size, &p->value) < 0)
            return -1;
    }
    return sr_at_end(r) ? 0 : -1;
}

void DshFreeTPORTG_INFO(TPORTG_INFO *info)
{
    if (info == NULL) return;
    free_port_paras(info->para_count, info->para_list);
    free(info->paction); free(info->group_name);
    memset(info, 0, sizeof *info);
}

void DshFreeTPORT_INFO(TPORT_INFO *info)
{
    if (info == NULL) return;
    free_port_paras(info->para_count, info->para_list);
    free(info->paction);
    memset(info, 0, sizeof *info);
}

int DshDecodeS3F23(DSHMSG *smsg, TPORTG_INFO *info)
{
    sr_t r;
    if (smsg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    sr_init(&r, smsg->buffer, smsg->length);
    if (sr_list(&r) != 3 || !(info->paction = sr_ascii(&r)) || !(info->group_name = sr_ascii(&r))
        || port_paras(&r, &info->para_count, &info->para_list) < 0) {
        DshFreeTPORTG_INFO(info);
        return DSH_ERR_PARAM;
    }
    return 0;
}

int DshDecodeS3F25(DSHMSG *smsg, TPORT_INFO *info)
{
    sr_t r;
    if (smsg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    sr_init(&r, smsg->buffer, smsg->length);
    if (sr_list(&r) != 3 || !(info->paction = sr_ascii(&r)) || sr_int(&r, &info->ptn) < 0
        || port_paras(&r, &info->para_count, &info->para_list) < 0) {
        DshFreeTPORT_INFO(info);
        return DSH_ERR_PARAM;
    }
    return 0;
}

int DshMakeS3F23ResponseExt(TCACT_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    return make_cack(24, e, smsg, buff, buff_size);
}

int DshMakeS3F25ResponseExt(TCACT_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    return make_cack(26, e, smsg, buff, buff_size);
}

/* ======================== S3F27 / S3F28 ======================== */

void DshFreeTACCESS_INFO(TACCESS_INFO *info)
{
    if (info == NULL) return;
    free(info->port_list);
    memset(info, 0, sizeof *info);
}

/* L,2 {ACCESSMODE, L,n {PTN}} */
int DshDecodeS3F27(DSHMSG *smsg, TACCESS_INFO *info)
{
    sr_t r;
    int n;
    if (smsg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    sr_init(&r, smsg->buffer, smsg->length);
    if (sr_list(&r) != 2 || sr_int(&r, &info->accessmode) < 0 || (n = sr_list(&r)) < 0) goto bad;
    info->port_list = calloc(n + 1, sizeof(int));
    for (int i = 0; i < n; i++) {
        if (sr_int(&r, &info->port_list[i]) < 0) goto bad;
        info->port_count++;
    }
    if (sr_at_end(&r)) return 0;
bad:
    DshFreeTACCESS_INFO(info);
    return DSH_ERR_PARAM;
}

int DshInitTACCESS_ERR_INFO_Ext(TACCESS_ERR_INFO *e, int caack, int errcount)
{
    if (e == NULL) return DSH_ERR_PARAM;
    memset(e, 0, sizeof *e);
    e->caack = caack;
    e->err_list = calloc(errcount > 0 ? errcount : 1, sizeof *e->err_list);
    return 0;
}

int DshPutTACCESS_ERR_INFO_Ext(TACCESS_ERR_INFO *e, int port, int errcode, const char *errtext)
{
    if (e == NULL) return DSH_ERR_PARAM;
    TACCESS_ERR *a = malloc(sizeof *a);
    a->port = port;
    a->errcode = errcode;
    a->errtext = xstrdup(errtext);
    e->err_list = realloc(e->err_list, (e->err_count + 1) * sizeof *e->err_list);
    e->err_list[e->err_count++] = a;
    return 0;
}

void DshFreeTACCESS_ERR_INFO(TACCESS_ERR_INFO *e)
{
    if (e == NULL) return;
    for (int i = 0; i < e->err_count; i++) { free(e->err_list[i]->errtext); free(e->err_list[i]); }
    free(e->err_list);
    memset(e, 0, sizeof *e);
}

/* S3F28: L,2 {CAACK, L,n {L,3 {PTN, ERRCODE, ERRTEXT}}} */
int DshMakeS3F27ResponseExt(TACCESS_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_U1, e->caack);
    sw_list(&w, e->err_count);
    for (int i = 0; i < e->err_count; i++) {
        sw_list(&w, 3);
        sw_num(&w, F_U1, e->err_list[i]->port);
        sw_num(&w, F_U2, e->err_list[i]->errcode);
        sw_ascii(&w, e->err_list[i]->errtext);
    }
    return put_reply(&w, 3, 28, smsg, buff, buff_size);
}

/* ======================== S3F35 / S3F36 ======================== */

static void free_rtc_attrs(int count, TRTC_ATTR_INFO **list)
{
    for (int i = 0; list && i < count; i++) {
        TRTC_ATTR_INFO *a = list[i];
        if (a->attr_index == PA_CONTENTMAP && a->attrdata) {
            TPACT_CONTENTMAP *m = a->attrdata;
            for (int k = 0; k < m->count; k++) free(m->slotid[k]);
            free(m->slotid);
            free(m);
        } else if (a->attr_index == PA_SLOTMAP && a->attrdata) {
            free(((TPACT_SLOTMAP *)a->attrdata)->slotmap);
            free(a->attrdata);
        } else if (a->attr_index == 0 || a->attr_index == 1 || a->attr_index == 6) {
            free(a->attrdata);
        }
        free(a->attrid);
        free(a);
    }
    free(list);
}

/* L,n {L,2 {ATTRID, ATTRDATA}}, the data by the pod attribute index (disp_s3f35) */
static int rtc_attrs(sr_t *r, int *count, TRTC_ATTR_INFO ***list)
{
    int n = sr_list(r), v, k;
    if (n < 0) return -1;
    *list = calloc(n + 1, sizeof **list);
    for (int i = 0; i < n; i++) {
        TRTC_ATTR_INFO *a = calloc(1, sizeof *a);
        (*list)[(*count)++] = a;
        if (sr_list(r) != 2 || !(a->attrid = sr_ascii(r))) return -1;
        ENG_LOCK();
        a->attr_index = name_index(&pod_attrs, a->attrid);
        ENG_UNLOCK();
        switch (a->attr_index) {
        case 0: case 1: case 6:
            if (!(a->attrdata = sr_ascii(r))) return -1;
            break;
        case 2: case 3: case 4: case 7: case 9:
            if (sr_int(r, &v) < 0) return -1;
            a->attrdata = (void *)(intptr_t)v;
            break;
        case PA_CONTENTMAP: {                            /* L,n {slot id A} */
            TPACT_CONTENTMAP *m = calloc(1, sizeof *m);
            a->attrdata = m;
            if ((k = sr_list(r)) < 0) return -1;
            m->slotid = calloc(k + 1, sizeof(char *));
            for (int j = 0; j < k; j++) if (!(m->slotid[m->count++] = sr_ascii(r))) return -1;
            break;
        }
        case PA_SLOTMAP: {                               /* L,n {SLOTSTATE} */
            TPACT_SLOTMAP *m = calloc(1, sizeof *m);
            a->attrdata = m;
            if ((k = sr_list(r)) < 0) return -1;
            m->slotmap = calloc(k + 1, sizeof(int));
            for (int j = 0; j < k; j++, m->count++) if (sr_int(r, &m->slotmap[j]) < 0) return -1;
            break;
        }
        default:
            a->attr_index = -1;
            if (sr_skip(r) < 0) return -1;
        }
    }
    return 0;
}

void DshFreeTS3F35_INFO(TS3F35_INFO *info)
{
    if (info == NULL) return;
    free_rtc_attrs(info->attr_count, info->attr_list);
    for (int i = 0; info->remove_inst_list && i < info->remove_inst_count; i++) {
        TRTC_REMOVE_INST_INFO *x = info->remove_inst_list[i];
        free_rtc_attrs(x->attr_count, x->attr_list);
        free(x->ret_id); free(x->inst); free(x);
    }
    free(info->remove_inst_list);
    for (int i = 0; info->place_inst_list && i < info->place_inst_count; i++) {
        free(info->place_inst_list[i]->ret_id); free(info->place_inst_list[i]->inst);
        free(info->place_inst_list[i]);
    }
    free(info->place_inst_list);
    free(info->jobaction); free(info->podid);
    memset(info, 0, sizeof *info);
}

int DshDecodeS3F35(DSHMSG *smsg, TS3F35_INFO *info)
{
    sr_t r;
    int n;
    if (smsg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    sr_init(&r, smsg->buffer, smsg->length);
    if (sr_list(&r) != 7 || !(info->jobaction = sr_ascii(&r)) || !(info->podid = sr_ascii(&r))
        || sr_int(&r, &info->in_ptn) < 0 || sr_int(&r, &info->out_ptn) < 0
        || rtc_attrs(&r, &info->attr_count, &info->attr_list) < 0 || (n = sr_list(&r)) < 0)
        goto bad;
    info->remove_inst_list = calloc(n + 1, sizeof *info->remove_inst_list);
    for (int i = 0; i < n; i++) {                        /* L,3 {RETICLEID, RETREMOVEINSTR, attrs} */
        TRTC_REMOVE_INST_INFO *x = calloc(1, sizeof *x);
        info->remove_inst_list[info->remove_inst_count++] = x;
        if (sr_list(&r) != 3 || !(x->ret_id = sr_ascii(&r)) || !(x->inst = sr_ascii(&r))
            || rtc_attrs(&r, &x->attr_count, &x->attr_list) < 0)
            goto bad;
    }
    if ((n = sr_list(&r)) < 0) goto bad;
    info->place_inst_list = calloc(n + 1, sizeof *info->place_inst_list);
    for (int i = 0; i < n; i++) {                        /* L,2 {RETICLEID, RETPLACEINSTR} */
        TRTC_PLACE_INST_INFO *x = calloc(1, sizeof *x);
        info->place_inst_list[info->place_inst_count++] = x;
        if (sr_list(&r) != 2 || !(x->ret_id = sr_ascii(&r)) || !(x->inst = sr_ascii(&r))) goto bad;
    }
    if (sr_at_end(&r)) return 0;
bad:
    DshFreeTS3F35_INFO(info);
    return DSH_ERR_PARAM;
}

/* S3F36: L,2 {RPMACK, L,n {L,2 {ERRCODE, ERRTEXT}}} */
int DshMakeS3F35Response(TS3F36_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 2);
    sw_num(&w, F_U1, e->rpmack);
    sw_errs(&w, e->err_count, e->err_list);
    return put_reply(&w, 3, 36, smsg, buff, buff_size);
}

/* ======================== S3F17 pod actions / S3F18 ======================== */

void DshFreeTPACT_INFO_ALL(TPACT_INFO *info)
{
    if (info == NULL) return;
    free_rtc_attrs(info->attr_count, info->attr_list);
    free(info->paction); free(info->podid);
    memset(info, 0, sizeof *info);
}

/* L,5 {DATAID, PODACTION, PODID, PTN, L,n {L,2 {ATTRID, ATTRDATA}}}, the attributes as S3F35's */
int DshDecodeS3F17_Pod(DSHMSG *smsg, TPACT_INFO *info)
{
    sr_t r;
    if (smsg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    sr_init(&r, smsg->buffer, smsg->length);
    if (sr_list(&r) != 5 || sr_uint(&r, &info->dataid) < 0 || !(info->paction = sr_ascii(&r))
        || !(info->podid = sr_ascii(&r)) || sr_int(&r, &info->ptn) < 0
        || rtc_attrs(&r, &info->attr_count, &info->attr_list) < 0 || !sr_at_end(&r)) {
        DshFreeTPACT_INFO_ALL(info);
        return DSH_ERR_PARAM;
    }
    ENG_LOCK();
    info->action_index = name_index(&pod_actions, info->paction);
    ENG_UNLOCK();
    return 0;
}

/* The same S3F18 as a carrier action's. */
int DshMakeS3F17ResponsePod(TPACT_INFO *info, TCACT_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    (void)info;
    return make_cack(18, e, smsg, buff, buff_size);
}

/* ======================== S14F19 / S14F20 ======================== */

/* L,5 {DATAID, OPID, OBJSPEC, SVCNAME, L,n ...}: the header; <0 for another shape */
static int s14f19_head(sr_t *r, DSHMSG *smsg, uint32_t *opid, char **objspec, char **svcname)
{
    uint32_t dataid;
    sr_init(r, smsg->buffer, smsg->length);
    if (sr_list(r) != 5 || sr_uint(r, &dataid) < 0 || sr_uint(r, opid) < 0
        || !(*objspec = sr_ascii(r)) || !(*svcname = sr_ascii(r)))
        return -1;
    return sr_list(r);
}

void DshFreeTRACT_INFO(TRACT_INFO *info)
{
    if (info == NULL) return;
    ENG_LOCK();
    for (int i = 0; info->sp_list && i < info->sp_count; i++) {
        TRACT_PARA *p = info->sp_list[i];
        if (p->sp_index >= 0 && rtc_sps.fmt[p->sp_index] == F_A) free(p->sp_val);
        free(p->sp_name);
        free(p);
    }
    ENG_UNLOCK();
    free(info->sp_list);
    free(info->objspec); free(info->action);
    memset(info, 0, sizeof *info);
}

int DshDecodeS14F19_Rtc(DSHMSG *smsg, TRACT_INFO *info)
{
    sr_t r;
    uint32_t opid = 0;
    int n;
    if (smsg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    n = s14f19_head(&r, smsg, &opid, &info->objspec, &info->action);
    info->opid = (int)opid;
    ENG_LOCK();
    info->action_index = name_index(&rtc_services, info->action);
    ENG_UNLOCK();
    if (n < 0 || info->action_index < 0) goto bad;
    if (info->objspec[0] == 0) { free(info->objspec); info->objspec = NULL; }
    info->sp_list = calloc(n + 1, sizeof *info->sp_list);
    for (int i = 0; i < n; i++) {
        TRACT_PARA *p = calloc(1, sizeof *p);
        int v;
        info->sp_list[info->sp_count++] = p;
        p->sp_index = -1;
        if (sr_list(&r) != 2 || !(p->sp_name = sr_ascii(&r))) goto bad;
        ENG_LOCK();
        p->sp_index = name_index(&rtc_sps, p->sp_name);
        int fmt = p->sp_index < 0 ? -1 : rtc_sps.fmt[p->sp_index];
        ENG_UNLOCK();
        if (fmt == F_A) {
            if (!(p->sp_val = sr_ascii(&r))) goto bad;
        } else if (fmt >= 0) {
            if (sr_int(&r, &v) < 0) goto bad;
            p->sp_val = (void *)(intptr_t)v;
        } else if (sr_skip(&r) < 0) {
            goto bad;
        }
    }
    if (sr_at_end(&r)) return 0;
bad:
    DshFreeTRACT_INFO(info);
    return DSH_ERR_PARAM;
}

void DshFreeTS14F19_INFO(TS14F19_INFO *info)
{
    if (info == NULL) return;
    for (int i = 0; info->sp_list && i < info->sp_count; i++) {
        free(info->sp_list[i]->spname); free(info->sp_list[i]->spval); free(info->sp_list[i]);
    }
    free(info->sp_list);
    free(info->objspec); free(info->svcname);
    memset(info, 0, sizeof *info);
}

int DshDecodeS14F19(DSHMSG *smsg, TS14F19_INFO *info)
{
    sr_t r;
    int n;
    if (smsg == NULL || info == NULL) return DSH_ERR_PARAM;
    memset(info, 0, sizeof *info);
    if ((n = s14f19_head(&r, smsg, &info->opid, &info->objspec, &info->svcname)) < 0) goto bad;
    info->sp_list = calloc(n + 1, sizeof *info->sp_list);
    for (int i = 0; i < n; i++) {
        TGSV_PARA *p = calloc(1, sizeof *p);
        info->sp_list[info->sp_count++] = p;
        if (sr_list(&r) != 2 || !(p->spname = sr_ascii(&r)) || sr_value(&r, &p->format, &p->size, &p->spval) < 0)
            goto bad;
    }
    if (sr_at_end(&r)) return 0;
bad:
    DshFreeTS14F19_INFO(info);
    return DSH_ERR_PARAM;
}

/* the tail of S14F20: L,2 {OBJACK, L,p {L,2 {ERRCODE, ERRTEXT}}} */
static void sw_objack(sw_t *w, int count, TERR_INFO **list)
{
    sw_list(w, 2);
    sw_num(w, F_U1, list && count > 0 ? 1 : 0);
    sw_errs(w, count, list);
}

/* S14F20: L,4 {SVCACK, LINKID, L,n {L,2 {SPNAME, SPVAL}}, L,2 {OBJACK, errors}} */
int DshMakeS14F19_RtcResponse(TRACT_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 4);
    sw_num(&w, F_U1, e->svcack);
    sw_num(&w, F_U4, e->linkid);
    sw_list(&w, e->sp_list ? e->sp_count : 0);
    for (int i = 0; e->sp_list && i < e->sp_count; i++) {
        TRACT_PARA *p = e->sp_list[i];
        ENG_LOCK();
        int fmt = p->sp_index < 0 ? F_A : rtc_sps.fmt[p->sp_index];
        ENG_UNLOCK();
        sw_list(&w, 2);
        sw_ascii(&w, p->sp_name);
        if (fmt == F_A) sw_ascii(&w, p->sp_val);
        else sw_num(&w, fmt, (intptr_t)p->sp_val);
    }
    sw_objack(&w, e->err_count, e->err_list);
    return put_reply(&w, 14, 20, smsg, buff, buff_size);
}

int DshMakeS14F19Response(TS14F20_ERR_INFO *e, DSHMSG *smsg, char *buff, int buff_size)
{
    sw_t w;
    if (e == NULL) return DSH_ERR_PARAM;
    sw_init(&w);
    sw_list(&w, 4);
    sw_num(&w, F_U1, e->svcack);
    sw_num(&w, F_U4, e->linkid);
    sw_list(&w, e->sp_list ? e->sp_count : 0);
    for (int i = 0; e->sp_list && i < e->sp_count; i++) {
        TGSV_PARA *p = e->sp_list[i];
        sw_list(&w, 2);
        sw_ascii(&w, p->spname);
        sw_raw(&w, p->format, p->spval, p->format == F_L ? 0 : p->size);
    }
    sw_objack(&w, e->err_count, e->err_list);
    return put_reply(&w, 14, 20, smsg, buff, buff_size);
}
