/*
 * Stand-in for the native parameter-table libraries that src/ParameterTableNativeMethods.vb binds
 * (Table\NPTPAR10102.dll, Table\UT3_PAR10202.dll, Table\UP5_PAR10103.dll). It is not the original:
 * one plain C source, built three times by build.sh. Each copy reads the data file beside itself
 * (same base name, extension .txt; format in the header of each .txt) on its first call.
 *
 * Every entry returns 0 on success and 1 on failure. Output strings go into the caller's buffer,
 * whose capacity is its strlen on entry (Base fills them with spaces): at most cap-1 bytes are
 * written, cut at a UTF-8 character boundary, then a NUL. Input strings are never written.
 * Values are kept as text; pno = position of the parameter in the data file, from 1.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <locale.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define NPTN 30        /* patterns 1..30 */
#define NSEG 99        /* segments 1..99 per pattern */
#define NOSRC 65535    /* unused DP source */

typedef struct { int sno; char *item, *disp; } Sel;

typedef struct {
    char *key, *sign, *name, *unit, *dcu, *init;
    int type, size, area, dp, attr, dreg, dcount, irelay;
    double lower, upper;
    int flag[8];                /* UpDate Para LadLD LadST Dbg Mnt Profile CanWriteDreg */
    int derive, from, count;    /* 1: used segments (from = entry parameter), 2: pattern-use bits */
    Sel *sel;
    int nsel;
    char **val;                 /* current value per scope slot; NULL = initial value */
} Par;

typedef struct { int group, par; } Item;
typedef struct { char *name; int ngroup, n; Item *it; } Menu;
typedef struct { int code, n, src[10]; } Dps;

static Par *par;
static int npar;
static Menu *menu[2];           /* [0] PAR menus, [1] PTN menus, both on sheet 1 */
static int nmenu[2];
static Dps *dps;
static int ndps;
static int used[NPTN + 1];      /* highest segment set through PTN_SetParameter, per pattern */
static int loaded;
static locale_t cloc;

/* ---- small pieces ---------------------------------------------------------------------- */

static void put(char *buf, const char *s)
{
    size_t cap, n;

    if (!buf || !(cap = strlen(buf)))
        return;
    if (!s)
        s = "";
    n = strlen(s);
    if (n > cap - 1)
        for (n = cap - 1; n > 0 && ((unsigned char)s[n] & 0xC0) == 0x80; n--)
            ;
    memcpy(buf, s, n);
    buf[n] = 0;
}

static void seti(int *p, int v) { if (p) *p = v; }
static void setd(double *p, double v) { if (p) *p = v; }
static int clamp5(double v) { return v < 0 ? 0 : v > 5 ? 5 : (int)v; }
static int inrange(int ptn, int seg) { return ptn >= 1 && ptn <= NPTN && seg >= 1 && seg <= NSEG; }

/* Number in C notation whatever the process locale: [blanks][+-]digits[.digits][e[+-]digits][blanks].
   With real = 0 only [blanks][+-]digits[blanks]. */
static int num(const char *s, int real, double *v)
{
    const char *p = s;
    int digits = 0;

    if (!s)
        return 0;
    while (*p == ' ')
        p++;
    if (*p == '+' || *p == '-')
        p++;
    for (; *p >= '0' && *p <= '9'; p++)
        digits++;
    if (real && *p == '.')
        for (p++; *p >= '0' && *p <= '9'; p++)
            digits++;
    if (!digits)
        return 0;
    if (real && (*p == 'e' || *p == 'E')) {
        p++;
        if (*p == '+' || *p == '-')
            p++;
        if (*p < '0' || *p > '9')
            return 0;
        while (*p >= '0' && *p <= '9')
            p++;
    }
    while (*p == ' ')
        p++;
    if (*p)
        return 0;
    if (!cloc)
        cloc = newlocale(LC_NUMERIC_MASK, "C", (locale_t)0);
    *v = strtod_l(s, NULL, cloc);
    return 1;
}

