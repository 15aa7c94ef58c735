/* Stand-in for jutil.dll (libjutil.so beside the program, parts 001, 018 and 020): answers a product
   information item (such as "PathName", the install folder) from the setting SE_<ITEM> (SE_PATHNAME), copied
   into the caller's buffer (at most 259 characters). Returns the length copied, 0 when the setting is unset. */
#include <ctype.h>
#include <stdlib.h>
#include <string.h>

int GetCurrentVersionProductInfoString(const char *lpKey, char *lpValue)
{
    char name[128] = "SE_";
    const char *v;
    size_t i, n;
    for (i = 0; lpKey && lpKey[i] && i < sizeof name - 4; i++) name[3 + i] = toupper((unsigned char)lpKey[i]);
    name[3 + i] = 0;
    v = getenv(name);
    if (!v || !lpValue) return 0;
    n = strlen(v) < 259 ? strlen(v) : 259;
    memcpy(lpValue, v, n);
    lpValue[n] = 0;
    return (int)n;
}
