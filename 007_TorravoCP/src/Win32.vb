''' <summary>
''' Windows message numbers that the tooltip messages (TT_Msgs) count from.
''' </summary>
Public NotInheritable Class Win32
    Public Const WM_USER As Integer = &H400
End Class
