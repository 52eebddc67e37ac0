/*
 * Stand-in for the native calibration library kalibri.dll that JaldaVex declares in
 * ModKalibri. JaldaVex.dll.config maps kalibri.dll to this library and renames its entry
 * points ("_KALSTRE@100" and so on) to the plain names below. Every argument comes by
 * reference, as the Declare lines pass it. Written from the callers (clsLANRERIAStrecken,
 * clsLANRERIAAusgl, clsProtokoll) and textbook geodesy. Lengths are in metres.
 *
 * kalmeto  meteorological correction of a raw distance
 * kalzykl  cyclic phase correction with four coefficients
 * kalhori  reduction of a slope distance to the horizontal
 * kalekon  correction polynomial (additive constant, scale)
 * kalstre  least-squares adjustment of a baseline or rail with significance test
 * kalvers  version text
 */
#include <math.h>
#include <string.h>

#define MAXUNBEK 200
#define PI 3.14159265358979323846
/* Normalized residuals above this normal fractile (alpha 0.1 %) mark a likely gross error. */
#define GROBFEHLER_FRAKTIL 3.29

/* dmet = s * (No - N) * 1e-6 with the group refractivity N of the air at the mean temperature
 * and pressure of both ends (group refractivity of standard air, IUGG 1999). */
void kalmeto(double *sroh, double *xno, double *xlam, double *tempStand, double *druckStand,
             double *tempZiel, double *druckZiel, double *dmet, int *fehler)
{
    double t = (*tempStand + *tempZiel) / 2, p = (*druckStand + *druckZiel) / 2;
    double l2 = *xlam * *xlam, ngr, n;
    *fehler = 0;
    if (*xno < 200) { *fehler = 5; return; }
    if (*xlam < 0.00001) { *fehler = 6; return; }
    ngr = 287.6155 + 4.88660 / l2 + 0.06800 / (l2 * l2);
    n = ngr * 273.15 / 1013.25 * p / (273.15 + t);
    *dmet = *sroh * (*xno - n) * 1e-6;
}

/* Cyclic error of one and two periods of the fine measuring unit fmas. */
static double zyklisch(double s, double fmas, const double *k)
{
    double w = 2 * PI * s / fmas;
    return k[0] * sin(w) + k[1] * cos(w) + k[2] * sin(2 * w) + k[3] * cos(2 * w);
}

void kalzykl(double *sroh, double *fmas, double *ziko, double *dzyk, int *fehler)
{
    *fehler = 0;
    if (*fmas < 0.1) { *fehler = 4; return; }
    *dzyk = zyklisch(*sroh, *fmas, ziko);
}

/* Instrument height: pillar + tribrach + tilting axis; target: pillar + tribrach + reflector. */
void kalhori(double *ssch, double *hPfeilerStand, double *hDreiStand, double *hKippStand,
             double *hPfeilerZiel, double *hDreiZiel, double *hRefZiel, double *sHorz, int *fehler)
{
    double dh = (*hPfeilerZiel + *hDreiZiel + *hRefZiel) - (*hPfeilerStand + *hDreiStand + *hKippStand);
    *fehler = 0;
    if (fabs(dh) > *ssch) { *fehler = 7; return; }
    *sHorz = sqrt(*ssch * *ssch - dh * dh);
}

/* dkal = k[0] + k[1] s + ... + k[anzAnt-1] s^(anzAnt-1); at most four constants. */
void kalekon(double *sroh, int *anzAnt, double *konst, double *dkal, int *fehler)
{
    double d = 0, f = 1;
    int j;
    *fehler = 0;
    if (*anzAnt < 0 || *anzAnt > 4) { *fehler = 2; return; }
    for (j = 0; j < *anzAnt; j++) { d += konst[j] * f; f *= *sroh; }
    *dkal = d;
}

/* Regularized incomplete beta function I_x(a, b), continued fraction (modified Lentz). */
static double betai(double a, double b, double x)
{
    double c = 1, d, h, del, aa, front;
    int m;
    if (x <= 0) return 0;
    if (x >= 1) return 1;
    if (x > (a + 1) / (a + b + 2)) return 1 - betai(b, a, 1 - x);
    front = exp(lgamma(a + b) - lgamma(a) - lgamma(b) + a * log(x) + b * log(1 - x)) / a;
    d = 1 - (a + b) * x / (a + 1);
    if (fabs(d) < 1e-300) d = 1e-300;
    d = 1 / d;
    h = d;
    for (m = 1; m <= 300; m++) {
        aa = m * (b - m) * x / ((a + 2 * m - 1) * (a + 2 * m));
        d = 1 + aa * d; if (fabs(d) < 1e-300) d = 1e-300;
        c = 1 + aa / c; if (fabs(c) < 1e-300) c = 1e-300;
        d = 1 / d; h *= d * c;
        aa = -(a + m) * (a + b + m) * x / ((a + 2 * m) * (a + 2 * m + 1));
        d = 1 + aa * d; if (fabs(d) < 1e-300) d = 1e-300;
        c = 1 + aa / c; if (fabs(c) < 1e-300) c = 1e-300;
        d = 1 / d; del = d * c; h *= del;
        if (fabs(del - 1) < 1e-12) break;
    }
    return front * h;
}

