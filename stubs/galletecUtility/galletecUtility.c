/* Stand-in for galletecUtility.dll, the native utility library that 004_CYNOTECUtility's
 * GalletecUtility class wraps. Written from that class's declarations alone; it exports only
 * the functions declared there and computes every result, the transforms through FFTW.
 * Built as libgalletecUtility.so, which Mono finds for DllImport("galletecUtility.dll").
 *
 * Samples are buffer[offset + k*step], k < numberOfValues, scaled linearly from
 * [digitalMin, digitalMax] to [physicalMin, physicalMax]; digitalMin >= digitalMax gives
 * GALLETEC_UTILITY_ERROR_DIGITAL_LIMITS_INVALID.
 * ERROR_INVALID_PARAMETER_1: an array is missing or a count is too small (no samples, fewer
 * samples than one spectrum segment, spectrum size 0, filter order 0 or odd where the filter
 * needs a centre tap).
 * ERROR_INVALID_PARAMETER_2: a value is out of its range (sampling rate or physical span not
 * above 0, a frequency outside (0, fs/2) or limits in the wrong order, an unknown window, an
 * overlap outside [0, 1), a reference or linear value not above 0).
 * A filter of order N has N + 1 coefficients.
 * Spectra hold the peak amplitude of each bin, bins 0 .. frequencySpectrumSize - 1, from
 * segments of 2 * frequencySpectrumSize samples (overlapping by the fraction overlap, powers
 * averaged); the characteristic values read each bin as one sine of that amplitude, which is
 * exact for a coherently sampled spectrum with the rectangular window. */
#include <math.h>
#include <stdint.h>
#include <stdlib.h>
#include <fftw3.h>

#define API __attribute__((visibility("default"))) uint32_t
#define E_NONE 0u
#define E_LIMITS 1u
#define E_PARAM1 0x64u
#define E_PARAM2 0x65u

static uint32_t check(const void *buf, uint32_t n, uint32_t dmin, uint32_t dmax)
{
    if (!buf || n == 0) return E_PARAM1;
    return dmin >= dmax ? E_LIMITS : E_NONE;
}

static double *samples(const uint32_t *b, uint32_t off, uint32_t step, uint32_t n,
                       uint32_t dmin, uint32_t dmax, double pmin, double pmax)
{
    double *x = malloc(n * sizeof *x), scale = (pmax - pmin) / ((double)dmax - dmin);
    for (uint32_t k = 0; k < n; k++)
        x[k] = pmin + ((double)b[off + (size_t)k * step] - dmin) * scale;
    return x;
}

API galletecUtilityCalculateRMSValue(const uint32_t *buffer, uint32_t offset, uint32_t step,
    uint32_t n, uint32_t dmin, uint32_t dmax, double pmin, double pmax, double *rms)
{
    uint32_t e = check(buffer, n, dmin, dmax);
    if (e) return e;
    double *x = samples(buffer, offset, step, n, dmin, dmax, pmin, pmax), s = 0;
    for (uint32_t k = 0; k < n; k++) s += x[k] * x[k];
    *rms = sqrt(s / n);
    free(x);
    return E_NONE;
}

API galletecUtilityCalculateMinMaxAverageAndP2PValue(const uint32_t *buffer, uint32_t offset,
    uint32_t step, uint32_t n, uint32_t dmin, uint32_t dmax, double pmin, double pmax,
    double *minValue, double *maxValue, double *average, double *p2p)
{
    uint32_t e = check(buffer, n, dmin, dmax);
    if (e) return e;
    double *x = samples(buffer, offset, step, n, dmin, dmax, pmin, pmax), lo = x[0], hi = x[0], s = 0;
    for (uint32_t k = 0; k < n; k++) {
        if (x[k] < lo) lo = x[k];
        if (x[k] > hi) hi = x[k];
        s += x[k];
    }
    *minValue = lo; *maxValue = hi; *average = s / n; *p2p = hi - lo;
    free(x);
    return E_NONE;
}

