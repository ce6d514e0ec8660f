/* Stand-in for MsiImageLibrary.dll (native image-matching library of the prober squaring program), built as
 * libMsiImageLibrary.so. Only the called entry is here: msiBruteForceTemplateMatchGetCenterOffset, a template match
 * that reads the reference and template image files (BMP or PNG, as GDI+ writes them; a name that is not there is
 * read with its backslashes as separators), turns the template through the rotation sweep and scores every position
 * by normalized correlation (OpenCV's CCOEFF_NORMED, -1 to 1).
 * Templates big enough are first searched exhaustively at a reduced scale, then refined at full scale.
 * The fitting method and edge thresholds are accepted and not used. Plain C, no libraries beyond libm. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <math.h>
#ifndef M_PI
#define M_PI 3.14159265358979323846
#endif

typedef struct { int w, h; float *p; } grey_t;   /* grey levels 0..255, row-major */

/* ---------- file reading ---------- */
static unsigned char *read_all(const char *path, long *len)
{
    FILE *f = fopen(path, "rb");
    unsigned char *buf;
    if (!f) {                                      /* a Windows path: its backslashes as separators */
        char *p = strdup(path), *q;
        for (q = p; *q; q++) if (*q == '\\') *q = '/';
        f = fopen(p, "rb"); free(p);
    }
    if (!f) return NULL;
    fseek(f, 0, SEEK_END); *len = ftell(f); fseek(f, 0, SEEK_SET);
    buf = (unsigned char *)malloc(*len > 0 ? *len : 1);
    if (buf && fread(buf, 1, *len, f) != (size_t)*len) { free(buf); buf = NULL; }
    fclose(f);
    return buf;
}

static unsigned rd16le(const unsigned char *p) { return p[0] | (p[1] << 8); }
static unsigned rd32le(const unsigned char *p) { return p[0] | (p[1] << 8) | (p[2] << 16) | ((unsigned)p[3] << 24); }
static unsigned rd32be(const unsigned char *p) { return ((unsigned)p[0] << 24) | (p[1] << 16) | (p[2] << 8) | p[3]; }
static float lum(int r, int g, int b) { return 0.299f * r + 0.587f * g + 0.114f * b; }

static int load_bmp(const unsigned char *d, long len, grey_t *img)
{
    unsigned off, bpp, comp, ncol;
    int w, h, x, y, flip, stride;
    const unsigned char *pal;
    if (len < 54) return 0;
    off = rd32le(d + 10); w = (int)rd32le(d + 18); h = (int)rd32le(d + 22);
    bpp = rd16le(d + 28); comp = rd32le(d + 30); ncol = rd32le(d + 46);
    if (comp != 0 && comp != 3) return 0;
    flip = h > 0; if (h < 0) h = -h;
    if (w <= 0 || h <= 0 || (bpp != 8 && bpp != 24 && bpp != 32)) return 0;
    stride = ((w * (int)bpp + 31) / 32) * 4;
    if ((long)off + (long)stride * h > len) return 0;
    pal = d + 14 + rd32le(d + 14);
    if (bpp == 8 && ncol == 0) ncol = 256;
    img->w = w; img->h = h; img->p = (float *)malloc(sizeof(float) * w * h);
    for (y = 0; y < h; y++) {
        const unsigned char *row = d + off + (long)stride * (flip ? h - 1 - y : y);
        for (x = 0; x < w; x++) {
            float v;
            if (bpp == 8) { unsigned i = row[x] < ncol ? row[x] : 0; v = lum(pal[i * 4 + 2], pal[i * 4 + 1], pal[i * 4]); }
            else { const unsigned char *q = row + x * (bpp / 8); v = lum(q[2], q[1], q[0]); }
            img->p[y * w + x] = v;
        }
    }
    return 1;
}

/* ---------- inflate (RFC 1951) ---------- */
typedef struct { const unsigned char *in; long len, pos; unsigned bit, nbits; unsigned char *out; long olen, ocap; } zs_t;
typedef struct { short count[16], symbol[320]; } huff_t;

static int getbits(zs_t *s, int n)
{
    unsigned v = s->bit;
    while (s->nbits < (unsigned)n) {
        if (s->pos >= s->len) return -1;
        v |= (unsigned)s->in[s->pos++] << s->nbits; s->nbits += 8;
    }
    s->bit = v >> n; s->nbits -= n;
    return (int)(v & ((1u << n) - 1));
}

