/* Replacement for the Windows kernel32 and user32 calls of 001 and 002 (not to be had on Linux). Mono maps
 * Lib "kernel32" and Lib "user32" to libkernel32.so through a <dllmap> in the assembly's .config. */
#include <stdint.h>
#include <string.h>
#include <strings.h>
#include <stdio.h>
#include <time.h>
#include <unistd.h>
#include <dlfcn.h>

void Sleep(int32_t ms)
{
    if (ms > 0) usleep((useconds_t)ms * 1000);
}

/* Milliseconds since an arbitrary start; wraps like the Windows counter. */
int32_t GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (int32_t)(uint32_t)((uint64_t)ts.tv_sec * 1000u + (uint64_t)ts.tv_nsec / 1000000u);
}

/* Loads dir\x.dll as dir/libx.so or dir/x.so (Mono hands the path on as UTF-8). Non-zero = loaded. */
int32_t LoadLibraryW(const char *name)
{
    char path[4096], base[4096];
    const char *tries[] = { "%.*slib%s.so", "%.*s%s.so", "%.*s%s" };
    if (!name || strlen(name) >= sizeof(base)) return 0;
    strcpy(base, name);
    for (char *c = base; *c; c++) if (*c == '\\') *c = '/';
    char *slash = strrchr(base, '/');
    int dirLen = slash ? (int)(slash - base + 1) : 0;
    char *file = base + dirLen;
    size_t n = strlen(file);
    if (n > 4 && strcasecmp(file + n - 4, ".dll") == 0) file[n - 4] = 0;
    for (int i = 0; i < 3; i++) {
        snprintf(path, sizeof path, tries[i], dirLen, base, file);
        if (dlopen(path, RTLD_NOW | RTLD_GLOBAL)) return 1;
    }
    return 0;
}

/* user32: Windows Forms on Mono has no window manager call for this; the window is shown anyway. */
int32_t SetForegroundWindow(int32_t hwnd)
{
    (void)hwnd;
    return 1;
}
