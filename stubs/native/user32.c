/* Stand-in for the user32.dll functions that TitleButton and SysMenuItem call.
 * Under X the window manager owns every window's frame, caption and window menu: a window
 * has no system menu to get (GetSystemMenu gives NULL, as user32 does for a window without
 * one), no item can be appended to a menu that is not there (AppendMenuW fails), and there is
 * no window device context to draw in the caption (GetWindowDC gives NULL, so ReleaseDC has
 * nothing to release). */
#include <stdint.h>
#include <stddef.h>

void *GetSystemMenu(void *hwnd, int bRevert)
{
    (void)hwnd;
    (void)bRevert;
    return NULL;
}

int AppendMenuW(void *hMenu, unsigned int uFlags, uintptr_t uIDNewItem, const uint16_t *lpNewItem)
{
    (void)uFlags;
    (void)uIDNewItem;
    (void)lpNewItem;
    return hMenu != NULL;
}

void *GetWindowDC(void *hwnd)
{
    (void)hwnd;
    return NULL;
}

int ReleaseDC(void *hwnd, void *hdc)
{
    (void)hwnd;
    (void)hdc;
    return 0;
}
