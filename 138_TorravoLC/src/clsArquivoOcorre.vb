''' <summary>
''' Holds one occurrence type and its display text, which the constructor builds once from the type
''' and does not rebuild if TipoOcorrencia changes later.
''' </summary>
Public Class clsArquivoOcorre

    Public Property TipoOcorrencia As clsTceMg.enuTipoOcorrencia
    Public Property DescricaoOcorrencia As String

    Public Sub New(pTipoOcorrencia As clsTceMg.enuTipoOcorrencia, pMensagemPadrao As String, pDescricaoOcorrencia As String)
        Me.TipoOcorrencia = pTipoOcorrencia

        If Me.TipoOcorrencia = clsTceMg.enuTipoOcorrencia.Erro Then

            ' Parts are joined with no separator, so "X. " and "Y" give "ERRO: X. Registro não
            ' incluído. Y".
            Me.DescricaoOcorrencia = "ERRO: " & pMensagemPadrao & "Registro não incluído. " & pDescricaoOcorrencia
        Else
            Me.DescricaoOcorrencia = "AVISO: " & pMensagemPadrao & pDescricaoOcorrencia
        End If

    End Sub
End Class
