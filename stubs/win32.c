/* Stand-in for the Windows API calls that frmMain makes to work out the map scale, which Mono's
   gdi32 (libgdiplus) lacks: GetWindowDC and ReleaseDC (user32) and GetDeviceCaps (gdi32). The
   screen is taken as the usual 96 dots per inch. Mapped in by <dllmap> entries in the program's
   App.config. */

#define LOGPIXELSX 88
#define LOGPIXELSY 90

int GetWindowDC(int hwnd)
{
    return 1;
}

int ReleaseDC(int hwnd, int hdc)
{
    return 1;
}

int GetDeviceCaps(int hdc, int index)
{
    return (index == LOGPIXELSX || index == LOGPIXELSY) ? 96 : 0;
}
