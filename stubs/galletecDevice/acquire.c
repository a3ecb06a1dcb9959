/* STAND-IN for the GALLETEC board and its driver galletecDevice.dll (a device, so a plain
 * stand-in): what the inputs read and the outputs write over time. Samples are taken at the
 * module's set rate from the signals of the input file; reads block for the time the samples
 * take, outputs play their buffer at the set rate and are read back by `di do` / `ai N ao`. */
#include <math.h>
#include <stdlib.h>
#include <string.h>
#include "stub.h"

#pragma pack(push, 4)
typedef struct { uint8_t acquireChannel; u32 rangeIndex; } AIChannel;
typedef struct {
    u32 Size, ID, HWTriggerStartRisingEdge, HWTriggerStartFallingEdge, HWTriggerStopRisingEdge,
        HWTriggerStopFallingEdge; uint8_t ChannelListPerTrigger, AutomaticRearm;
} HWTriggerEnable;
#pragma pack(pop)

#define DO_MODULE 1
#define AO_MODULE 8
#define INFINITE_TIMEOUT 0xFFFFFFFFu

/* ---- the inputs of the file, parsed once per version --------------------------------------- */

enum { AI_NONE, AI_CONSTANT, AI_SINE, AI_AO };
static struct { int kind; double a, f, offset; } g_ai[8];
static Pattern g_di, g_dio, g_trigger[2];
static int g_diFollowsDo;
static double g_counterClock;
static int g_parsedVersion = -1;

void parse_inputs(void)
{
    input_refresh();
    if (g_parsedVersion == g_inputVersion) return;
    g_parsedVersion = g_inputVersion;
    memset(g_ai, 0, sizeof g_ai);
    const char *line;
    for (int n = 0; (line = input_line("ai", n)); n++) {
        char *end;
        long ch = strtol(line, &end, 10);
        if (end == line || ch < 0 || ch >= 8) continue;
        while (*end == ' ' || *end == '\t') end++;
        if (strncmp(end, "sine", 4) == 0) {
            g_ai[ch].kind = AI_SINE;
            char *p = end + 4;
            g_ai[ch].a = strtod(p, &p);
            g_ai[ch].f = strtod(p, &p);
            g_ai[ch].offset = strtod(p, &p);
        } else if (strncmp(end, "ao", 2) == 0) {
            g_ai[ch].kind = AI_AO;
        } else {
            g_ai[ch].kind = AI_CONSTANT;
            g_ai[ch].a = strtod(end, NULL);
        }
    }
    line = input_line("di", 0);
    g_diFollowsDo = line && strstr(line, "do") != NULL;
    pattern_parse(g_diFollowsDo ? NULL : line, &g_di);
    pattern_parse(input_line("dio", 0), &g_dio);
    g_trigger[0].count = g_trigger[1].count = 0;
    for (int n = 0; (line = input_line("trigger", n)); n++) {
        char *end;
        long l = strtol(line, &end, 10);
        if (end != line && l >= 0 && l < 2) pattern_parse(end, &g_trigger[l]);
    }
    g_counterClock = 1000;
    line = input_line("counter", 0);
    if (line && (line = strstr(line, "clock"))) g_counterClock = strtod(line + 5, NULL);
}

/* ---- signals ------------------------------------------------------------------------------- */

static u32 to_digital(const Range *r, double v)
{
    double d = (v - r->PhysicalMin) / (r->PhysicalMax - r->PhysicalMin) * (r->DigitalMax - r->DigitalMin);
    if (d < 0) d = 0;
    if (d > r->DigitalMax - r->DigitalMin) d = r->DigitalMax - r->DigitalMin;
    return r->DigitalMin + (u32)lround(d);
}

static double to_physical(const Range *r, u32 d)
{
    return r->PhysicalMin + ((double)d - r->DigitalMin) * (r->PhysicalMax - r->PhysicalMin) / (r->DigitalMax - r->DigitalMin);
}