/* Cosine-sum windows (periodic), in the order of FFT_WINDOW_FUNCTION_*; Bartlett apart. */
static const double windows[7][7] = {
    {1}, {0.5, 0.5}, {0.54, 0.46}, {0},
    {0.21557895, 0.41663158, 0.277263158, 0.083578947, 0.006947368},
    {0.355768, 0.487396, 0.144232, 0.012604},
    {0.27105140069342, 0.43329793923448, 0.21812299954311, 0.06592544638803,
     0.01081174209837, 0.00077658482522, 0.00001388721735}};

/* Welch spectrum of x[0..n) in segments of length len, bins below len/2 into out[0..size). */
static void spectrum(const double *x, uint32_t n, uint32_t len, uint32_t window, double overlap,
                     double *out, uint32_t size)
{
    double *w = malloc(len * sizeof *w), *in = fftw_malloc(len * sizeof *in), *acc = calloc(len / 2 + 1, sizeof *acc), sw = 0;
    fftw_complex *f = fftw_malloc((len / 2 + 1) * sizeof *f);
    fftw_plan p = fftw_plan_dft_r2c_1d((int)len, in, f, FFTW_ESTIMATE);
    for (uint32_t j = 0; j < len; j++) {
        double a = 2 * M_PI * j / len, v = 0;
        if (window == 3) v = 1 - fabs(2.0 * j / len - 1);
        else for (int i = 0; i < 7; i++) v += (i % 2 ? -1 : 1) * windows[window][i] * cos(i * a);
        sw += w[j] = v;
    }
    uint32_t hop = len - (uint32_t)(overlap * len), segs = 1 + (n - len) / hop;
    for (uint32_t s = 0; s < segs; s++) {
        for (uint32_t j = 0; j < len; j++) in[j] = x[(size_t)s * hop + j] * w[j];
        fftw_execute(p);
        for (uint32_t k = 0; k <= len / 2; k++) acc[k] += f[k][0] * f[k][0] + f[k][1] * f[k][1];
    }
    for (uint32_t k = 0; k < size; k++)
        out[k] = 2 * k < len ? sqrt(acc[k] / segs) * (k ? 2 : 1) / sw : 0;
    fftw_destroy_plan(p); fftw_free(f); fftw_free(in); free(acc); free(w);
}

static uint32_t spectrumCall(double fs, int coherent, double sine, const uint32_t *buffer, uint32_t offset,
    uint32_t step, uint32_t n, uint32_t dmin, uint32_t dmax, double pmin, double pmax,
    double *out, double *fstep, uint32_t size, uint32_t window, double overlap)
{
    uint32_t e = check(buffer, n, dmin, dmax), len = 2 * size;
    if (e) return e;
    if (!out || size == 0 || n < len) return E_PARAM1;
    if (!(fs > 0) || window > 6 || !(overlap >= 0 && overlap < 1)) return E_PARAM2;
    if (coherent) { /* coherent: the segment holds a whole number of the sine's periods */
        if (!(sine > 0 && 2 * sine < fs)) return E_PARAM2;
        double periods = floor(len * sine / fs);
        if (periods < 1) return E_PARAM1;
        len = (uint32_t)lround(periods * fs / sine);
    }
    double *x = samples(buffer, offset, step, n, dmin, dmax, pmin, pmax);
    spectrum(x, n, len, window, overlap, out, size);
    *fstep = fs / len;
    free(x);
    return E_NONE;
}

API galletecUtilityFrequencySpectrum(double fs, const uint32_t *buffer, uint32_t offset,
    uint32_t step, uint32_t n, uint32_t dmin, uint32_t dmax, double pmin, double pmax,
    double *out, double *fstep, uint32_t size, uint32_t window, double overlap)
{
    return spectrumCall(fs, 0, 0, buffer, offset, step, n, dmin, dmax, pmin, pmax, out, fstep, size, window, overlap);
}

