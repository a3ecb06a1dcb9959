/* STAND-IN for the GALLETEC board's interrupts (part of the stand-in for galletecDevice.dll):
 * which modules raise IRQs, what they support, and the IRQs themselves.
 *
 * Two modules raise IRQs: the DI module (bit change on its 16 bits, bit-pattern compare, port
 * status error and fault recovery on status bit 0) and the external-interrupt module (lines 0
 * and 1). galletecEnableIRQ starts a thread of the stand-in for the module, which looks at the
 * module's inputs every millisecond and raises an IRQ when an enabled event happens:
 *   - the DI port (the input file's `di` line, or `di do`): an enabled bit changes to 1 (rising
 *     edge) or to 0 (falling edge); the port changes to the compare value (compare enabled);
 *   - two lines of the input file that this file reads:
 *       portstatus <pattern>             the DI module's port status bits over time: a bit that
 *                                        turns 1 is a port status error, one that turns 0 its
 *                                        fault recovery
 *       extint <line> <pattern of 0/1>   external interrupt line 0 or 1 over time (edges =
 *                                        changes)
 * What the inputs are when the IRQ is enabled raises nothing. Each IRQ counts up the module's
 * IRQ count (ResetIRQCount at the enable sets it to 0 first) and gives an IRQStatus: the events
 * of this IRQ and TriggerValue (the DI port, or the external lines as bits). With a callback the
 * thread calls it for each IRQ, never after galletecDisableIRQ has returned; without one the IRQs
 * queue (the newest 64) for galletecWaitIRQ, which returns the next one, 0xE after its time-out
 * (0 or 0xFFFFFFFF: no time-out) and 0xD once the IRQ is disabled. galletecResetModule and
 * galletecClose disable the IRQs (a reset also sets the count to 0). */
#include <errno.h>
#include <stdlib.h>
#include <time.h>
#include "stub.h"

#define IRQ_QUEUE 64
#define STATUS_BITS 1u                  /* the DI module's port status / fault recovery bits */
#define EXTERNAL_LINES 3u

typedef u32 (*IrqCallback)(u32 board, u32 module, IRQStatus *status, u32 error, void *context);

typedef struct {
    int enabled, generation;            /* generation: counts enables and disables */
    IRQEnable settings;
    IrqCallback callback; void *context;
    u32 count;
    IRQStatus queue[IRQ_QUEUE]; int head, length;
    pthread_t thread;
} Irq;

static Irq g_irq[MODULES];
static pthread_mutex_t g_irqLock = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t g_irqChanged = PTHREAD_COND_INITIALIZER;

static Pattern g_portStatus, g_extint[2];
static int g_parsedVersion = -1;

/* the module's inputs now: the DI port and its status bits, or the external lines as bits;
 * 0 when they can't be read (the driver is being closed) */
static int inputs_now(u32 m, u32 *port, u32 *status)
{
    int di = module_has_type(m, T_DI);
    *port = *status = 0;
    pthread_mutex_lock(&g_lock);
    if (di && g_openCount <= 0) { pthread_mutex_unlock(&g_lock); return 0; }
    parse_inputs();
    if (g_parsedVersion != g_inputVersion) {
        g_parsedVersion = g_inputVersion;
        pattern_parse(input_line("portstatus", 0), &g_portStatus);
        g_extint[0].count = g_extint[1].count = 0;
        const char *line;
        for (int n = 0; (line = input_line("extint", n)); n++) {
            char *end;
            long l = strtol(line, &end, 10);
            if (end != line && l >= 0 && l < 2) pattern_parse(end, &g_extint[l]);
        }
    }
    double t = stub_now();
    if (di) {
        *port = port_value(m, t);
        *status = pattern_at(&g_portStatus, t) & STATUS_BITS;
    } else {
        for (int l = 0; l < 2; l++) if (pattern_at(&g_extint[l], t)) *port |= 1u << l;
    }
    pthread_mutex_unlock(&g_lock);
    return 1;
}

static void raise_irq(u32 m, int generation, IRQStatus *status)
{
    Irq *q = &g_irq[m];
    pthread_mutex_lock(&g_irqLock);
    if (q->generation != generation) { pthread_mutex_unlock(&g_irqLock); return; }
    status->IRQCount = ++q->count;
    IrqCallback callback = q->callback;
    void *context = q->context;
    if (!callback) {
        if (q->length == IRQ_QUEUE) { q->head = (q->head + 1) % IRQ_QUEUE; q->length--; }
        q->queue[(q->head + q->length++) % IRQ_QUEUE] = *status;
        pthread_cond_broadcast(&g_irqChanged);
    }
    pthread_mutex_unlock(&g_irqLock);
    if (callback) callback(0, m, status, E_NONE, context);
}

