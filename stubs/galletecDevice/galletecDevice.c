/* STAND-IN for the GALLETEC board and its driver galletecDevice.dll (a device, so a plain
 * stand-in): the driver's open/close, the board and module information, the settings that are
 * kept (TTL level, calibration, DI filter, DIO direction) and the input file that stands in for
 * the signals at the board's inputs (GALLETEC_INPUT, see the README). */
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <time.h>
#include "stub.h"

#pragma pack(push, 4)
typedef struct { u32 Size, ID, DLLVersion, NumberOfBoards; } SystemInfo;
typedef struct {
    u32 Size, ID; uint16_t VendorID, DeviceID; u32 SerialNumber; wchar16 BoardName[64];
    wchar16 BoardDescription[256]; wchar16 DriverName[16]; u32 DriverVersion, TTLVoltageLevel, BusType;
    uint8_t Remote; wchar16 RemoteIPAddressOrHostName[256]; u32 FirmwareVersion, NumberOfModules;
} BoardInfo;
typedef struct { u32 Size, ID, BusNumber, DeviceNumber, FunctionNumber; } BoardPCIInfo;
typedef struct { u32 Size, ID, PortWidthBits; uint8_t IsOptoIsolated, IsTTL; u32 NumberOfFilters; u64 FilterTimePicoseconds[4]; } DIModuleInfo;
typedef struct { u32 Size, ID, PortWidthBits; uint8_t IsOptoIsolated, IsTTL; } DOModuleInfo;
typedef struct { u32 Size, ID, CounterType, WidthBits, ClockSources; } CNTRModuleInfo;
typedef struct { u32 Size, ID, NumberOfChannels; uint8_t SharedDataRate, RangeInfoPerChannel; u32 NumberOfRanges; Range Ranges[8]; } AIModuleInfo;
typedef struct { u32 Size, ID, NumberOfRanges; Range Ranges[8]; } AOModuleInfo;
typedef struct { u32 Size, ID, SpeedBitsPerSecond; uint8_t Supports7BitAddresses, Supports10BitAddresses; } I2CModuleInfo;
typedef struct { u32 Size, ID; double BaseFrequencyHz; u32 MinimumDivider; } PWMModuleInfo;
typedef struct { u32 Size, ID, HWTriggerStartSource, HWTriggerStopSource; uint8_t SupportsChannelListPerTrigger; } HWTriggerInfo;
#pragma pack(pop)

#define CLOCK_BASE 10000000.0
#define AI_CHANNELS 8
#define COUNTER_CLOCK_SOURCES (CLOCK_EXTERNAL | CLOCK_INTERNAL_10_MHZ)

const Range g_aiRanges[4] = {
    {0, 65535, UNIT_VOLT, -10, 10}, {0, 65535, UNIT_VOLT, -5, 5},
    {0, 65535, UNIT_VOLT, -1, 1}, {0, 65535, UNIT_VOLT, 0, 10}};
const Range g_aoRange = {0, 65535, UNIT_VOLT, -10, 10};
static const u64 g_filters[4] = {1000000ULL, 10000000ULL, 100000000ULL, 1000000000ULL};
static const u32 g_ttlLevels = 3;       /* 1 = 3.3 V, 2 = 5.0 V */
static u32 g_ttlVoltage = 1;

#define M(t, c, div, w, irq, d) {.type = t, .clockType = c, .minDivider = div, .bufferSize = 65536, \
    .widthBits = w, .irqSource = irq, .description = d}
Module g_modules[MODULES] = {
    M(T_DI, CLOCK_TYPE_HARDWARE, 100, 16, 1, "Digital input, 16 bits, TTL, with filters"),
    M(T_DO, CLOCK_TYPE_HARDWARE, 100, 16, 0, "Digital output, 16 bits, TTL"),
    M(T_DIO, CLOCK_TYPE_HARDWARE, 100, 16, 0, "Digital input/output, 16 bits, TTL"),
    M(T_CNTR, CLOCK_TYPE_HARDWARE, 100, 16, 0, "8254 counter 0, 16 bits"),
    M(T_CNTR, CLOCK_TYPE_HARDWARE, 100, 16, 0, "8254 counter 1, 16 bits"),
    M(T_CNTR, CLOCK_TYPE_HARDWARE, 100, 16, 0, "8254 counter 2, 16 bits"),
    M(T_EXTINT, CLOCK_TYPE_NONE, 0, 0, 1, "External interrupt"),
    M(T_AI, CLOCK_TYPE_HARDWARE, 50, 16, 0, "Analog input, 8 channels, 16 bits"),
    M(T_AO, CLOCK_TYPE_HARDWARE, 100, 16, 0, "Analog output, 16 bits"),
    M(T_I2C, CLOCK_TYPE_NONE, 0, 0, 0, "I2C master, 400 kbit/s"),
    M(T_PWM, CLOCK_TYPE_NONE, 0, 0, 0, "Pulse width modulation output"),
    M(T_FIN, CLOCK_TYPE_NONE, 0, 0, 0, "Frequency input"),
};

