/*
 * Stand-in for user32.dll, the Windows DLL that Syvivex.MyFunctions.API calls.
 * Under Mono, Windows Forms draws through X11, so there is no Windows message to send: both
 * functions do nothing. SendMessage returns 0, what WM_SETREDRAW returns; HideCaret returns
 * TRUE as if the caret were hidden. Built by tests/run:
 *   mkdir -p stubs/user32/bin && gcc -shared -fPIC -o stubs/user32/bin/libuser32.so stubs/user32/user32.c
 * SyvivexMyFunctions.vbproj copies it beside the assemblies, where Mono finds it for
 * "user32.dll" as libuser32.so. Without it Mono falls back to its own libMonoSupportW.so, which
 * has SendMessageA (printing a trace line) but no HideCaret.
 */
int SendMessage(void *hWnd, int wMsg, int wParam, int lParam)
{
	return 0;
}

int HideCaret(void *hWnd)
{
	return 1;
}
