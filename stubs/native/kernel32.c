/*
 * Stand-in for kernel32.dll (not the real Windows library): the Win32 calls that RubyStream and
 * ProcessControl P/Invoke, done with POSIX calls so Mono can load it through a dllmap.
 * Handles: pipes are 0x1000 + fd, processes 0x40000000 | pid, snapshots 0x20000000 | slot.
 */
#define _GNU_SOURCE
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <errno.h>
#include <fcntl.h>
#include <dirent.h>
#include <signal.h>
#include <unistd.h>
#include <time.h>
#include <sys/ioctl.h>
#include <sys/wait.h>

#define PIPE_BASE 0x1000
#define PROC_TAG 0x40000000
#define SNAP_TAG 0x20000000
#define WAIT_TIMEOUT 0x102
#define STARTF_USESTDHANDLES 0x100

typedef struct { int32_t nLength; int32_t lpSecurityDescriptor; int32_t bInheritHandle; } SECURITY_ATTRIBUTES;
typedef struct {
    int32_t cb, lpReserved; void *lpDesktop, *lpTitle;
    int32_t dwX, dwY, dwXSize, dwYSize, dwXCountChars, dwYCountChars, dwFillAttribute, dwFlags;
    int16_t wShowWindow, cbReserved2; int32_t lpReserved2;
    intptr_t hStdInput, hStdOutput, hStdError;
} STARTUPINFO;
typedef struct { intptr_t hProcess, hThread; int32_t dwProcessId, dwThreadId; } PROCESS_INFORMATION;
typedef struct {
    int32_t dwSize, cntUsage, th32ProcessID;
    uintptr_t th32DefaultHeapID;
    int32_t th32ModuleID, cntThreads, th32ParentProcessID, pcPriClassBase, dwFlags;
    char szExeFile[260];
} PROCESSENTRY32;

typedef struct { int count, next; PROCESSENTRY32 *entries; } SNAPSHOT;
static SNAPSHOT *snapshots[64];
static int last_error;

static int fail(void) { last_error = errno; return 0; }
static int fd_of(intptr_t h) { return (int)h - PIPE_BASE; }

int GetLastError(void) { return last_error; }

int CreatePipe(intptr_t *hRead, intptr_t *hWrite, SECURITY_ATTRIBUTES *sa, int nSize)
{
    int fds[2];
    if (pipe2(fds, (sa && sa->bInheritHandle) ? 0 : O_CLOEXEC) != 0) return fail();
    *hRead = PIPE_BASE + fds[0];
    *hWrite = PIPE_BASE + fds[1];
    return 1;
}

/* Only HANDLE_FLAG_INHERIT (1) is known: it maps to the absence of close-on-exec. */
int SetHandleInformation(intptr_t h, int mask, int flags)
{
    int fd = fd_of(h), cur = fcntl(fd, F_GETFD);
    if (cur < 0) return fail();
    if (mask & 1) cur = (flags & 1) ? (cur & ~FD_CLOEXEC) : (cur | FD_CLOEXEC);
    return fcntl(fd, F_SETFD, cur) == 0 ? 1 : fail();
}

int PeekNamedPipe(intptr_t h, void *buf, int size, int bytesRead, int *totalAvail, int bytesLeft)
{
    int n = 0;
    if (ioctl(fd_of(h), FIONREAD, &n) != 0) return fail();
    if (totalAvail) *totalAvail = n;
    return 1;
}

int ReadFile(intptr_t h, void *buf, int n, int *read_count, int overlapped)
{
    ssize_t r;
    do r = read(fd_of(h), buf, n); while (r < 0 && errno == EINTR);
    if (r < 0) return fail();
    *read_count = (int)r;
    return 1;
}

int WriteFile(intptr_t h, const void *buf, int n, int *written, int overlapped)
{
    ssize_t r;
    do r = write(fd_of(h), buf, n); while (r < 0 && errno == EINTR);
    if (r < 0) return fail();
    *written = (int)r;
    return 1;
}

/* Starts lpApplicationName with lpCommandLine as its one argument; the std handles come from si. */
int CreateProcess(const char *app, const char *cmdline, int pa, int ta, int inherit, int flags,
                  void *env, const char *cwd, STARTUPINFO *si, PROCESS_INFORMATION *pi)
{
    char *argv[3] = { (char *)app, (char *)cmdline, NULL };
    int report[2], child_errno = 0;
    if (!app || pipe2(report, O_CLOEXEC) != 0) { errno = app ? errno : ENOENT; return fail(); }
    pid_t pid = fork();
    if (pid < 0) { close(report[0]); close(report[1]); return fail(); }
    if (pid == 0) {
        sigset_t none;
        sigemptyset(&none);
        sigprocmask(SIG_SETMASK, &none, NULL);
        signal(SIGPIPE, SIG_DFL);
        if (si && (si->dwFlags & STARTF_USESTDHANDLES)) {
            dup2(fd_of(si->hStdInput), 0);
            dup2(fd_of(si->hStdOutput), 1);
            dup2(fd_of(si->hStdError), 2);
        }
        for (int fd = 3; fd < 1024; fd++) if (fd != report[1]) close(fd);
        if ((cwd && *cwd && chdir(cwd) != 0) || execv(app, argv) != 0) {
            int e = errno;
            if (write(report[1], &e, sizeof e) < 0) _exit(126);
        }
        _exit(127);
    }
    close(report[1]);
    ssize_t got = read(report[0], &child_errno, sizeof child_errno);
    close(report[0]);
    if (got == sizeof child_errno) { waitpid(pid, NULL, 0); errno = child_errno; return fail(); }
    pi->hProcess = PROC_TAG | pid;
    pi->hThread = PROC_TAG | pid;
    pi->dwProcessId = pid;
    pi->dwThreadId = pid;
    return 1;
}

