/* Stand-in for the few kernel32 calls that the patcher declares, for Mono on a system that has
   no kernel32.dll. The build makes libkernel32.so beside patcher.exe, where Mono looks for
   "kernel32". The system folder is /usr/lib, the Windows folder /usr/share (its fonts lie in
   /usr/share/fonts). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdint.h>
#include <string.h>
#include <strings.h>
#include <sys/utsname.h>
#include <unistd.h>

static int fill(char *buffer, int size, const char *folder) {
    int length = (int)strlen(folder);
    if (length >= size) return length + 1; /* too small: the size it needs, as Windows answers */
    memcpy(buffer, folder, length + 1);
    return length;
}

int GetSystemDirectoryA(char *buffer, int size) { return fill(buffer, size, "/usr/lib"); }

int GetWindowsDirectoryA(char *buffer, int size) { return fill(buffer, size, "/usr/share"); }

void Sleep(int milliseconds) { usleep((useconds_t)milliseconds * 1000); }

/* This library is the module "kernel32"; any other name is not loaded. */
int GetModuleHandleA(const char *name) {
    return name && (strcasecmp(name, "kernel32") == 0 || strcasecmp(name, "kernel32.dll") == 0);
}

/* Nonzero when this library exports the name. */
int GetProcAddress(int module, const char *name) {
    Dl_info self;
    void *library;
    int found = 0;
    if (!module || !dladdr((void *)GetProcAddress, &self)) return 0;
    library = dlopen(self.dli_fname, RTLD_LAZY | RTLD_NOLOAD);
    if (library) {
        found = dlsym(library, name) != NULL;
        dlclose(library);
    }
    return found;
}

int GetCurrentProcess(void) { return -1; } /* the pseudo-handle of the calling process */

/* True for a 32-bit process on a 64-bit machine. */
int IsWow64Process(int process, int *wow64) {
    struct utsname host;
    (void)process;
    uname(&host);
    *wow64 = sizeof(void *) == 4 && strstr(host.machine, "64") != NULL;
    return 1;
}
