/*
 * Stand-in for the native SECS/GEM engine "dsheng4-64.dll" (built as libdsheng4-64.so).
 * A plain stand-in that lets the program run, not a rebuilt engine: HSMS passive on 127.0.0.1,
 * the tables of cnf/equip.cnf, and the exports that the library eng4class64 calls.
 * This header is shared by the core (eng_core.c, secs.c) and the area files.
 */
#ifndef ENG_H
#define ENG_H

#include <pthread.h>
#include <stddef.h>
#include <stdint.h>

/* ---- results (negative = error) ---- */
#define DSH_OK                0
#define DSH_ERR_PARAM        -1   /* bad argument, unknown id, bad body */
#define DSH_ERR_NOT_SELECTED -2   /* no host selected */
#define DSH_ERR_T3           -3   /* no reply within T3 */
#define DSH_ERR_DISABLED     -4   /* event / alarm / communication disabled */
#define DSH_ERR_NOT_FOUND    -5   /* id not defined */
#define DSH_ERR_STATE        -6   /* engine not started / wrong state */
#define DSH_ERR_CANCEL       -7   /* enable cancelled, engine stopped */
#define DSH_ERR_REJECT       -8   /* the host answered with an error (S9Fx, abort) */

/* ---- SECS-II item format codes ---- */
enum { F_L = 0, F_B = 8, F_BOOL = 9, F_A = 16, F_I8 = 24, F_I1 = 25, F_I2 = 26, F_I4 = 28,
       F_F8 = 32, F_F4 = 36, F_U8 = 40, F_U1 = 41, F_U2 = 42, F_U4 = 44 };

/* ---- the C mirror of DshEngClass.DSHMSG (same field order) ---- */
typedef struct {
    int stream;
    int function;
    int wbit;
    int length;
    void *buffer;
} DSHMSG;

/* ---- callbacks into the program (eng_api.Callback* delegate shapes) ---- */
typedef int (*cb_default_t)(int end_status, uint32_t upara);
typedef int (*cb_info_t)(int end_status, void *info, uint32_t upara);
typedef int (*cb_id_t)(int end_status, uint32_t id, uint32_t upara);
typedef int (*cb_primary_t)(int end_status, DSHMSG *rmsg, uint32_t upara);

/* ---- SECS-II codec (secs.c) ---- */
typedef struct {            /* writer: a growing body */
    uint8_t *buf;
    size_t len, cap;
} sw_t;
void sw_init(sw_t *w);
void sw_free(sw_t *w);
void sw_list(sw_t *w, int count);
void sw_ascii(sw_t *w, const char *s);                  /* NULL = "" */
void sw_ascii_n(sw_t *w, const char *s, size_t n);
void sw_num(sw_t *w, int fmt, int64_t v);               /* one element of an integer format, B, BOOLEAN */
void sw_real(sw_t *w, int fmt, double v);               /* F4 / F8 */
void sw_raw(sw_t *w, int fmt, const void *data, int count); /* count elements in native (host) order */

typedef struct {            /* reader over a body */
    const uint8_t *p;
    size_t len, pos;
} sr_t;
void sr_init(sr_t *r, const void *body, size_t len);
int  sr_peek(sr_t *r, int *fmt, int *count);            /* next item; count = elements (items for L); <0 at end */
int  sr_list(sr_t *r);                                  /* list header: item count, <0 if not a list */
char *sr_ascii(sr_t *r);                                /* A item as malloc'd text, NULL if not A */
int  sr_num(sr_t *r, int64_t *v);                       /* one integer / B / BOOLEAN element, <0 else */
int  sr_uint(sr_t *r, uint32_t *v);                     /* the same, as uint32 */
int  sr_real(sr_t *r, double *v);                       /* any numeric element as double */
void *sr_raw(sr_t *r, int *fmt, int *count);            /* any non-list item: malloc'd native values */
int  sr_skip(sr_t *r);                                  /* skips one whole item (lists included) */
int  sr_at_end(sr_t *r);
int  fmt_size(int fmt);                                 /* bytes per element, 0 for L / unknown */
const char *fmt_name(int fmt);
int  fmt_from_name(const char *name);                   /* "U4" -> 44, -1 unknown */
void sml_text(const void *body, size_t len, char *out, size_t outlen); /* SML-like text of a body */

/* ---- engine state and services (eng_core.c) ---- */
extern pthread_mutex_t eng_mutex;                       /* guards the tables; recursive */
#define ENG_LOCK()   pthread_mutex_lock(&eng_mutex)
#define ENG_UNLOCK() pthread_mutex_unlock(&eng_mutex)

int eng_running(void);                                  /* started and not stopping */
int eng_selected(void);                                 /* a host is selected */
int eng_communicating(void);                            /* GEM communication established */
int eng_id_format(int kind);                            /* EngSetDataFormat: 0 ALID 1 VID 2 ECID 3 DVID 4 SVID 8 RPID 9 CEID 10 DATAID */
void sw_id(sw_t *w, int kind, uint32_t id);            /* an id item in the format of its kind */
uint32_t eng_next_dataid(void);
const char *eng_mdln(void);
const char *eng_softrev(void);
void eng_log(const char *fmt, ...);                     /* stderr, with time */

/*
 * A primary to the host. done() runs later on the engine's event thread, without eng_mutex:
 * status 0 with the reply (body/len; NULL for wbit 0), or a DSH_ERR_*. done may be NULL.
 * Returns 0 when the message was taken (errors also reach done), <0 on a bad argument.
 */
typedef void (*reply_fn)(int status, int stream, int function, const uint8_t *body, size_t len, void *ctx);
int hsms_send_primary(int stream, int function, int wbit, const void *body, size_t len,
                      reply_fn done, void *ctx);
/* A reply to the host primary of transaction trid (from EngGetSecsMsgReq). */
int hsms_send_reply(uint32_t trid, int stream, int function, const void *body, size_t len);

/* Work on the event thread, after delay_ms (0 = as soon as possible), without eng_mutex. */
typedef void (*work_fn)(void *ctx);
void ev_post(work_fn fn, void *ctx, int delay_ms);
int ev_may_call(void);                                  /* managed code may still be called */

/*
 * equip.cnf: every line is "KIND field field ..."; fields are separated by blanks, "..." quotes
 * a field with blanks; '#' starts a comment. An area registers a parser per KIND (from a
 * constructor function); the parser returns 0, or writes an error text and returns <0.
 * clear() empties the area's tables before a start.
 */
typedef int (*cnf_fn)(int argc, char **argv, char *err, size_t errlen);
void cnf_register(const char *kind, cnf_fn fn);
void eng_register_clear(void (*clear)(void));
int cnf_tokens(char *line, char **tok, int max);

/*
 * Hooks an area may set (NULL when it does not): whether an id is defined (used by
 * EngSetReserved*: the variables area answers for kind 2 ECID and 4 SVID, the events area for
 * kind 9 CEID), and the event report of EngDisable (events area).
 */
extern int (*eng_var_defined_hook)(int kind, uint32_t id);
extern int (*eng_ce_defined_hook)(uint32_t ceid);
extern void (*eng_event_hook)(uint32_t ceid);

/* ---- small helpers ---- */
char *xstrdup(const char *s);                           /* NULL -> "" copy */
void copy_text(char *dst, const char *src, int *arraysize); /* into a caller buffer of *arraysize (or unbounded when NULL) */

#endif
