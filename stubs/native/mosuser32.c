/*
 * Stands in for the user32.dll entry points that Mono lacks on Linux and that the programs
 * reach: FindWindow, FindWindowEx, GetWindow, GetWindowThreadProcessId, GetWindowText,
 * GetWindowTextLength, IsWindowEnabled and SetForegroundWindow (see User32APIUtility.vb).
 * Zalrovan.Mos.Core.dll.config maps user32 here on systems other than Windows; on Windows
 * the real user32.dll is used. Mono maps a whole library, not single entries, so SetWindowPos
 * and SendMessageA, which Mono itself resolves in libMonoSupportW, are passed on to it.
 *
 * The only windows this process has are the program's own, which Mono's Windows Forms keeps
 * to itself. So no window is ever found by a search, a handle has no owner, child or text, and
 * every handle belongs to this process.
 */
#include <stddef.h>
#include <stdint.h>
#include <unistd.h>
#include <dlfcn.h>

typedef void *HWND;

/* No top-level window of another program exists. */
HWND FindWindow(const char *className, const char *windowName)
{
    (void)className;
    (void)windowName;
    return NULL;
}

/* No window of the given class follows childAfter. */
HWND FindWindowEx(HWND parent, HWND childAfter, const char *className, const char *windowName)
{
    (void)parent;
    (void)childAfter;
    (void)className;
    (void)windowName;
    return NULL;
}

/* A window has no owner, child or sibling that a caller could act on. */
HWND GetWindow(HWND hWnd, uint32_t cmd)
{
    (void)hWnd;
    (void)cmd;
    return NULL;
}

/* Every window belongs to this process and was made by its main thread. */
int32_t GetWindowThreadProcessId(HWND hWnd, int32_t *processId)
{
    if (hWnd == NULL) {
        return 0;
    }
    if (processId != NULL) {
        *processId = (int32_t)getpid();
    }
    return (int32_t)getpid();
}

/* A window's caption is not known here, so it reads as empty. */
int32_t GetWindowTextLength(HWND hWnd)
{
    (void)hWnd;
    return 0;
}

int32_t GetWindowText(HWND hWnd, char *text, int32_t maxCount)
{
    (void)hWnd;
    if (text != NULL && maxCount > 0) {
        text[0] = '\0';
    }
    return 0;
}

/* The program's own windows take input. */
int32_t IsWindowEnabled(HWND hWnd)
{
    return hWnd != NULL;
}

/* The program's own window is already the one the user works in. */
int32_t SetForegroundWindow(HWND hWnd)
{
    return hWnd != NULL;
}

/* Looks up an entry of the library in which Mono finds the user32 calls it supports. */
static void *MonoSupportEntry(const char *name)
{
    static void *library = NULL;
    if (library == NULL) {
        library = dlopen("libMonoSupportW.so", RTLD_LAZY);
    }
    return library == NULL ? NULL : dlsym(library, name);
}

int32_t SetWindowPos(HWND hWnd, HWND hWndInsertAfter, int32_t x, int32_t y, int32_t cx, int32_t cy, uint32_t flags)
{
    int32_t (*entry)(HWND, HWND, int32_t, int32_t, int32_t, int32_t, uint32_t) = MonoSupportEntry("SetWindowPos");
    return entry == NULL ? 0 : entry(hWnd, hWndInsertAfter, x, y, cx, cy, flags);
}

intptr_t SendMessageA(HWND hWnd, uint32_t msg, intptr_t wParam, intptr_t lParam)
{
    intptr_t (*entry)(HWND, uint32_t, intptr_t, intptr_t) = MonoSupportEntry("SendMessageA");
    return entry == NULL ? 0 : entry(hWnd, msg, wParam, lParam);
}
