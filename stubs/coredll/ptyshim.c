/* LD_PRELOAD shim for running the scanner under Mono: a pseudo-terminal stands in for the serial port COM3:,
   and it refuses the modem-line ioctls (TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC) that SerialPort.Open makes.
   Here a terminal that refuses them keeps the lines in memory instead. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <unistd.h>
#include <sys/ioctl.h>

int ioctl(int iFile, unsigned long uRequest, ...)
{
    static int (*pIoctl)(int, unsigned long, void *);
    static int iLines;
    int iResult;
    void *pArg;
    va_list oArgs;
    va_start(oArgs, uRequest);
    pArg = va_arg(oArgs, void *);
    va_end(oArgs);
    if (!pIoctl)
        pIoctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    iResult = pIoctl(iFile, uRequest, pArg);
    if (iResult == -1 && (uRequest == TIOCMGET || uRequest == TIOCMSET || uRequest == TIOCMBIS || uRequest == TIOCMBIC) &&
        isatty(iFile)) {
        if (uRequest == TIOCMGET)
            *(int *)pArg = iLines;
        else
            iLines = uRequest == TIOCMSET ? *(int *)pArg : uRequest == TIOCMBIS ? iLines | *(int *)pArg : iLines & ~*(int *)pArg;
        errno = 0;
        return 0;
    }
    return iResult;
}
