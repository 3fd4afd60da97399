/* Stand-in for the handheld's coredll.dll (Windows CE drivers): CreateFile, DeviceIoControl, ReadFile and
   CloseHandle for PRT1: (printer), FRC1: (contactless card reader), RFD1: (RFID reader) and SCA1: (scanner),
   and SHGetSpecialFolderPath, as the 001_Lorberia/src classes and 002_TORBEZO/src/SystemLoic.vb call them.
   Settings (environment):
     COREDLL_PRINTER_OUT   file the printer appends its lines to; unset or not writable: status 2 (paper out)
     COREDLL_RFID_TAG      hex bytes a read of RFD1: returns while the tag is in the field (e.g. 02000102030000000000)
     COREDLL_SCAN_BARCODE  text a scan writes to the serial port COREDLL_SCAN_PORT (the device's COM3:)
   The card (FRC1:) is one MIFARE-style card held in memory per process: 16 sectors of 4 blocks, block 3 of each
   sector the trailer (key A, 4 access bytes, key B; all keys FF FF FF FF FF FF at first); keymode 0 = key A,
   other = key B; purses are value blocks; a wrong key gives status 0x1024, any other failure 0x1025. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdarg.h>
#include <fcntl.h>
#include <unistd.h>
#include <sys/stat.h>

enum { PRT = 1, FRC, RFD, SCA };
static const char *aDevName[] = { "", "PRT1:", "FRC1:", "RFD1:", "SCA1:" };
static int aHandle[64];

int CreateFile(const char *sFile, unsigned uAccess, unsigned uShare, unsigned uSecurity, unsigned uCreate,
               unsigned uFlags, int hTemplate)
{
    int iDev, i;
    for (iDev = PRT; iDev <= SCA && strcmp(sFile, aDevName[iDev]) != 0; iDev++)
        ;
    if (iDev > SCA)
        return -1;
    for (i = 1; i < 64; i++)
        if (__sync_bool_compare_and_swap(&aHandle[i], 0, iDev))
            return i;
    return -1;
}

static int PDevice(int hDevice)
{
    return hDevice > 0 && hDevice < 64 ? aHandle[hDevice] : 0;
}

int CloseHandle(int hDevice)
{
    int iDev = PDevice(hDevice);
    return iDev && __sync_bool_compare_and_swap(&aHandle[hDevice], iDev, 0);
}

/* ---- printer ---- */
static int PPrint(const char *sFormat, ...)
{
    const char *sOut = getenv("COREDLL_PRINTER_OUT");
    FILE *oFile = sOut ? fopen(sOut, "a") : NULL;
    va_list oArgs;
    if (!oFile)
        return 2;
    va_start(oArgs, sFormat);
    vfprintf(oFile, sFormat, oArgs);
    va_end(oArgs);
    fputc('\n', oFile);
    fclose(oFile);
    return 1;
}

static int PPrintText(const unsigned short *pText, unsigned uLen, unsigned uHeight)
{
    char *sText = malloc(uLen * 3 + 1), *p = sText;
    unsigned i, c;
    int iStatus;
    for (i = 0; i < uLen; i++) {
        c = pText[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < uLen)
            c = 0x10000 + ((c - 0xD800) << 10) + (pText[++i] - 0xDC00);
        if (c < 0x80)
            *p++ = c;
        else if (c < 0x800)
            *p++ = 0xC0 | c >> 6, *p++ = 0x80 | (c & 0x3F);
        else if (c < 0x10000)
            *p++ = 0xE0 | c >> 12, *p++ = 0x80 | (c >> 6 & 0x3F), *p++ = 0x80 | (c & 0x3F);
        else
            *p++ = 0xF0 | c >> 18, *p++ = 0x80 | (c >> 12 & 0x3F), *p++ = 0x80 | (c >> 6 & 0x3F), *p++ = 0x80 | (c & 0x3F);
    }
    *p = 0;
    iStatus = PPrint("TEXT %u %s", uHeight, sText);
    free(sText);
    return iStatus;
}

/* An image is uIn pixels of RGB565, 384 to a row; each text line shows every 4th pixel of every 8th row. */
static int PPrintImage(const unsigned short *pPixel, unsigned uIn)
{
    unsigned iRows = uIn / 384, y, x, p;
    char sLine[97];
    int iStatus = PPrint("IMAGE 384x%u", iRows);
    for (y = 0; y < iRows && iStatus == 1; y += 8) {
        for (x = 0; x < 96; x++) {
            p = pPixel[y * 384 + x * 4];
            sLine[x] = (p >> 11 & 31) + (p >> 6 & 31) + (p & 31) < 48 ? '#' : '.';
        }
        sLine[96] = 0;
        iStatus = PPrint("%s", sLine);
    }
    return iStatus;
}

