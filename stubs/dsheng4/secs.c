/* Engine stand-in: the SECS-II item codec (big-endian items, SEMI E5 format codes). */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include "eng.h"

int fmt_size(int fmt)
{
    switch (fmt) {
    case F_B: case F_BOOL: case F_A: case F_I1: case F_U1: return 1;
    case F_I2: case F_U2: return 2;
    case F_I4: case F_U4: case F_F4: return 4;
    case F_I8: case F_U8: case F_F8: return 8;
    }
    return 0;
}

static const struct { int fmt; const char *name; } names[] = {
    {F_L, "L"}, {F_B, "B"}, {F_BOOL, "BOOLEAN"}, {F_A, "A"}, {F_I8, "I8"}, {F_I1, "I1"},
    {F_I2, "I2"}, {F_I4, "I4"}, {F_F8, "F8"}, {F_F4, "F4"}, {F_U8, "U8"}, {F_U1, "U1"},
    {F_U2, "U2"}, {F_U4, "U4"}
};

const char *fmt_name(int fmt)
{
    for (size_t i = 0; i < sizeof names / sizeof names[0]; i++)
        if (names[i].fmt == fmt) return names[i].name;
    return "??";
}

int fmt_from_name(const char *name)
{
    for (size_t i = 0; i < sizeof names / sizeof names[0]; i++)
        if (strcmp(names[i].name, name) == 0) return names[i].fmt;
    if (strcmp(name, "BOOL") == 0) return F_BOOL;
    return -1;
}

/* ---- writer ---- */
void sw_init(sw_t *w) { w->buf = NULL; w->len = w->cap = 0; }
void sw_free(sw_t *w) { free(w->buf); sw_init(w); }

static void sw_put(sw_t *w, const void *d, size_t n)
{
    if (w->len + n > w->cap) {
        size_t c = w->cap ? w->cap * 2 : 256;
        while (c < w->len + n) c *= 2;
        w->buf = realloc(w->buf, c);
        w->cap = c;
    }
    memcpy(w->buf + w->len, d, n);
    w->len += n;
}

static void sw_head(sw_t *w, int fmt, size_t len)
{
    uint8_t h[4];
    int n = len > 0xFFFF ? 3 : len > 0xFF ? 2 : 1;
    h[0] = (uint8_t)((fmt << 2) | n);
    for (int i = 0; i < n; i++) h[1 + i] = (uint8_t)(len >> (8 * (n - 1 - i)));
    sw_put(w, h, 1 + n);
}

void sw_list(sw_t *w, int count) { sw_head(w, F_L, count); }

void sw_ascii_n(sw_t *w, const char *s, size_t n)
{
    sw_head(w, F_A, n);
    if (n) sw_put(w, s, n);
}

void sw_ascii(sw_t *w, const char *s) { sw_ascii_n(w, s ? s : "", s ? strlen(s) : 0); }

static void put_be(uint8_t *d, uint64_t v, int n)
{
    for (int i = 0; i < n; i++) d[i] = (uint8_t)(v >> (8 * (n - 1 - i)));
}

void sw_num(sw_t *w, int fmt, int64_t v)
{
    uint8_t d[8];
    int n = fmt_size(fmt);
    if (n == 0 || fmt == F_A) n = 4, fmt = F_U4;
    if (fmt == F_F4 || fmt == F_F8) { sw_real(w, fmt, (double)v); return; }
    put_be(d, (uint64_t)v, n);
    sw_head(w, fmt, n);
    sw_put(w, d, n);
}

void sw_real(sw_t *w, int fmt, double v)
{
    uint8_t d[8];
    if (fmt == F_F4) {
        float f = (float)v; uint32_t u; memcpy(&u, &f, 4); put_be(d, u, 4);
        sw_head(w, F_F4, 4); sw_put(w, d, 4);
    } else if (fmt == F_F8) {
        uint64_t u; memcpy(&u, &v, 8); put_be(d, u, 8);
        sw_head(w, F_F8, 8); sw_put(w, d, 8);
    } else {
        sw_num(w, fmt, (int64_t)v);
    }
}