static int find(const char *key)
{
    int i;

    for (i = 0; key && i < npar; i++)
        if (!strcmp(par[i].key, key))
            return i;
    return -1;
}

static int nslot(const Par *p) { return p->area == 6 ? NPTN : p->area == 7 ? NPTN * NSEG : 1; }

/* Slot of (ptn, seg): area 6 one per pattern, area 7 one per segment, other areas one. */
static int slot(const Par *p, int ptn, int seg)
{
    return p->area == 6 ? ptn - 1 : p->area == 7 ? (ptn - 1) * NSEG + seg - 1 : 0;
}

/* Current text of p. ptn = 0 means a PAR call: scoped parameters are read at (1, 1), and the
   used-segment count takes its pattern from the entry parameter. NULL if there is none. */
static const char *value(const Par *p, int ptn, int seg, char *tmp)
{
    double d;
    int k, bits = 0;

    if (p->derive == 1) {
        if (!ptn) {
            if (!num(value(&par[p->from], 0, 0, tmp), 0, &d))
                return NULL;
            ptn = (int)d;
        }
        if (ptn < 1 || ptn > NPTN)
            return NULL;
        sprintf(tmp, "%d", used[ptn]);
        return tmp;
    }
    if (p->derive == 2) {
        for (k = 0; k < p->count && p->from + k <= NPTN; k++)
            if (used[p->from + k] > 0)
                bits |= 1 << k;
        sprintf(tmp, "%d", bits);
        return tmp;
    }
    if (!ptn)
        ptn = seg = 1;
    return p->val[slot(p, ptn, seg)] ? p->val[slot(p, ptn, seg)] : p->init;
}

/* 0 if s may be stored in p. */
static int check(const Par *p, const char *s)
{
    double v;

    if (!s || !*s || p->derive)
        return 1;
    if (p->type == 8)
        return strlen(s) > (size_t)(p->size - 1);
    if (!num(s, p->type != 0 && p->type != 9, &v))
        return 1;
    return v < p->lower || v > p->upper;
}

static int store(Par *p, const char *s, int ptn, int seg, int mark)
{
    char **v;

    if (check(p, s))
        return 1;
    v = &p->val[slot(p, ptn, seg)];
    free(*v);
    *v = strdup(s);
    if (mark && p->area == 7 && seg > used[ptn])
        used[ptn] = seg;
    return 0;
}

/* Decimals: codes 0-5 are themselves; another code takes the value of the first source of its
   DP-source row, clamped to 0..5; no row gives 0. */
static int dpreal(const Par *p, int ptn, int seg)
{
    char tmp[32];
    double v;
    int i;

    if (p->dp >= 0 && p->dp <= 5)
        return p->dp;
    for (i = 0; i < ndps; i++)
        if (dps[i].code == p->dp && dps[i].n)
            return num(value(&par[dps[i].src[0]], ptn, seg, tmp), 1, &v) ? clamp5(v) : 0;
    return 0;
}

static Sel *selof(const Par *p, int sno)
{
    int i;

    for (i = 0; i < p->nsel; i++)
        if (p->sel[i].sno == sno)
            return &p->sel[i];
    return NULL;
}

/* Display texts of all selections as 'a'@'b'@... */
static void displist(const Par *p, char *out, size_t n)
{
    size_t len = 0;
    int i;

    out[0] = 0;
    for (i = 0; i < p->nsel && len < n; i++)
        len += snprintf(out + len, n - len, "%s'%s'", i ? "@" : "", p->sel[i].disp);
}

/* ---- data file ------------------------------------------------------------------------- */

static int split(char *line, char **f, int max)
{
    int n = 0;
    char *p = line;

    line[strcspn(line, "\r\n")] = 0;
    f[n++] = p;
    while (n < max && (p = strchr(p, '|'))) {
        *p++ = 0;
        f[n++] = p;
    }
    return n;
}

