/*
 * Stand-in for kernel32.dll CreateMutex / GetLastError / CloseHandle (built as libkernel32.so).
 * Not the Windows API: a named mutex is an exclusive lock on a file in /tmp, held while the
 * handle is open (the system drops it when the process ends). When another process holds the
 * name, CreateMutex still returns a handle and GetLastError gives ERROR_ALREADY_EXISTS (183).
 * RtlMoveMemory (CopyMemory) comes from Mono itself (mapped in the dll.config files).
 */
#include <fcntl.h>
#include <stdint.h>
#include <stdio.h>
#include <sys/file.h>
#include <unistd.h>

#define ERROR_ALREADY_EXISTS 183

static __thread int last_error;

intptr_t CreateMutex(void *attr, int own, const char *name)
{
    char path[512];
    (void)attr; (void)own;
    last_error = 0;
    if (name == NULL) return 0;
    snprintf(path, sizeof path, "/tmp/%s.lock", name);
    int fd = open(path, O_RDWR | O_CREAT | O_CLOEXEC, 0666);
    if (fd < 0) return 0;
    if (flock(fd, LOCK_EX | LOCK_NB) != 0) last_error = ERROR_ALREADY_EXISTS;
    return (intptr_t)fd + 1;
}

intptr_t CreateMutexA(void *attr, int own, const char *name)
{
    return CreateMutex(attr, own, name);
}

int GetLastError(void)
{
    return last_error;
}

int CloseHandle(intptr_t h)
{
    if (h <= 0) return 0;
    return close((int)(h - 1)) == 0;
}