/* A process handle is signalled once its process has ended; INFINITE (-1) waits and reaps it. */
int WaitForSingleObject(intptr_t h, int ms)
{
    pid_t pid = (pid_t)(h & ~PROC_TAG);
    struct timespec step = { 0, 5000000 };
    if (!(h & PROC_TAG)) return -1;
    for (int waited = 0;; waited += 5) {
        siginfo_t info;
        info.si_pid = 0;
        int r = waitid(P_PID, pid, &info, WEXITED | WNOHANG | (ms == -1 ? 0 : WNOWAIT));
        if ((r == 0 && info.si_pid == pid) || (r != 0 && errno == ECHILD)) return 0;
        if (r != 0 && errno != EINTR) return fail() - 1;
        if (ms != -1 && waited >= ms) return WAIT_TIMEOUT;
        nanosleep(&step, NULL);
    }
}

int CloseHandle(intptr_t h)
{
    if ((h & SNAP_TAG) && !(h & PROC_TAG)) {
        int slot = (int)(h & 0xff);
        if (slot >= 64 || !snapshots[slot]) return 0;
        free(snapshots[slot]->entries);
        free(snapshots[slot]);
        snapshots[slot] = NULL;
        return 1;
    }
    if (h & PROC_TAG) return 1;
    if (h >= PIPE_BASE) return close(fd_of(h)) == 0 ? 1 : fail();
    return 0;
}

/* The image name as Windows gives it: argv[0]'s file name, with ".exe" added where it is missing. */
static void image_name(int pid, char *name, size_t size)
{
    char path[64], buf[512] = "";
    snprintf(path, sizeof path, "/proc/%d/cmdline", pid);
    FILE *f = fopen(path, "r");
    size_t n = f ? fread(buf, 1, sizeof buf - 1, f) : 0;
    if (f) fclose(f);
    buf[n] = 0;
    if (n == 0) {
        snprintf(path, sizeof path, "/proc/%d/comm", pid);
        f = fopen(path, "r");
        if (f) { if (!fgets(buf, sizeof buf, f)) buf[0] = 0; fclose(f); }
        buf[strcspn(buf, "\n")] = 0;
    }
    char *base = strrchr(buf, '/');
    base = base ? base + 1 : buf;
    size_t len = strlen(base);
    snprintf(name, size, "%s%s", base, (len > 4 && strcmp(base + len - 4, ".exe") == 0) ? "" : ".exe");
}

intptr_t CreateToolhelp32Snapshot(int flags, int pid_filter)
{
    int slot = 0;
    while (slot < 64 && snapshots[slot]) slot++;
    DIR *proc = opendir("/proc");
    if (slot == 64 || !proc) { if (proc) closedir(proc); return -1; }
    SNAPSHOT *snap = calloc(1, sizeof *snap);
    int cap = 0;
    struct dirent *d;
    while ((d = readdir(proc)) != NULL) {
        int pid = atoi(d->d_name), ppid = 0;
        if (pid <= 0) continue;
        char path[64], stat[512];
        snprintf(path, sizeof path, "/proc/%d/stat", pid);
        FILE *f = fopen(path, "r");
        if (!f) continue;
        size_t n = fread(stat, 1, sizeof stat - 1, f);
        fclose(f);
        stat[n] = 0;
        char *close_paren = strrchr(stat, ')');
        if (!close_paren || sscanf(close_paren + 2, "%*c %d", &ppid) != 1) continue;
        if (snap->count == cap) {
            cap = cap ? cap * 2 : 256;
            snap->entries = realloc(snap->entries, cap * sizeof *snap->entries);
        }
        PROCESSENTRY32 *e = &snap->entries[snap->count++];
        memset(e, 0, sizeof *e);
        e->dwSize = sizeof *e;
        e->th32ProcessID = pid;
        e->th32ParentProcessID = ppid;
        e->cntThreads = 1;
        image_name(pid, e->szExeFile, sizeof e->szExeFile);
    }
    closedir(proc);
    snapshots[slot] = snap;
    return SNAP_TAG | slot;
}

static int next_entry(intptr_t h, PROCESSENTRY32 *pe, int restart)
{
    int slot = (int)(h & 0xff);
    SNAPSHOT *snap = (slot < 64) ? snapshots[slot] : NULL;
    if (!snap) { last_error = 6; return 0; }   /* ERROR_INVALID_HANDLE */
    if (pe->dwSize != sizeof *pe) { last_error = 24; return 0; }   /* ERROR_BAD_LENGTH */
    if (restart) snap->next = 0;
    if (snap->next >= snap->count) { last_error = 18; return 0; }   /* ERROR_NO_MORE_FILES */
    *pe = snap->entries[snap->next++];
    return 1;
}

int Process32First(intptr_t h, PROCESSENTRY32 *pe) { return next_entry(h, pe, 1); }
int Process32Next(intptr_t h, PROCESSENTRY32 *pe) { return next_entry(h, pe, 0); }
