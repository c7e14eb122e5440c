Partial Public Class clrEntidadeExternaPagto

    ''' <summary>The error handler's message: the error's number and text.</summary>
    Private Sub TratarErro(ByVal parNumero As Integer, ByVal parDescricao As String)
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        supSMsgBox("Erro " & parNumero & " - " & parDescricao, MsgBoxStyle.Critical)
    End Sub

End Class
