/*
 * Stand-in for the FTDI D2XX driver (FTD2XX.DLL) with one ResponseCard RF receiver behind it,
 * for 022's FTDIAccess declarations under Mono. Only the calls that 022 makes are here, with the
 * argument types that FTDIAccess declares (handles are 32-bit integers).
 *
 * The receiver answers every command frame (STX ... ETX) with ACK, the version and channel
 * queries with a reply frame, keeps the channel it is set to, and follows the command/data mode
 * and the poll mode switches. A caller or a test plugs it in with FTStandIn_Attach and gives it
 * key presses with FTStandIn_PressKey. While the receiver is in data mode with a poll mode on, it
 * passes them on as the packets that FTDIReceiver's parser reads: with an answer mode on (single
 * or multiple numeric/alpha, true/false, numeric, alpha, multi-digit) one packet of that type,
 * STX type length device-ID(6 characters) 2 message bytes keys ETX; with the essay mode (0x86) on, the
 * typed text as one message of several packets (as a test is sent, below); otherwise one key-data
 * packet per key, STX 'k' length(11) device-ID key ETX. A presenter card's keys (FTStandIn_PressPresenterKey)
 * go as a presentation packet, a typed message (FTStandIn_SendMessage) as a question-data packet. In
 * the test mode a keypad sends its whole test (FTStandIn_SendTest), in the user-data mode its login
 * (FTStandIn_Login).
 *
 * Control input from outside the process: when the environment variable FTD2XX_CONTROL names a file
 * or FIFO, a thread reads it from the start, line by line, and keeps following it:
 *   plug | unplug                          the receiver is plugged in / pulled out
 *   key DEVICE KEYS                        a keypad presses KEYS
 *   presenter DEVICE KEYS                  a presenter card presses KEYS
 *   test DEVICE CONTROL ANSWER ...         a keypad sends its test (answers split by spaces)
 *   login DEVICE FIRST LAST STUDENT-ID     a keypad's login
 *   message DEVICE TEXT                    a keypad's typed message
 * Each line's result (packets passed on) goes to stderr.
 */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define FT_OK 0
#define FT_DEVICE_NOT_FOUND 2
#define FT_INVALID_HANDLE 1
#define FT_LIST_NUMBER_ONLY 0x80000000u
#define FT_LIST_BY_INDEX 0x40000000u
#define STX 2
#define ETX 3
#define ACK 6
#define HANDLE 1

static const char *DESCRIPTION = "ResponseCard RF Receiver";
static const char *USB_SERIAL = "RC000001";
/* The EEPROM user area holds the receiver ID (its first six characters) and nothing else. */
static const char *USER_AREA = "0A1B2C";

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int attached = 0, opened = 0, data_mode = 0;
static unsigned char modes[256];
static char channel[4] = "041";
static unsigned char rx[8192];
static int rx_len = 0;

static void rx_put(const unsigned char *data, int n)
{
    if (rx_len + n > (int)sizeof rx) return;
    memcpy(rx + rx_len, data, n);
    rx_len += n;
}

static int any_mode(void)
{
    for (int i = 0; i < 256; i++) if (modes[i]) return 1;
    return 0;
}

/* Control: plug the receiver in (1) or pull it out (0). */
int FTStandIn_Attach(int on)
{
    pthread_mutex_lock(&lock);
    attached = on ? 1 : 0;
    if (!attached) { opened = 0; data_mode = 0; rx_len = 0; memset(modes, 0, sizeof modes); }
    pthread_mutex_unlock(&lock);
    return FT_OK;
}

/* Packet types of the answer modes, in the order they are looked for. */
static const unsigned char ANSWER_MODES[] = {0x8E, 0x8F, 0x8A, 0x8B, 0x89, 0x8C, 0x78, 0x61, 0x6D};

/* One packet, STX type length device-ID 2 message bytes data ETX, when the receiver is receiving
 * with the mode of that type on. Called with the lock held; returns the packets passed on. */
static int packet(unsigned char type, const char *device_id, const char *data)
{
    int n = (int)strlen(data);
    unsigned char p[256] = {STX, type, (unsigned char)(12 + n)};
    if (!attached || !opened || !data_mode || !modes[type] || strlen(device_id) != 6 || n < 1 || n > 240) return 0;
    memcpy(p + 3, device_id, 6);
    memcpy(p + 11, data, n);
    p[11 + n] = ETX;
    rx_put(p, 12 + n);
    return 1;
}

