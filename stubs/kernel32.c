/* Stand-in for kernel32's GetSystemInfo, which Mono cannot load off Windows (DllNotFoundException).
   The WinProcLog build makes it into libkernel32.so beside the exe, where Mono finds it for
   DllImport("kernel32"). It fills SYSTEM_INFO in the Windows layout, where the two addresses and the
   processor mask are pointer-sized. */
#include <stdint.h>
#include <string.h>
#include <unistd.h>

typedef struct {
    int dwOemID;
    int dwPageSize;
    void *lpMinimumApplicationAddress;
    void *lpMaximumApplicationAddress;
    uintptr_t dwActiveProcessorMask;
    int dwNumberOfProcessors;
    int dwProcessorType;
    int dwAllocationGranularity;
    int dwReserved;
} SYSTEM_INFO;

void GetSystemInfo(SYSTEM_INFO *info)
{
    memset(info, 0, sizeof *info);
    info->dwPageSize = (int)sysconf(_SC_PAGESIZE);
    info->dwNumberOfProcessors = (int)sysconf(_SC_NPROCESSORS_ONLN);
}
