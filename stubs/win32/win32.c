/* Stand-in for the Windows DLLs that SkinLayer declares: user32.dll, gdi32.dll and Msimg32.dll.
   Windows' own renderer can't be had here, so each function draws nothing and reports success.
   Built as libuser32.so, libgdi32.so and libMsimg32.so (see README.md). */
typedef void *HANDLE;

HANDLE GetDC(HANDLE hwnd) { return (HANDLE)1; }
int ReleaseDC(HANDLE hwnd, HANDLE hdc) { return 1; }
int UpdateLayeredWindow() { return 1; }
HANDLE CreateCompatibleDC(HANDLE hdc) { return (HANDLE)1; }
int DeleteDC(HANDLE hdc) { return 1; }
HANDLE SelectObject(HANDLE hdc, HANDLE obj) { return obj; }
int DeleteObject(HANDLE obj) { return 1; }
int AlphaBlend() { return 1; }
