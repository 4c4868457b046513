/* Stand-in for the Windows kernel32 library, which is not to be had here: the functions that
 * PriviTor declares from it. LoadLibraryA, GetProcAddress and FreeLibrary do the real work with
 * dlopen, dlsym and dlclose; a Windows DLL name such as "kernel32" is looked up as the stand-in
 * lib<name>.so. IsDebuggerPresent tells whether a tracer (a debugger) is attached. */
#include <dlfcn.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>

void *LoadLibraryA(const char *name)
{
    char stand_in[512];
    void *handle = dlopen(name, RTLD_NOW);
    if (handle || !name) return handle;
    snprintf(stand_in, sizeof stand_in, "lib%s", name);
    char *dot = strrchr(stand_in, '.');
    if (dot && strcasecmp(dot, ".dll") == 0) *dot = 0;
    strncat(stand_in, ".so", sizeof stand_in - strlen(stand_in) - 1);
    return dlopen(stand_in, RTLD_NOW);
}

void *GetProcAddress(void *module, const char *name)
{
    return module ? dlsym(module, name) : NULL;
}

int32_t FreeLibrary(void *module)
{
    return module && dlclose(module) == 0;
}

int32_t IsDebuggerPresent(void)
{
    char line[256];
    int tracer = 0;
    FILE *status = fopen("/proc/self/status", "r");
    if (!status) return 0;
    while (fgets(line, sizeof line, status))
        if (sscanf(line, "TracerPid: %d", &tracer) == 1) break;
    fclose(status);
    return tracer != 0;
}
