/* Stand-in for the HTML Help viewer, hhctrl.ocx, which is not to be had here. HtmlHelp logs the
 * call to help.log in $STUB_LOGS and succeeds (a nonzero window) only when the .chm file exists;
 * a "file.chm>window" or "file.chm::/topic" name is checked without the part after it, and
 * backslashes count as slashes, as in the Windows paths the callers build. Both of
 * the program's declarations (a number or an HH_FTS_QUERY by reference as dwData) land here. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

int32_t HtmlHelp(int32_t hWndMain, const char *lpszHelp, int32_t uCommand, intptr_t dwData)
{
    char file[4096], path[4096];
    const char *logs = getenv("STUB_LOGS");
    snprintf(file, sizeof file, "%s", lpszHelp ? lpszHelp : "");
    file[strcspn(file, ">")] = 0;
    for (char *c = file; *c; c++) if (*c == '\\') *c = '/';
    char *topic = strstr(file, "::");
    if (topic) *topic = 0;
    snprintf(path, sizeof path, "%s/help.log", logs ? logs : "/tmp");
    FILE *log = fopen(path, "a");
    if (log) {
        fprintf(log, "HtmlHelp %s %d\n", lpszHelp ? lpszHelp : "", uCommand);
        fclose(log);
    }
    return access(file, R_OK) == 0 ? 1 : 0;
}
