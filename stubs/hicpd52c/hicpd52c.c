/*
 * A plain stand-in for the board's driver (hicpd52c.dll), so that the sample program runs where
 * the 12-axis pulse-motion board and its driver are not to be had. It is not the driver: it keeps
 * each open board's registers, counters, ports and DPR words in memory, and moves no axis.
 *
 * HICPD52C_BOARDS, read at every call, lists the boards' IDs, comma-separated (unset: one board
 * with ID 0; empty: no board). When HICPD52C_LOG names a file, each call appends a line to it.
 *
 * gcc -shared -fPIC -o libhicpd52c.so hicpd52c.c (Mono loads it for "hicpd52c.dll"; the same
 * library as libHicpd52c.so serves "Hicpd52c.dll").
 */
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_BOARDS 64
#define MAX_HANDLES 64
#define HANDLE_BASE 0x1000
#define AXES 12

enum { ERR_HANDLE = 1, ERR_AXIS = 2, ERR_NO_BOARD = 3, ERR_CODE = 4 };

typedef struct {
    int dwBusNumber, dwDeviceNumber, dwBaseAddress2, dwBaseAddress3;
    int dwBaseAddress4, dwIrqNo, dwNumber, dwBoardID;
} HCP52CINFO;

typedef struct {
    int open;
    int reg[AXES][64];          /* codes 128-191 */
    int running[AXES];
    int dpr[AXES];
    unsigned char port[257];
} Device;

static Device devices[MAX_HANDLES];

static int done(int ret, const char *fmt, ...)
{
    const char *path = getenv("HICPD52C_LOG");
    FILE *f;
    va_list ap;

    if (path != NULL && *path != '\0' && (f = fopen(path, "a")) != NULL) {
        va_start(ap, fmt);
        vfprintf(f, fmt, ap);
        va_end(ap);
        fprintf(f, " = %d\n", ret);
        fclose(f);
    }
    return ret;
}

static int board_ids(int *ids)
{
    const char *s = getenv("HICPD52C_BOARDS");
    char *end;
    int n = 0;

    if (s == NULL) {
        ids[0] = 0;
        return 1;
    }
    while (*s != '\0' && n < MAX_BOARDS) {
        ids[n++] = (int)strtol(s, &end, 10);
        s = strchr(end, ',');
        if (s == NULL)
            break;
        s++;
    }
    return n;
}

static Device *device(int h)
{
    int i = h - HANDLE_BASE;

    return (i >= 0 && i < MAX_HANDLES && devices[i].open) ? &devices[i] : NULL;
}

static int check(Device *d, unsigned short ax)
{
    return d == NULL ? ERR_HANDLE : ax >= AXES ? ERR_AXIS : 0;
}

int cp52c_GetDeviceCount(int *pDevNum)
{
    int ids[MAX_BOARDS];

    *pDevNum = board_ids(ids);
    return done(0, "cp52c_GetDeviceCount(%d)", *pDevNum);
}

int cp52c_GetDeviceInfo(int *pDevNum, HCP52CINFO *info)
{
    int ids[MAX_BOARDS];
    int i, n = board_ids(ids);

    for (i = 0; i < n; i++) {
        memset(&info[i], 0, sizeof info[i]);
        info[i].dwBusNumber = i + 1;
        info[i].dwDeviceNumber = i + 1;
        info[i].dwNumber = i;
        info[i].dwBoardID = ids[i];
    }
    *pDevNum = n;
    return done(0, "cp52c_GetDeviceInfo(%d)", n);
}

int cp52c_OpenDevice(int *hDevID, HCP52CINFO *info)
{
    int ids[MAX_BOARDS];
    int i, n = board_ids(ids), ret = ERR_NO_BOARD;

    for (i = 0; i < n; i++)
        if (info->dwBusNumber == i + 1 && info->dwDeviceNumber == i + 1)
            break;
    if (i < n) {
        ret = ERR_HANDLE;
        for (i = 0; i < MAX_HANDLES; i++)
            if (!devices[i].open) {
                memset(&devices[i], 0, sizeof devices[i]);
                devices[i].open = 1;
                *hDevID = HANDLE_BASE + i;
                ret = 0;
                break;
            }
    }
    return done(ret, "cp52c_OpenDevice(%d, bus %d, device %d)", ret ? 0 : *hDevID,
                info->dwBusNumber, info->dwDeviceNumber);
}

int cp52c_CloseDevice(int h)
{
    Device *d = device(h);

    if (d != NULL)
        d->open = 0;
    return done(d == NULL ? ERR_HANDLE : 0, "cp52c_CloseDevice(%d)", h);
}