static int send_long(unsigned char type, const char *device_id, const char *control, const char *data);

/* Control: the keypad with the 6-character ID presses the keys (in the essay mode: types them). Returns
 * the number of packets the receiver passed on (0 when it is not receiving). */
int FTStandIn_PressKey(const char *device_id, const char *keys)
{
    int sent = 0, n = (int)strlen(keys);
    if (modes[0x86] && n > 0) return send_long(0x86, device_id, "", keys);
    pthread_mutex_lock(&lock);
    if (attached && opened && data_mode && any_mode() && strlen(device_id) == 6 && n > 0 && n < 200) {
        unsigned char type = 0, p[11] = {STX, 'k', 11};
        for (unsigned i = 0; i < sizeof ANSWER_MODES && !type; i++)
            if (modes[ANSWER_MODES[i]]) type = ANSWER_MODES[i];
        if (type) sent = packet(type, device_id, keys);
        else {
            memcpy(p + 3, device_id, 6);
            p[10] = ETX;
            for (; sent < n; sent++) {
                p[9] = (unsigned char)keys[sent];
                rx_put(p, 11);
            }
        }
    }
    pthread_mutex_unlock(&lock);
    return sent;
}

/* Control: the presenter card with the 6-character ID presses the keys. While the receiver is in data
 * mode with the presentation mode on, it passes them on as one presentation packet, STX 'p' length
 * device-ID 2 message bytes keys ETX. Returns the number of packets (0 when it is not receiving). */
int FTStandIn_PressPresenterKey(const char *device_id, const char *keys)
{
    pthread_mutex_lock(&lock);
    int sent = packet(0x70, device_id, keys);
    pthread_mutex_unlock(&lock);
    return sent;
}

/* Control: the keypad with the 6-character ID sends a typed message: with the question-data mode on,
 * one question-data packet, STX 'q' length device-ID 2 message bytes text ETX. Returns the packets. */
int FTStandIn_SendMessage(const char *device_id, const char *text)
{
    pthread_mutex_lock(&lock);
    int sent = packet(0x71, device_id, text);
    pthread_mutex_unlock(&lock);
    return sent;
}

/* A message of several packets with the mode on, STX type length device-ID counter(2) data ETX: a
 * header (counter 0, the data length in four digits, the control code in eight characters), 16 data
 * bytes per packet (counter 1, 2, ...) and an end packet (counter 0x64AB) with the sum of the data
 * bytes mod 256. Returns the number of packets (0 when the receiver is not taking them). */
static int send_long(unsigned char type, const char *device_id, const char *control, const char *data)
{
    int sent = 0, n = (int)strlen(data), sum = 0;
    pthread_mutex_lock(&lock);
    if (attached && opened && data_mode && modes[type] && strlen(device_id) == 6 && strlen(control) <= 8 && n < 10000) {
        unsigned char p[32] = {STX, type, 24};
        memcpy(p + 3, device_id, 6);
        p[9] = p[10] = 0;
        p[11] = (unsigned char)('0' + n / 1000); p[12] = (unsigned char)('0' + n / 100 % 10);
        p[13] = (unsigned char)('0' + n / 10 % 10); p[14] = (unsigned char)('0' + n % 10);
        memset(p + 15, ' ', 8);
        memcpy(p + 15, control, strlen(control));
        p[23] = ETX;
        rx_put(p, 24);
        for (int k = 0; k * 16 < n; k++) {
            int len = n - k * 16 < 16 ? n - k * 16 : 16;
            p[2] = (unsigned char)(12 + len);
            p[9] = (unsigned char)((k + 1) >> 8); p[10] = (unsigned char)((k + 1) & 0xFF);
            memcpy(p + 11, data + k * 16, len);
            for (int i = 0; i < len; i++) sum += (unsigned char)data[k * 16 + i];
            p[11 + len] = ETX;
            rx_put(p, 12 + len);
        }
        p[2] = 16; p[9] = 0x64; p[10] = 0xAB;
        memset(p + 11, ' ', 3);
        p[14] = (unsigned char)(sum % 256);
        p[15] = ETX;
        rx_put(p, 16);
        sent = 2 + (n + 15) / 16;
    }
    pthread_mutex_unlock(&lock);
    return sent;
}

/* Control: the keypad with the 6-character ID sends its test (the self-paced test mode, 't' on): the
 * answers (tab-separated) under the control code of its version. */
