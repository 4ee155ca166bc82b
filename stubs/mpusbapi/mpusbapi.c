/*
 * Stand-in for Microchip's mpusbapi.dll (a Windows DLL that can't be had here) playing one
 * P2140 USB power-supply board. Built by gcc into libmpusbapi.so, which Mono loads for
 * DllImport("mpusbapi.dll") when it lies beside P2140.dll.
 *
 * The board's state lives in the plain text file named by the environment variable P2140_BOARD
 * (key=value lines; see board.txt). Each command packet is answered from that file, and what a
 * command changes (parameters, rails, a reset) is written back. No file means no board plugged
 * in: opening fails and every call reports failure.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define INVALID_HANDLE ((void *)-1)
#define PACKET_SIZE 64

/* Command codes and reply layout, as the host library P2140Board sends and reads them. */
enum {
    CMD_POLL = 0x10, CMD_GET_MODE = 0x11, CMD_GET_FW_VERSION = 0x12, CMD_GET_BL_VERSION = 0x13,
    CMD_GET_PARAMS = 0x20, CMD_SET_PARAMS = 0x21, CMD_RESET = 0x30,
    CMD_PRIMARY_ON = 0x40, CMD_PRIMARY_OFF = 0x41, CMD_SECONDARY_ON = 0x42,
    CMD_SECONDARY_OFF = 0x43, CMD_P5V_ON = 0x44, CMD_P5V_OFF = 0x45
};
enum { STATE_INITIALIZING = 10 };

/* The board file's keys, in the order they are written back. */
static const char *keys[] = {
    "batt_v", "batt_c", "pri_v", "pri_c", "sec_v", "sec_c", "temp",
    "leds_lsb", "leds_msb", "state", "fault", "counter", "usb_shutdown",
    "fw_major", "fw_minor", "bl_major", "bl_minor",
    "sddly", "dmt", "dlyon", "bulo", "sdlo", "lobatt", "acpi_delay", "acpi_duration", "lowtemp",
    "jumpers", "primary", "secondary", "p5v"
};
enum {
    BATT_V, BATT_C, PRI_V, PRI_C, SEC_V, SEC_C, TEMP,
    LEDS_LSB, LEDS_MSB, STATE, FAULT, COUNTER, USB_SHUTDOWN,
    FW_MAJOR, FW_MINOR, BL_MAJOR, BL_MINOR,
    SDDLY, DMT, DLYON, BULO, SDLO, LOBATT, ACPI_DELAY, ACPI_DURATION, LOWTEMP,
    JUMPERS, PRIMARY, SECONDARY, P5V, KEY_COUNT
};
/* The first and the count of the parameters that travel as 16-bit values. */
#define FIRST_PARAM SDDLY
#define PARAM_WORDS (JUMPERS - SDDLY)

static uint8_t reply[PACKET_SIZE];
static uint32_t reply_length;
static int handle_marker;

static const char *board_path(void)
{
    const char *path = getenv("P2140_BOARD");
    return (path && access(path, R_OK) == 0) ? path : NULL;
}

static int load(const char *path, long *v)
{
    char line[256], name[64];
    long value;
    FILE *f = fopen(path, "r");
    if (!f) return 0;
    memset(v, 0, sizeof(long) * KEY_COUNT);
    while (fgets(line, sizeof line, f)) {
        if (line[0] == '#' || sscanf(line, " %63[^= ] = %ld", name, &value) != 2) continue;
        for (int k = 0; k < KEY_COUNT; k++)
            if (strcmp(name, keys[k]) == 0) v[k] = value;
    }
    fclose(f);
    return 1;
}

static int save(const char *path, const long *v)
{
    char tmp[4096];
    snprintf(tmp, sizeof tmp, "%s.%d", path, (int)getpid());
    FILE *f = fopen(tmp, "w");
    if (!f) return 0;
    fprintf(f, "# Stand-in P2140 board (stubs/mpusbapi): one simulated board's state, raw board units.\n");
    for (int k = 0; k < KEY_COUNT; k++) fprintf(f, "%s=%ld\n", keys[k], v[k]);
    fclose(f);
    return rename(tmp, path) == 0;
}

static void put16(uint8_t *p, long value) { p[0] = (uint8_t)value; p[1] = (uint8_t)(value >> 8); }
static long get16(const uint8_t *p, int is_signed)
{
    long value = p[0] | (p[1] << 8);
    return is_signed ? (int16_t)value : value;
}

