/* Stand-in for the handheld's shell libraries coredll.dll and aygshell.dll, which these machines
   lack. It holds the four functions that Utils declares, with the same signatures. There is no
   handheld taskbar window here, so FindWindow finds none and returns 0; the others report
   success. The build compiles this file into libcoredll.so and libaygshell.so beside WhereIs.exe,
   where Mono finds them for "coredll.dll" and "aygshell.dll". */
#include <stddef.h>

void *FindWindow(const char *lpClassName, const char *lpWindowName) { return NULL; }

int EnableWindow(void *hwnd, int bEnable) { return 1; }

void *GetForegroundWindow(void) { return NULL; }

int SHFullScreen(void *hwndRequester, int dwState) { return 1; }