pthread_mutex_t g_lock = PTHREAD_MUTEX_INITIALIZER;
int g_openCount;
static struct timespec g_epoch;

double stub_now(void)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (now.tv_sec - g_epoch.tv_sec) + (now.tv_nsec - g_epoch.tv_nsec) / 1e9;
}

void stub_sleep(double seconds)
{
    if (seconds <= 0) return;
    struct timespec ts = {(time_t)seconds, (long)((seconds - (time_t)seconds) * 1e9)};
    nanosleep(&ts, NULL);
}

void utf16_copy(wchar16 *dest, const char *src, int size)
{
    int i = 0;
    for (; src[i] && i < size - 1; i++) dest[i] = (unsigned char)src[i];
    for (; i < size; i++) dest[i] = 0;
}

/* ---- the input file ---------------------------------------------------------------------- */

static char *g_input;                   /* the file's text, lines split by '\0' */
static size_t g_inputSize;
static struct timespec g_inputTime;
static off_t g_inputLength = -1;
static double g_inputChecked = -1;
int g_inputVersion;

void input_refresh(void)
{
    double now = stub_now();
    if (g_inputChecked >= 0 && now - g_inputChecked < 0.05) return;
    g_inputChecked = now;
    const char *path = getenv("GALLETEC_INPUT");
    struct stat st;
    if (!path || stat(path, &st) != 0) {
        if (g_input) g_inputVersion++;
        free(g_input); g_input = NULL; g_inputSize = 0; g_inputLength = -1;
        return;
    }
    if (g_input && st.st_mtim.tv_sec == g_inputTime.tv_sec && st.st_mtim.tv_nsec == g_inputTime.tv_nsec
        && st.st_size == g_inputLength) return;
    FILE *f = fopen(path, "rb");
    if (!f) return;
    char *text = malloc(st.st_size + 1);
    size_t n = fread(text, 1, st.st_size, f);
    fclose(f);
    text[n] = 0;
    for (size_t i = 0; i < n; i++) if (text[i] == '\n' || text[i] == '\r' || text[i] == '#') {
        if (text[i] == '#') while (i < n && text[i] != '\n') text[i++] = 0;
        if (i < n) text[i] = 0;
    }
    free(g_input);
    g_input = text; g_inputSize = n + 1;
    g_inputTime = st.st_mtim; g_inputLength = st.st_size;
    g_inputVersion++;
}

const char *input_line(const char *key, int n)
{
    size_t keyLength = strlen(key);
    for (size_t i = 0; g_input && i < g_inputSize; i += strlen(g_input + i) + 1) {
        const char *line = g_input + i;
        while (*line == ' ' || *line == '\t') line++;
        if (strncmp(line, key, keyLength) == 0 && (line[keyLength] == ' ' || line[keyLength] == '\t'
            || line[keyLength] == 0) && n-- == 0)
            return line + keyLength;
    }
    return NULL;
}

int pattern_parse(const char *text, Pattern *p)
{
    char *end;
    p->count = 0;
    p->every = 0.1;
    while (text && *text) {
        while (*text == ' ' || *text == '\t') text++;
        if (!*text) break;
        if (strncmp(text, "every", 5) == 0) {
            p->every = strtod(text + 5, &end);
            if (p->every <= 0) p->every = 0.1;
            break;
        }
        unsigned long v = strtoul(text, &end, 0);
        if (end == text) break;
        if (p->count < MAX_PATTERN) p->values[p->count++] = (u32)v;
        text = end;
    }
    return p->count;
}

u32 pattern_at(const Pattern *p, double t)
{
    if (p->count == 0) return 0;
    long step = (long)floor(t / p->every);
    if (step < 0) step = 0;
    return p->values[step % p->count];
}

double pattern_next_change(const Pattern *p, double t)
{
    if (p->count < 2) return -1;
    long step = (long)floor(t / p->every);
    if (step < 0) step = 0;
    for (int k = 1; k <= p->count; k++)
        if (p->values[(step + k) % p->count] != p->values[(step + k - 1) % p->count])
            return (step + k) * p->every;
    return -1;
}

