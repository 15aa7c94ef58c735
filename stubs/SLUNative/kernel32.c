/* Stand-in for the kernel32 calls of part 011, the subscription licence updater: libkernel32.so beside the
   program, found by name ("kernel32") or through the dllmap in its .config ("kernel32.dll").
   LoadLibraryEx loads a resource file as data (flag 2): it opens the file and hands back the open descriptor as
   the module handle, which the user32 stand-in (LoadString) reads; FreeLibrary closes it. CreateProcess starts
   the program file (its caller gives no command line, folder or environment). Windows paths ("\") are read
   with "/". */
#include <fcntl.h>
#include <spawn.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

extern char **environ;

typedef struct { void *hProcess, *hThread; unsigned dwProcessId, dwThreadId; } PROCESS_INFORMATION;

static char *unix_path(const char *path)
{
    char *s = strdup(path), *c;
    for (c = s; *c; c++)
        if (*c == '\\') *c = '/';
    return s;
}

int LoadLibraryEx(const char *lpLibFileName, int hFile, int dwFlags)
{
    char *path;
    int fd;
    if (lpLibFileName == NULL) return 0;
    path = unix_path(lpLibFileName);
    fd = open(path, O_RDONLY);
    free(path);
    return fd < 0 ? 0 : fd;
}

int FreeLibrary(int hLibModule)
{
    return close(hLibModule) == 0;
}

int CreateProcess(const char *lpApplicationName, const char *lpCommandLine, void *lpProcessAttributes,
                  void *lpThreadAttributes, int bInheritHandles, unsigned dwCreationFlags, void *lpEnvironment,
                  const char *lpCurrentDirectory, void *lpStartupInfo, PROCESS_INFORMATION *lpProcessInformation)
{
    char *path = unix_path(lpApplicationName);
    char *argv[] = { path, NULL };
    pid_t pid;
    int rc = posix_spawn(&pid, path, NULL, NULL, argv, environ);
    free(path);
    if (rc != 0) return 0;
    memset(lpProcessInformation, 0, sizeof *lpProcessInformation);
    lpProcessInformation->dwProcessId = (unsigned)pid;
    return 1;
}