static int addpar(char **f)
{
    Par *p;
    int i;

    par = realloc(par, (npar + 1) * sizeof *par);
    p = memset(&par[npar++], 0, sizeof *p);
    p->key = strdup(f[1]);
    p->sign = strdup(f[2]);
    p->type = atoi(f[3]);
    p->size = atoi(f[4]);
    p->area = atoi(f[5]);
    p->dp = atoi(f[6]);
    p->init = strdup(f[9]);
    p->attr = (int)strtol(f[10], NULL, 16);
    p->dreg = atoi(f[12]);
    p->dcount = atoi(f[13]);
    p->irelay = atoi(f[14]);
    p->unit = strdup(f[15]);
    p->name = strdup(f[16]);
    p->dcu = strdup(f[17]);
    for (i = 0; i < 8; i++)
        p->flag[i] = f[11][i] == '1';
    p->val = calloc(nslot(p), sizeof *p->val);
    return !*p->key || p->size < 1 || p->type < 0 || p->type > 11 || p->area < 0 || p->area > 10
        || strlen(f[11]) != 8 || !num(f[7], 1, &p->lower) || !num(f[8], 1, &p->upper)
        || find(p->key) != npar - 1;
}

static int addmenu(int space, char *name, int group, char *keys)
{
    Menu *m = NULL;
    char *k;
    int i;

    for (i = 0; i < nmenu[space]; i++)
        if (!strcmp(menu[space][i].name, name))
            m = &menu[space][i];
    if (!m) {
        menu[space] = realloc(menu[space], (nmenu[space] + 1) * sizeof **menu);
        m = memset(&menu[space][nmenu[space]++], 0, sizeof *m);
        m->name = strdup(name);
    }
    if (group < 1)
        return 1;
    if (group > m->ngroup)
        m->ngroup = group;
    for (k = strtok(keys, " "); k; k = strtok(NULL, " ")) {
        if ((i = find(k)) < 0)
            return 1;
        m->it = realloc(m->it, (m->n + 1) * sizeof *m->it);
        m->it[m->n].group = group;
        m->it[m->n++].par = i;
    }
    return 0;
}

static int adddps(int code, char *keys)
{
    Dps d = { code, 0, { 0 } };
    char *k;
    int i;

    for (k = strtok(keys, " "); k; k = strtok(NULL, " ")) {
        if ((i = find(k)) < 0 || d.n == 10)
            return 1;
        d.src[d.n++] = i;
    }
    if (code < 6 || !d.n)
        return 1;
    dps = realloc(dps, (ndps + 1) * sizeof *dps);
    dps[ndps++] = d;
    return 0;
}

/* Second pass: records that refer to parameters by key. */
static int addref(char **f, int n)
{
    Par *p;
    int i = n > 1 ? find(f[1]) : -1;

    if (!strcmp(f[0], "S") && n == 5 && i >= 0) {
        p = &par[i];
        p->sel = realloc(p->sel, (p->nsel + 1) * sizeof *p->sel);
        p->sel[p->nsel].sno = atoi(f[2]);
        p->sel[p->nsel].item = strdup(f[3]);
        p->sel[p->nsel++].disp = strdup(f[4]);
        return 0;
    }
    if (!strcmp(f[0], "M") && n == 5 && (!strcmp(f[1], "PAR") || !strcmp(f[1], "PTN")))
        return addmenu(!strcmp(f[1], "PTN"), f[2], atoi(f[3]), f[4]);
    if (!strcmp(f[0], "D") && n == 3)
        return adddps(atoi(f[1]), f[2]);
    if (!strcmp(f[0], "V") && n == 4 && i >= 0 && !strcmp(f[2], "segs") && find(f[3]) >= 0) {
        par[i].derive = 1;
        par[i].from = find(f[3]);
        return 0;
    }
    if (!strcmp(f[0], "V") && n == 5 && i >= 0 && !strcmp(f[2], "bits")) {
        par[i].derive = 2;
        par[i].from = atoi(f[3]);
        par[i].count = atoi(f[4]);
        return par[i].from < 1 || par[i].count < 1 || par[i].count > 31;
    }
    return 1;
}