/* ---- checks ------------------------------------------------------------------------------ */

u32 check_module(u32 board, u32 module, u32 type)
{
    if (g_openCount <= 0) return E_NOT_OPEN;
    if (board != 0) return E_INVALID_BOARD_INDEX;
    if (module >= MODULES) return E_INVALID_MODULE_INDEX;
    if (type && g_modules[module].type != type) return E_UNSUPPORTED;
    return E_NONE;
}

int module_has_type(u32 module, u32 type)
{
    return module < MODULES && g_modules[module].type == type;
}

static u32 check_board(u32 board)
{
    if (g_openCount <= 0) return E_NOT_OPEN;
    return board == 0 ? E_NONE : E_INVALID_BOARD_INDEX;
}

/* ---- open, close, system and board ------------------------------------------------------- */

static void reset_module(u32 m)
{
    Module *mod = &g_modules[m];
    acquisition_reset(m);
    mod->direction = DIO_INPUT;
    if (mod->type == T_AI || mod->type == T_AO)
        if (!mod->calibration) mod->calibration = CALIBRATION_FACTORY;
    if (mod->type == T_DI && !mod->filterPs) mod->filterPs = g_filters[0];
}

EXPORT u32 galletecOpen(void)
{
    pthread_mutex_lock(&g_lock);
    if (g_openCount++ == 0) {
        clock_gettime(CLOCK_MONOTONIC, &g_epoch);
        g_inputChecked = -1;
        for (u32 m = 0; m < MODULES; m++) reset_module(m);
    }
    input_refresh();
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

EXPORT u32 galletecClose(void)
{
    pthread_mutex_lock(&g_lock);
    u32 result = E_NOT_OPEN;
    int last = 0;
    if (g_openCount > 0) { result = E_NONE; last = --g_openCount == 0; }
    pthread_mutex_unlock(&g_lock);
    if (last) {
        irq_close();
        pthread_mutex_lock(&g_lock);
        for (u32 m = 0; m < MODULES; m++) acquisition_reset(m);
        pthread_mutex_unlock(&g_lock);
    }
    return result;
}

EXPORT u32 galletecGetSystemInfo(SystemInfo *info)
{
    if (g_openCount <= 0) return E_NOT_OPEN;
    if (info->Size != sizeof(SystemInfo) || info->ID != 0x10000) return E_STRUCTURE_SIZE_OR_ID_FALSE;
    info->DLLVersion = 0x01020003;
    info->NumberOfBoards = 1;
    return E_NONE;
}

EXPORT u32 galletecGetNumberOfBoards(u32 *numberOfBoards)
{
    if (g_openCount <= 0) return E_NOT_OPEN;
    *numberOfBoards = 1;
    return E_NONE;
}

EXPORT u32 galletecGetBoardInfo(u32 board, BoardInfo *info)
{
    u32 e = check_board(board);
    if (e) return e;
    if (info->Size != sizeof(BoardInfo) || info->ID != 0x20001) return E_STRUCTURE_SIZE_OR_ID_FALSE;
    info->VendorID = 0x1a5e;
    info->DeviceID = 0x0016;
    info->SerialNumber = 1001;
    utf16_copy(info->BoardName, "GALLETEC-SB16 Stand-in board", 64);
    utf16_copy(info->BoardDescription, "Stand-in board with one module of each type", 256);
    utf16_copy(info->DriverName, "galletec", 16);
    info->DriverVersion = 0x01020003;
    info->TTLVoltageLevel = g_ttlLevels;
    info->BusType = 1;
    info->Remote = 0;
    utf16_copy(info->RemoteIPAddressOrHostName, "", 256);
    info->FirmwareVersion = 0x00010002;
    info->NumberOfModules = MODULES;
    return E_NONE;
}

EXPORT u32 galletecGetBoardPCIInfo(u32 board, BoardPCIInfo *info)
{
    u32 e = check_board(board);
    if (e) return e;
    if (info->Size != sizeof(BoardPCIInfo) || info->ID != 0xD0000) return E_STRUCTURE_SIZE_OR_ID_FALSE;
    info->BusNumber = 3;
    info->DeviceNumber = 0;
    info->FunctionNumber = 0;
    return E_NONE;
}

EXPORT u32 galletecGetBoardTTLVoltage(u32 board, u32 *voltage)
{
    u32 e = check_board(board);
    if (e) return e;
    *voltage = g_ttlVoltage;
    return E_NONE;
}

EXPORT u32 galletecSetBoardTTLVoltage(u32 board, u32 voltage)
{
    u32 e = check_board(board);
    if (e) return e;
    if (voltage != 1 && voltage != 2) return E_INVALID_PARAMETER;
    g_ttlVoltage = voltage;
    return E_NONE;
}

EXPORT u32 galletecGetNumberOfModules(u32 board, u32 *numberOfModules)
{
    u32 e = check_board(board);
    if (e) return e;
    *numberOfModules = MODULES;
    return E_NONE;
}

EXPORT u32 galletecGetModuleType(u32 board, u32 module, u32 *moduleType)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    *moduleType = g_modules[module].type;
    return E_NONE;
}

