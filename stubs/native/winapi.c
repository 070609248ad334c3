/* Stand-in for the Windows DLL functions that 003_IIFImporter and 005_BRIRORO declare and call
 * (kernel32 Sleep, shell32 ShellExecuteA, user32 SetWindowPos), for Mono on Linux, which reaches
 * this library through the <dllmap> entries in the program's .config. */
#define _GNU_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/wait.h>
#include <time.h>
#include <unistd.h>

/* Waits the given number of milliseconds. */
void Sleep(int dwMilliseconds)
{
    struct timespec left;
    if (dwMilliseconds <= 0) return;
    left.tv_sec = dwMilliseconds / 1000;
    left.tv_nsec = (long)(dwMilliseconds % 1000) * 1000000L;
    while (nanosleep(&left, &left) == -1 && errno == EINTR) {
    }
}

#define SE_ERR_FNF 2      /* the file was not found */
#define SE_ERR_NOASSOC 31 /* no program to open it with */
#define SE_OPENED 42      /* above 32: opened */

/* Opens a file or web page with the desktop's program for it (xdg-open), in the background, for
 * the verb "open" or none. Returns a value above 32 when the opener was started, else an error
 * number as Windows gives. A Windows path with backslashes is tried with slashes. */
int ShellExecuteA(int hwnd, const char *lpOperation, const char *lpFile, const char *lpParameters,
                  const char *lpDirectory, int nShowCmd)
{
    char *file;
    int fds[2], err = 0;
    pid_t child;
    ssize_t got;

    (void)hwnd; (void)lpParameters; (void)nShowCmd;
    if (lpFile == NULL || *lpFile == '\0') return SE_ERR_FNF;
    if (lpOperation != NULL && *lpOperation != '\0' && strcasecmp(lpOperation, "open") != 0) return SE_ERR_NOASSOC;

    file = strdup(lpFile);
    if (strstr(file, "://") == NULL && access(file, F_OK) != 0) {
        char *p;
        for (p = file; *p; p++) if (*p == '\\') *p = '/';
        if (access(file, F_OK) != 0) { free(file); return SE_ERR_FNF; }
    }

    /* The opener runs as a grandchild, so nothing waits on it; the pipe closes on a good exec
     * and carries errno on a failed one. */
    if (pipe2(fds, O_CLOEXEC) != 0) { free(file); return SE_ERR_NOASSOC; }
    child = fork();
    if (child == 0) {
        if (fork() == 0) {
            setsid();
            if (lpDirectory != NULL && *lpDirectory != '\0') (void)chdir(lpDirectory);
            execlp("xdg-open", "xdg-open", file, (char *)NULL);
            err = errno;
            (void)write(fds[1], &err, sizeof err);
            _exit(127);
        }
        _exit(0);
    }
    close(fds[1]);
    if (child > 0) waitpid(child, NULL, 0);
    got = child > 0 ? read(fds[0], &err, sizeof err) : 1;
    close(fds[0]);
    free(file);
    return got == 0 ? SE_OPENED : SE_ERR_NOASSOC;
}

/* Window order and place are left to the X window manager; the call succeeds. */
int SetWindowPos(int hwnd, int hWndInsertAfter, int x, int y, int cx, int cy, int wFlags)
{
    (void)hwnd; (void)hWndInsertAfter; (void)x; (void)y; (void)cx; (void)cy; (void)wFlags;
    return 1;
}
