/*
 * Stand-in for the Windows logging DLL RWA_LogFile that the setting tool declares
 * (RWA_LogFile.vb), built as libRWA_LogFile.so for Mono. Only the two functions the program
 * calls: RWA_LFOpen opens a log with its file count and size limits and options, and
 * RWA_LFPrint appends a time-stamped line, moving full files aside as name.1 ... name.N-1.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/time.h>
#include <time.h>

#define LF_OPEN_ENABLEMILLISECONDS 2
#define MAX_LOGS 16

static struct { char *path; int count_max, size_max, options; } logs[MAX_LOGS];
static int nlogs;

int RWA_LFOpen(const char *name, int count_max, int size_max, int options,
               int pattern, int off_cycle_max, int on_cycle_max)
{
    (void)pattern; (void)off_cycle_max; (void)on_cycle_max;
    if (!name || !*name) return 0;
    char *p = strdup(name);
    for (char *c = p; *c; c++)
        if (*c == '\\') *c = '/';
    for (int i = 0; i < nlogs; i++)             /* a file opened again keeps its handle */
        if (strcmp(logs[i].path, p) == 0) { free(p); return i + 1; }
    if (nlogs >= MAX_LOGS) { free(p); return 0; }
    FILE *f = fopen(p, "ab");
    if (!f) { free(p); return 0; }
    fclose(f);
    logs[nlogs].path = p;
    logs[nlogs].count_max = count_max;
    logs[nlogs].size_max = size_max;
    logs[nlogs].options = options;
    return ++nlogs;
}

static void rotate(const char *path, int count_max)
{
    char from[4096], to[4096];
    if (count_max <= 1) { remove(path); return; }
    for (int i = count_max - 1; i >= 1; i--) {
        if (i == 1) snprintf(from, sizeof from, "%s", path);
        else snprintf(from, sizeof from, "%s.%d", path, i - 1);
        snprintf(to, sizeof to, "%s.%d", path, i);
        rename(from, to);
    }
}

int RWA_LFPrint(int handle, int pattern, int message_id, int flag, const char *text)
{
    (void)pattern; (void)message_id; (void)flag;
    if (handle < 1 || handle > nlogs) return 0;
    char line[8192], stamp[32];
    struct timeval tv;
    gettimeofday(&tv, NULL);
    strftime(stamp, sizeof stamp, "%Y/%m/%d %H:%M:%S", localtime(&tv.tv_sec));
    int n;
    if (logs[handle - 1].options & LF_OPEN_ENABLEMILLISECONDS)
        n = snprintf(line, sizeof line, "%s.%03ld %s\r\n", stamp, (long)(tv.tv_usec / 1000), text ? text : "");
    else
        n = snprintf(line, sizeof line, "%s %s\r\n", stamp, text ? text : "");
    if (n >= (int)sizeof line) n = sizeof line - 1;
    struct stat st;
    const char *path = logs[handle - 1].path;
    if (logs[handle - 1].size_max > 0 && stat(path, &st) == 0 && st.st_size > 0 &&
        st.st_size + n > logs[handle - 1].size_max)
        rotate(path, logs[handle - 1].count_max);
    FILE *f = fopen(path, "ab");
    if (!f) return 0;
    fwrite(line, 1, n, f);
    fclose(f);
    return n;
}
