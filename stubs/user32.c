/* Stand-in for the Windows user32 functions that the main program (003_MP3loaderSpace) declares, built as libUser32.so for Mono.
   frmTransfer.lblDo_MouseMove calls them to drag its borderless window; here the window system is the
   host's, so both calls simply return. */
int ReleaseCapture(void) { return 1; }

int SendMessageA(int hwnd, int msg, int wParam, int *lParam) { return 0; }
