/* Stand-in for the Windows TAPI library tapi32.dll (assisted telephony), mapped by
 * PowerDirectoryCommon.dll.config. There is no telephony device here: a call request is
 * appended as one line "number<TAB>application" to the file named by the environment variable
 * TAPI32_STUB_LOG (standard error when unset), and reported as accepted (0). */
#include <stdio.h>
#include <stdlib.h>

int tapiRequestMakeCall(const char *dest, const char *app, const char *called, const char *comment)
{
    const char *path = getenv("TAPI32_STUB_LOG");
    FILE *f = path ? fopen(path, "a") : stderr;
    if (!f) return -1;
    fprintf(f, "%s\t%s\n", dest ? dest : "", app ? app : "");
    if (f != stderr) fclose(f);
    return 0;
}
