/*
 * The start under Mono: a native CursorAssist that runs CursorAssist.exe beside it through
 * the Mono runtime. Mono names another process by its executable, so only a process started
 * this way is seen as CursorAssist by the duplicate-start check in MainForm's Load.
 */
#include <limits.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

int mono_main(int argc, char *argv[]);

int main(int argc, char **argv)
{
    char path[PATH_MAX];
    ssize_t n = readlink("/proc/self/exe", path, sizeof path - 5);
    char **args = calloc(argc + 2, sizeof *args);
    if (n < 0 || !args)
        return 1;
    strcpy(path + n, ".exe");
    args[0] = argv[0];
    args[1] = path;
    memcpy(args + 2, argv + 1, (argc - 1) * sizeof *args);
    return mono_main(argc + 1, args);
}
