/* Stand-in for dwmapi.dll, which is not on this machine: DwmExtendFrameIntoClientArea writes the
   window handle and the margins it receives to standard output and keeps the last margins, which
   DwmStandInLastMargins hands back. Mono loads it as libdwmapi.so for DllImport("dwmapi.dll"). */
#include <stdio.h>

typedef struct { int left, right, top, bottom; } MARGINS;

static MARGINS last;

int DwmExtendFrameIntoClientArea(void *hwnd, const MARGINS *margins)
{
    last = *margins;
    printf("dwm: window %p glass margins left=%d right=%d top=%d bottom=%d\n",
           hwnd, last.left, last.right, last.top, last.bottom);
    fflush(stdout);
    return 0; /* S_OK */
}

void DwmStandInLastMargins(MARGINS *margins)
{
    *margins = last;
}
