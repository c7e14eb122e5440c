Imports VBLibrary

Partial Public Class clrMovimentoAtoLegal

    ''' <summary>The hourglass while a long step runs (as the other pieces set Screen6.MousePointer).</summary>
    Private Sub CursorWait()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    End Sub

    Private Sub CursorDefault()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

End Class
