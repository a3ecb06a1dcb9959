/* STAND-IN for the GALLETEC board's I2C module (part of the stand-in for galletecDevice.dll):
 * one slave, a 256-byte memory at address 0x50 (input file: `i2c <address>` moves it), with an
 * EEPROM-like register pointer that the first byte of each write sets. */
#include <stdlib.h>
#include <string.h>
#include "stub.h"

static uint8_t g_memory[256];
static uint8_t g_pointer;
static u32 g_address = 0xFFFFFFFFu;

static u32 slave_address(void)
{
    const char *line = input_line("i2c", 0);
    return line ? (u32)strtoul(line, NULL, 0) : 0x50;
}

void i2c_reset(u32 module)
{
    if (module_has_type(module, T_I2C)) g_address = 0xFFFFFFFFu;
}

static u32 check_i2c(u32 board, u32 m, u32 *slave)
{
    u32 e = check_module(board, m, T_I2C);
    if (e) return e;
    pthread_mutex_lock(&g_lock);
    input_refresh();
    *slave = slave_address();
    pthread_mutex_unlock(&g_lock);
    if (g_address == 0xFFFFFFFFu) return E_INVALID_PARAMETER;
    return g_address == *slave ? E_NONE : E_TIMEOUT;     /* no acknowledge from that address */
}

EXPORT u32 galletecI2CSetSlaveAddress(u32 board, u32 m, u32 address)
{
    u32 e = check_module(board, m, T_I2C);
    if (e) return e;
    if (address > 0x3FF) return E_INVALID_PARAMETER;
    g_address = address;
    return E_NONE;
}

static void write_bytes(u32 n, const uint8_t *data)
{
    if (n == 0) return;
    g_pointer = data[0];
    for (u32 i = 1; i < n; i++) g_memory[g_pointer++] = data[i];
}

static void read_bytes(u32 n, uint8_t *data)
{
    for (u32 i = 0; i < n; i++) data[i] = g_memory[g_pointer++];
}

EXPORT u32 galletecI2CWrite(u32 board, u32 m, u32 n, const uint8_t *data, u32 *written)
{
    u32 slave, e = check_i2c(board, m, &slave);
    if (written) *written = 0;
    if (e) return e;
    write_bytes(n, data);
    if (written) *written = n;
    return E_NONE;
}

EXPORT u32 galletecI2CRead(u32 board, u32 m, u32 n, uint8_t *data, u32 *returned)
{
    u32 slave, e = check_i2c(board, m, &slave);
    if (returned) *returned = 0;
    if (e) return e;
    read_bytes(n, data);
    if (returned) *returned = n;
    return E_NONE;
}

EXPORT u32 galletecI2CWriteThenRead(u32 board, u32 m, u32 nWrite, const uint8_t *writeData, u32 *written,
                                    u32 nRead, uint8_t *readData, u32 *returned)
{
    u32 slave, e = check_i2c(board, m, &slave);
    if (written) *written = 0;
    if (returned) *returned = 0;
    if (e) return e;
    write_bytes(nWrite, writeData);
    read_bytes(nRead, readData);
    if (written) *written = nWrite;
    if (returned) *returned = nRead;
    return E_NONE;
}
