/* Stand-in for the two clipboard-viewer calls of Windows' user32.dll that Form1 makes
   (SetClipboardViewer in Form1_Load, ChangeClipboardChain in Dispose). It keeps the chain's
   first viewer only: Windows itself is not there to send WM_DRAWCLIPBOARD or WM_CHANGECBCHAIN. */
#include <stdint.h>

static intptr_t first_viewer;

/* Puts the window at the head of the chain and returns the viewer that stood there before it. */
intptr_t SetClipboardViewer(intptr_t window)
{
    intptr_t before = first_viewer;
    first_viewer = window;
    return before;
}

/* Takes the window out of the chain, handing its place to the next one. */
int ChangeClipboardChain(intptr_t window, intptr_t next)
{
    if (first_viewer != window)
        return 0;
    first_viewer = next;
    return 1;
}