int FTStandIn_SendTest(const char *device_id, const char *control, const char *answers)
{
    return send_long(0x74, device_id, control, answers);
}

/* Control: the keypad with the 6-character ID logs in (the user-data mode, 'e' on): first name, last
 * name and student ID, tab-separated. */
int FTStandIn_Login(const char *device_id, const char *user_data)
{
    return send_long(0x65, device_id, "", user_data);
}

/* One line of the control input; spaces in a test's answers and a login's fields become tabs. */
static void control_line(char *line)
{
    char *cmd = strtok(line, " \r\n"), *id = strtok(NULL, " \r\n"), *rest = strtok(NULL, "\r\n"), *control;
    int sent = -1;
    if (!cmd) return;
    if (!strcmp(cmd, "plug") || !strcmp(cmd, "unplug")) {
        FTStandIn_Attach(cmd[0] == 'p');
        fprintf(stderr, "FTD2XX stand-in: %s\n", cmd);
        return;
    }
    if (!id) id = "";
    if (!rest) rest = "";
    if (!strcmp(cmd, "test") || !strcmp(cmd, "login"))
        for (char *c = rest; *c; c++) if (*c == ' ') *c = '\t';
    if (!strcmp(cmd, "key")) sent = FTStandIn_PressKey(id, rest);
    else if (!strcmp(cmd, "presenter")) sent = FTStandIn_PressPresenterKey(id, rest);
    else if (!strcmp(cmd, "login")) sent = FTStandIn_Login(id, rest);
    else if (!strcmp(cmd, "message")) sent = FTStandIn_SendMessage(id, rest);
    else if (!strcmp(cmd, "test")) {
        control = rest;
        if ((rest = strchr(rest, '\t')) != NULL) *rest++ = 0; else rest = "";
        sent = FTStandIn_SendTest(id, control, rest);
    }
    if (sent < 0) fprintf(stderr, "FTD2XX stand-in: unknown control \"%s\"\n", cmd);
    else fprintf(stderr, "FTD2XX stand-in: %s %s: %d packet(s) passed on\n", cmd, id, sent);
}

/* Reads the control input named by FTD2XX_CONTROL, following it as it grows (a FIFO: as writers come). */
static void *control_reader(void *path)
{
    char line[1024];
    FILE *f = fopen((const char *)path, "r");
    if (!f) { perror((const char *)path); return NULL; }
    for (;;) {
        if (fgets(line, sizeof line, f)) control_line(line);
        else { clearerr(f); usleep(100000); }
    }
    return NULL;
}

__attribute__((constructor)) static void start_control(void)
{
    pthread_t thread;
    char *path = getenv("FTD2XX_CONTROL");
    if (path && *path && pthread_create(&thread, NULL, control_reader, path) == 0) pthread_detach(thread);
}

/* The receiver side of a command frame written to it. */
static void command(const unsigned char *f, int n)
{
    unsigned char ack = ACK;
    if (n < 3 || f[0] != STX || f[n - 1] != ETX) return;
    rx_put(&ack, 1);
    if (f[1] == 'p' && n == 5) {            /* mode switch: STX p mode on/off ETX */
        int on = f[3] == '1';
        if (f[2] == 'c') data_mode = on;
        else if (f[2] == '3') { if (!on) memset(modes, 0, sizeof modes); }
        else modes[f[2]] = (unsigned char)on;
    } else if (f[1] == 'v') {               /* version query */
        static const unsigned char reply[] = {STX, 'z', '0', '5', '0', ETX};
        rx_put(reply, sizeof reply);
    } else if (f[1] == 'c' && f[2] == '1') { /* channel query */
        unsigned char reply[] = {STX, 'c', channel[0], channel[1], channel[2], ETX};
        rx_put(reply, sizeof reply);
    } else if (f[1] == 'c' && f[2] == '0' && n == 7) { /* set channel */
        memcpy(channel, f + 3, 3);
    }
}

static int valid(int handle) { return attached && opened && handle == HANDLE; }

static void put_string(char *dest, const char *src) { if (dest) strcpy(dest, src); }