static void load(void)
{
    Dl_info di;
    char path[4096], line[4096], *f[20], *dot, *slash;
    FILE *fp;
    int pass, n, lno;

    if (loaded)
        return;
    loaded = 1;
    /* a file-local symbol: an exported one may resolve to another loaded copy */
    if (!dladdr((void *)&load, &di) || !di.dli_fname)
        return;
    snprintf(path, sizeof path - 8, "%s", di.dli_fname);
    dot = strrchr(path, '.');
    slash = strrchr(path, '/');
    if (dot && (!slash || dot > slash))
        *dot = 0;
    strcat(path, ".txt");
    if (!(fp = fopen(path, "r"))) {
        fprintf(stderr, "nptpar: cannot read %s\n", path);
        return;
    }
    for (pass = 0; pass < 2; pass++) {
        rewind(fp);
        for (lno = 1; fgets(line, sizeof line, fp); lno++) {
            if (line[0] == '#' || line[strspn(line, " \t\r\n")] == 0)
                continue;
            n = split(line, f, 20);
            if (pass == 0 ? !strcmp(f[0], "P") && (n != 18 || addpar(f))
                          : strcmp(f[0], "P") && addref(f, n))
                fprintf(stderr, "nptpar: %s:%d: bad record\n", path, lno);
        }
    }
    fclose(fp);
}

static Par *get(int pno)
{
    load();
    return pno >= 1 && pno <= npar ? &par[pno - 1] : NULL;
}

/* ---- shared bodies of PAR and PTN entries (ptn = 0: PAR call) -------------------------- */

static int details(int pno, char *sign, char *name, char *data, char *unit, char *key, char *dcu,
                   double *upper, double *lower, int **flag, char *attr, int ptn, int seg)
{
    Par *p = get(pno);
    char tmp[32], hex[16];
    const char *v = p && (!ptn || inrange(ptn, seg)) ? value(p, ptn, seg, tmp) : NULL;
    int i;

    if (!v) {
        put(sign, ""), put(name, ""), put(data, ""), put(unit, ""), put(key, ""), put(dcu, "");
        put(attr, "");
        return 1;
    }
    put(sign, p->sign), put(name, p->name), put(data, v), put(unit, p->unit), put(key, p->key);
    put(dcu, p->dcu);
    setd(upper, p->upper);
    setd(lower, p->lower);
    for (i = 0; i < 8; i++)
        seti(flag[i], p->flag[i]);
    sprintf(hex, "0x%04X", (unsigned)p->attr);
    put(attr, hex);
    return 0;
}

static int getpar(int pno, char *data, int ptn, int seg)
{
    Par *p = get(pno);
    char tmp[32];
    const char *v = p && (!ptn || inrange(ptn, seg)) ? value(p, ptn, seg, tmp) : NULL;

    put(data, v);
    return !v;
}

static int selname(int pno, int sno, char *item, char *disp, int limit)
{
    Par *p = get(pno);
    Sel *s = p ? selof(p, sno) : NULL;

    if (s && limit && (sno < p->lower || sno > p->upper))
        s = NULL;
    put(item, s ? s->item : "");
    put(disp, s ? s->disp : "");
    return !s;
}

static int menuindex(int space, int sheet, int index, char *mname, int *pnum, int *gnum, int *pno,
                     int *atr)
{
    Menu *m;
    int i;

    load();
    if (sheet != 1 || index < 0 || index >= nmenu[space]) {
        put(mname, "");
        return 1;
    }
    m = &menu[space][index];
    i = find(m->name);
    put(mname, m->name);
    seti(pnum, m->n);
    seti(gnum, m->ngroup);
    seti(pno, i < 0 ? -1 : i + 1);
    seti(atr, 0);
    return 0;
}

static int menuname(int space, const char *mname, int *sheet, int *index, int *pnum, int *gnum,
                    int *pno, int *atr)
{
    int i;

    load();
    for (i = 0; mname && i < nmenu[space]; i++)
        if (!strcmp(menu[space][i].name, mname)) {
            seti(sheet, 1);
            seti(index, i);
            return menuindex(space, 1, i, NULL, pnum, gnum, pno, atr);
        }
    return 1;
}

