/*
 * Stand-in for the board and its two native libraries, the USB library (USBM_*)
 * and M3069Lcd.dll (ATF_LCD*): one board with a 2-line character LCD, whose
 * display is printed on standard output each time it changes.
 * Built once as libUSBM.so; libM3069Lcd.so is a link to it, so both share one board.
 * LCDSAMPLE_BOARD=unplugged: no board is plugged in; =atf-fail: ATF_LCDAttach fails.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define BOARD_HANDLE 1
#define LINE2 0x40
#define COLUMNS 20

static int opened, ready, attached;
static unsigned char ddram[0x80], address;

static int board_setting(const char *value)
{
    const char *setting = getenv("LCDSAMPLE_BOARD");
    return setting != NULL && strcmp(setting, value) == 0;
}

static int handle_open(int hDev)
{
    return opened && hDev == BOARD_HANDLE;
}

static int lcd_ready(int hDev)
{
    return handle_open(hDev) && attached;
}

static void show_line(int start)
{
    putchar('|');
    for (int i = 0; i < COLUMNS; i++)
        putchar(ddram[start + i] >= 0x20 ? ddram[start + i] : ' ');
    puts("|");
}

static void show(void)
{
    show_line(0);
    show_line(LINE2);
    putchar('\n');
    fflush(stdout);
}

int USBM_Open(void *reserved)
{
    (void)reserved;
    if (opened || board_setting("unplugged"))
        return 0;
    opened = 1;
    ready = 0;
    return BOARD_HANDLE;
}

int USBM_Initialize(int hDev)
{
    if (!handle_open(hDev))
        return 1;
    ready = 1;
    return 0;
}

int USBM_Close(int hDev)
{
    if (!handle_open(hDev))
        return 1;
    opened = 0;
    return 0;
}

int ATF_LCDAttach(int hDev)
{
    if (!handle_open(hDev) || !ready || board_setting("atf-fail"))
        return 1;
    attached = 1;
    return 0;
}

int ATF_LCDDetach(int hDev)
{
    if (!lcd_ready(hDev))
        return 1;
    attached = 0;
    return 0;
}

int ATF_LCDWriteReg(int hDev, unsigned char reg)
{
    if (!lcd_ready(hDev))
        return 1;
    if (reg & 0x80) {           /* set DDRAM address */
        address = reg & 0x7F;
    } else if (reg == 0x02 || reg == 0x03) {    /* home */
        address = 0;
    } else if (reg == 0x01) {   /* clear */
        memset(ddram, ' ', sizeof ddram);
        address = 0;
        show();
    }
    return 0;
}

int ATF_LCDInit(int hDev)
{
    return ATF_LCDWriteReg(hDev, 0x01);
}

int ATF_LCDPuts(int hDev, const char *szData)
{
    if (!lcd_ready(hDev))
        return 1;
    for (; *szData; szData++) {
        ddram[address] = (unsigned char)*szData;
        address = (address + 1) & 0x7F;
    }
    show();
    return 0;
}

int ATF_LCDReadData(int hDev, unsigned char *pData)
{
    if (!lcd_ready(hDev))
        return 1;
    *pData = ddram[address];
    address = (address + 1) & 0x7F;
    return 0;
}
