/* Stand-in for the Windows DLLs user32, shell32 and kernel32 under Mono: each function the
 * plug-in declares and calls has an entry point here that calls the managed function the host
 * registered at start in a table of function pointers (Win32.vb does the work over Windows
 * Forms); Mono looks an entry point up only when it is called, so one declared but never called
 * needs none. The plug-in's dllmap file ("AutoCAD DuoTab for 2006.dll.config") maps the DLL
 * names to this library. */

typedef struct { int left, top, right, bottom; } RECT;
typedef struct { int x, y; } POINT;

static void *fn[40];
void shim_register(int index, void *f) { fn[index] = f; }

#define F(i, ret, ...) ((ret (*)(__VA_ARGS__))fn[i])

void *GetParent(void *h) { return F(0, void *, void *)(h); }
void *SetParent(void *c, void *p) { return F(1, void *, void *, void *)(c, p); }
int GetWindowRect(void *h, RECT *r) { return F(2, int, void *, RECT *)(h, r); }
int GetClientRect(void *h, RECT *r) { return F(3, int, void *, RECT *)(h, r); }
int ClientToScreen(void *h, POINT *p) { return F(4, int, void *, POINT *)(h, p); }
int SetWindowPos(void *h, int after, int x, int y, int cx, int cy, int flags) { return F(5, int, void *, int, int, int, int, int, int)(h, after, x, y, cx, cy, flags); }
int SetForegroundWindow(void *h) { return F(6, int, void *)(h); }
int GetClassName(void *h, char *buf, int max) { return F(7, int, void *, char *, int)(h, buf, max); }
int EnumChildWindows(void *h, void *cb, int lp) { return F(8, int, void *, void *, int)(h, cb, lp); }
void *SendMessage(void *h, int msg, void *w, void *l) { return F(9, void *, void *, int, void *, void *)(h, msg, w, l); }
void *GetWindowLongPtr(void *h, int index) { return F(10, void *, void *, int)(h, index); }
void *SetWindowLongPtr(void *h, int index, void *proc) { return F(11, void *, void *, int, void *)(h, index, proc); }
void *SetWindowLongPtrA(void *h, int index, void *proc) { return SetWindowLongPtr(h, index, proc); }
void *CallWindowProc(void *prev, void *h, int msg, void *w, void *l) { return F(12, void *, void *, void *, int, void *, void *)(prev, h, msg, w, l); }
int SetWindowsHookExA(int id, void *proc, int hmod, int thread) { return F(13, int, int, void *, int, int)(id, proc, hmod, thread); }
int CallNextHookEx(int hook, int code, int w, int l) { return F(14, int, int, int, int, int)(hook, code, w, l); }
int UnhookWindowsHookEx(int hook) { return F(15, int, int)(hook); }
int AddClipboardFormatListener(void *h) { return F(16, int, void *)(h); }
int RemoveClipboardFormatListener(void *h) { return F(17, int, void *)(h); }
void *SetClipboardViewer(int h) { return F(18, void *, int)(h); }
int ChangeClipboardChain(void *remove, void *next) { return F(19, int, void *, void *)(remove, next); }
void *GetDC(void *h) { return F(20, void *, void *)(h); }
int GetWindowDC(int h) { return F(21, int, int)(h); }
int ReleaseDC(void *h, void *dc) { return F(22, int, void *, void *)(h, dc); }
int DestroyIcon(void *h) { return F(23, int, void *)(h); }
int KillTimer(void *h, int id) { return F(24, int, void *, int)(h, id); }
void *ExtractIconEx(char *file, int index, int large, void **small, int n) { return F(25, void *, char *, int, int, void **, int)(file, index, large, small, n); }
int GetCurrentThreadId(void) { return F(26, int, void)(); }
int ShellExecuteEx(void *info) { return F(27, int, void *)(info); }