u32 output_digital(u32 m, double t)
{
    const Module *mod = &g_modules[m];
    if (!mod->outActive) return mod->outSingle;
    if (mod->outStopped && t > mod->outStopTime) t = mod->outStopTime;
    double k = floor((t - mod->outStart) * mod->outRate);
    if (k < 0) return mod->outSingle;
    u64 index = (u64)k;
    if (mod->outRepeat && index >= (u64)mod->outCount * mod->outRepeat) index = (u64)mod->outCount * mod->outRepeat - 1;
    return mod->outValues[index % mod->outCount];
}

double ai_voltage(int channel, double t)
{
    switch (g_ai[channel].kind) {
    case AI_CONSTANT: return g_ai[channel].a;
    case AI_SINE: return g_ai[channel].offset + g_ai[channel].a * sin(2 * M_PI * g_ai[channel].f * t);
    case AI_AO: return to_physical(&g_aoRange, output_digital(AO_MODULE, t));
    }
    return 0;
}

u32 port_value(u32 m, double t)
{
    const Module *mod = &g_modules[m];
    u32 mask = width_mask(mod->widthBits);
    if (mod->type == T_DI) return (g_diFollowsDo ? output_digital(DO_MODULE, t) : pattern_at(&g_di, t)) & mask;
    if (mod->type == T_DIO) return (mod->direction == DIO_OUTPUT ? output_digital(m, t) : pattern_at(&g_dio, t)) & mask;
    if (mod->type == T_DO) return output_digital(m, t) & mask;
    return 0;
}

static u32 counter_value(const Module *mod, double t)
{
    if (!mod->cntrConfigured) return 0;
    double clock = mod->cntrClock == CLOCK_INTERNAL_10_MHZ ? 1e7 : g_counterClock;
    u64 ticks = (u64)floor((t - mod->cntrStartTime) * clock);
    u64 n = mod->cntrStart ? mod->cntrStart : 65536;
    switch (mod->cntrMode - CNTR_MODE_0) {
    case 0: case 4: return (u32)((n - ticks % 65536 + 65536) % 65536);
    case 2: return (u32)(n - ticks % n);
    case 3: return (u32)(n - (2 * ticks) % n);
    }
    return (u32)n % 65536;             /* modes 1 and 5 wait for a gate trigger */
}

/* one sample (AI: one frame) of module m at time t into values; returns the values written */
static u32 sample(u32 m, double t, u32 *values, int frames)
{
    Module *mod = &g_modules[m];
    switch (mod->type) {
    case T_AI:
        if (frames) {
            for (int i = 0; i < mod->aiListCount; i++)
                values[i] = to_digital(&g_aiRanges[mod->aiList[i][1]], ai_voltage(mod->aiList[i][0], t));
            return mod->aiListCount;
        }
        *values = to_digital(&g_aiRanges[mod->aiRange], ai_voltage(mod->aiChannel, t));
        return 1;
    case T_CNTR:
        *values = counter_value(mod, t);
        return 1;
    }
    *values = port_value(m, t);
    return 1;
}

/* ---- the acquisition's time line ----------------------------------------------------------- */

/* the first enabled edge on the trigger lines after time t, or -1 */
static double trigger_edge(u32 rising, u32 falling, double t)
{
    double first = -1;
    for (int line = 0; line < 2; line++) {
        if (!((rising | falling) & (1u << line))) continue;
        double at = t;
        for (int i = 0; i < 10000; i++) {
            at = pattern_next_change(&g_trigger[line], at);
            if (at < 0) break;
            int up = pattern_at(&g_trigger[line], at) != 0;
            if ((up && (rising & (1u << line))) || (!up && (falling & (1u << line)))) {
                if (first < 0 || at < first) first = at;
                break;
            }
        }
    }
    return first;
}