static int putbyte(zs_t *s, unsigned char c)
{
    if (s->olen == s->ocap) {
        unsigned char *n = (unsigned char *)realloc(s->out, s->ocap * 2 + 1024);
        if (!n) return 0;
        s->out = n; s->ocap = s->ocap * 2 + 1024;
    }
    s->out[s->olen++] = c;
    return 1;
}

static void build(huff_t *h, const short *lengths, int n)
{
    short offs[16]; int i;
    memset(h->count, 0, sizeof(h->count));
    for (i = 0; i < n; i++) h->count[lengths[i]]++;
    h->count[0] = 0; offs[1] = 0;
    for (i = 1; i < 15; i++) offs[i + 1] = offs[i] + h->count[i];
    for (i = 0; i < n; i++) if (lengths[i]) h->symbol[offs[lengths[i]]++] = (short)i;
}

static int decode(zs_t *s, const huff_t *h)
{
    int code = 0, first = 0, index = 0, len, b;
    for (len = 1; len < 16; len++) {
        if ((b = getbits(s, 1)) < 0) return -1;
        code |= b;
        if (code - h->count[len] < first) return h->symbol[index + (code - first)];
        index += h->count[len]; first += h->count[len]; first <<= 1; code <<= 1;
    }
    return -1;
}

static const short lbase[29] = {3,4,5,6,7,8,9,10,11,13,15,17,19,23,27,31,35,43,51,59,67,83,99,115,131,163,195,227,258};
static const short lext[29] = {0,0,0,0,0,0,0,0,1,1,1,1,2,2,2,2,3,3,3,3,4,4,4,4,5,5,5,5,0};
static const short dbase[30] = {1,2,3,4,5,7,9,13,17,25,33,49,65,97,129,193,257,385,513,769,1025,1537,2049,3073,4097,6145,8193,12289,16385,24577};
static const short dext[30] = {0,0,0,0,1,1,2,2,3,3,4,4,5,5,6,6,7,7,8,8,9,9,10,10,11,11,12,12,13,13};

static int codes(zs_t *s, const huff_t *lc, const huff_t *dc)
{
    for (;;) {
        int sym = decode(s, lc), e, len, dist;
        if (sym < 0) return 0;
        if (sym < 256) { if (!putbyte(s, (unsigned char)sym)) return 0; continue; }
        if (sym == 256) return 1;
        sym -= 257; if (sym >= 29) return 0;
        if ((e = getbits(s, lext[sym])) < 0) return 0;
        len = lbase[sym] + e;
        if ((sym = decode(s, dc)) < 0 || sym >= 30) return 0;
        if ((e = getbits(s, dext[sym])) < 0) return 0;
        dist = dbase[sym] + e;
        if (dist > s->olen) return 0;
        while (len--) if (!putbyte(s, s->out[s->olen - dist])) return 0;
    }
}

static int inflate_raw(zs_t *s)
{
    static const short order[19] = {16,17,18,0,8,7,9,6,10,5,11,4,12,3,13,2,14,1,15};
    int last, type;
    do {
        huff_t lc, dc; short lengths[320]; int i;
        if ((last = getbits(s, 1)) < 0 || (type = getbits(s, 2)) < 0) return 0;
        if (type == 0) {
            unsigned n;
            s->bit = 0; s->nbits = 0;
            if (s->pos + 4 > s->len) return 0;
            n = rd16le(s->in + s->pos); s->pos += 4;
            if (s->pos + (long)n > s->len) return 0;
            while (n--) if (!putbyte(s, s->in[s->pos++])) return 0;
        } else if (type == 1) {
            for (i = 0; i < 144; i++) lengths[i] = 8;
            for (; i < 256; i++) lengths[i] = 9;
            for (; i < 280; i++) lengths[i] = 7;
            for (; i < 288; i++) lengths[i] = 8;
            build(&lc, lengths, 288);
            for (i = 0; i < 30; i++) lengths[i] = 5;
            build(&dc, lengths, 30);
            if (!codes(s, &lc, &dc)) return 0;
        } else if (type == 2) {
            int nlen = getbits(s, 5) + 257, ndist = getbits(s, 5) + 1, ncode = getbits(s, 4) + 4, idx = 0;
            if (nlen > 286 || ndist > 30 || ncode < 4) return 0;
            for (i = 0; i < 19; i++) lengths[order[i]] = (short)(i < ncode ? getbits(s, 3) : 0);
            build(&lc, lengths, 19);
            while (idx < nlen + ndist) {
                int sym = decode(s, &lc), rep, val = 0;
                if (sym < 0) return 0;
                if (sym < 16) { lengths[idx++] = (short)sym; continue; }
                if (sym == 16) { if (idx == 0) return 0; val = lengths[idx - 1]; rep = 3 + getbits(s, 2); }
                else if (sym == 17) rep = 3 + getbits(s, 3);
                else rep = 11 + getbits(s, 7);
                if (idx + rep > nlen + ndist) return 0;
                while (rep--) lengths[idx++] = (short)val;
            }
            build(&lc, lengths, nlen);
            build(&dc, lengths + nlen, ndist);
            if (!codes(s, &lc, &dc)) return 0;
        } else return 0;
    } while (!last);
    return 1;
}