int cp52c_rMstsW(int h, unsigned short ax, short *data)
{
    Device *d = device(h);
    int ret = check(d, ax);

    if (ret == 0)
        *data = (short)d->running[ax];
    return done(ret, "cp52c_rMstsW(%d, %d, %d)", h, ax, ret ? 0 : *data);
}

int cp52c_rSstsW(int h, unsigned short ax, short *data)
{
    int ret = check(device(h), ax);

    if (ret == 0)
        *data = 0;
    return done(ret, "cp52c_rSstsW(%d, %d, 0)", h, ax);
}

static void command(Device *d, int ax, int cmd)
{
    int c;

    if (cmd >= 80 && cmd <= 83) {
        d->running[ax] = (d->reg[ax][151 - 128] & 0xFF) < 0x40;
        if (!d->running[ax])
            for (c = 163; c <= 166; c++)
                d->reg[ax][c - 128] += d->reg[ax][144 - 128];
    } else if (cmd == 5 || cmd == 73 || cmd == 74) {
        d->running[ax] = 0;
    } else if (cmd == 7) {
        memset(d->running, 0, sizeof d->running);
    }
}

int cp52c_wCmdW(int h, unsigned short ax, unsigned short cmd)
{
    Device *d = device(h);
    int ret = check(d, ax), sel = (cmd >> 8) & 0xF, i;

    if (ret == 0) {
        if (sel == 0)
            command(d, ax, cmd & 0xFF);
        for (i = 0; i < 4; i++)
            if ((sel >> i & 1) && ax + i < AXES)
                command(d, ax + i, cmd & 0xFF);
    }
    return done(ret, "cp52c_wCmdW(%d, %d, 0x%X)", h, ax, cmd);
}

int cp52c_rReg(int h, unsigned short ax, unsigned char code, int *data)
{
    Device *d = device(h);
    int ret = check(d, ax);

    if (ret == 0 && code < 192)
        ret = ERR_CODE;
    if (ret == 0)
        *data = d->reg[ax][code - 192];
    return done(ret, "cp52c_rReg(%d, %d, %d, %d)", h, ax, code, ret ? 0 : *data);
}

int cp52c_wReg(int h, unsigned short ax, unsigned char code, int data)
{
    Device *d = device(h);
    int ret = check(d, ax);

    if (ret == 0 && (code < 128 || code > 191))
        ret = ERR_CODE;
    if (ret == 0) {
        d->reg[ax][code - 128] = data;
        if (code < 144)
            d->reg[ax][code - 112] = data;
    }
    return done(ret, "cp52c_wReg(%d, %d, %d, %d)", h, ax, code, data);
}

int cp52c_rPortB(int h, unsigned char adr, unsigned char *data)
{
    Device *d = device(h);

    if (d != NULL)
        *data = d->port[adr];
    return done(d ? 0 : ERR_HANDLE, "cp52c_rPortB(%d, %d, %d)", h, adr, d ? *data : 0);
}

int cp52c_wPortB(int h, unsigned char adr, unsigned char data)
{
    Device *d = device(h);

    if (d != NULL)
        d->port[adr] = data;
    return done(d ? 0 : ERR_HANDLE, "cp52c_wPortB(%d, %d, %d)", h, adr, data);
}

int cp52c_rPortW(int h, unsigned char adr, unsigned short *data)
{
    Device *d = device(h);

    if (d != NULL)
        *data = (unsigned short)(d->port[adr] | d->port[adr + 1] << 8);
    return done(d ? 0 : ERR_HANDLE, "cp52c_rPortW(%d, %d, %d)", h, adr, d ? *data : 0);
}

int cp52c_wPortW(int h, unsigned char adr, unsigned short data)
{
    Device *d = device(h);

    if (d != NULL) {
        d->port[adr] = data & 0xFF;
        d->port[adr + 1] = data >> 8;
    }
    return done(d ? 0 : ERR_HANDLE, "cp52c_wPortW(%d, %d, %d)", h, adr, data);
}

int cp52c_rBufDW(int h, unsigned short ax, int *data)
{
    Device *d = device(h);
    int ret = check(d, ax);

    if (ret == 0)
        *data = d->dpr[ax];
    return done(ret, "cp52c_rBufDW(%d, %d, %d)", h, ax, ret ? 0 : *data);
}

int cp52c_wBufDW(int h, unsigned short ax, int data)
{
    Device *d = device(h);
    int ret = check(d, ax);

    if (ret == 0)
        d->dpr[ax] = data;
    return done(ret, "cp52c_wBufDW(%d, %d, %d)", h, ax, data);
}