static void begin_segment(Module *mod, double at)
{
    mod->inStart = at;
    mod->inSegmentTaken = 0;
    mod->inWaitingTrigger = 0;
    mod->inSegmentEnd = (mod->trigArmed && (mod->trigStopRise | mod->trigStopFall))
        ? trigger_edge(mod->trigStopRise, mod->trigStopFall, at) : -1;
}

static void start_acquisition(Module *mod, int continuous, u64 stopAfter)
{
    double now = stub_now();
    mod->inRunning = 1;
    mod->inStopRequest = 0;
    mod->inEnded = 0;
    mod->inTaken = 0;
    mod->inStopAfter = stopAfter;
    mod->inArmedAt = now;
    if (continuous && mod->trigArmed && (mod->trigStartRise | mod->trigStartFall)) {
        mod->inWaitingTrigger = 1;
        mod->inSegmentTaken = 0;
    } else {
        begin_segment(mod, now);
    }
}

/* brings the time line up to now; returns the samples that are due and not yet taken */
static u64 samples_due(Module *mod, double now)
{
    if (!mod->inRunning) return 0;
    if (mod->inStopRequest && now > mod->inStopTime) now = mod->inStopTime;
    for (;;) {
        if (mod->inWaitingTrigger) {
            double at = trigger_edge(mod->trigStartRise, mod->trigStartFall, mod->inArmedAt);
            if (at < 0 || at > now) return 0;
            begin_segment(mod, at);
        }
        double until = now;
        if (mod->inSegmentEnd >= 0 && mod->inSegmentEnd < until) until = mod->inSegmentEnd;
        double elapsed = floor((until - mod->inStart) * mod->rate);
        u64 due = elapsed > (double)mod->inSegmentTaken ? (u64)elapsed - mod->inSegmentTaken : 0;
        if (mod->inStopAfter && mod->inTaken + due > mod->inStopAfter) due = mod->inStopAfter - mod->inTaken;
        if (due || mod->inSegmentEnd < 0 || mod->inSegmentEnd > now) return due;
        /* the segment has ended at a stop trigger and everything in it was taken */
        if (!mod->trigRearm) { mod->inEnded = 1; return 0; }
        mod->inWaitingTrigger = 1;
        mod->inArmedAt = mod->inSegmentEnd;
    }
}

/* waiting for the start trigger longer than the time-out of galletecEnableHWTrigger */
static int trigger_timed_out(const Module *mod, double now)
{
    return mod->inWaitingTrigger && mod->inTimeoutMs && mod->inTimeoutMs != INFINITE_TIMEOUT
        && now - mod->inArmedAt > mod->inTimeoutMs / 1000.0;
}

/* lets the other threads at the board for a while (called under g_lock) */
static void sleep_unlocked(double seconds)
{
    pthread_mutex_unlock(&g_lock);
    stub_sleep(seconds);
    pthread_mutex_lock(&g_lock);
}

static int acquisition_over(const Module *mod)
{
    return !mod->inRunning || mod->inEnded || mod->inStopRequest
        || (mod->inStopAfter && mod->inTaken >= mod->inStopAfter);
}

/* takes up to n samples (frames) of module m into values; wait: until n are there or the
 * acquisition ends. Returns the driver's code. */
static u32 take(u32 m, u32 n, u32 *values, int wait, u32 *returned, int frames)
{
    Module *mod = &g_modules[m];
    u32 count = 0, result = E_NONE;
    pthread_mutex_lock(&g_lock);
    for (;;) {
        parse_inputs();
        double now = stub_now();
        u64 due = samples_due(mod, now);
        int timedOut = trigger_timed_out(mod, now);
        int last = mod->inStopAfter && mod->inTaken + due >= mod->inStopAfter;   /* up to the stop count */
        if (due >= n || last || !wait || acquisition_over(mod) || timedOut) {
            if (due > n) due = n;
            for (u32 i = 0; i < due; i++) {
                double t = mod->inStart + (mod->inSegmentTaken + i) / mod->rate;
                values += sample(m, t, values, frames);
            }
            mod->inSegmentTaken += due;
            mod->inTaken += due;
            count = (u32)due;
            if (!count && timedOut) result = E_TIMEOUT;
            else if (!count && !mod->inStopRequest && acquisition_over(mod)) result = E_KERNEL_BUFFER_UNDERFLOW;
            break;
        }
        double wake = mod->inWaitingTrigger ? 0.005 : (n - due) / mod->rate;
        sleep_unlocked(wake < 0.005 ? wake : 0.005);
    }
    pthread_mutex_unlock(&g_lock);
    if (returned) *returned = count;
    return result;
}

