''' <summary>
''' Holds an activity ID, a free-text description that defaults to empty, and a TCE activity code
''' that defaults to 0 and can only be set through the constructor's backing-field assignment.
''' </summary>
Public Class clsAtividadeObra
    Public Property IdAtividade As Short
    Public Property DescricaoAtividadeOutros As String
    Public ReadOnly Property CodigoAtividadeObraTCE As Short

    Sub New(ByVal parIdAtividade As Short, Optional ByVal parCodigoAtividadeObraTCE As Short = 0, Optional ByVal parDescricaoAtividadeOutros As String = "")
        IdAtividade = parIdAtividade
        DescricaoAtividadeOutros = parDescricaoAtividadeOutros
        _CodigoAtividadeObraTCE = parCodigoAtividadeObraTCE
    End Sub
End Class
