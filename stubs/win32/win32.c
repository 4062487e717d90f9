/*
 * Stands in for the Windows DLL functions that EmailNotes and CyteLor declare and reach
 * (user32: MessageBoxA, GetForegroundWindow, SetForegroundWindow, FindWindowA, SetWindowPos;
 * kernel32: GetTempPathA, GetVolumeInformationA; shell32: ShellExecuteA, SHGetFolderPath).
 * Built into libwin32.so; the <dllmap> entries of EmailNotes.dll.config and CyteLor.dll.config
 * send those DLL names here under Mono. No windows of Windows exist here: MessageBoxA shows its box
 * through the handler the Outlook stand-in program sets (SetMessageBoxHandler).
 */
#include <pthread.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/statvfs.h>
#include <sys/wait.h>

extern char **environ;

#define IDOK 1
#define SE_ERR_NOASSOC 31
#define CSIDL_WINDOWS 0x24
#define E_INVALIDARG 0x80070057

/* Shows the box and answers the button pressed (IDOK 1 .. IDNO 7); the Outlook stand-in program sets it. */
static int (*messageBoxHandler)(const char *text, const char *caption, unsigned type);

void SetMessageBoxHandler(int (*handler)(const char *, const char *, unsigned)) { messageBoxHandler = handler; }

/* Without a handler (no window program, e.g. the tests) the box goes to standard error, answered IDOK. */
long MessageBoxA(void *hwnd, const char *text, const char *caption, unsigned type)
{
    if (messageBoxHandler) return messageBoxHandler(text, caption, type);
    fprintf(stderr, "MessageBoxA: %s: %s\n", caption ? caption : "", text ? text : "");
    return IDOK;
}

void *GetForegroundWindow(void) { return 0; }
long SetForegroundWindow(void *hwnd) { return 0; }
void *FindWindowA(const char *cls, const char *title) { return 0; }
long SetWindowPos(void *hwnd, void *after, long x, long y, long cx, long cy, long flags) { return 0; }

/* The temp folder with a trailing separator; the needed size when the buffer is too small. */
long GetTempPathA(unsigned size, char *buf)
{
    const char *dir = getenv("TMPDIR");
    size_t n;
    if (!dir || !*dir) dir = "/tmp";
    n = strlen(dir);
    if (dir[n - 1] != '/') n++;
    if (n + 1 > size) return n + 1;
    strcpy(buf, dir);
    buf[n - 1] = '/';
    buf[n] = 0;
    return n;
}

/* The serial number is the id of the file system holding root. */
int GetVolumeInformationA(const char *root, char *name, unsigned nameSize, unsigned *serial,
                          unsigned *maxLen, unsigned *flags, char *fsName, unsigned fsNameSize)
{
    struct statvfs st;
    if (statvfs(root, &st) != 0) return 0;
    if (name && nameSize) *name = 0;
    if (fsName && fsNameSize) *fsName = 0;
    if (serial) *serial = (unsigned)st.f_fsid;
    if (maxLen) *maxLen = st.f_namemax;
    if (flags) *flags = 0;
    return 1;
}

long SHGetFolderPath(void *hwnd, int csidl, void *token, unsigned flags, char *path)
{
    if ((csidl & 0xFF) != CSIDL_WINDOWS) return E_INVALIDARG;
    strcpy(path, "/");
    return 0;
}

static void *reap(void *pid)
{
    waitpid((pid_t)(intptr_t)pid, 0, 0);
    return 0;
}

/* Hands the file or URL to xdg-open; above 32 is success, as on Windows. */
long ShellExecuteA(void *hwnd, const char *op, const char *file, const char *params,
                   const char *dir, int show)
{
    char *argv[] = { "xdg-open", (char *)file, 0 };
    pid_t pid;
    pthread_t t;
    int rc = posix_spawnp(&pid, "xdg-open", 0, 0, argv, environ);
    fprintf(stderr, "ShellExecuteA: %s %s: %s\n", op ? op : "", file ? file : "",
            rc ? strerror(rc) : "xdg-open");
    if (rc) return SE_ERR_NOASSOC;
    if (pthread_create(&t, 0, reap, (void *)(intptr_t)pid) == 0) pthread_detach(t);
    return 33;
}