void acquisition_reset(u32 m)
{
    Module *mod = &g_modules[m];
    mod->inRunning = mod->inEnded = mod->inWaitingTrigger = 0;
    mod->inStopRequest = 1;
    mod->inStopTime = stub_now();
    free(mod->outValues);
    mod->outValues = NULL;
    mod->outActive = mod->outStopped = 0;
    mod->outSingle = mod->type == T_AO ? to_digital(&g_aoRange, 0) : 0;   /* AO: 0 V */
    mod->aiListCount = 0;
    mod->aiChannel = mod->aiRange = 0;
    mod->trigArmed = 0;
    mod->cntrConfigured = 0;
}

/* ---- input calls --------------------------------------------------------------------------- */

static u32 check_input(u32 board, u32 m)
{
    u32 e = check_module(board, m, 0);
    if (e) return e;
    u32 type = g_modules[m].type;
    if (type != T_DI && type != T_DIO && type != T_CNTR && type != T_AI) return E_UNSUPPORTED;
    return E_NONE;
}

static u32 start_checked(u32 m, int continuous, u64 stopAfter)
{
    Module *mod = &g_modules[m];
    if (mod->inRunning && !acquisition_over(mod)) return E_MODULE_BUSY;
    if (!(mod->rate > 0)) return E_FREQUENCY_INVALID;
    if (mod->type == T_AI && continuous && mod->aiListCount == 0) return E_INVALID_PARAMETER;
    start_acquisition(mod, continuous, stopAfter);
    return E_NONE;
}

