/* Stand-in for ShellExecuteA of Windows' Shell32.dll, through which AiSort's Help menu opens
 * AiSortHelp.chm. Built as libShell32.so beside AiSort.exe. It opens no viewer: it answers as
 * Windows does, above 32 when the file is there and 2 (file not found) when it is not. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

int ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters,
                  const char *directory, int show_cmd)
{
    char path[4096];
    char *p;
    if (!file) return 2;
    if (directory && *directory && file[0] != '/' && file[0] != '\\')
        snprintf(path, sizeof path, "%s/%s", directory, file);
    else
        snprintf(path, sizeof path, "%s", file);
    for (p = path; *p; p++)
        if (*p == '\\') *p = '/';
    return access(path, F_OK) == 0 ? 42 : 2;
}
