/* Stand-in for sestartup.dll (libsestartup.so through the dllmap of parts 001, 018 and 020): the CAD system's
   data are its install folder, named by the setting SE_PATHNAME; returns 1 when it is set, 0 when not. */
#include <stdlib.h>

short JInitializeSEData(void)
{
    return getenv("SE_PATHNAME") != NULL;
}
