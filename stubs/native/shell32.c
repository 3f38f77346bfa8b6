/* Stand-in for Windows' shell32.dll (SHGetFolderPathA only), built by the build as libshell32.so.
   Every folder asked for is the Common Documents folder of this machine: $COMMON_DOCUMENTS,
   else $HOME/Documents. The folder is created if missing. Returns 0 (S_OK). */
#include <stdlib.h>
#include <string.h>
#include <stdio.h>
#include <sys/stat.h>

int SHGetFolderPathA(void *hwnd, int folder, void *token, int flags, char *path)
{
    const char *dir = getenv("COMMON_DOCUMENTS");
    char buf[260];
    if (dir == NULL || *dir == 0) {
        snprintf(buf, sizeof buf, "%s/Documents", getenv("HOME") ? getenv("HOME") : "/tmp");
        dir = buf;
    }
    mkdir(dir, 0777);
    strncpy(path, dir, 259);
    path[259] = 0;
    return 0;
}
