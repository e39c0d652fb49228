/*
 * Stand-in for the Windows mpr function that the product declares (DllImport "mpr.dll"):
 * WNetGetConnection, which names the network share a drive letter is mapped to. Linux maps no
 * drive letters to shares, so a drive name ("X:") is answered as Windows answers an unmapped
 * one (ERROR_NOT_CONNECTED) and any other name as no device (ERROR_BAD_DEVICE). The build makes
 * it with gcc as libmpr.so beside the assembly.
 */
#include <stdint.h>

#define ERROR_BAD_DEVICE 1200
#define ERROR_NOT_CONNECTED 2250

/* Names arrive as UTF-16, as the Unicode declaration sends them. */
unsigned WNetGetConnection(const uint16_t *local, uint16_t *remote, unsigned *length)
{
    (void)remote;
    (void)length;
    if (local && ((local[0] | 32) >= 'a' && (local[0] | 32) <= 'z') && local[1] == ':' && local[2] == 0)
        return ERROR_NOT_CONNECTED;
    return ERROR_BAD_DEVICE;
}
