/* Stand-in for DrawingTools.dll, the native DrawingTools add-in: its two exports only say that they ran. */
#include <stdio.h>

int DllRegisterServer(void)
{
    printf("DrawingTools: DllRegisterServer ran\n");
    fflush(stdout);
    return 0;
}

int DllUnregisterServer(void)
{
    printf("DrawingTools: DllUnregisterServer ran\n");
    fflush(stdout);
    return 0;
}
