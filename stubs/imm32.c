/* Stand-in for the Windows imm32.dll under Mono on Linux (built as libimm32.so beside the
 * program): only the entry points that the lap timer declares and calls. There is no Windows
 * input method here, so no input context is given and the calls on it succeed. */
void *ImmGetContext(void *hwnd) { (void)hwnd; return 0; }
int ImmSetOpenStatus(void *himc, int open) { (void)himc; (void)open; return 1; }
int ImmReleaseContext(void *hwnd, void *himc) { (void)hwnd; (void)himc; return 1; }