API galletecUtilityFrequencySpectrumCoherentSampling(double fs, double sine, const uint32_t *buffer,
    uint32_t offset, uint32_t step, uint32_t n, uint32_t dmin, uint32_t dmax, double pmin,
    double pmax, double *out, double *fstep, uint32_t size, uint32_t window, double overlap)
{
    return spectrumCall(fs, 1, sine, buffer, offset, step, n, dmin, dmax, pmin, pmax, out, fstep, size, window, overlap);
}

API galletecUtilityCalculateCharacteristicValuesFromFrequencySpectrum(const double *spec,
    double fstep, uint32_t size, double below, double above, double *mainHz, double *proportion,
    double *thd, double *thdrN, double *thdfN, double *rms)
{
    if (!spec || size == 0) return E_PARAM1;
    if (!(fstep > 0) || !(below <= above)) return E_PARAM2;
    uint32_t lo = below > 0 ? (uint32_t)ceil(below / fstep) : 0, hi = size - 1, top = lo;
    if (above / fstep < hi) hi = (uint32_t)floor(above / fstep);
    if (lo > hi) return E_PARAM2;
    double power = 0, harmonics = 0;
    for (uint32_t k = lo; k <= hi; k++) {
        power += spec[k] * spec[k] / (k ? 2 : 1);
        if (spec[k] > spec[top]) top = k;
    }
    for (uint32_t k = 2 * top; top && k <= hi; k += top) harmonics += spec[k] * spec[k] / 2;
    double main = spec[top] * spec[top] / (top ? 2 : 1), rest = power - main;
    *mainHz = top * fstep;
    *rms = sqrt(power);
    *proportion = power > 0 ? sqrt(main / power) : 0;
    *thd = main > 0 ? sqrt(harmonics / main) : 0;
    *thdfN = main > 0 ? sqrt(rest / main) : 0;
    *thdrN = power > 0 ? sqrt(rest / power) : 0;
    return E_NONE;
}

API galletecUtilityFilterFIR(uint32_t *buffer, uint32_t offset, uint32_t step, uint32_t n,
    uint32_t dmin, uint32_t dmax, double pmin, double pmax, const double *c, uint32_t order)
{
    uint32_t e = check(buffer, n, dmin, dmax);
    if (e) return e;
    if (!c || order == 0) return E_PARAM1;
    if (pmax == pmin) return E_PARAM2;
    double *x = samples(buffer, offset, step, n, dmin, dmax, pmin, pmax);
    for (uint32_t i = 0; i < n; i++) {
        double y = 0;
        for (uint32_t k = 0; k <= order && k <= i; k++) y += c[k] * x[i - k];
        double d = round(dmin + (y - pmin) * ((double)dmax - dmin) / (pmax - pmin));
        buffer[offset + (size_t)i * step] = (uint32_t)(d < dmin ? dmin : d > dmax ? dmax : d);
    }
    free(x);
    return E_NONE;
}

/* Windowed-sinc low pass (Blackman window) with unity gain at 0 Hz, cut-off fc, centre order/2. */
static void lowPass(double fs, double fc, double *h, uint32_t order)
{
    double sum = 0, m = order / 2.0, r = 2 * fc / fs;
    for (uint32_t i = 0; i <= order; i++) {
        double t = i - m, a = 2 * M_PI * i / order;
        h[i] = (t == 0 ? r : sin(M_PI * r * t) / (M_PI * t)) * (0.42 - 0.5 * cos(a) + 0.08 * cos(2 * a));
        sum += h[i];
    }
    for (uint32_t i = 0; i <= order; i++) h[i] /= sum;
}

/* kind: 0 low pass (f1), 1 high pass (f1), 2 band pass f1..f2, 3 band stop f1..f2. */
static uint32_t design(int kind, double fs, double f1, double f2, double *h, uint32_t order)
{
    if (!h || order == 0 || (kind % 2 && order % 2)) return E_PARAM1;
    if (!(fs > 0 && f1 > 0 && 2 * f1 < fs && (kind < 2 || (f1 < f2 && 2 * f2 < fs)))) return E_PARAM2;
    lowPass(fs, kind < 2 ? f1 : f2, h, order);
    if (kind >= 2) {
        double *l = malloc((order + 1) * sizeof *l);
        lowPass(fs, f1, l, order);
        for (uint32_t i = 0; i <= order; i++) h[i] -= l[i];
        free(l);
    }
    if (kind % 2) { /* spectral inversion */
        for (uint32_t i = 0; i <= order; i++) h[i] = -h[i];
        h[order / 2] += 1;
    }
    return E_NONE;
}