/* 95 % fractile of the F distribution with 1 and f degrees of freedom (the square of the
 * two-sided t fractile), by bisection on P(F > q) = I_{f/(f+q)}(f/2, 1/2). */
static double fraktil_f1(int f)
{
    double lo = 0, hi = 1e6, q = 0;
    int i;
    for (i = 0; i < 200; i++) {
        q = (lo + hi) / 2;
        if (betai(f / 2.0, 0.5, f / (f + q)) > 0.05) lo = q; else hi = q;
    }
    return q;
}

/* Inverts the symmetric positive definite matrix a (n x n) in place (Cholesky). Returns 0,
 * or 17 for a diagonal element that is not positive. */
static int invertiere(double *a, int n)
{
    static double l[MAXUNBEK * MAXUNBEK], li[MAXUNBEK * MAXUNBEK];
    int i, j, k;
    double s;
    for (j = 0; j < n; j++) {
        for (i = j; i < n; i++) {
            s = a[i * n + j];
            for (k = 0; k < j; k++) s -= l[i * n + k] * l[j * n + k];
            if (i == j) {
                if (s <= 1e-12 * (fabs(a[j * n + j]) + 1e-300)) return 17;
                l[j * n + j] = sqrt(s);
            } else {
                l[i * n + j] = s / l[j * n + j];
            }
        }
    }
    /* inverse of L, then a = L^-T L^-1 */
    for (j = 0; j < n; j++)
        for (i = 0; i < n; i++) {
            if (i < j) { li[i * n + j] = 0; continue; }
            s = (i == j) ? 1 : 0;
            for (k = j; k < i; k++) s -= l[i * n + k] * li[k * n + j];
            li[i * n + j] = s / l[i * n + i];
        }
    for (i = 0; i < n; i++)
        for (j = 0; j < n; j++) {
            s = 0;
            for (k = (i > j ? i : j); k < n; k++) s += li[k * n + i] * li[k * n + j];
            a[i * n + j] = s;
        }
    return 0;
}

/* The unknowns' factors of observation i (zeile, u columns) and its constant term, so that
 * v = zeile . x + r. A measurement against the order of the points counts X[a] - X[b]. */
static double gleichung(int i, int u, const int *spalte, const int *koeffSpalte, const int *idxStand,
                        const int *idxZiel, const double *beob, const double *soll, double feinmass,
                        double *zeile)
{
    int a = idxStand[i] - 1, b = idxZiel[i] - 1, j;
    double l = beob[i], r = -l, w = 2 * PI * l / feinmass, sg = soll[b] < soll[a] ? -1 : 1;
    double term[8] = { 1, l, l * l, l * l * l, sin(w), cos(w), sin(2 * w), cos(2 * w) };
    memset(zeile, 0, sizeof(double) * u);
    if (spalte[b] >= 0) zeile[spalte[b]] += sg; else r += sg * soll[b];
    if (spalte[a] >= 0) zeile[spalte[a]] -= sg; else r -= sg * soll[a];
    for (j = 0; j < 8; j++) if (koeffSpalte[j] >= 0) zeile[koeffSpalte[j]] = -term[j];
    return r;
}

/* Least-squares adjustment of the observed distances l between points a and b:
 *   v = |X[b] - X[a]| - l - sum_j k_j l^j - zyklisch(l)
 * (the sign of X[b] - X[a] taken from the positions passed in soll)
 * Points with kennPunkt 1 keep their nominal position X; those with 0 are estimated and
 * written back into soll. The constants k_0..k_(anzAnt-1) and, with kennZykl 1, the four
 * cyclic coefficients of the fine measuring unit feinmass are the tested unknowns: after each
 * solution the one with the smallest test size (x/sigma)^2 below the 95 % F fractile is
 * dropped and the adjustment repeated, one row of the 4-column arrays per iteration, until
 * all that remain are significant. Residuals are tested for gross errors (kennFehlBeob 2:
 * tested, 3: likely gross error, 0: not testable). */
