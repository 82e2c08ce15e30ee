/* Stand-in for Windows' kernel32 on Linux: the two functions that src/ReadProcessMemory.vb declares,
   reading another process's memory through /proc/<pid>/mem. */
#include <fcntl.h>
#include <stdio.h>
#include <unistd.h>

long long OpenProcess(long long dwDesiredAccess, long long bInheritHandle, long long dwProcessId)
{
	char path[32];
	snprintf(path, sizeof path, "/proc/%lld/mem", dwProcessId);
	int fd = open(path, O_RDONLY);
	return fd < 0 ? 0 : fd;
}

long long ReadProcessMemory(long long hProcess, long long lpBaseAddress, unsigned char *lpBuffer, long long nSize, long long *lpNumberOfBytesWritten)
{
	ssize_t n = hProcess > 0 ? pread(hProcess, lpBuffer, nSize, lpBaseAddress) : -1;
	if (n < 0)
		return 0;
	*lpNumberOfBytesWritten = n;
	return 1;
}
