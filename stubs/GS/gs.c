/*
 * Stand-in for GS.dll, the native plate heat-exchanger calculator (GS_CALCULATION) that
 * 067_Caissons calls for the DuoTech XL units: a counter-flow plate exchanger sized from the
 * exchanger parameter, sensible heat only, moist-air properties from the Magnus formula.
 * Built as libGS.so, which Mono loads for [DllImport("GS.dll")].
 *
 * Input:  [0] pressure (hPa), [1] supply flow (m3/h), [2] supply temperature (C), [3] supply RH (%),
 *         [4] exhaust flow, [5] exhaust temperature, [6] exhaust RH, [7] design efficiency (%),
 *         [8] exchanger parameter (plate package size, mm).
 * Output: supply side [11] abs. humidity in (g/kg), [13] temperature out, [14] RH out, [16] dry and
 *         [17] wet efficiency (%), [19] recovered power (kW), [21] face velocity (m/s), [22] pressure drop (Pa);
 *         exhaust side [24], [26], [27], [29], [30], [32], [34], [35] likewise.
 */
#include <math.h>

static double saturation(double t)
{
    return 611.2 * exp(17.62 * t / (243.12 + t));
}

static double absolue(double t, double rh, double p)
{
    double pv = rh / 100.0 * saturation(t);
    return 622.0 * pv / (p - pv);
}

static double relative(double t, double x, double p)
{
    double rh = x * p / (622.0 + x) / saturation(t) * 100.0;
    return rh > 100.0 ? 100.0 : rh;
}

void GS_CALCULATION(void *contextIn, void *contextOut, double *in, void *dataExtAir, void *dataExtWater, double *out)
{
    double p = in[0] * 100.0;
    double qS = in[1], tS = in[2], rhS = in[3];
    double qE = in[4], tE = in[5], rhE = in[6];
    double size = in[8] > 0 ? in[8] / 1000.0 : 1.0;
    double cS = qS / 3600.0 * 1.2 * 1006.0, cE = qE / 3600.0 * 1.2 * 1006.0;
    double cMin = cS < cE ? cS : cE, cMax = cS < cE ? cE : cS;
    /* Exchange surface grows with the package size; design efficiency sets the NTU at equal flows. */
    double design = in[7] > 0 && in[7] < 100 ? in[7] / 100.0 : 0.9;
    double ntu = design / (1.0 - design) * (size * size * 2.0) * 1000.0 / (qS > 0 ? qS : 1.0);
    double cr = cMin / cMax;
    double eps = fabs(1.0 - cr) < 1e-9 ? ntu / (1.0 + ntu) : (1.0 - exp(-ntu * (1.0 - cr))) / (1.0 - cr * exp(-ntu * (1.0 - cr)));
    double q = eps * cMin * (tE - tS);
    double face = size * size / 2.0;
    int i;

    for (i = 0; i < 37; i++)
        out[i] = 0.0;
    if (qS <= 0 || qE <= 0)
        return;

    out[11] = absolue(tS, rhS, p);
    out[13] = tS + q / cS;
    out[14] = relative(out[13], out[11], p);
    out[16] = tE != tS ? (out[13] - tS) / (tE - tS) * 100.0 : 0.0;
    out[17] = out[16];
    out[19] = q / 1000.0;
    out[21] = qS / 3600.0 / face;
    out[22] = 30.0 * out[21] + 4.0 * out[21] * out[21];

    out[24] = absolue(tE, rhE, p);
    out[26] = tE - q / cE;
    out[27] = relative(out[26], out[24], p);
    out[29] = tE != tS ? (tE - out[26]) / (tE - tS) * 100.0 : 0.0;
    out[30] = out[29];
    out[32] = -q / 1000.0;
    out[34] = qE / 3600.0 / face;
    out[35] = 30.0 * out[34] + 4.0 * out[34] * out[34];
}