/* screen-th parameter (from 1) of a menu group that passes the level test and, unless
   cancelSkip, the display-skip test. */
static int screen(int space, int sheet, int index, int group, int level, int screenIdx, int *pno,
                  char *key, int *attr, int cancelSkip)
{
    Menu *m;
    Par *p;
    int i, k = 0;

    load();
    if (sheet == 1 && index >= 0 && index < nmenu[space])
        for (m = &menu[space][index], i = 0; i < m->n; i++) {
            p = &par[m->it[i].par];
            if (m->it[i].group != group || (p->attr & 3) > level || (!cancelSkip && (p->attr & 0x2000)))
                continue;
            if (++k == screenIdx) {
                seti(pno, m->it[i].par + 1);
                put(key, p->key);
                seti(attr, p->attr);
                return 0;
            }
        }
    put(key, "");
    return 1;
}

/* ---- PAR entries ----------------------------------------------------------------------- */

int PAR_SetLanguageID(int langID, char *lang3)
{
    (void)langID, (void)lang3;
    load();
    return 0;
}

int PAR_SetInitializeDLL(void)
{
    int i, k;

    load();
    for (i = 0; i < npar; i++)
        for (k = 0; k < nslot(&par[i]); k++) {
            free(par[i].val[k]);
            par[i].val[k] = NULL;
        }
    memset(used, 0, sizeof used);
    return !npar;
}

int PAR_GetParameterNoByName(char *key, int *pno)
{
    int i;

    load();
    i = find(key);
    seti(pno, i < 0 ? -1 : i + 1);
    return i < 0;
}

int PAR_GetParameterNoBySign(char *sign, int *pno)
{
    int i;

    load();
    for (i = 0; sign && i < npar; i++)
        if (!strcmp(par[i].sign, sign)) {
            seti(pno, i + 1);
            return 0;
        }
    seti(pno, -1);
    return 1;
}

int PAR_GetParameterDetails(int pno, char *sign, char *name, char *data, char *unit, char *key,
                            char *dcu, double *upper, double *lower, int *flgUpDate, int *flgPara,
                            int *flgLadLD, int *flgLadST, int *flgDbg, int *flgMnt, int *flgProfile,
                            int *canWriteDreg, char *attr)
{
    int *flag[8] = { flgUpDate, flgPara, flgLadLD, flgLadST, flgDbg, flgMnt, flgProfile, canWriteDreg };

    return details(pno, sign, name, data, unit, key, dcu, upper, lower, flag, attr, 0, 0);
}

int PAR_GetParameter(int pno, char *data) { return getpar(pno, data, 0, 0); }

int PAR_SetParameter(int pno, char *data)
{
    Par *p = get(pno);

    return p ? store(p, data, 1, 1, 0) : 1;
}

int PAR_IsNotLimitPara(int pno, char *data)
{
    Par *p = get(pno);

    return p ? check(p, data) : 1;
}

int PAR_GetType(int pno, int *type)
{
    Par *p = get(pno);

    seti(type, p ? p->type : 13);
    return !p;
}

int PAR_GetSize(int pno, int *size)
{
    Par *p = get(pno);

    seti(size, p ? p->size : 0);
    return !p;
}

int PAR_GetDp(int pno, int *dpType)
{
    Par *p = get(pno);

    seti(dpType, p ? p->dp : 0);
    return !p;
}

int PAR_GetDPReal(int pno, int *dp)
{
    Par *p = get(pno);

    seti(dp, p ? dpreal(p, 0, 0) : 0);
    return !p;
}

int PAR_GetSelectionName(int pno, int sno, char *item, char *disp)
{
    return selname(pno, sno, item, disp, 1);
}

int PAR_GetSelectionName_NoLimit(int pno, int sno, char *item, char *disp)
{
    return selname(pno, sno, item, disp, 0);
}

