/* Stand-in for LogonUser of advapi32.dll, the Windows logon (Impersonate calls it). An empty user
 * name is refused; any other account is answered with the current account's token, which for
 * Mono's WindowsIdentity is the user id. */
#include <errno.h>
#include <unistd.h>

int LogonUser(const char *user, const char *domain, const char *password, int type, int provider, void **token)
{
    if (!user || !*user) {
        errno = 87; /* ERROR_INVALID_PARAMETER */
        return 0;
    }
    *token = (void *)(long)getuid();
    return 1;
}