/* ---------- PNG ---------- */
static int paeth(int a, int b, int c)
{
    int p = a + b - c, pa = abs(p - a), pb = abs(p - b), pc = abs(p - c);
    return (pa <= pb && pa <= pc) ? a : (pb <= pc ? b : c);
}

static int load_png(const unsigned char *d, long len, grey_t *img)
{
    long pos = 8, idlen = 0;
    unsigned char *idat = NULL, pal[768];
    int w = 0, h = 0, depth = 0, ctype = 0, interlace = 0, ok = 0, x, y, chans, bpp, stride;
    zs_t s;
    memset(pal, 0, sizeof(pal));
    while (pos + 8 <= len) {
        unsigned clen = rd32be(d + pos);
        const unsigned char *type = d + pos + 4, *data = d + pos + 8;
        if (pos + 12 + (long)clen > len) break;
        if (!memcmp(type, "IHDR", 4)) { w = (int)rd32be(data); h = (int)rd32be(data + 4); depth = data[8]; ctype = data[9]; interlace = data[12]; }
        else if (!memcmp(type, "PLTE", 4)) memcpy(pal, data, clen < 768 ? clen : 768);
        else if (!memcmp(type, "IDAT", 4)) {
            unsigned char *n = (unsigned char *)realloc(idat, idlen + clen + 1);
            if (!n) break;
            idat = n; memcpy(idat + idlen, data, clen); idlen += clen;
        } else if (!memcmp(type, "IEND", 4)) break;
        pos += 12 + clen;
    }
    chans = ctype == 2 ? 3 : ctype == 4 ? 2 : ctype == 6 ? 4 : 1;
    if (!idat || w <= 0 || h <= 0 || interlace || idlen < 2 || (depth != 8 && depth != 16 && !(ctype == 3 && depth < 8) && !(ctype == 0 && depth < 8))) { free(idat); return 0; }
    memset(&s, 0, sizeof(s));
    s.in = idat + 2; s.len = idlen - 2;        /* skip the zlib header */
    bpp = (chans * depth + 7) / 8;
    stride = (w * chans * depth + 7) / 8;
    if (inflate_raw(&s) && s.olen >= (long)(stride + 1) * h) {
        unsigned char *prev = (unsigned char *)calloc(stride, 1);
        img->w = w; img->h = h; img->p = (float *)malloc(sizeof(float) * w * h);
        for (y = 0; y < h; y++) {
            unsigned char *row = s.out + (long)y * (stride + 1) + 1;
            int f = row[-1], i;
            for (i = 0; i < stride; i++) {
                int a = i >= bpp ? row[i - bpp] : 0, b = prev[i], c = i >= bpp ? prev[i - bpp] : 0;
                if (f == 1) row[i] = (unsigned char)(row[i] + a);
                else if (f == 2) row[i] = (unsigned char)(row[i] + b);
                else if (f == 3) row[i] = (unsigned char)(row[i] + ((a + b) >> 1));
                else if (f == 4) row[i] = (unsigned char)(row[i] + paeth(a, b, c));
            }
            for (x = 0; x < w; x++) {
                float v;
                if (depth < 8) {
                    int bit = x * depth, val = (row[bit >> 3] >> (8 - depth - (bit & 7))) & ((1 << depth) - 1);
                    v = ctype == 3 ? lum(pal[val * 3], pal[val * 3 + 1], pal[val * 3 + 2]) : val * 255.0f / ((1 << depth) - 1);
                } else {
                    const unsigned char *q = row + x * chans * (depth / 8);
                    int k = depth / 8;               /* 16-bit samples: take the high byte */
                    if (ctype == 3) v = lum(pal[q[0] * 3], pal[q[0] * 3 + 1], pal[q[0] * 3 + 2]);
                    else if (chans >= 3) v = lum(q[0], q[k], q[2 * k]);
                    else v = q[0];
                }
                img->p[y * w + x] = v;
            }
            memcpy(prev, row, stride);
        }
        free(prev);
        ok = 1;
    }
    free(s.out); free(idat);
    return ok;
}

