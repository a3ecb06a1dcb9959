/* STAND-IN for the GALLETEC board's frequency input (part of the stand-in for galletecDevice.dll):
 * the signal at the FIN input is the input file's `fin <frequencyHz> <highTimeSeconds>`; a read
 * takes one period of it, times out without one, and ends when the module is reset. */
#include <stdlib.h>
#include "stub.h"

static volatile int g_finResets;

void fin_reset(u32 module)
{
    if (module_has_type(module, T_FIN)) __sync_fetch_and_add(&g_finResets, 1);
}

EXPORT u32 galletecFINRead(u32 board, u32 m, double *frequency, double *onTime, u32 timeoutMs)
{
    u32 e = check_module(board, m, T_FIN);
    if (e) return e;
    int resets = g_finResets;
    double start = stub_now(), limit = timeoutMs / 1000.0;
    for (;;) {
        double f = 0, high = 0;
        pthread_mutex_lock(&g_lock);
        input_refresh();
        const char *line = input_line("fin", 0);
        if (line) {
            char *end;
            f = strtod(line, &end);
            high = strtod(end, NULL);
        }
        pthread_mutex_unlock(&g_lock);
        double elapsed = stub_now() - start;
        if (f > 0 && (timeoutMs == 0 || elapsed + 1 / f <= limit)) {
            stub_sleep(1 / f);
            *frequency = f;
            *onTime = high;
            return E_NONE;
        }
        if (g_finResets != resets) return E_KERNEL_BUFFER_UNDERFLOW;
        if (timeoutMs && elapsed >= limit) return E_TIMEOUT;
        stub_sleep(0.005);
    }
}