/* fills the type-specific info of module m into info (256 bytes); returns its size, 0 for none */
static u32 module_info(u32 m, void *info)
{
    const Module *mod = &g_modules[m];
    switch (mod->type) {
    case T_DI: {
        DIModuleInfo i = {sizeof i, 0x40001, mod->widthBits, 0, 1, 4, {0}};
        memcpy(i.FilterTimePicoseconds, g_filters, sizeof g_filters);
        memcpy(info, &i, sizeof i);
        return sizeof i; }
    case T_DO: case T_DIO: {
        DOModuleInfo i = {sizeof i, 0x40000, mod->widthBits, 0, 1};
        memcpy(info, &i, sizeof i);
        return sizeof i; }
    case T_CNTR: {
        CNTRModuleInfo i = {sizeof i, 0x50000, CNTR_TYPE_8254, mod->widthBits, COUNTER_CLOCK_SOURCES};
        memcpy(info, &i, sizeof i);
        return sizeof i; }
    case T_AI: {
        AIModuleInfo i = {sizeof i, 0x60000, AI_CHANNELS, 1, 0, 4, {{0}}};
        memcpy(i.Ranges, g_aiRanges, sizeof g_aiRanges);
        memcpy(info, &i, sizeof i);
        return sizeof i; }
    case T_AO: {
        AOModuleInfo i = {sizeof i, 0xA0000, 1, {g_aoRange}};
        memcpy(info, &i, sizeof i);
        return sizeof i; }
    case T_I2C: {
        I2CModuleInfo i = {sizeof i, 0xE0000, 400000, 1, 1};
        memcpy(info, &i, sizeof i);
        return sizeof i; }
    case T_PWM: {
        PWMModuleInfo i = {sizeof i, 0xF0000, CLOCK_BASE, 2};
        memcpy(info, &i, sizeof i);
        return sizeof i; }
    }
    return 0;
}

EXPORT u32 galletecGetModuleInfo(u32 board, u32 module, GeneralModuleInfo *general,
                                 u32 moduleInfoSize, void *moduleInfo, u32 *infoSize)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    if (general->Size != sizeof(GeneralModuleInfo) || general->ID != 0x30001)
        return E_STRUCTURE_SIZE_OR_ID_FALSE;
    const Module *mod = &g_modules[module];
    char buffer[256];
    u32 size = module_info(module, buffer);
    if (infoSize) *infoSize = size;
    if (moduleInfo && size) {
        if (moduleInfoSize < size) return E_BUFFER_TOO_SMALL;
        if (((u32 *)moduleInfo)[1] != ((u32 *)buffer)[1]) return E_STRUCTURE_SIZE_OR_ID_FALSE;
        memcpy(moduleInfo, buffer, size);
    }
    utf16_copy(general->ModuleDescription, mod->description, 1024);
    general->ModuleType = mod->type;
    general->IsIRQSource = (uint8_t)mod->irqSource;
    general->ClockType = mod->clockType;
    general->ClockBaseFrequencyHz = mod->minDivider ? CLOCK_BASE : 0;
    general->ClockMinimumDivider = mod->minDivider;
    general->InternalDataBufferSizeValues = mod->minDivider ? mod->bufferSize : 0;
    return E_NONE;
}

EXPORT u32 galletecResetModule(u32 board, u32 module)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    i2c_reset(module);
    irq_reset(module);
    fin_reset(module);
    pthread_mutex_lock(&g_lock);
    reset_module(module);
    pthread_mutex_unlock(&g_lock);
    return E_NONE;
}

EXPORT u32 galletecResetBoard(u32 board)
{
    u32 e = check_board(board);
    for (u32 m = 0; !e && m < MODULES; m++) e = galletecResetModule(board, m);
    return e;
}

