/* Stand-in for the three kernel32 functions that Form1 declares, for Mono on Linux.
   Mono looks `Lib "kernel32"` up as libkernel32.so beside the .exe: build it with
   gcc -shared -fPIC -o libkernel32.so kernel32.c
   A handle stands for a process ID; memory is read with process_vm_readv(2). */
#define _GNU_SOURCE
#include <signal.h>
#include <stdint.h>
#include <sys/types.h>
#include <sys/uio.h>

#define MAXHANDLES 64
static int handles[MAXHANDLES]; /* handle h holds the process ID in handles[h - 1]; 0 is a free slot */

static int pid_of(int hProcess)
{
    if (hProcess < 1 || hProcess > MAXHANDLES) return 0;
    return handles[hProcess - 1];
}

int OpenProcess(int dwDesiredAccess, int bInheritHandle, int dwProcessID)
{
    (void)dwDesiredAccess; (void)bInheritHandle;
    if (dwProcessID <= 0 || kill(dwProcessID, 0) != 0) return 0;
    for (int i = 0; i < MAXHANDLES; i++)
        if (handles[i] == 0) {
            handles[i] = dwProcessID;
            return i + 1;
        }
    return 0;
}

int CloseHandle(int hObject)
{
    if (pid_of(hObject) == 0) return 0;
    handles[hObject - 1] = 0;
    return 1;
}

int ReadProcessMemory(int hProcess, int lpBaseAddress, void *lpBuffer, int nSize, int *lpNumberOfBytesWritten)
{
    int pid = pid_of(hProcess);
    if (lpNumberOfBytesWritten) *lpNumberOfBytesWritten = 0;
    if (pid == 0 || nSize < 0) return 0;
    struct iovec local = { lpBuffer, (size_t)nSize };
    struct iovec remote = { (void *)(uintptr_t)(uint32_t)lpBaseAddress, (size_t)nSize };
    ssize_t n = process_vm_readv(pid, &local, 1, &remote, 1, 0);
    if (n != nSize) return 0;
    if (lpNumberOfBytesWritten) *lpNumberOfBytesWritten = (int)n;
    return 1;
}
