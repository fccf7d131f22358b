/* Stand-in for kernel32's GetSystemInfo, which Mono cannot load off Windows (DllNotFoundException).
   The WinProcLog build makes it into libkernel32.so beside the exe, where Mono finds it for
   DllImport("kernel32"). It fills SYSTEM_INFO as frmMain declares it: nine 32-bit fields. */
#include <string.h>
#include <unistd.h>

typedef struct {
    int dwOemID;
    int dwPageSize;
    int lpMinimumApplicationAddress;
    int lpMaximumApplicationAddress;
    int dwActiveProcessorMask;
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
