/*
 * Stand-in for cmd.exe (not the Windows shell), named by the comspec variable. It runs the command
 * line after /C (or /S /C) as cmd does: the outer quotes stripped, backslashes taken as path
 * separators. The command runs as this process's own child, through /bin/sh, and its exit code is
 * returned. The line may come as one argument (CreateProcess) or split into words (Process.Start).
 * Mono's splitting drops the backslashes outside quotes ("dir\SyntaxCheck\a" arrives as
 * "dirSyntaxChecka"), so in that case a path that does not exist gets its separators put back
 * where existing folders make it a path that does.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>
#include <sys/stat.h>
#include <sys/wait.h>

/* Finds the existing path that rest spells below dir when separators are put back. */
static int repair(char *out, size_t size, const char *dir, const char *rest)
{
    if (!*rest) { snprintf(out, size, "%s", dir); return 1; }
    const char *slash = strchr(rest, '/');
    size_t len = slash ? (size_t)(slash - rest) : strlen(rest);
    for (size_t k = len; k > 0; k--) {
        char path[4096];
        struct stat st;
        snprintf(path, sizeof path, "%s/%.*s", dir, (int)k, rest);
        if (stat(path, &st) != 0) continue;
        if (k == len ? repair(out, size, path, slash ? slash + 1 : "")
                     : (S_ISDIR(st.st_mode) && repair(out, size, path, rest + k))) return 1;
    }
    return 0;
}

int main(int argc, char **argv)
{
    size_t size = 8;
    for (int i = 1; i < argc; i++) size += strlen(argv[i]) + 1;
    char *all = calloc(1, size), *line = NULL;
    for (int i = 1; i < argc; i++) { strcat(all, argv[i]); if (i + 1 < argc) strcat(all, " "); }

    /* the switches come first; the command follows /C */
    for (char *p = all; *p; ) {
        while (*p == ' ') p++;
        if (p[0] != '/') break;
        if ((p[1] == 'C' || p[1] == 'c') && (p[2] == ' ' || p[2] == 0)) { line = p + 2; break; }
        while (*p && *p != ' ') p++;
    }
    if (!line) { fprintf(stderr, "cmd: no /C command\n"); return 1; }
    while (*line == ' ') line++;
    if (*line == '"') {
        char *last = strrchr(line, '"');
        if (last != line) memmove(last, last + 1, strlen(last));
        line++;
    }
    for (char *p = line; *p; p++) if (*p == '\\') *p = '/';

    char *script = calloc(1, strlen(line) * 2 + 4096);
    strcpy(script, "exec");
    for (char *word = strtok(line, " "); word; word = strtok(NULL, " ")) {
        char fixed[4096];
        struct stat st;
        strcat(script, " ");
        if (argc > 2 && word[0] == '/' && stat(word, &st) != 0 && repair(fixed, sizeof fixed, "", word + 1))
            word = fixed;
        strcat(script, word);
    }
    pid_t pid = fork();
    if (pid == 0) {
        execl("/bin/sh", "sh", "-c", script, (char *)NULL);
        _exit(127);
    }
    /* the command holds the standard handles now; a reader sees their end when the command closes them */
    close(0);
    close(1);
    close(2);
    int status = 0;
    if (pid < 0 || waitpid(pid, &status, 0) < 0) return 1;
    return WIFEXITED(status) ? WEXITSTATUS(status) : 128 + WTERMSIG(status);
}