/* arg: the module in the low byte, above it the generation of the enable that started it */
static void *irq_thread(void *arg)
{
    u32 m = (u32)((uintptr_t)arg & 0xFF);
    int generation = (int)((uintptr_t)arg >> 8);
    Irq *q = &g_irq[m];
    int di = module_has_type(m, T_DI);
    pthread_mutex_lock(&g_irqLock);
    IRQEnable s = q->settings;
    pthread_mutex_unlock(&g_irqLock);
    u32 port, status, newPort, newStatus;
    inputs_now(m, &port, &status);
    for (;;) {
        stub_sleep(0.001);
        pthread_mutex_lock(&g_irqLock);
        int over = q->generation != generation;
        pthread_mutex_unlock(&g_irqLock);
        if (over) break;
        if (!inputs_now(m, &newPort, &newStatus)) continue;
        u32 rose = (newPort ^ port) & newPort, fell = (newPort ^ port) & port;
        u32 set = (newStatus ^ status) & newStatus, cleared = (newStatus ^ status) & status;
        IRQStatus st = {.Size = sizeof st, .ID = 0x90001, .TriggerValue = newPort};
        if (di) {
            st.PortBitChangeRisingEdge = rose & s.PortBitChangeRisingEdge;
            st.PortBitChangeFallingEdge = fell & s.PortBitChangeFallingEdge;
            st.PortBitPatternCompare = s.PortBitPatternCompare && newPort != port && newPort == s.PortBitPatternValue;
            st.PortStatusError = set & s.PortStatusError;
            st.FaultRecovery = cleared & s.FaultRecovery;
        } else {
            st.ExternalRisingEdge = rose & s.ExternalRisingEdge;
            st.ExternalFallingEdge = fell & s.ExternalFallingEdge;
        }
        port = newPort;
        status = newStatus;
        if (st.PortBitChangeRisingEdge | st.PortBitChangeFallingEdge | st.PortBitPatternCompare
            | st.PortStatusError | st.FaultRecovery | st.ExternalRisingEdge | st.ExternalFallingEdge)
            raise_irq(m, generation, &st);
    }
    return NULL;
}

static u32 disable(u32 m)
{
    Irq *q = &g_irq[m];
    pthread_mutex_lock(&g_irqLock);
    if (!q->enabled) { pthread_mutex_unlock(&g_irqLock); return E_IRQ_NOT_ENABLED; }
    q->enabled = 0;
    q->generation = (q->generation + 1) & 0xFFFFFF;
    pthread_t thread = q->thread;
    pthread_cond_broadcast(&g_irqChanged);
    pthread_mutex_unlock(&g_irqLock);
    /* called from the callback: the thread ends on its own once the callback returns */
    if (pthread_equal(thread, pthread_self())) pthread_detach(thread);
    else pthread_join(thread, NULL);
    return E_NONE;
}

void irq_reset(u32 module)
{
    if (module >= MODULES) return;
    disable(module);
    pthread_mutex_lock(&g_irqLock);
    g_irq[module].count = 0;
    pthread_mutex_unlock(&g_irqLock);
}

void irq_close(void)
{
    for (u32 m = 0; m < MODULES; m++) disable(m);
}

static u32 check_irq_module(u32 board, u32 m)
{
    u32 e = check_module(board, m, 0);
    if (e) return e;
    return g_modules[m].irqSource ? E_NONE : E_UNSUPPORTED;
}

EXPORT u32 galletecGetIRQInfo(u32 board, u32 m, IRQInfo *info)
{
    u32 e = check_module(board, m, 0);
    if (e) return e;
    if (info->Size != sizeof(IRQInfo) || info->ID != 0x70001) return E_STRUCTURE_SIZE_OR_ID_FALSE;
    if (!g_modules[m].irqSource) return E_UNSUPPORTED;
    int di = module_has_type(m, T_DI);
    utf16_copy(info->IRQDescription, di ? "Bit change and bit pattern compare on the input port"
                                        : "External interrupt lines 0 and 1", 1024);
    info->SupportsBitChange = (uint8_t)di;
    info->SupportsBitPatternCompare = (uint8_t)di;
    info->SupportsExternal = di ? 0 : EXTERNAL_LINES;
    info->SupportsPortStatusError = di ? STATUS_BITS : 0;
    info->SupportsFaultRecovery = di ? STATUS_BITS : 0;
    return E_NONE;
}

