/*
 * Stand-in for Zip32j.dll (the Windows zip DLL that valroNex calls through
 * DllImport("Zip32j.dll")). Built as libZip32j.so and placed beside valroNex.exe,
 * where Mono finds it for that DllImport.
 *
 * int Zip(hWnd, szCmdLine, szOutput, dwSize)
 *   szCmdLine: a zip command line (e.g. -r -q -j -g -P pass "out.zip" "file"),
 *              split into arguments at blanks; double quotes group blanks and are removed.
 *   Runs Debian's Info-ZIP "zip" with those arguments, writes what zip printed
 *   (stdout and stderr) into szOutput, NUL-terminated and cut to dwSize bytes,
 *   and returns zip's exit status (0 = success). hWnd is not used.
 *
 * Build: gcc -shared -fPIC -O2 -o libZip32j.so zip32j.c
 */
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <errno.h>
#include <sys/types.h>
#include <sys/wait.h>

/* Splits the command line into argv (after argv[0] = "zip"). */
static char **split_cmdline(const char *szCmdLine, char **pBuf)
{
    size_t len = strlen(szCmdLine);
    char *buf = malloc(len + 1);
    char **argv = malloc((len / 2 + 3) * sizeof(char *));
    const char *p = szCmdLine;
    char *q = buf;
    int argc = 0;

    argv[argc++] = "zip";
    while (*p) {
        int quoted = 0;
        while (*p == ' ' || *p == '\t') p++;
        if (!*p) break;
        argv[argc++] = q;
        while (*p && (quoted || (*p != ' ' && *p != '\t'))) {
            if (*p == '"') quoted = !quoted;
            else *q++ = *p;
            p++;
        }
        *q++ = '\0';
    }
    argv[argc] = NULL;
    *pBuf = buf;
    return argv;
}

int Zip(void *hWnd, const char *szCmdLine, char *szOutput, unsigned int dwSize)
{
    char *buf;
    char **argv = split_cmdline(szCmdLine, &buf);
    int fd[2];
    pid_t pid;
    char chunk[4096];
    unsigned int used = 0;
    ssize_t n;
    int status;
    int ret;

    (void)hWnd;
    if (dwSize > 0) szOutput[0] = '\0';

    if (pipe(fd) != 0) {
        free(argv); free(buf);
        return -1;
    }
    pid = fork();
    if (pid == 0) {
        dup2(fd[1], 1);
        dup2(fd[1], 2);
        close(fd[0]);
        close(fd[1]);
        execvp("zip", argv);
        write(2, "zip: cannot run\n", 16);
        _exit(127);
    }
    close(fd[1]);
    free(argv); free(buf);
    if (pid < 0) {
        close(fd[0]);
        return -1;
    }

    /* Reads everything zip prints; keeps what fits in szOutput. A read or wait cut
       short by a signal (Mono uses signals) is repeated. */
    while ((n = read(fd[0], chunk, sizeof(chunk))) != 0) {
        if (n < 0) {
            if (errno == EINTR) continue;
            break;
        }
        if (dwSize > 0 && used < dwSize - 1) {
            unsigned int room = dwSize - 1 - used;
            unsigned int take = (unsigned int)n < room ? (unsigned int)n : room;
            memcpy(szOutput + used, chunk, take);
            used += take;
            szOutput[used] = '\0';
        }
    }
    close(fd[0]);

    while (waitpid(pid, &status, 0) != pid) {
        if (errno != EINTR) return -1;
    }
    ret = WIFEXITED(status) ? WEXITSTATUS(status) : -1;
    return ret;
}