EXPORT u32 galletecReadSingle(u32 board, u32 m, u32 *value)
{
    u32 e = check_module(board, m, 0);
    if (e) return e;
    u32 type = g_modules[m].type;
    if (type != T_DI && type != T_DIO && type != T_DO && type != T_CNTR && type != T_AI) return E_UNSUPPORTED;
    pthread_mutex_lock(&g_lock);
    parse_inputs();
    sample(m, stub_now(), value, 0);
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

/* a one-shot buffered read: blocks for the samples' time, ends early on galletecStop */
static u32 read_buffer(u32 m, u32 n, u32 *values, u32 *returned, int frames)
{
    pthread_mutex_lock(&g_lock);
    u32 e = start_checked(m, 0, n);
    pthread_mutex_unlock(&g_lock);
    if (e) return e;
    e = take(m, n, values, 1, returned, frames);
    pthread_mutex_lock(&g_lock);
    g_modules[m].inRunning = 0;
    pthread_mutex_unlock(&g_lock);
    return e == E_KERNEL_BUFFER_UNDERFLOW ? E_NONE : e;
}

EXPORT u32 galletecReadBuffer(u32 board, u32 m, u32 n, u32 *values, u32 *returned)
{
    u32 e = check_input(board, m);
    return e ? e : read_buffer(m, n, values, returned, 0);
}

EXPORT u32 galletecReadContinuousStart(u32 board, u32 m, u32 notifyAfter, u64 stopAfter, void *callback, void *context)
{
    u32 e = check_input(board, m);
    if (e) return e;
    if (callback) return E_UNSUPPORTED;
    pthread_mutex_lock(&g_lock);
    e = start_checked(m, 1, stopAfter);
    pthread_mutex_unlock(&g_lock);
    return e;
}

EXPORT u32 galletecReadContinuous(u32 board, u32 m, u32 n, u32 *values, int waitForData, u32 *returned)
{
    u32 e = check_input(board, m);
    return e ? e : take(m, n, values, waitForData, returned, 0);
}

static u32 read_status(u32 m, int waitForIdle, u32 *available, int *running)
{
    Module *mod = &g_modules[m];
    pthread_mutex_lock(&g_lock);
    for (;;) {
        parse_inputs();
        u64 due = samples_due(mod, stub_now());
        int busy = mod->inRunning && !acquisition_over(mod);
        if (!waitForIdle || !busy) {
            if (available) *available = (u32)due;
            if (running) *running = busy;
            break;
        }
        sleep_unlocked(0.005);
    }
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

EXPORT u32 galletecReadContinuousStatus(u32 board, u32 m, int waitForIdle, u32 *available, int *running)
{
    u32 e = check_input(board, m);
    return e ? e : read_status(m, waitForIdle, available, running);
}

EXPORT u32 galletecStop(u32 board, u32 m)
{
    u32 e = check_module(board, m, 0);
    if (e) return e;
    pthread_mutex_lock(&g_lock);
    Module *mod = &g_modules[m];
    double now = stub_now();
    if (mod->inRunning && !mod->inStopRequest) { mod->inStopRequest = 1; mod->inStopTime = now; }
    if (mod->outActive && !mod->outStopped) { mod->outStopped = 1; mod->outStopTime = now; }
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

/* ---- analog input -------------------------------------------------------------------------- */

EXPORT u32 galletecAISetChannelAndRange(u32 board, u32 m, u32 channel, u32 range)
{
    u32 e = check_module(board, m, T_AI);
    if (e) return e;
    if (channel >= 8) return E_AI_INVALID_CHANNEL_INDEX;
    if (range >= 4) return E_AI_INVALID_RANGE_INDEX;
    pthread_mutex_lock(&g_lock);
    g_modules[m].aiChannel = (int)channel;
    g_modules[m].aiRange = (int)range;
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

/* the range a channel is set to: from the channel list, else from galletecAISetChannelAndRange, else 0 */
EXPORT u32 galletecAIGetChannelHardwareRange(u32 board, u32 m, u32 channel, u32 *range)
{
    u32 e = check_module(board, m, T_AI);
    if (e) return e;
    if (channel >= 8) return E_AI_INVALID_CHANNEL_INDEX;
    pthread_mutex_lock(&g_lock);
    const Module *mod = &g_modules[m];
    *range = mod->aiChannel == (int)channel ? (u32)mod->aiRange : 0;
    for (int i = 0; i < mod->aiListCount; i++)
        if (mod->aiList[i][0] == (int)channel) *range = (u32)mod->aiList[i][1];
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

EXPORT u32 galletecAISetChannelListAndFrequency(u32 board, u32 m, const AIChannel *channels, u32 numberOfChannels,
                                                double nominal, double *actual)
{
    u32 e = check_module(board, m, T_AI);
    if (e) return e;
    if (numberOfChannels == 0 || numberOfChannels > 8) return E_AI_INVALID_CHANNEL_INDEX;
    int list[8][2], count = 0;
    for (u32 c = 0; c < numberOfChannels; c++) {
        if (!channels[c].acquireChannel) continue;
        if (channels[c].rangeIndex >= 4) return E_AI_INVALID_RANGE_INDEX;
        list[count][0] = (int)c;
        list[count++][1] = (int)channels[c].rangeIndex;
    }
    if (count == 0) return E_INVALID_PARAMETER;
    double rate = clock_rate(m, nominal * count) / count;
    if (!(rate > 0)) return E_FREQUENCY_INVALID;
    pthread_mutex_lock(&g_lock);
    Module *mod = &g_modules[m];
    if (mod->inRunning && !acquisition_over(mod)) { pthread_mutex_unlock(&g_lock); return E_MODULE_BUSY; }
    memcpy(mod->aiList, list, sizeof list);
    mod->aiListCount = count;
    mod->rate = rate;
    pthread_mutex_unlock(&g_lock);
    *actual = rate;
    return E_NONE;
}

EXPORT u32 galletecAIReadBuffer(u32 board, u32 m, u32 frameLength, u32 n, u32 *frames, u32 *returned)
{
    u32 e = check_module(board, m, T_AI);
    if (e) return e;
    if (g_modules[m].aiListCount == 0) return E_INVALID_PARAMETER;
    if (frameLength != (u32)g_modules[m].aiListCount) return E_AI_INVALID_FRAME_LENGTH;
    return read_buffer(m, n, frames, returned, 1);
}

EXPORT u32 galletecAIReadContinuousStart(u32 board, u32 m, u32 notifyAfter, u64 stopAfter, void *callback, void *context)
{
    u32 e = check_module(board, m, T_AI);
    if (e) return e;
    if (callback) return E_UNSUPPORTED;
    pthread_mutex_lock(&g_lock);
    e = start_checked(m, 1, stopAfter);
    /* armed with waitForTrigger: the start returns at the start edge, at galletecStop, or with a
     * time-out (then the acquisition is stopped) */
    Module *mod = &g_modules[m];
    while (!e && mod->inWaitingTrigger && mod->inTimeoutMs && !mod->inStopRequest) {
        parse_inputs();
        double now = stub_now();
        samples_due(mod, now);
        if (!mod->inWaitingTrigger) break;
        if (trigger_timed_out(mod, now)) {
            mod->inRunning = 0;
            e = E_TIMEOUT;
            break;
        }
        sleep_unlocked(0.005);
    }
    pthread_mutex_unlock(&g_lock);
    return e;
}

EXPORT u32 galletecAIReadContinuous(u32 board, u32 m, u32 frameLength, u32 n, u32 *frames, int waitForData, u32 *returned)
{
    u32 e = check_module(board, m, T_AI);
    if (e) return e;
    if (frameLength != (u32)g_modules[m].aiListCount) return E_AI_INVALID_FRAME_LENGTH;
    return take(m, n, frames, waitForData, returned, 1);
}

EXPORT u32 galletecAIReadContinuousStatus(u32 board, u32 m, int waitForIdle, u32 *available, int *running)
{
    u32 e = check_module(board, m, T_AI);
    return e ? e : read_status(m, waitForIdle, available, running);
}

EXPORT u32 galletecEnableHWTrigger(u32 board, u32 m, const HWTriggerEnable *enable, int waitForTrigger, u32 timeoutMs)
{
    u32 e = check_module(board, m, T_AI);
    if (e) return e;
    if (enable->Size != sizeof(HWTriggerEnable) || enable->ID != 0xC0000) return E_STRUCTURE_SIZE_OR_ID_FALSE;
    if ((enable->HWTriggerStartRisingEdge | enable->HWTriggerStartFallingEdge
         | enable->HWTriggerStopRisingEdge | enable->HWTriggerStopFallingEdge) & ~3u) return E_INVALID_PARAMETER;
    pthread_mutex_lock(&g_lock);
    Module *mod = &g_modules[m];
    mod->trigArmed = 1;
    mod->trigStartRise = enable->HWTriggerStartRisingEdge;
    mod->trigStartFall = enable->HWTriggerStartFallingEdge;
    mod->trigStopRise = enable->HWTriggerStopRisingEdge;
    mod->trigStopFall = enable->HWTriggerStopFallingEdge;
    mod->trigRearm = enable->AutomaticRearm;
    mod->inTimeoutMs = waitForTrigger ? timeoutMs : 0;
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

EXPORT u32 galletecDisableHWTrigger(u32 board, u32 m)
{
    u32 e = check_module(board, m, T_AI);
    if (e) return e;
    pthread_mutex_lock(&g_lock);
    g_modules[m].trigArmed = 0;
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

/* ---- outputs ------------------------------------------------------------------------------- */

static u32 check_output(u32 board, u32 m)
{
    u32 e = check_module(board, m, 0);
    if (e) return e;
    u32 type = g_modules[m].type;
    if (type != T_DO && type != T_DIO && type != T_AO) return E_UNSUPPORTED;
    return E_NONE;
}

static int output_running(const Module *mod, double now)
{
    if (!mod->outActive || mod->outStopped) return 0;
    return mod->outRepeat == 0 || now < mod->outStart + (double)mod->outCount * mod->outRepeat / mod->outRate;
}

EXPORT u32 galletecWriteSingle(u32 board, u32 m, u32 value)
{
    u32 e = check_output(board, m);
    if (e) return e;
    pthread_mutex_lock(&g_lock);
    Module *mod = &g_modules[m];
    if (output_running(mod, stub_now())) e = E_MODULE_BUSY;
    else {
        free(mod->outValues);
        mod->outValues = NULL;
        mod->outActive = 0;
        mod->outSingle = value & width_mask(mod->widthBits);
    }
    pthread_mutex_unlock(&g_lock);
    return e;
}

EXPORT u32 galletecWriteBuffer(u32 board, u32 m, u32 n, const u32 *values, u32 repeat, u32 *written)
{
    u32 e = check_output(board, m);
    if (e) return e;
    if (n == 0 || !values) return E_INVALID_PARAMETER;
    pthread_mutex_lock(&g_lock);
    Module *mod = &g_modules[m];
    double now = stub_now();
    if (output_running(mod, now)) e = E_MODULE_BUSY;
    else if (!(mod->rate > 0)) e = E_FREQUENCY_INVALID;
    else {
        u32 *copy = malloc((size_t)n * sizeof *copy);
        memcpy(copy, values, (size_t)n * sizeof *copy);
        if (mod->outActive) mod->outSingle = output_digital(m, now);
        free(mod->outValues);
        mod->outValues = copy;
        mod->outCount = n;
        mod->outRepeat = repeat;
        mod->outStart = now;
        mod->outRate = mod->rate;
        mod->outActive = 1;
        mod->outStopped = 0;
        if (written) *written = n;
    }
    pthread_mutex_unlock(&g_lock);
    return e;
}

EXPORT u32 galletecWriteContinuousStatus(u32 board, u32 m, int waitForIdle, u32 *acceptable, int *running)
{
    u32 e = check_output(board, m);
    if (e) return e;
    Module *mod = &g_modules[m];
    pthread_mutex_lock(&g_lock);
    for (;;) {
        double now = stub_now();
        int busy = output_running(mod, now);
        if (!waitForIdle || !busy) {
            u64 remaining = 0;
            if (busy) {
                double left = mod->outRepeat ? (double)mod->outCount * mod->outRepeat - (now - mod->outStart) * mod->outRate
                                             : mod->outCount;
                remaining = left > 0 ? (u64)left : 0;
            }
            if (remaining > mod->bufferSize) remaining = mod->bufferSize;
            if (acceptable) *acceptable = mod->bufferSize - (u32)remaining;
            if (running) *running = busy;
            break;
        }
        sleep_unlocked(0.005);
    }
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

/* ---- counters ------------------------------------------------------------------------------ */

EXPORT u32 galletecCNTRConfig(u32 board, u32 m, u32 clockSource, u32 mode, u32 startValue)
{
    u32 e = check_module(board, m, T_CNTR);
    if (e) return e;
    if (clockSource != CLOCK_EXTERNAL && clockSource != CLOCK_INTERNAL_10_MHZ) return E_INVALID_PARAMETER;
    if (mode < CNTR_MODE_0 || mode > CNTR_MODE_0 + 5 || startValue > 0xFFFF) return E_INVALID_PARAMETER;
    pthread_mutex_lock(&g_lock);
    Module *mod = &g_modules[m];
    mod->cntrConfigured = 1;
    mod->cntrClock = clockSource;
    mod->cntrMode = mode;
    mod->cntrStart = startValue;
    mod->cntrStartTime = stub_now();
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}
