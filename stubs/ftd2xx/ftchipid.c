/*
 * Stand-in for FTDI's FTChipID library (libftchipid.so), which reads the unique chip ID of an
 * FT232R/FT245R. It is not FTDI's library: it asks the D2XX stand-in (ftd2xx.c) which device the
 * handle belongs to and returns the chip ID that FTD2XX_DEVICES gives that device in its fifth
 * field (hex), e.g. "RG900A01|RG900 Reader|0403:A629|/dev/pts/3|1A2B3C4D". A device without one
 * has no chip ID to read (FTID_IO_ERROR). FTID status codes 0-5 have the FT_STATUS meanings.
 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

typedef uint32_t DWORD;
enum { FTID_SUCCESS, FTID_INVALID_HANDLE, FTID_DEVICE_NOT_FOUND, FTID_DEVICE_NOT_OPENED, FTID_IO_ERROR };

DWORD FT_GetDeviceInfo(void *h, DWORD *type, DWORD *id, char *serial, char *desc, void *dummy);

DWORD FTID_GetChipIDFromHandle(void *h, DWORD *chipid)
{
    DWORD type, id, st;
    char serial[16], desc[64];
    if ((st = FT_GetDeviceInfo(h, &type, &id, serial, desc, NULL)) != 0) return st;
    size_t n = strlen(serial);
    for (const char *e = getenv("FTD2XX_DEVICES"); e && *e; e += strcspn(e, ";"), e += *e == ';') {
        if (strncmp(e, serial, n) || e[n] != '|') continue;
        const char *f = e;
        for (int k = 0; k < 4 && f; k++) {                 /* skip to the fifth field */
            f = strpbrk(f, "|;");
            f = f && *f == '|' ? f + 1 : NULL;
        }
        if (!f || !*f || *f == ';') return FTID_IO_ERROR;
        *chipid = (DWORD)strtoul(f, NULL, 16);
        return FTID_SUCCESS;
    }
    return FTID_DEVICE_NOT_FOUND;
}
