/*
 * Stand-in for the five Windows API functions that Form1 declares from kernel32, advapi32 and
 * user32, which do not exist under Mono. Built with gcc into libkernel32.so, with libadvapi32.so
 * and libuser32.so as links to it, so that the process loads it once and its state is shared.
 * The token's part is done for real on a token of this process; ExitWindowsEx never touches the
 * machine: it refuses unless SeShutdownPrivilege is enabled on the token, and otherwise appends a
 * line with the flags it was given to reboot.log in the current directory.
 */
#include <stdio.h>
#include <string.h>

#define CURRENT_PROCESS (-1)
#define PROCESS_TOKEN 4
#define TOKEN_ADJUST_PRIVILEGES 0x20
#define SE_PRIVILEGE_ENABLED 0x2
#define SE_SHUTDOWN_PRIVILEGE 19

typedef struct { int LowPart; int HighPart; } LUID;
typedef struct { LUID Luid; int Attributes; } LUID_AND_ATTRIBUTES;
typedef struct { int PrivilegeCount; LUID_AND_ATTRIBUTES Privileges[1]; } TOKEN_PRIVILEGES;

static int token_access;
static int shutdown_attributes;

int GetCurrentProcess(void)
{
    return CURRENT_PROCESS;
}

int OpenProcessToken(int process, int access, int *token)
{
    if (process != CURRENT_PROCESS)
        return 0;
    token_access = access;
    *token = PROCESS_TOKEN;
    return 1;
}

int LookupPrivilegeValueA(const char *system, const char *name, LUID *luid)
{
    if ((system && *system) || !name || strcmp(name, "SeShutdownPrivilege") != 0)
        return 0;
    luid->LowPart = SE_SHUTDOWN_PRIVILEGE;
    luid->HighPart = 0;
    return 1;
}

int AdjustTokenPrivileges(int token, int disable_all, TOKEN_PRIVILEGES *new_state, int length,
                          TOKEN_PRIVILEGES *previous, int *return_length)
{
    int i;
    if (token != PROCESS_TOKEN || !(token_access & TOKEN_ADJUST_PRIVILEGES))
        return 0;
    if (previous && length >= (int)sizeof(TOKEN_PRIVILEGES)) {
        previous->PrivilegeCount = 1;
        previous->Privileges[0].Luid.LowPart = SE_SHUTDOWN_PRIVILEGE;
        previous->Privileges[0].Luid.HighPart = 0;
        previous->Privileges[0].Attributes = shutdown_attributes;
    }
    if (return_length)
        *return_length = sizeof(TOKEN_PRIVILEGES);
    if (disable_all) {
        shutdown_attributes = 0;
        return 1;
    }
    for (i = 0; i < new_state->PrivilegeCount; i++)
        if (new_state->Privileges[i].Luid.LowPart == SE_SHUTDOWN_PRIVILEGE &&
            new_state->Privileges[i].Luid.HighPart == 0)
            shutdown_attributes = new_state->Privileges[i].Attributes & SE_PRIVILEGE_ENABLED;
    return 1;
}

int ExitWindowsEx(int flags, int reserved)
{
    FILE *log;
    if (!(shutdown_attributes & SE_PRIVILEGE_ENABLED))
        return 0;
    log = fopen("reboot.log", "a");
    if (!log)
        return 0;
    fprintf(log, "ExitWindowsEx flags %d\n", flags);
    fclose(log);
    return 1;
}