void kalstre(int *maxIter, double *feinmass, int *anzPunkte, int *kennPunkt, double *soll,
             int *anzBeob, int *idxStand, int *idxZiel, double *beob,
             double *resBeob, int *kennFehlBeob, int *iterIst, int *anzAnt,
             double *kalKonst, int *isSigKalKonst, double *sigKalKonst, int *kennZykl,
             double *koeffZykl, int *isSigZykl, double *sigZykl,
             double *fraktil, double *summePVV, int *diffBeobUnbek, double *sig00, int *fehler)
{
    static double n[MAXUNBEK * MAXUNBEK], zeile[MAXUNBEK], rs[MAXUNBEK], x[MAXUNBEK];
    int spalte[MAXUNBEK];       /* column of each point, -1 when known */
    int aktiv[8], koeffSpalte[8]; /* constants 0..3, cyclic coefficients 4..7 */
    int np = *anzPunkte, m = *anzBeob, it, i, j, k, p, u, f, weg;
    double fm = *kennZykl == 1 ? *feinmass : 1, pvv, s0 = 0, tmin, t, q, r, v;

    *fehler = 0;
    *iterIst = 0;
    if (*anzAnt < 0 || *anzAnt > 4) { *fehler = 2; return; }
    if (*kennZykl != 0 && *kennZykl != 1) { *fehler = 3; return; }
    if (*kennZykl == 1 && *feinmass < 0.1) { *fehler = 4; return; }
    if (np > MAXUNBEK) { *fehler = 11; return; }
    for (i = 0; i < m; i++)
        if (idxStand[i] < 1 || idxStand[i] > np || idxZiel[i] < 1 || idxZiel[i] > np) { *fehler = 12; return; }
    for (p = 0, k = 0; p < np; p++) k += kennPunkt[p] == 1;
    if (k == 0) { *fehler = 12; return; }
    for (j = 0; j < 8; j++) aktiv[j] = j < 4 ? j < *anzAnt : *kennZykl == 1;

    for (it = 0; it < *maxIter; it++) {
        for (p = 0, u = 0; p < np; p++) spalte[p] = kennPunkt[p] == 1 ? -1 : u++;
        for (j = 0; j < 8; j++) koeffSpalte[j] = aktiv[j] ? u++ : -1;
        if (u > MAXUNBEK) { *fehler = 11; return; }
        f = m - u;
        if (f < 1) { *fehler = 15; return; }

        memset(n, 0, sizeof(double) * u * u);
        memset(rs, 0, sizeof(double) * u);
        for (i = 0; i < m; i++) {
            r = gleichung(i, u, spalte, koeffSpalte, idxStand, idxZiel, beob, soll, fm, zeile);
            for (j = 0; j < u; j++) {
                rs[j] -= zeile[j] * r;
                for (k = 0; k < u; k++) n[j * u + k] += zeile[j] * zeile[k];
            }
        }
        if ((*fehler = invertiere(n, u)) != 0) return;
        for (j = 0; j < u; j++)
            for (k = 0, x[j] = 0; k < u; k++) x[j] += n[j * u + k] * rs[k];

        for (i = 0, pvv = 0; i < m; i++) {
            r = gleichung(i, u, spalte, koeffSpalte, idxStand, idxZiel, beob, soll, fm, zeile);
            for (j = 0, v = r; j < u; j++) v += zeile[j] * x[j];
            resBeob[i] = v;
            pvv += v * v;
        }
        s0 = sqrt(pvv / f);
        fraktil[it] = fraktil_f1(f);
        summePVV[it] = pvv;
        diffBeobUnbek[it] = f;
        sig00[it] = s0;

        /* one row of four per iteration; dropped coefficients stay 0 and not significant */
        weg = -1;
        tmin = fraktil[it];
        for (j = 0; j < 8; j++) {
            double *wert = j < 4 ? &kalKonst[it * 4 + j] : &koeffZykl[it * 4 + j - 4];
            double *sig = j < 4 ? &sigKalKonst[it * 4 + j] : &sigZykl[it * 4 + j - 4];
            int *isSig = j < 4 ? &isSigKalKonst[it * 4 + j] : &isSigZykl[it * 4 + j - 4];
            k = koeffSpalte[j];
            *wert = k >= 0 ? x[k] : 0;
            *sig = k >= 0 ? s0 * sqrt(n[k * u + k]) : 0;
            *isSig = k >= 0;
            if (k < 0) continue;
            t = *sig > 0 ? (x[k] / *sig) * (x[k] / *sig) : HUGE_VAL;
            if (t < tmin) { tmin = t; weg = j; }
        }
        if (weg < 0) break;
        aktiv[weg] = 0;
    }
    if (it == *maxIter) { *fehler = 13; return; }
    *iterIst = it + 1;

    for (p = 0; p < np; p++) if (spalte[p] >= 0) soll[p] = x[spalte[p]];
    for (i = 0; i < m; i++) {
        gleichung(i, u, spalte, koeffSpalte, idxStand, idxZiel, beob, soll, fm, zeile);
        for (j = 0, q = 1; j < u; j++)
            for (k = 0; k < u; k++) q -= zeile[j] * n[j * u + k] * zeile[k];
        if (q < 1e-10) kennFehlBeob[i] = 0;
        else if (s0 > 0 && fabs(resBeob[i]) / (s0 * sqrt(q)) > GROBFEHLER_FRAKTIL) kennFehlBeob[i] = 3;
        else kennFehlBeob[i] = 2;
    }
}

void kalvers(char *vdat, int lenvdat)
{
    const char *text = "kalibri-stub 1.0";
    int len = (int)strlen(text);
    memset(vdat, ' ', lenvdat);
    memcpy(vdat, text, len < lenvdat ? len : lenvdat);
}
