/* Stand-in for coredll.dll, the Windows CE device's system library; the device is not rebuilt here.
   CreateProcess only prints what the device would be asked to start, and answers success. */
#include <stdio.h>

int CreateProcess(const char *imageName, const char *cmdLine, void *lpProcessAttributes, void *lpThreadAttributes,
                  int boolInheritHandles, int dwCreationFlags, void *lpEnvironment, void *lpCurrentDir,
                  unsigned char *si, void *pi)
{
    printf("CreateProcess %s %s\n", imageName, cmdLine);
    fflush(stdout);
    return 1;
}