EXPORT u32 galletecEnableIRQ(u32 board, u32 m, IRQEnable *en, IrqCallback callback, u32 statusId, void *context)
{
    u32 e = check_irq_module(board, m);
    if (e) return e;
    if (en->Size != sizeof(IRQEnable) || en->ID != 0x80001 || statusId != 0x90001) return E_STRUCTURE_SIZE_OR_ID_FALSE;
    /* only what the module supports (galletecGetIRQInfo) may be enabled */
    u32 port = width_mask(g_modules[m].widthBits);
    if (module_has_type(m, T_DI)) {
        if (((en->PortBitChangeRisingEdge | en->PortBitChangeFallingEdge | en->PortBitPatternValue) & ~port)
            || ((en->PortStatusError | en->FaultRecovery) & ~STATUS_BITS) || en->ExternalRisingEdge || en->ExternalFallingEdge)
            return E_INVALID_PARAMETER;
    } else if (en->PortBitChangeRisingEdge || en->PortBitChangeFallingEdge || en->PortBitPatternCompare
               || en->PortStatusError || en->FaultRecovery || ((en->ExternalRisingEdge | en->ExternalFallingEdge) & ~EXTERNAL_LINES)) {
        return E_INVALID_PARAMETER;
    }
    Irq *q = &g_irq[m];
    pthread_mutex_lock(&g_irqLock);
    if (q->enabled) { pthread_mutex_unlock(&g_irqLock); return E_IRQ_ALREADY_ENABLED; }
    if (en->ResetIRQCount) q->count = 0;
    q->settings = *en;
    q->callback = callback;
    q->context = context;
    q->head = q->length = 0;
    q->generation = (q->generation + 1) & 0xFFFFFF;
    if (pthread_create(&q->thread, NULL, irq_thread, (void *)((uintptr_t)q->generation << 8 | m)) != 0) e = E_MODULE_BUSY;
    else q->enabled = 1;
    pthread_mutex_unlock(&g_irqLock);
    return e;
}

EXPORT u32 galletecWaitIRQ(u32 board, u32 m, IRQStatus *status, u32 timeoutMs)
{
    u32 e = check_irq_module(board, m);
    if (e) return e;
    if (status->Size != sizeof(IRQStatus) || status->ID != 0x90001) return E_STRUCTURE_SIZE_OR_ID_FALSE;
    Irq *q = &g_irq[m];
    struct timespec deadline;
    clock_gettime(CLOCK_REALTIME, &deadline);
    deadline.tv_sec += timeoutMs / 1000;
    deadline.tv_nsec += (long)(timeoutMs % 1000) * 1000000;
    if (deadline.tv_nsec >= 1000000000) { deadline.tv_sec++; deadline.tv_nsec -= 1000000000; }
    int forever = timeoutMs == 0 || timeoutMs == 0xFFFFFFFFu;
    pthread_mutex_lock(&g_irqLock);
    int generation = q->generation;
    while (q->enabled && q->generation == generation && q->length == 0) {
        if (forever) pthread_cond_wait(&g_irqChanged, &g_irqLock);
        else if (pthread_cond_timedwait(&g_irqChanged, &g_irqLock, &deadline) == ETIMEDOUT) break;
    }
    if (!q->enabled || q->generation != generation) e = E_IRQ_NOT_ENABLED;
    else if (q->length == 0) e = E_TIMEOUT;
    else {
        *status = q->queue[q->head];
        q->head = (q->head + 1) % IRQ_QUEUE;
        q->length--;
    }
    pthread_mutex_unlock(&g_irqLock);
    return e;
}

EXPORT u32 galletecGetIRQCount(u32 board, u32 m, u32 *count)
{
    u32 e = check_irq_module(board, m);
    if (e) return e;
    pthread_mutex_lock(&g_irqLock);
    *count = g_irq[m].count;
    pthread_mutex_unlock(&g_irqLock);
    return E_NONE;
}

EXPORT u32 galletecDisableIRQ(u32 board, u32 m)
{
    u32 e = check_irq_module(board, m);
    return e ? e : disable(m);
}