static int PPrinter(unsigned uCode, void *pIn, unsigned uIn, unsigned uOutLen)
{
    switch (uCode) {
    case 0x500: return PPrint("GREY %u", uIn);
    case 0x501: return PPrint("STEP %u", uIn);
    case 0x503: return PPrintText(pIn, uIn, uOutLen);
    case 0x504: return PPrint("SPACE %u", uIn);
    case 0x505: return PPrint("LF");
    case 0x506: return PPrint("MARK");
    case 0x507: return PPrintImage(pIn, uIn);
    }
    return 0;
}

/* ---- contactless card ---- */
typedef struct { unsigned char keymode, block, sector, newblock, key[6], newkey[6]; unsigned money; unsigned char subject[16]; } RCDATA;
typedef struct { unsigned char keymode, key[6], count, subject[3584], blocks[256]; } RCMULTI;
typedef struct { unsigned char keymode, key[6], sector, keyA[6], keyB[6], control[4]; } RCPASSWORD;
typedef struct { unsigned char keymode, sector, start, key[6], length, subject[256]; } RCWRITE;

#define EKEY 0x1024
#define EFAIL 0x1025
static unsigned char aCard[64][16];
static const unsigned char aUID[4] = { 0x5A, 0x3C, 0x0E, 0x91 };

static void PCardInit(void)
{
    static const unsigned char aTrailer[16] = { 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0x07, 0x80, 0x69,
                                                0xFF, 0xFF, 0xFF, 0xFF, 0xFF, 0xFF };
    static int bInit;
    int i;
    if (bInit++)
        return;
    memcpy(aCard[0], aUID, 4);
    aCard[0][4] = aUID[0] ^ aUID[1] ^ aUID[2] ^ aUID[3];
    aCard[0][5] = 0x08, aCard[0][6] = 0x04;
    for (i = 3; i < 64; i += 4)
        memcpy(aCard[i], aTrailer, 16);
}

/* The key must open the sector of iBlock. */
static int PAuth(int iBlock, int iKeyMode, const unsigned char *pKey)
{
    if (iBlock < 0 || iBlock > 63)
        return EFAIL;
    return memcmp(aCard[iBlock | 3] + (iKeyMode ? 10 : 0), pKey, 6) ? EKEY : 0;
}

static int PWritable(int iBlock)
{
    return iBlock != 0 && iBlock < 64;
}

static int PGetValue(int iBlock, unsigned *pValue)
{
    unsigned char *b = aCard[iBlock];
    unsigned v, w, x;
    memcpy(&v, b, 4), memcpy(&w, b + 4, 4), memcpy(&x, b + 8, 4);
    *pValue = v;
    return (iBlock & 3) != 3 && iBlock != 0 && v == ~w && v == x && b[12] == b[14] && b[13] == b[15] &&
           b[12] == (unsigned char)~b[13] ? 0 : EFAIL;
}

static void PSetValue(int iBlock, unsigned uValue)
{
    unsigned char *b = aCard[iBlock];
    unsigned w = ~uValue;
    memcpy(b, &uValue, 4), memcpy(b + 4, &w, 4), memcpy(b + 8, &uValue, 4);
    b[12] = b[14] = iBlock, b[13] = b[15] = ~iBlock;
}

static int PCopyOut(unsigned char *pOut, unsigned uOutLen, const void *pFrom, unsigned uLen, int *pCount)
{
    *pCount = uLen < uOutLen ? uLen : uOutLen;
    memcpy(pOut, pFrom, *pCount);
    return 0;
}