static int load_image(const char *path, grey_t *img)
{
    long len = 0; int ok = 0;
    unsigned char *d = path ? read_all(path, &len) : NULL;
    if (!d) return 0;
    if (len > 8 && !memcmp(d, "\x89PNG\r\n\x1a\n", 8)) ok = load_png(d, len, img);
    else if (len > 2 && d[0] == 'B' && d[1] == 'M') ok = load_bmp(d, len, img);
    free(d);
    return ok;
}

/* ---------- matching ---------- */
typedef struct { int n; int *dx, *dy; float *t; double stt; } tmpl_t;   /* zero-mean template pixels inside the turned frame */

static void turn_template(const grey_t *t, double degrees, tmpl_t *r)
{
    double a = degrees * M_PI / 180.0, c = cos(a), s = sin(a), cx = (t->w - 1) / 2.0, cy = (t->h - 1) / 2.0, mean = 0;
    int x, y, k;
    r->n = 0; r->stt = 0;
    r->dx = (int *)malloc(sizeof(int) * t->w * t->h); r->dy = (int *)malloc(sizeof(int) * t->w * t->h);
    r->t = (float *)malloc(sizeof(float) * t->w * t->h);
    for (y = 0; y < t->h; y++)
        for (x = 0; x < t->w; x++) {
            double sx = c * (x - cx) + s * (y - cy) + cx, sy = -s * (x - cx) + c * (y - cy) + cy;
            int ix = (int)floor(sx), iy = (int)floor(sy);
            double fx = sx - ix, fy = sy - iy;
            if (ix < 0 || iy < 0 || ix + 1 >= t->w || iy + 1 >= t->h) {
                if (fabs(sx - x) > 1e-9 || fabs(sy - y) > 1e-9 || x >= t->w || y >= t->h) continue;
                ix = x; iy = y; fx = fy = 0;          /* no turn: the edge pixels stay */
                r->t[r->n] = t->p[iy * t->w + ix];
            } else
                r->t[r->n] = (float)((1 - fy) * ((1 - fx) * t->p[iy * t->w + ix] + fx * t->p[iy * t->w + ix + 1]) +
                                     fy * ((1 - fx) * t->p[(iy + 1) * t->w + ix] + fx * t->p[(iy + 1) * t->w + ix + 1]));
            r->dx[r->n] = x; r->dy[r->n] = y; r->n++;
        }
    for (k = 0; k < r->n; k++) mean += r->t[k];
    if (r->n) mean /= r->n;
    for (k = 0; k < r->n; k++) { r->t[k] -= (float)mean; r->stt += (double)r->t[k] * r->t[k]; }
}

static void free_template(tmpl_t *r) { free(r->dx); free(r->dy); free(r->t); }

static double score_at(const grey_t *ref, const tmpl_t *t, int x, int y)
{
    double si = 0, sii = 0, sti = 0, var;
    int k;
    for (k = 0; k < t->n; k++) {
        double v = ref->p[(y + t->dy[k]) * ref->w + x + t->dx[k]];
        si += v; sii += v * v; sti += t->t[k] * v;
    }
    var = sii - si * si / t->n;
    if (t->n == 0 || t->stt <= 0 || var <= 1e-6) return 0;
    return sti / sqrt(t->stt * var);
}

static void shrink(const grey_t *a, int f, grey_t *b)
{
    int x, y, i, j;
    b->w = a->w / f; b->h = a->h / f; b->p = (float *)malloc(sizeof(float) * (b->w > 0 ? b->w : 1) * (b->h > 0 ? b->h : 1));
    for (y = 0; y < b->h; y++)
        for (x = 0; x < b->w; x++) {
            float s = 0;
            for (j = 0; j < f; j++) for (i = 0; i < f; i++) s += a->p[(y * f + j) * a->w + x * f + i];
            b->p[y * b->w + x] = s / (f * f);
        }
}

