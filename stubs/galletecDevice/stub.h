/* STAND-IN for the GALLETEC board and its driver galletecDevice.dll (a device, so a plain
 * stand-in): one simulated board with one module of each type the samples use. Shared
 * declarations of the stand-in's files. Structures follow the marshalled layout of
 * 007_CommonSettings/src/CYNOTEC/Boards/galletecDriver.vb (Pack 4, UTF-16 strings). */
#ifndef GALLETEC_STUB_H
#define GALLETEC_STUB_H

#include <stdint.h>
#include <pthread.h>

typedef uint32_t u32;
typedef uint64_t u64;
typedef uint16_t wchar16;

#define EXPORT __attribute__((visibility("default")))

/* GalletecErrors */
enum {
    E_NONE = 0, E_INVALID_PARAMETER = 2, E_NOT_OPEN = 5, E_INVALID_BOARD_INDEX = 6,
    E_INVALID_MODULE_INDEX = 8, E_BUFFER_TOO_SMALL = 0xA, E_UNSUPPORTED = 0xB,
    E_IRQ_ALREADY_ENABLED = 0xC, E_IRQ_NOT_ENABLED = 0xD, E_TIMEOUT = 0xE, E_MODULE_BUSY = 0xF,
    E_AI_INVALID_CHANNEL_INDEX = 0x11, E_AI_INVALID_RANGE_INDEX = 0x12,
    E_AI_INVALID_FRAME_LENGTH = 0x13, E_KERNEL_BUFFER_UNDERFLOW = 0x15,
    E_STRUCTURE_SIZE_OR_ID_FALSE = 0x16, E_FREQUENCY_INVALID = 0x1A
};

/* GalletecConstants */
enum {
    T_DI = 0x30000, T_DO, T_DIO, T_CNTR, T_EXTINT, T_AI, T_AO, T_I2C, T_PWM, T_FIN,
    DIO_INPUT = 0x40000, DIO_OUTPUT = 0x40001,
    CLOCK_EXTERNAL = 0x50001, CLOCK_INTERNAL_10_MHZ = 0x50002,
    CNTR_MODE_0 = 0x60000,
    CALIBRATION_FACTORY = 0x70000, CALIBRATION_USER_4 = 0x70004,
    CLOCK_TYPE_NONE = 0x80000, CLOCK_TYPE_SOFTWARE, CLOCK_TYPE_HARDWARE,
    CNTR_TYPE_8254 = 0x90000, UNIT_VOLT = 0xA0000
};

#pragma pack(push, 4)
typedef struct { u32 DigitalMin, DigitalMax, PhysicalUnit; double PhysicalMin, PhysicalMax; } Range;
typedef struct {
    u32 Size, ID; wchar16 ModuleDescription[1024]; u32 ModuleType; uint8_t IsIRQSource;
    u32 ClockType; double ClockBaseFrequencyHz; u32 ClockMinimumDivider, InternalDataBufferSizeValues;
} GeneralModuleInfo;
typedef struct {
    u32 Size, ID; wchar16 IRQDescription[1024]; uint8_t SupportsBitChange, SupportsBitPatternCompare;
    u32 SupportsExternal, SupportsPortStatusError, SupportsFaultRecovery;
} IRQInfo;
typedef struct {
    u32 Size, ID, PortBitChangeRisingEdge, PortBitChangeFallingEdge; uint8_t PortBitPatternCompare;
    u32 PortBitPatternValue, ExternalRisingEdge, ExternalFallingEdge, PortStatusError, FaultRecovery;
    uint8_t ResetIRQCount;
} IRQEnable;
typedef struct {
    u32 Size, ID, IRQCount, PortBitChangeRisingEdge, PortBitChangeFallingEdge;
    uint8_t PortBitPatternCompare;
    u32 ExternalRisingEdge, ExternalFallingEdge, PortStatusError, FaultRecovery, TriggerValue;
} IRQStatus;
#pragma pack(pop)

#define MODULES 12
#define MAX_PATTERN 256

/* A value over time: steps through values every `every` seconds from the epoch, repeating. */
typedef struct { int count; u32 values[MAX_PATTERN]; double every; } Pattern;

typedef struct Module {
    u32 type, clockType, minDivider, bufferSize, widthBits;
    int irqSource;
    const char *description;
    double rate;                        /* set by galletecSetFrequency / channel list */
    u32 calibration, direction;
    u64 filterPs;
    /* input acquisition */
    int inRunning, inStopRequest, inEnded;
    double inStart, inSegmentEnd;       /* time of sample 0 of the segment; end (or -1) */
    double inStopTime;                  /* when galletecStop came */
    u64 inTaken, inSegmentTaken, inStopAfter;
    u32 inTimeoutMs; double inArmedAt;
    int inWaitingTrigger;
    /* output */
    u32 *outValues, outCount, outRepeat, outSingle;
    double outStart, outStopTime, outRate;  /* outRate: the rate the buffer was written with */
    int outActive, outStopped;
    /* AI */
    int aiChannel, aiRange, aiListCount;
    int aiList[8][2];                   /* channel, range in ascending channel order */
    /* HW trigger (AI) */
    int trigArmed, trigRearm; u32 trigStartRise, trigStartFall, trigStopRise, trigStopFall;
    /* counter */
    int cntrConfigured; u32 cntrClock, cntrMode, cntrStart; double cntrStartTime;
} Module;

extern Module g_modules[MODULES];
extern pthread_mutex_t g_lock;
extern int g_openCount;

double stub_now(void);                 /* seconds since the first galletecOpen */
void stub_sleep(double seconds);
void input_refresh(void);               /* re-reads GALLETEC_INPUT when it changed */
extern int g_inputVersion;              /* counts the input file's (re)reads */
/* The n-th (0-based) line whose first word is key: the text after the key, or NULL. */
const char *input_line(const char *key, int n);
int pattern_parse(const char *text, Pattern *p);
u32 pattern_at(const Pattern *p, double t);
/* The first time after t at which the pattern's value changes (or -1 when it never does). */
double pattern_next_change(const Pattern *p, double t);

/* checks open, board 0, module index and (when type != 0) the module's type */
u32 check_module(u32 board, u32 module, u32 type);
int module_has_type(u32 module, u32 type);

/* the bits of a port `bits` wide */
static inline u32 width_mask(u32 bits) { return bits >= 32 ? 0xFFFFFFFFu : (1u << bits) - 1; }

/* the acquisition side (acquire.c) */
void parse_inputs(void);                /* brings the inputs of the file up to date (under g_lock) */
double ai_voltage(int channel, double t);
u32 port_value(u32 module, double t);   /* DI/DIO port bits at time t (after parse_inputs) */
u32 output_digital(u32 module, double t);
double clock_rate(u32 module, double nominal);
extern const Range g_aiRanges[4], g_aoRange;
void acquisition_reset(u32 module);

/* hooks of the other files, called by galletecResetModule / galletecClose */
void i2c_reset(u32 module);
void irq_reset(u32 module);
void fin_reset(u32 module);
void irq_close(void);
void utf16_copy(wchar16 *dest, const char *src, int size);

#endif