int PAR_GetSelectionFiducial(int pno, int *fiducial)
{
    Par *p = get(pno);

    seti(fiducial, 0);
    return !p;
}

int PAR_GetDispSelection(int pno, char *disp)
{
    Par *p = get(pno);
    char list[2048];

    if (!p || !p->nsel) {
        put(disp, "");
        return 1;
    }
    displist(p, list, sizeof list);
    put(disp, list);
    return 0;
}

/* One line per parameter, 28 fields separated by '|' (see TABLES.md 5.6). */
int PAR_GetResorceInfo(int type, int index, char *text)
{
    Par *p;
    char line[8192], list[2048], low[16] = "";
    int i, lowest;

    (void)type;
    load();
    if (index < 0 || index >= npar) {
        put(text, "");
        return 1;
    }
    p = &par[index];
    displist(p, list, sizeof list);
    for (i = 0, lowest = p->nsel ? p->sel[0].sno : 0; i < p->nsel; i++)
        if (p->sel[i].sno < lowest)
            lowest = p->sel[i].sno;
    if (p->nsel)
        sprintf(low, "%d", lowest);
    snprintf(line, sizeof line,
             "%d|%s|%d|%d|%d|%d|%d|%d|%s|%s|0|1|%d||0|%s|%d|1|%d|0|%d|%d|1|1|%s|%s|0x%04X|",
             index + 1, p->sign, p->flag[1], p->flag[2], p->flag[3], p->flag[4], p->flag[5],
             p->flag[6], p->name, p->key, !p->derive, p->dcu, p->dreg, p->flag[7],
             p->dreg < 0 ? 0 : p->dcount, p->irelay, list, low, (unsigned)p->attr);
    put(text, line);
    return 0;
}

int PAR_GetDpSourceInfo(int index, int *pno, int *dregNo, int *dpType, int *src1, int *src2,
                        int *src3, int *src4, int *src5, int *src6, int *src7, int *src8, int *src9,
                        int *src10)
{
    int *src[10] = { src1, src2, src3, src4, src5, src6, src7, src8, src9, src10 };
    int i;

    load();
    if (index < 0 || index >= ndps)
        return 1;
    seti(pno, dps[index].src[0] + 1);
    seti(dregNo, par[dps[index].src[0]].dreg);
    seti(dpType, dps[index].code);
    for (i = 0; i < 10; i++)
        seti(src[i], i < dps[index].n ? dps[index].src[i] + 1 : NOSRC);
    return 0;
}

/* v1..v10: current values of the sources of dpType's row; the first one decides. */
int PAR_GetDpRealWithSource(int dpType, int v1, int v2, int v3, int v4, int v5, int v6, int v7,
                            int v8, int v9, int v10, int *dp)
{
    int i;

    (void)v2, (void)v3, (void)v4, (void)v5, (void)v6, (void)v7, (void)v8, (void)v9, (void)v10;
    load();
    seti(dp, dpType >= 0 && dpType <= 5 ? dpType : 0);
    for (i = 0; dpType > 5 && i < ndps; i++)
        if (dps[i].code == dpType && v1 != NOSRC) {
            seti(dp, clamp5(v1));
            break;
        }
    return 0;
}

int PAR_GetIRelayNo(int pno, int *irelay0)
{
    Par *p = get(pno);

    seti(irelay0, p ? p->irelay : -1);
    return !p || p->irelay < 0;
}

int PAR_GetDRegNo(int pno, int *regStart0, int *regEnd0)
{
    Par *p = get(pno);
    int ok = p && p->dreg >= 0;

    seti(regStart0, ok ? p->dreg : -1);
    seti(regEnd0, ok ? p->dreg + p->dcount - 1 : -1);
    return !ok;
}

int PAR_GetArea(int pno, int *area)
{
    Par *p = get(pno);

    seti(area, p ? p->area : 11);
    return !p;
}

int PAR_GetMenuInfoByIndex(int sheet, int menuIndex, char *menuName, int *paramNum, int *groupNum,
                           int *paramNo, int *dispAtr)
{
    return menuindex(0, sheet, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr);
}