static int PCard(unsigned uCode, void *pIn, unsigned char *pOut, unsigned uOutLen, int *pCount)
{
    RCDATA *d = pIn;
    RCMULTI *m = pIn;
    RCPASSWORD *k = pIn;
    RCWRITE *w = pIn;
    unsigned uValue = 0;
    int iErr = 0, i;
    *pCount = 0;
    switch (uCode) {
    case 0x20:
        return PCopyOut(pOut, uOutLen, aUID, 4, pCount);
    case 0x24:
        if ((iErr = PAuth(d->block, d->keymode, d->key)) || (d->block & 3) == 3 || !PWritable(d->block))
            return iErr ? iErr : EFAIL;
        PSetValue(d->block, d->money);
        return 0;
    case 0x25: case 0x26: case 0x27:
        if ((iErr = PAuth(d->block, d->keymode, d->key)) || (iErr = PGetValue(d->block, &uValue)))
            return iErr;
        if (uCode == 0x25)
            return PCopyOut(pOut, uOutLen, &uValue, 4, pCount);
        if (uCode == 0x26 ? uValue + d->money < uValue : d->money > uValue)
            return EFAIL;
        PSetValue(d->block, uCode == 0x26 ? uValue + d->money : uValue - d->money);
        return 0;
    case 0x28:
        if ((iErr = PAuth(d->block, d->keymode, d->key)) || (iErr = PAuth(d->newblock, d->keymode, d->key)) ||
            (iErr = PGetValue(d->block, &uValue)))
            return iErr;
        if ((d->newblock & 3) == 3 || !PWritable(d->newblock))
            return EFAIL;
        PSetValue(d->newblock, uValue);
        return 0;
    case 0x21:
        return (iErr = PAuth(d->block, d->keymode, d->key)) ? iErr : PCopyOut(pOut, uOutLen, aCard[d->block], 16, pCount);
    case 0x23:
        if ((iErr = PAuth(d->block, d->keymode, d->key)) || !PWritable(d->block))
            return iErr ? iErr : EFAIL;
        memcpy(aCard[d->block], d->subject, 16);
        return 0;
    case 0x03:
        return (iErr = PAuth(d->sector * 4, d->keymode, d->key)) ? iErr : PCopyOut(pOut, uOutLen, aCard[d->sector * 4], 48, pCount);
    case 0x05:
        if ((iErr = PAuth(w->sector * 4, w->keymode, w->key)))
            return iErr;
        if (w->start > 2 || w->start * 16 + w->length > 48 || !PWritable(w->sector * 4 + w->start))
            return EFAIL;
        memcpy(aCard[w->sector * 4 + w->start], w->subject, w->length);
        *pCount = w->length;
        return 0;
    case 0x2A:
        if ((iErr = PAuth(k->sector * 4, k->keymode, k->key)))
            return iErr;
        memcpy(aCard[k->sector * 4 + 3], k->keyA, 6);
        memcpy(aCard[k->sector * 4 + 3] + 6, k->control, 4);
        memcpy(aCard[k->sector * 4 + 3] + 10, k->keyB, 6);
        return 0;
    case 0x06: case 0x07:
        for (i = 0; i < m->count; i++)
            if ((iErr = PAuth(m->blocks[i], m->keymode, m->key)) || (uCode == 0x06 && !PWritable(m->blocks[i])))
                return iErr ? iErr : EFAIL;
        for (i = 0; i < m->count; i++)
            if (uCode == 0x06)
                memcpy(aCard[m->blocks[i]], m->subject + i * 16, 16);
            else if ((unsigned)(i + 1) * 16 <= uOutLen)
                memcpy(pOut + i * 16, aCard[m->blocks[i]], 16), *pCount = (i + 1) * 16;
        return 0;
    }
    return EFAIL;
}

/* ---- scanner: a scan sends the barcode over the serial port ---- */
static int PScan(void)
{
    const char *sCode = getenv("COREDLL_SCAN_BARCODE"), *sPort = getenv("COREDLL_SCAN_PORT");
    int iFile = sCode && sPort ? open(sPort, O_WRONLY | O_NOCTTY) : -1, bOk;
    if (iFile == -1)
        return 0;
    bOk = write(iFile, sCode, strlen(sCode)) == (ssize_t)strlen(sCode);
    close(iFile);
    return bOk;
}

int DeviceIoControl(int hDevice, unsigned uCode, void *pIn, unsigned uIn, void *pOut, unsigned uOutLen,
                    int *pReturned, void *pOverlapped)
{
    int iStatus;
    switch (PDevice(hDevice)) {
    case PRT:
        iStatus = PPrinter(uCode, pIn, uIn, uOutLen);
        *pReturned = iStatus;
        return iStatus == 1;
    case FRC:
        PCardInit();
        iStatus = PCard(uCode, pIn, pOut, uOutLen, pReturned);
        if (iStatus)
            *pReturned = iStatus;
        return iStatus == 0;
    case SCA:
        return uCode == 0x502 && PScan();
    }
    return 0;
}

/* The reader answers a read within 200 ms with the tag in its field, if any. */
int ReadFile(int hDevice, unsigned char *pBuf, unsigned uLen, int *pRead, void *pOverlapped)
{
    const char *sTag;
    unsigned uByte;
    *pRead = 0;
    usleep(200000);
    if (PDevice(hDevice) != RFD || !(sTag = getenv("COREDLL_RFID_TAG")))
        return 0;
    while ((unsigned)*pRead < uLen && sscanf(sTag, "%2x", &uByte) == 1) {
        pBuf[(*pRead)++] = uByte;
        sTag += 2;
    }
    return *pRead > 0;
}

/* Folder ids as SystemLoic.CEFolders names them, under $HOME. */
int SHGetSpecialFolderPath(void *hOwner, char *sPath, int iFolder, int bCreate)
{
    static const char *aName[15] = { [0] = "Desktop", [2] = "Programs", [5] = "Personal", [6] = "Favorites",
                                     [7] = "StartUp", [11] = "StartMenu", [14] = "Fonts" };
    const char *sHome = getenv("HOME");
    if (iFolder < 0 || iFolder > 14 || !aName[iFolder] || !sHome)
        return 0;
    snprintf(sPath, 260, "%s/%s", sHome, aName[iFolder]);
    if (bCreate)
        mkdir(sPath, 0755);
    return 1;
}
