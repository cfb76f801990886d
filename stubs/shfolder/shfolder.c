/* Stand-in for the Windows shfolder.dll: SHGetFolderPathA only. There are no Windows system
   folders here, so the user's home folder (HOME) stands for every asked CSIDL. Mono loads this
   as libshfolder.so beside the exe for the name "shfolder.dll". */
#include <stdlib.h>
#include <string.h>

#define MAX_PATH 260
#define E_FAIL 0x80004005

int SHGetFolderPathA(int hwndOwner, int nFolder, int hToken, int dwFlags, char *pszPath)
{
    const char *home = getenv("HOME");
    (void)hwndOwner; (void)nFolder; (void)hToken; (void)dwFlags;
    if (home == NULL || *home == '\0' || strlen(home) >= MAX_PATH || pszPath == NULL)
        return (int)E_FAIL;
    strcpy(pszPath, home);
    return 0;
}
