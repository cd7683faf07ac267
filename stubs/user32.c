/* Stand-in for the user32.dll and advapi32.dll entries that FritzBox Monitor calls (Windows API,
 * not to be had under Mono). It shuts nothing down: ExitWindowsEx reports the flags it was asked
 * for on standard error and as a line in ExitWindowsEx.log in the current folder. The window
 * calls leave the windows as they are. src/App.config maps user32 and advapi32 here. */
#include <stdio.h>
#include <string.h>

int ExitWindowsEx(int flags, int reason)
{
    FILE *f = fopen("ExitWindowsEx.log", "a");
    fprintf(stderr, "ExitWindowsEx: flags=%d reason=%d\n", flags, reason);
    if (f) { fprintf(f, "ExitWindowsEx flags=%d\n", flags); fclose(f); }
    return 1;
}

int OpenProcessToken(void *process, int access, void **token)
{
    *token = process;
    return 1;
}

int LookupPrivilegeValueA(const char *host, const char *name, long long *luid)
{
    *luid = 19; /* the LUID that Windows gives SeShutdownPrivilege */
    return 1;
}

int LookupPrivilegeValueW(const void *host, const void *name, long long *luid)
{
    return LookupPrivilegeValueA(NULL, NULL, luid);
}

int AdjustTokenPrivileges(void *token, int disable_all, void *state, int length, void *previous, void *return_length)
{
    return 1;
}

int SetWindowPos(int window, int after, int x, int y, int cx, int cy, unsigned flags)
{
    return 1;
}

int ShowWindow(void *window, int command)
{
    return 1;
}
