''' <summary>
''' Turns a control's repainting off and on by sending the Win32 WM_SETREDRAW message through
''' SendMessage. Each SuspendDrawing call should be paired with a ResumeDrawing call. The
''' one-argument ResumeDrawing re-enables drawing and refreshes the control, while passing False
''' re-enables drawing without forcing a repaint.
''' </summary>
Public Module Extensions

    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As Boolean, ByVal lParam As IntPtr) As Int32

    Private Const WM_SETREDRAW As Int32 = 11

    <System.Runtime.CompilerServices.Extension()>
    Public Sub ResumeDrawing(Target As Control, ByVal Redraw As Boolean)
        SendMessage(Target.Handle, WM_SETREDRAW, True, CType(0, IntPtr))
        If Redraw = True Then
            Target.Refresh()
        End If
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Sub SuspendDrawing(Target As Control)
        SendMessage(Target.Handle, WM_SETREDRAW, False, CType(0, IntPtr))
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Sub ResumeDrawing(Target As Control)
        ResumeDrawing(Target, True)
    End Sub

End Module
