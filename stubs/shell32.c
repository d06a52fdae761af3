/* Stand-in for Windows' shell32.dll, which this machine doesn't have: Mono finds it as
   libshell32.so on LD_LIBRARY_PATH. ShellExecute's "open" hands the file to the desktop's opener,
   xdg-open, and doesn't wait for it. */
#include <spawn.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

extern char **environ;

#define SE_ERR_NOASSOC 31

int ShellExecute(int hwnd, const char *operation, const char *file, const char *parameters,
                 const char *directory, int show)
{
    char *argv[] = { "xdg-open", (char *)file, NULL };
    pid_t child, opener;
    int status;

    if (!operation || strcmp(operation, "open") != 0)
        return SE_ERR_NOASSOC;
    /* A child starts the opener and exits at once, so the opener runs on without anyone waiting
       for it, and its exit status tells whether the opener started. */
    child = fork();
    if (child == 0)
        _exit(posix_spawnp(&opener, "xdg-open", NULL, NULL, argv, environ) == 0 ? 0 : 1);
    if (child < 0 || waitpid(child, &status, 0) != child || !WIFEXITED(status) || WEXITSTATUS(status) != 0)
        return SE_ERR_NOASSOC;
    return 33;
}