void sw_raw(sw_t *w, int fmt, const void *data, int count)
{
    int n = fmt_size(fmt);
    if (fmt == F_L) { sw_list(w, count); return; }
    if (n == 0 || count < 0) return;
    sw_head(w, fmt, (size_t)n * count);
    for (int i = 0; i < count; i++) {
        uint8_t d[8];
        uint64_t v = 0;
        memcpy(&v, (const uint8_t *)data + (size_t)i * n, n);   /* host order is little-endian */
        put_be(d, v, n);
        sw_put(w, d, n);
    }
}

/* ---- reader ---- */
void sr_init(sr_t *r, const void *body, size_t len) { r->p = body; r->len = body ? len : 0; r->pos = 0; }
int sr_at_end(sr_t *r) { return r->pos >= r->len; }

/* header at pos: format, data length (items for L), header size; <0 if cut short */
static int head(sr_t *r, int *fmt, size_t *len)
{
    if (r->pos >= r->len) return -1;
    uint8_t h = r->p[r->pos];
    int n = h & 3;
    if (n == 0 || r->pos + 1 + n > r->len) return -1;
    size_t l = 0;
    for (int i = 0; i < n; i++) l = (l << 8) | r->p[r->pos + 1 + i];
    *fmt = h >> 2;
    *len = l;
    if (*fmt != F_L && r->pos + 1 + n + l > r->len) return -1;
    return 1 + n;
}

int sr_peek(sr_t *r, int *fmt, int *count)
{
    size_t len;
    if (head(r, fmt, &len) < 0) return -1;
    int n = fmt_size(*fmt);
    *count = (*fmt == F_L || n == 0) ? (int)len : (int)(len / n);
    return 0;
}

int sr_list(sr_t *r)
{
    int fmt; size_t len;
    int h = head(r, &fmt, &len);
    if (h < 0 || fmt != F_L) return -1;
    r->pos += h;
    return (int)len;
}

char *sr_ascii(sr_t *r)
{
    int fmt; size_t len;
    int h = head(r, &fmt, &len);
    if (h < 0 || fmt != F_A) return NULL;
    char *s = malloc(len + 1);
    memcpy(s, r->p + r->pos + h, len);
    s[len] = 0;
    r->pos += h + len;
    return s;
}

static uint64_t get_be(const uint8_t *d, int n)
{
    uint64_t v = 0;
    for (int i = 0; i < n; i++) v = (v << 8) | d[i];
    return v;
}

int sr_num(sr_t *r, int64_t *v)
{
    int fmt; size_t len;
    int h = head(r, &fmt, &len);
    if (h < 0) return -1;
    int n = fmt_size(fmt);
    if (n == 0 || fmt == F_A || fmt == F_F4 || fmt == F_F8 || len != (size_t)n) return -1;
    uint64_t u = get_be(r->p + r->pos + h, n);
    switch (fmt) {
    case F_I1: *v = (int8_t)u; break;
    case F_I2: *v = (int16_t)u; break;
    case F_I4: *v = (int32_t)u; break;
    default: *v = (int64_t)u; break;
    }
    r->pos += h + len;
    return 0;
}

int sr_uint(sr_t *r, uint32_t *v)
{
    int64_t x;
    if (sr_num(r, &x) < 0) return -1;
    *v = (uint32_t)x;
    return 0;
}

int sr_real(sr_t *r, double *v)
{
    int fmt; size_t len;
    int h = head(r, &fmt, &len);
    if (h < 0) return -1;
    if (fmt == F_F4 && len == 4) {
        uint32_t u = (uint32_t)get_be(r->p + r->pos + h, 4); float f; memcpy(&f, &u, 4); *v = f;
    } else if (fmt == F_F8 && len == 8) {
        uint64_t u = get_be(r->p + r->pos + h, 8); memcpy(v, &u, 8);
    } else {
        int64_t x;
        if (sr_num(r, &x) < 0) return -1;
        *v = (double)x;
        return 0;
    }
    r->pos += h + len;
    return 0;
}

