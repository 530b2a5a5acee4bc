/* Stand-in for CloseHandle of kernel32.dll (Impersonate closes its logon token with it). The
 * tokens LogonUser answers here are user ids, which hold nothing to release. */
int CloseHandle(void *handle)
{
    return 1;
}
