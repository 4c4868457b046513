/* Stand-in for the Windows user32 library, which is not to be had here: the functions that the
 * programs declare from it. Mono draws the windows itself, so window messages sent this way reach
 * no window and return 0, and there is no Windows device context to hand out. */
#include <stdint.h>

intptr_t SendMessage(intptr_t hWnd, int32_t msg, intptr_t wParam, intptr_t lParam) { return 0; }
intptr_t GetDCEx(intptr_t hWnd, intptr_t hrgnClip, int32_t flags) { return 0; }
int32_t ReleaseDC(intptr_t hWnd, intptr_t hDC) { return hDC != 0; }

/* WinHelp is a help viewer: it logs the call to help.log in $STUB_LOGS and succeeds only when the
 * help file exists (a Windows path, so backslashes count as slashes). */
#include <stdio.h>
#include <stdlib.h>
#include <unistd.h>

int32_t WinHelp(int32_t hWndMain, const char *lpszHelp, int32_t uCommand, int32_t dwData)
{
    const char *logs = getenv("STUB_LOGS");
    char path[4096];
    snprintf(path, sizeof path, "%s/help.log", logs ? logs : "/tmp");
    FILE *log = fopen(path, "a");
    if (log) {
        fprintf(log, "WinHelp %s %d %d\n", lpszHelp ? lpszHelp : "", uCommand, dwData);
        fclose(log);
    }
    if (!lpszHelp) return 0;
    snprintf(path, sizeof path, "%s", lpszHelp);
    for (char *c = path; *c; c++) if (*c == '\\') *c = '/';
    return access(path, R_OK) == 0 ? 1 : 0;
}