/* Exhaustive search of every position and angle; best top-left position, angle and score come back. */
static void search(const grey_t *ref, const grey_t *tpl, double a0, double a1, double step, int x0, int x1, int y0, int y1,
                   int *bx, int *by, double *ba, double *bs)
{
    double a;
    int x, y;
    if (x0 < 0) x0 = 0;
    if (y0 < 0) y0 = 0;
    if (x1 > ref->w - tpl->w) x1 = ref->w - tpl->w;
    if (y1 > ref->h - tpl->h) y1 = ref->h - tpl->h;
    for (a = a0; a <= a1 + 1e-9; a += step) {
        tmpl_t t;
        turn_template(tpl, a, &t);
        for (y = y0; y <= y1; y++)
            for (x = x0; x <= x1; x++) {
                double sc = score_at(ref, &t, x, y);
                if (sc > *bs) { *bs = sc; *bx = x; *by = y; *ba = a; }
            }
        free_template(&t);
    }
}

int msiBruteForceTemplateMatchGetCenterOffset(const char *referenceFilename, const char *templateFilename,
        float minRotationDegrees, float maxRotationDegrees, float rotationStepDegrees,
        float *centerPointX, float *centerPointY, float *confidence, double *score,
        int fittingMethod, int lowerEdgeThreshold, int upperEdgeThreshold)
{
    grey_t ref, tpl;
    int f = 1, bx = 0, by = 0, m;
    double ba = 0, bs = -2, step = rotationStepDegrees > 0 ? rotationStepDegrees : 1, lo = minRotationDegrees, hi = maxRotationDegrees;
    (void)fittingMethod; (void)lowerEdgeThreshold; (void)upperEdgeThreshold;
    if (hi < lo) { double t = lo; lo = hi; hi = t; }
    if (!load_image(referenceFilename, &ref)) return 1;
    if (!load_image(templateFilename, &tpl)) { free(ref.p); return 2; }
    if (tpl.w > ref.w || tpl.h > ref.h) { free(ref.p); free(tpl.p); return 3; }

    m = tpl.w < tpl.h ? tpl.w : tpl.h;
    while (f < 8 && m / (f * 2) >= 16) f *= 2;
    if (f > 1) {                                   /* whole search at 1/f scale, then refine at full scale */
        grey_t r2, t2;
        int cx = 0, cy = 0;
        shrink(&ref, f, &r2); shrink(&tpl, f, &t2);
        search(&r2, &t2, lo, hi, step, 0, r2.w, 0, r2.h, &cx, &cy, &ba, &bs);
        free(r2.p); free(t2.p);
        bs = -2;
        search(&ref, &tpl, ba - step > lo ? ba - step : lo, ba + step < hi ? ba + step : hi, step,
               cx * f - f, cx * f + f, cy * f - f, cy * f + f, &bx, &by, &ba, &bs);
    } else
        search(&ref, &tpl, lo, hi, step, 0, ref.w, 0, ref.h, &bx, &by, &ba, &bs);

    *centerPointX = (float)(bx + tpl.w / 2.0);
    *centerPointY = (float)(by + tpl.h / 2.0);
    {                                              /* sub-pixel: parabola through the neighbouring scores */
        tmpl_t t;
        turn_template(&tpl, ba, &t);
        if (bx > 0 && bx < ref.w - tpl.w) {
            double l = score_at(&ref, &t, bx - 1, by), r = score_at(&ref, &t, bx + 1, by), d = l - 2 * bs + r;
            if (d < 0) *centerPointX += (float)(0.5 * (l - r) / d);
        }
        if (by > 0 && by < ref.h - tpl.h) {
            double u = score_at(&ref, &t, bx, by - 1), w = score_at(&ref, &t, bx, by + 1), d = u - 2 * bs + w;
            if (d < 0) *centerPointY += (float)(0.5 * (u - w) / d);
        }
        free_template(&t);
    }
    *score = bs;
    *confidence = (float)(bs > 0 ? bs : 0);
    free(ref.p); free(tpl.p);
    return 0;
}