/* ---- kept settings ------------------------------------------------------------------------ */

EXPORT u32 galletecAnalogGetSelectedCalibration(u32 board, u32 module, u32 *calibrationID)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    if (!module_has_type(module, T_AI) && !module_has_type(module, T_AO)) return E_UNSUPPORTED;
    *calibrationID = g_modules[module].calibration;
    return E_NONE;
}

EXPORT u32 galletecAnalogSelectCalibration(u32 board, u32 module, u32 calibrationID)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    if (!module_has_type(module, T_AI) && !module_has_type(module, T_AO)) return E_UNSUPPORTED;
    if (calibrationID < CALIBRATION_FACTORY || calibrationID > CALIBRATION_USER_4) return E_INVALID_PARAMETER;
    g_modules[module].calibration = calibrationID;
    return E_NONE;
}

EXPORT u32 galletecDIOGetFilterPicoseconds(u32 board, u32 module, u64 *filterPicoseconds)
{
    u32 e = check_module(board, module, T_DI);
    if (e) return e;
    *filterPicoseconds = g_modules[module].filterPs;
    return E_NONE;
}

EXPORT u32 galletecDIOSetFilterPicoseconds(u32 board, u32 module, u64 filterPicoseconds)
{
    u32 e = check_module(board, module, T_DI);
    if (e) return e;
    for (int i = 0; i < 4; i++)
        if (g_filters[i] == filterPicoseconds) { g_modules[module].filterPs = filterPicoseconds; return E_NONE; }
    return E_INVALID_PARAMETER;
}

EXPORT u32 galletecDIOGetDirection(u32 board, u32 module, u32 *direction)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    switch (g_modules[module].type) {
    case T_DI: *direction = DIO_INPUT; return E_NONE;
    case T_DO: *direction = DIO_OUTPUT; return E_NONE;
    case T_DIO: *direction = g_modules[module].direction; return E_NONE;
    }
    return E_UNSUPPORTED;
}

EXPORT u32 galletecDIOSetDirection(u32 board, u32 module, u32 direction)
{
    u32 e = check_module(board, module, T_DIO);
    if (e) return e;
    if (direction != DIO_INPUT && direction != DIO_OUTPUT) return E_INVALID_PARAMETER;
    g_modules[module].direction = direction;
    return E_NONE;
}

EXPORT u32 galletecPWMGetMaximumFrequency(u32 board, u32 module, double *maximumFrequency)
{
    u32 e = check_module(board, module, T_PWM);
    if (e) return e;
    *maximumFrequency = CLOCK_BASE / 2;
    return E_NONE;
}

EXPORT u32 galletecGetHWTriggerInfo(u32 board, u32 module, HWTriggerInfo *info)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    if (info->Size != sizeof(HWTriggerInfo) || info->ID != 0xB0000) return E_STRUCTURE_SIZE_OR_ID_FALSE;
    int ai = module_has_type(module, T_AI);
    info->HWTriggerStartSource = ai ? 3 : 0;
    info->HWTriggerStopSource = ai ? 3 : 0;
    info->SupportsChannelListPerTrigger = (uint8_t)ai;
    return E_NONE;
}

EXPORT u32 galletecGetMaximumSampleFrequency(u32 board, u32 module, u32 numberOfChannels, double *maximum)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    const Module *mod = &g_modules[module];
    if (!mod->minDivider) return E_UNSUPPORTED;
    if (mod->type == T_AI && (numberOfChannels == 0 || numberOfChannels > AI_CHANNELS)) return E_INVALID_PARAMETER;
    *maximum = CLOCK_BASE / mod->minDivider / (mod->type == T_AI ? numberOfChannels : 1);
    return E_NONE;
}

/* the actual rate of module m for a nominal one; 0 when the module can't take it */
double clock_rate(u32 m, double nominal)
{
    const Module *mod = &g_modules[m];
    if (!mod->minDivider || !(nominal > 0)) return 0;
    double divider = round(CLOCK_BASE / nominal);
    if (divider < mod->minDivider) divider = mod->minDivider;
    return CLOCK_BASE / divider;
}

EXPORT u32 galletecSetFrequency(u32 board, u32 module, double nominal, double *actual)
{
    u32 e = check_module(board, module, 0);
    if (e) return e;
    double rate = clock_rate(module, nominal);
    if (!g_modules[module].minDivider) return E_UNSUPPORTED;
    if (rate <= 0) return E_FREQUENCY_INVALID;
    g_modules[module].rate = rate;
    *actual = rate;
    return E_NONE;
}
