/*
 * Stand-in for advapi32.dll's GetUserNameA, which PCLASSB001pub/src/clsTSafe.vb (GetUser) calls through
 *     Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA"
 *         (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
 * Built as libadvapi32.so beside the program (the name Mono probes for "advapi32.dll").
 * Writes the name of the user running the program (effective uid), NUL-terminated, into lpBuffer,
 * sets *nSize to the characters written including the NUL and returns nonzero, as Windows does.
 * If the buffer is too small, *nSize receives the size needed and it returns 0.
 */
#include <pwd.h>
#include <string.h>
#include <unistd.h>
#include <stdlib.h>

#define EXPORT __attribute__((visibility("default")))

EXPORT int GetUserNameA(char *lpBuffer, unsigned int *nSize)
{
    if (nSize == NULL)
        return 0;
    const char *name = NULL;
    struct passwd *pw = getpwuid(geteuid());
    if (pw != NULL && pw->pw_name != NULL)
        name = pw->pw_name;
    if (name == NULL)
        name = getenv("USER");
    if (name == NULL)
        return 0;
    size_t need = strlen(name) + 1;
    if (lpBuffer == NULL || *nSize < need) {
        *nSize = (unsigned int)need;
        return 0;
    }
    memcpy(lpBuffer, name, need);
    *nSize = (unsigned int)need;
    return 1;
}
