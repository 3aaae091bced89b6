/* Stand-in for advpack.dll's ExtractFiles, the one function vbxCabFile declares (ANSI strings).
 * Extracts the named file of a cabinet into a folder with Debian's cabextract.
 * Returns 0 on success, 1 on failure. Built as libadvpack.so, which Mono loads for "advpack.dll". */
#include <stdio.h>
#include <sys/stat.h>
#include <sys/wait.h>
#include <unistd.h>

int ExtractFiles(const char *cab, const char *dir, int flags, const char *file, int reserved1, int reserved2)
{
    char path[4096];
    struct stat st;
    int status;
    pid_t pid;
    (void)flags; (void)reserved1; (void)reserved2;
    if (!cab || !dir || !file) return 1;
    pid = fork();
    if (pid < 0) return 1;
    if (pid == 0) {
        execlp("cabextract", "cabextract", "-q", "-d", dir, "-F", file, cab, (char *)NULL);
        _exit(127);
    }
    if (waitpid(pid, &status, 0) < 0 || !WIFEXITED(status) || WEXITSTATUS(status) != 0) return 1;
    snprintf(path, sizeof path, "%s/%s", dir, file);
    return stat(path, &st) == 0 ? 0 : 1;
}
