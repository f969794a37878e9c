/* Stand-in for the Windows shell32 function ShellExecuteA (the main program opens its licence
   file and its web links with it). Mono maps "shell32.dll" to this library
   through a <dllmap> in the program's .config. Hands the file or URL to the desktop's opener
   (xdg-open, found on PATH) in the background, as the shell does; Windows path separators
   become '/'. Returns a value above 32 when the opener was started, 2 (file not found) for a
   missing file, 31 (no association) when no opener can be started. */
#include <spawn.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <sys/wait.h>

extern char **environ;

int ShellExecuteA(int hwnd, const char *lpOperation, const char *lpFile, const char *lpParameters,
                  const char *lpDirectory, int nShowCmd)
{
    char *file, *p, *argv[3];
    pid_t child, opener;
    int status = 0;
    if (lpFile == NULL || *lpFile == '\0') return 2;
    file = strdup(lpFile);
    if (strstr(file, "://") == NULL) {
        for (p = file; *p; p++) if (*p == '\\') *p = '/';
        if (access(file, F_OK) != 0) { free(file); return 2; }
    }
    argv[0] = "xdg-open"; argv[1] = file; argv[2] = NULL;
    /* The child starts the opener and leaves at once, so the opener runs on without a parent
       waiting for it; its exit code tells whether the opener could be started. */
    child = fork();
    if (child == 0) {
        if (lpDirectory != NULL && *lpDirectory != '\0' && chdir(lpDirectory) != 0) _exit(1);
        _exit(posix_spawnp(&opener, "xdg-open", NULL, NULL, argv, environ) == 0 ? 0 : 1);
    }
    free(file);
    if (child < 0 || waitpid(child, &status, 0) < 0 || !WIFEXITED(status) || WEXITSTATUS(status) != 0)
        return 31;
    return 42;
}
