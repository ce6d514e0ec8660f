/* Stand-in for the Windows shell's shell32.dll, with only ShellExecuteA (013's Help > web links):
   the file or address goes to the desktop's opener (xdg-open), as the shell's "open" verb does.
   Returns 33 when the opener took it, else SE_ERR_NOASSOC (31), or SE_ERR_FNF (2) for no file. */
#include <spawn.h>
#include <stdint.h>
#include <sys/wait.h>

extern char **environ;

intptr_t ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters,
                       const char *directory, int show)
{
    pid_t pid;
    int status;
    char *argv[] = {"xdg-open", (char *)file, 0};
    if (!file || !*file) return 2;
    if (posix_spawnp(&pid, "xdg-open", 0, 0, argv, environ) != 0) return 31;
    if (waitpid(pid, &status, 0) < 0 || !WIFEXITED(status) || WEXITSTATUS(status) != 0) return 31;
    return 33;
}
