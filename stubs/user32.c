/* Stand-in for the Windows desktop's user32.dll, built into libuser32.so by stubs/desktop.sh.
   It holds only the two functions that CWallpaper declares; each prints what it was asked
   on standard output and returns success. No wallpaper or colour is really set. */
#include <stdio.h>

int SystemParametersInfo(int uAction, int uParam, const char *lpvParam, int fuWinIni)
{
    printf("SystemParametersInfo action %d wallpaper %s\n", uAction, lpvParam);
    fflush(stdout);
    return 1;
}

int SetSysColors(int cElements, const int *lpaElements, const int *lpaRgbValues)
{
    printf("SetSysColors element %d colour 0x%06X\n", *lpaElements, *lpaRgbValues);
    fflush(stdout);
    return 1;
}
