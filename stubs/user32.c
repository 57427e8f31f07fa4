/* Stand-in for the Windows user32.dll under Mono on Linux (built as libuser32.so beside the
 * program): only the entry points that the lap timer declares and calls. There are no Win32
 * windows here, so no window is found, messages go nowhere and the capture release succeeds. */
typedef struct { int x, y; } POINT;

void *WindowFromPoint(POINT p) { (void)p; return 0; }
int SendMessage(void *hWnd, int msg, int wParam, int lParam) { (void)hWnd; (void)msg; (void)wParam; (void)lParam; return 0; }
int ReleaseCapture(void) { return 1; }