/* Answers one command packet into reply; returns 0 for an unknown command or no board. */
static int answer(const uint8_t *packet, int length)
{
    const char *path = board_path();
    long v[KEY_COUNT];
    int changed = 1;
    if (!path || length < 1 || !load(path, v)) return 0;

    memset(reply, 0, sizeof reply);
    reply[0] = packet[0];
    reply_length = 1;
    switch (packet[0]) {
    case CMD_POLL:
        for (int k = BATT_V; k <= TEMP; k++) {
            int off = (k == PRI_V || k == PRI_C) ? !v[PRIMARY] : (k == SEC_V || k == SEC_C) ? !v[SECONDARY] : 0;
            put16(reply + 1 + 2 * (k - BATT_V), off ? 0 : v[k]);
        }
        reply[15] = (uint8_t)v[LEDS_LSB];
        reply[16] = (uint8_t)v[LEDS_MSB];
        reply[17] = (uint8_t)v[STATE];
        reply[18] = (uint8_t)v[FAULT];
        put16(reply + 19, v[COUNTER]);
        put16(reply + 21, v[COUNTER] >> 16);
        reply[23] = (uint8_t)v[USB_SHUTDOWN];
        reply_length = 24;
        changed = 0;
        break;
    case CMD_GET_MODE:
        reply[1] = (uint8_t)v[STATE];
        reply_length = 2;
        changed = 0;
        break;
    case CMD_GET_FW_VERSION:
    case CMD_GET_BL_VERSION: {
        int k = packet[0] == CMD_GET_FW_VERSION ? FW_MAJOR : BL_MAJOR;
        reply[1] = (uint8_t)v[k];
        reply[2] = (uint8_t)v[k + 1];
        reply_length = 3;
        changed = 0;
        break;
    }
    case CMD_GET_PARAMS:
        for (int i = 0; i < PARAM_WORDS; i++) put16(reply + 1 + 2 * i, v[FIRST_PARAM + i]);
        reply[19] = (uint8_t)v[JUMPERS];
        reply_length = 20;
        changed = 0;
        break;
    case CMD_SET_PARAMS:
        if (length < 20) return 0;
        for (int i = 0; i < PARAM_WORDS; i++) v[FIRST_PARAM + i] = get16(packet + 1 + 2 * i, FIRST_PARAM + i == LOWTEMP);
        v[JUMPERS] = packet[19];
        break;
    case CMD_RESET:
        v[STATE] = STATE_INITIALIZING;
        v[COUNTER] = v[FAULT] = 0;
        v[PRIMARY] = v[SECONDARY] = v[P5V] = 1;
        break;
    case CMD_PRIMARY_ON: case CMD_PRIMARY_OFF: v[PRIMARY] = packet[0] == CMD_PRIMARY_ON; break;
    case CMD_SECONDARY_ON: case CMD_SECONDARY_OFF: v[SECONDARY] = packet[0] == CMD_SECONDARY_ON; break;
    case CMD_P5V_ON: case CMD_P5V_OFF: v[P5V] = packet[0] == CMD_P5V_ON; break;
    default:
        reply_length = 0;
        return 0;
    }
    if (changed && !save(path, v)) {
        reply_length = 0;
        return 0;
    }
    return 1;
}

uint32_t _MPUSBGetDLLVersion(void) { return 0x00010000; }

uint32_t _MPUSBGetDeviceCount(const char *vid_pid) { (void)vid_pid; return board_path() ? 1 : 0; }

void *_MPUSBOpen(uint32_t instance, const char *vid_pid, const char *ep, uint32_t dir, uint32_t reserved)
{
    (void)vid_pid; (void)ep; (void)dir; (void)reserved;
    if (instance != 0 || !board_path()) return INVALID_HANDLE;
    return &handle_marker;
}

uint32_t _MPUSBWrite(void *handle, void *data, int32_t length, uint32_t *written, uint32_t ms)
{
    (void)ms;
    *written = 0;
    reply_length = 0;
    if (handle != &handle_marker || !answer(data, length)) return 0;
    *written = (uint32_t)length;
    return 1;
}

uint32_t _MPUSBRead(void *handle, void *data, uint32_t length, uint32_t *received, uint32_t ms)
{
    (void)ms;
    *received = 0;
    if (handle != &handle_marker || reply_length == 0) return 0;
    *received = reply_length < length ? reply_length : length;
    if (data) memcpy(data, reply, *received);
    reply_length = 0;
    return 1;
}

/* Takes the pending reply like _MPUSBRead, reporting only its length. */
uint32_t _MPUSBReadInt(void *handle, uint32_t length, uint32_t *received, uint32_t ms)
{
    return _MPUSBRead(handle, NULL, length, received, ms);
}

int _MPUSBClose(void *handle) { return handle == &handle_marker; }