API galletecUtilityFilterFIRGenerateLowPassCoefficients(double fs, double from, double *h, uint32_t order)
{ return design(0, fs, from, 0, h, order); }

API galletecUtilityFilterFIRGenerateHighPassCoefficients(double fs, double to, double *h, uint32_t order)
{ return design(1, fs, to, 0, h, order); }

API galletecUtilityFilterFIRGenerateBandPassCoefficients(double fs, double to, double from, double *h, uint32_t order)
{ return design(2, fs, to, from, h, order); }

API galletecUtilityFilterFIRGenerateBandStopCoefficients(double fs, double from, double to, double *h, uint32_t order)
{ return design(3, fs, from, to, h, order); }

/* A weighting (IEC 61672) and ITU-R 468 weighting, linear gain, 1 at 1 kHz before normalising. */
static double aWeight(double f)
{
    double f2 = f * f;
    return 12194.0 * 12194.0 * f2 * f2 / ((f2 + 20.6 * 20.6) * sqrt((f2 + 107.7 * 107.7) * (f2 + 737.9 * 737.9)) * (f2 + 12194.0 * 12194.0));
}

static double ituWeight(double f)
{
    double h1 = -4.737338981378384e-24 * pow(f, 6) + 2.043828333606125e-15 * pow(f, 4) - 1.363894795463638e-07 * f * f + 1;
    double h2 = 1.306612257412824e-19 * pow(f, 5) - 2.118150887518656e-11 * pow(f, 3) + 5.559488023498642e-04 * f;
    return 1.246332637532143e-4 * f / sqrt(h1 * h1 + h2 * h2);
}

/* Frequency sampling: the weighting on a fine grid, delayed by order/2, back through FFTW, windowed. */
static uint32_t weighted(double (*gain)(double), double fs, double *h, uint32_t order)
{
    if (!h || order == 0) return E_PARAM1;
    if (!(fs > 0)) return E_PARAM2;
    uint32_t g = 1024;
    while (g < 8 * (order + 1)) g *= 2;
    double *t = fftw_malloc(g * sizeof *t), norm = gain(1000);
    fftw_complex *H = fftw_malloc((g / 2 + 1) * sizeof *H);
    for (uint32_t k = 0; k <= g / 2; k++) {
        double a = gain(k * fs / g) / norm / g, ph = -M_PI * k * order / g;
        H[k][0] = a * cos(ph);
        H[k][1] = a * sin(ph);
    }
    fftw_plan p = fftw_plan_dft_c2r_1d((int)g, H, t, FFTW_ESTIMATE);
    fftw_execute(p);
    for (uint32_t i = 0; i <= order; i++) {
        double a = 2 * M_PI * i / order;
        h[i] = t[i] * (0.42 - 0.5 * cos(a) + 0.08 * cos(2 * a));
    }
    fftw_destroy_plan(p); fftw_free(H); fftw_free(t);
    return E_NONE;
}

API galletecUtilityFilterFIRGenerateAWeightedCoefficients(double fs, double *h, uint32_t order)
{ return weighted(aWeight, fs, h, order); }

API galletecUtilityFilterFIRGenerateITUR468WeightedCoefficients(double fs, double *h, uint32_t order)
{ return weighted(ituWeight, fs, h, order); }

API galletecUtilityConvertLinearTodBu(double reference, double linear, double *dBu)
{
    if (!(reference > 0 && linear > 0)) return E_PARAM2;
    *dBu = 20 * log10(linear / reference);
    return E_NONE;
}