int PAR_GetMenuInfoByName(char *menuName, int *sheet, int *menuIndex, int *paramNum, int *groupNum,
                          int *paramNo, int *dispAtr)
{
    return menuname(0, menuName, sheet, menuIndex, paramNum, groupNum, paramNo, dispAtr);
}

int PAR_GetParaInfoByScreen(int sheet, int menuIndex, int group, int level, int screenIdx, int *pno,
                            char *key, int *attr, int cancelSkip)
{
    return screen(0, sheet, menuIndex, group, level, screenIdx, pno, key, attr, cancelSkip);
}

int PAR_IsNotSkipPara(int pno, int attr, int level)
{
    return !get(pno) || (attr & 3) > level || (attr & 0x2000);
}

/* ---- PTN entries (pattern 1..30, segment 1..99) ---------------------------------------- */

int PTN_GetMenuInfoByIndex(int sheet, int menuIndex, char *menuName, int *paramNum, int *groupNum,
                           int *paramNo, int *dispAtr)
{
    return menuindex(1, sheet, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr);
}

int PTN_GetMenuInfoByName(char *menuName, int *sheet, int *menuIndex, int *paramNum, int *groupNum,
                          int *paramNo, int *dispAtr)
{
    return menuname(1, menuName, sheet, menuIndex, paramNum, groupNum, paramNo, dispAtr);
}

int PTN_GetParaInfoByScreen(int sheet, int menuIndex, int group, int level, int screenIdx, int *pno,
                            char *key, int *attr, int cancelSkip)
{
    return screen(1, sheet, menuIndex, group, level, screenIdx, pno, key, attr, cancelSkip);
}

int PTN_GetParameterDetails(int pno, char *sign, char *name, char *data, char *unit, char *key,
                            char *dcu, double *upper, double *lower, int *flgUpDate, int *flgPara,
                            int *flgLadLD, int *flgLadST, int *flgDbg, int *flgMnt, int *flgProfile,
                            int *canWriteDreg, char *attr, int ptn, int seg)
{
    int *flag[8] = { flgUpDate, flgPara, flgLadLD, flgLadST, flgDbg, flgMnt, flgProfile, canWriteDreg };

    return details(pno, sign, name, data, unit, key, dcu, upper, lower, flag, attr, ptn, seg);
}

int PTN_GetDPReal(int pno, int *dp, int ptn, int seg)
{
    Par *p = get(pno);
    int ok = p && inrange(ptn, seg);

    seti(dp, ok ? dpreal(p, ptn, seg) : 0);
    return !ok;
}

int PTN_SetParameter(int pno, char *data, int inc, int ptn, int seg)
{
    Par *p = get(pno);

    (void)inc;
    return p && inrange(ptn, seg) ? store(p, data, ptn, seg, 1) : 1;
}

int PTN_GetParameter(int pno, char *data, int ptn, int seg) { return getpar(pno, data, ptn, seg); }

int PTN_GetSelectionName(int pno, int sno, char *item, char *disp, int ptn, int seg)
{
    if (!inrange(ptn, seg)) {
        put(item, ""), put(disp, "");
        return 1;
    }
    return selname(pno, sno, item, disp, 1);
}

int PTN_IsNotLimitPara(int pno, char *data, int ptn, int seg)
{
    Par *p = get(pno);

    return p && inrange(ptn, seg) ? check(p, data) : 1;
}

int PTN_GetUnitReal(int pno, char *unit, int ptn, int seg)
{
    Par *p = get(pno);
    int ok = p && inrange(ptn, seg);

    put(unit, ok ? p->unit : "");
    return !ok;
}

int PTN_GetLimitValue(int pno, double *upper, double *lower, int ptn, int seg)
{
    Par *p = get(pno);
    int ok = p && inrange(ptn, seg);

    if (ok) {
        setd(upper, p->upper);
        setd(lower, p->lower);
    }
    return !ok;
}