void *sr_raw(sr_t *r, int *fmt, int *count)
{
    size_t len;
    int h = head(r, fmt, &len);
    if (h < 0 || *fmt == F_L) return NULL;
    int n = fmt_size(*fmt);
    if (n == 0) return NULL;
    *count = (int)(len / n);
    uint8_t *d = malloc(len + 1);
    for (int i = 0; i < *count; i++) {
        uint64_t v = get_be(r->p + r->pos + h + (size_t)i * n, n);
        memcpy(d + (size_t)i * n, &v, n);
    }
    d[len] = 0;
    r->pos += h + len;
    return d;
}

int sr_skip(sr_t *r)
{
    int fmt; size_t len;
    int h = head(r, &fmt, &len);
    if (h < 0) return -1;
    r->pos += h;
    if (fmt != F_L) { r->pos += len; return 0; }
    for (size_t i = 0; i < len; i++)
        if (sr_skip(r) < 0) return -1;
    return 0;
}

/* ---- SML-like text, for logs ---- */
static void sml_item(sr_t *r, char *out, size_t outlen, int depth)
{
    int fmt; size_t len;
    size_t o = strlen(out);
    int h = head(r, &fmt, &len);
    if (h < 0) { snprintf(out + o, outlen - o, " <?>"); r->pos = r->len; return; }
    if (fmt == F_L) {
        r->pos += h;
        snprintf(out + o, outlen - o, " <L[%zu]", len);
        for (size_t i = 0; i < len && !sr_at_end(r); i++) sml_item(r, out, outlen, depth + 1);
        o = strlen(out);
        snprintf(out + o, outlen - o, ">");
    } else if (fmt == F_A) {
        snprintf(out + o, outlen - o, " <A \"%.*s\">", (int)len, (const char *)r->p + r->pos + h);
        r->pos += h + len;
    } else {
        int cnt;
        int f;
        void *d = sr_raw(r, &f, &cnt);
        snprintf(out + o, outlen - o, " <%s", fmt_name(f));
        for (int i = 0; d && i < cnt; i++) {
            o = strlen(out);
            uint8_t *p = (uint8_t *)d + (size_t)i * fmt_size(f);
            if (f == F_F4) { float x; memcpy(&x, p, 4); snprintf(out + o, outlen - o, " %g", x); }
            else if (f == F_F8) { double x; memcpy(&x, p, 8); snprintf(out + o, outlen - o, " %g", x); }
            else if (f == F_I1) snprintf(out + o, outlen - o, " %d", *(int8_t *)p);
            else if (f == F_I2) snprintf(out + o, outlen - o, " %d", *(int16_t *)p);
            else if (f == F_I4) snprintf(out + o, outlen - o, " %d", *(int32_t *)p);
            else if (f == F_I8) snprintf(out + o, outlen - o, " %lld", (long long)*(int64_t *)p);
            else if (f == F_U2) snprintf(out + o, outlen - o, " %u", *(uint16_t *)p);
            else if (f == F_U4) snprintf(out + o, outlen - o, " %u", *(uint32_t *)p);
            else if (f == F_U8) snprintf(out + o, outlen - o, " %llu", (unsigned long long)*(uint64_t *)p);
            else snprintf(out + o, outlen - o, " %u", *p);
        }
        free(d);
        o = strlen(out);
        snprintf(out + o, outlen - o, ">");
    }
}

void sml_text(const void *body, size_t len, char *out, size_t outlen)
{
    sr_t r;
    out[0] = 0;
    sr_init(&r, body, len);
    while (!sr_at_end(&r) && strlen(out) + 16 < outlen) sml_item(&r, out, outlen, 0);
}
