/* Stand-in for the kernel32 environment calls of parts 001, 018 and 020 (libkernel32.so beside the program):
   GetEnvironmentVariableA and SetEnvironmentVariableA over the process environment. */
#include <stdlib.h>
#include <string.h>

int GetEnvironmentVariableA(const char *lpName, char *lpBuffer, int nSize)
{
    const char *v = getenv(lpName);
    int n;
    if (!v) return 0;
    n = (int)strlen(v);
    if (n + 1 > nSize) return n + 1;
    memcpy(lpBuffer, v, n + 1);
    return n;
}

int SetEnvironmentVariableA(const char *lpName, const char *lpValue)
{
    return (lpValue ? setenv(lpName, lpValue, 1) : unsetenv(lpName)) == 0;
}