uint32_t FT_ListDevices(void *arg1, char *arg2, uint32_t flags)
{
    uint32_t status = FT_OK;
    pthread_mutex_lock(&lock);
    if (flags & FT_LIST_NUMBER_ONLY) *(int32_t *)arg1 = attached;
    else if ((flags & FT_LIST_BY_INDEX) && (int32_t)(intptr_t)arg1 < attached)
        put_string(arg2, (flags & 1) ? USB_SERIAL : DESCRIPTION);
    else status = FT_DEVICE_NOT_FOUND;
    pthread_mutex_unlock(&lock);
    return status;
}

static uint32_t open_receiver(int found, int32_t *handle)
{
    uint32_t status = FT_DEVICE_NOT_FOUND;
    pthread_mutex_lock(&lock);
    if (attached && found) { opened = 1; *handle = HANDLE; status = FT_OK; }
    pthread_mutex_unlock(&lock);
    return status;
}

uint32_t FT_Open(int32_t index, int32_t *handle) { return open_receiver(index == 0, handle); }

uint32_t FT_OpenEx(const char *arg, int32_t flags, int32_t *handle)
{
    return open_receiver(arg && strcmp(arg, (flags & 1) ? USB_SERIAL : DESCRIPTION) == 0, handle);
}

uint32_t FT_Close(int32_t handle)
{
    uint32_t status = FT_INVALID_HANDLE;
    pthread_mutex_lock(&lock);
    if (valid(handle)) { opened = 0; data_mode = 0; rx_len = 0; status = FT_OK; }
    pthread_mutex_unlock(&lock);
    return status;
}

uint32_t FT_EE_ReadEx(int32_t handle, void *data, char *manufacturer, char *manufacturer_id,
                      char *description, char *serial)
{
    uint32_t status = FT_INVALID_HANDLE;
    pthread_mutex_lock(&lock);
    if (valid(handle)) {
        put_string(manufacturer, "FTDI");
        put_string(manufacturer_id, "FT");
        put_string(description, DESCRIPTION);
        put_string(serial, USB_SERIAL);
        status = FT_OK;
    }
    pthread_mutex_unlock(&lock);
    return status;
}

uint32_t FT_EE_UARead(int32_t handle, char *data, int32_t length, int32_t *read)
{
    uint32_t status = FT_INVALID_HANDLE;
    pthread_mutex_lock(&lock);
    if (valid(handle)) {
        int n = (int)strlen(USER_AREA);
        if (n > length) n = length;
        memcpy(data, USER_AREA, n);
        *read = n;
        status = FT_OK;
    }
    pthread_mutex_unlock(&lock);
    return status;
}

static uint32_t check(int32_t handle)
{
    pthread_mutex_lock(&lock);
    uint32_t status = valid(handle) ? FT_OK : FT_INVALID_HANDLE;
    pthread_mutex_unlock(&lock);
    return status;
}

uint32_t FT_ResetDevice(int32_t handle) { return check(handle); }
uint32_t FT_SetBaudRate(int32_t handle, int32_t baud) { return check(handle); }
uint32_t FT_SetDataCharacteristics(int32_t handle, uint8_t bits, uint8_t stop, uint8_t parity) { return check(handle); }
uint32_t FT_SetTimeouts(int32_t handle, int32_t read_ms, int32_t write_ms) { return check(handle); }
uint32_t FT_SetEventNotification(int32_t handle, int32_t mask, int32_t event) { return check(handle); }

uint32_t FT_Purge(int32_t handle, int32_t mask)
{
    uint32_t status = FT_INVALID_HANDLE;
    pthread_mutex_lock(&lock);
    if (valid(handle)) { if (mask & 1) rx_len = 0; status = FT_OK; }
    pthread_mutex_unlock(&lock);
    return status;
}

uint32_t FT_Write(int32_t handle, const unsigned char *buffer, int32_t length, int32_t *written)
{
    uint32_t status = FT_INVALID_HANDLE;
    pthread_mutex_lock(&lock);
    if (valid(handle)) { command(buffer, length); *written = length; status = FT_OK; }
    pthread_mutex_unlock(&lock);
    return status;
}

uint32_t FT_Read(int32_t handle, unsigned char *buffer, int32_t length, int32_t *returned)
{
    uint32_t status = FT_INVALID_HANDLE;
    pthread_mutex_lock(&lock);
    if (valid(handle)) {
        int n = rx_len < length ? rx_len : length;
        memcpy(buffer, rx, n);
        memmove(rx, rx + n, rx_len - n);
        rx_len -= n;
        *returned = n;
        status = FT_OK;
    }
    pthread_mutex_unlock(&lock);
    return status;
}
