/* STAND-IN for the GALLETEC board's interrupts (part of the stand-in for galletecDevice.dll):
 * which modules raise IRQs and what they support. */
#include "stub.h"

void irq_reset(u32 module) { (void)module; }
void irq_close(void) { }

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
    info->SupportsExternal = di ? 0 : 3;
    info->SupportsPortStatusError = di ? 1 : 0;
    info->SupportsFaultRecovery = di ? 1 : 0;
    return E_NONE;
}
