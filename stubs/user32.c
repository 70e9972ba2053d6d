/* Stand-in for the Windows DLL user32, built into libuser32.so: only the four functions that
 * MainForm declares, in the argument and result types of its Declare lines. It keeps the window
 * last brought to the front and gives it back; keybd_event writes each key event to stderr. */
#include <stdint.h>
#include <stdio.h>

static int32_t foreground;

int32_t GetForegroundWindow(void) { return foreground; }

int32_t SetForegroundWindow(int32_t hWnd) { foreground = hWnd; return 1; }

int32_t BringWindowToTop(int32_t hWnd) { foreground = hWnd; return 1; }

int32_t keybd_event(uint8_t bVk, uint8_t bScan, int32_t dwFlags, int32_t dwExtraInfo) {
    fprintf(stderr, "keybd_event: key 0x%02X %s\n", bVk, (dwFlags & 2) ? "up" : "down");
    fflush(stderr);
    return 0;
}
