''' <summary>
''' Turns a control's repainting off and on through the user32 WM_SETREDRAW message, so many changes
''' can be made without flicker; each SuspendDrawing call must be followed by ResumeDrawing, or the
''' control stays unpainted.
''' </summary>
Public Class API
	Private Const WM_SETREDRAW As Integer = &HB
	Public Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As System.IntPtr, wMsg As Integer, wParam As Integer, lParam As Integer) As Integer
	Public Declare Function HideCaret Lib "user32.dll" (ByVal hWnd As System.IntPtr) As Boolean
	Public Shared Sub SuspendDrawing(ByVal parent As Control)
		Syvivex.MyFunctions.API.SendMessage(parent.Handle, WM_SETREDRAW, 0, 0)
	End Sub
	Public Shared Sub ResumeDrawing(ByVal parent As Control)
		Syvivex.MyFunctions.API.SendMessage(parent.Handle, WM_SETREDRAW, 1, 0)
		' Turning redraw back on does not repaint by itself, so Refresh shows the changes made
		' while drawing was suspended.
		parent.Refresh()
	End Sub
End Class
