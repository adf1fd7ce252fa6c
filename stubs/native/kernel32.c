/* Stand-in for kernel32.dll's SetPriorityClass on Linux (Mono loads libkernel32.so beside the exe
   for DllImport "kernel32.dll"). The handle is taken as the calling process, the only one
   TimeSnapper passes. Background mode is the idle I/O class (Linux lets a process leave it
   again); the priority classes are nice values, which Linux lets an ordinary user raise but not
   lower. Every thread of the process is changed, as Windows changes the whole process.
   Returns 0 on failure, as Windows does. */
#include <dirent.h>
#include <stdlib.h>
#include <sys/resource.h>
#include <sys/syscall.h>
#include <unistd.h>

#define PROCESS_MODE_BACKGROUND_BEGIN 0x100000
#define PROCESS_MODE_BACKGROUND_END 0x200000
#define IOPRIO(cls, level) ((cls) << 13 | (level))

static int background;

/* Applies io (ioprio value, or -1) or nice (if io is -1) to every thread; 1 if all succeeded. */
static int each_thread(int io, int nice)
{
    DIR *d = opendir("/proc/self/task");
    struct dirent *e;
    int ok = d != NULL;
    while (d && (e = readdir(d))) {
        int tid = atoi(e->d_name);
        if (tid <= 0) continue;
        if (io >= 0 ? syscall(SYS_ioprio_set, 1 /* one thread */, tid, io) : setpriority(PRIO_PROCESS, tid, nice)) ok = 0;
    }
    if (d) closedir(d);
    return ok;
}

int SetPriorityClass(void *hProcess, unsigned int priorityClass)
{
    (void)hProcess;
    switch (priorityClass) {
    case PROCESS_MODE_BACKGROUND_BEGIN:
        if (background || !each_thread(IOPRIO(3 /* idle */, 0), 0)) return 0;
        background = 1;
        return 1;
    case PROCESS_MODE_BACKGROUND_END:
        if (!background || !each_thread(IOPRIO(2 /* best effort */, 4), 0)) return 0;
        background = 0;
        return 1;
    case 0x4000: return each_thread(-1, 10);   /* BELOW_NORMAL_PRIORITY_CLASS */
    case 0x20: return each_thread(-1, 0);      /* NORMAL_PRIORITY_CLASS */
    }
    return 0; /* other classes: not used by TimeSnapper */
}
