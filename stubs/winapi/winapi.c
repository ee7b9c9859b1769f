/*
 * Stand-in for the Windows API DLLs that ZalrovanMosMos2021Core declares and that this machine
 * lacks: ntdll (RtlGetVersion), wininet (InternetGetConnectedState) and the user32 functions
 * that Mono does not provide. ZalrovanMosMos2021Core.dll.config, beside the core assembly, maps
 * those DLL names to the library built from this file (libwinapi.so).
 * It answers as a compatibility layer does: the Windows version it stands in for is 10.0, the
 * network state is this machine's, and there are no Office windows here to find.
 */
#include <ifaddrs.h>
#include <net/if.h>
#include <stddef.h>
#include <stdint.h>

/* The head of RTL_OSVERSIONINFOW, which both callers' structures begin with. */
typedef struct {
    uint32_t size, major, minor, build, platform;
} os_version_info;

int32_t RtlGetVersion(os_version_info *info)
{
    info->major = 10;
    info->minor = 0;
    info->platform = 2; /* VER_PLATFORM_WIN32_NT */
    return 0;           /* STATUS_SUCCESS */
}

/* Connected when a network interface other than loopback is up; that is a LAN connection. */
int32_t InternetGetConnectedState(int32_t *flags, int32_t reserved)
{
    struct ifaddrs *list, *entry;
    int32_t connected = 0;
    if (getifaddrs(&list) == 0) {
        for (entry = list; entry != NULL; entry = entry->ifa_next)
            if ((entry->ifa_flags & IFF_UP) && (entry->ifa_flags & IFF_RUNNING) && !(entry->ifa_flags & IFF_LOOPBACK))
                connected = 1;
        freeifaddrs(list);
    }
    *flags = connected ? 0x02 : 0; /* INTERNET_CONNECTION_LAN */
    return connected;
}

/* user32: no window is found, so each call fails as it does for a window that does not exist. */
int32_t GetWindowThreadProcessId(void *window, int32_t *processId)
{
    *processId = 0;
    return 0;
}
void *FindWindowEx(void *parent, void *childAfter, const void *className, const void *title) { return NULL; }
void *GetWindow(void *window, uint32_t command) { return NULL; }
int32_t IsWindowEnabled(void *window) { return 0; }
int32_t GetWindowText(void *window, void *text, int32_t maxCount) { return 0; }
int32_t GetWindowTextLength(void *window) { return 0; }
int32_t PostMessage(void *window, uint32_t message, void *wParam, void *lParam) { return 0; }
int32_t SetWindowLong(void *window, int32_t index, int32_t value) { return 0; }
void *SetWindowLongPtr(void *window, int32_t index, void *value) { return NULL; }
int32_t SetForegroundWindow(void *window) { return 0; }
int32_t BringWindowToTop(void *window) { return 0; }
int32_t SetWindowPos(void *window, void *insertAfter, int32_t x, int32_t y, int32_t cx, int32_t cy, uint32_t flags) { return 0; }
