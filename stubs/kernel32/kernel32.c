/* Stand-in for the Windows kernel32 function GetTempPathA (the XML editor control's temp folder
   for its XSLT check). Mono maps "kernel32" to this library through a <dllmap> in the .config
   of the assembly that declares the call. Gives $TMPDIR (or /tmp) with a trailing slash. */
#include <stdlib.h>
#include <string.h>

unsigned int GetTempPathA(unsigned int nBufferLength, char *lpBuffer)
{
    const char *dir = getenv("TMPDIR");
    size_t len;
    if (dir == NULL || *dir == '\0') dir = "/tmp";
    len = strlen(dir);
    if (dir[len - 1] != '/') len++;
    if (lpBuffer == NULL || len + 1 > nBufferLength) return (unsigned int)(len + 1);
    strcpy(lpBuffer, dir);
    lpBuffer[len - 1] = '/';
    lpBuffer[len] = '\0';
    return (unsigned int)len;
}
