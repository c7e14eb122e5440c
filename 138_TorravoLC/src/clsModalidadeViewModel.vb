''' <summary>
''' Carries the modality settings of a process as plain properties; each constructor presets only
''' the request flag or the process and modality codes, and leaves every other property at its
''' default of 0 or False.
''' </summary>
Public Class clsModalidadeViewModel

    Public Property codigoTipoProcesso As Short
    Public Property codigoTipoModalidade As Short
    Public Property credenciamento As Short
    Public Property registroPreco As Short
    Public Property pregaoEletronico As Short
    Public Property concessao As Boolean
    Public Property idConcessao As Short
    Public Property eletronica As Short
    Public Property idLeiLicitacao As Integer
    Public Property requisicaoContratacao As Boolean

    ''' <summary>
    ''' Leaves all properties at their defaults, for callers that fill them through the setters.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(requisicaoContratacao As Boolean)
        Me.requisicaoContratacao = requisicaoContratacao
    End Sub
    Public Sub New(codigoTipoProcesso As Short, codigoTipoModalidade As Short)
        Me.codigoTipoProcesso = codigoTipoProcesso
        Me.codigoTipoModalidade = codigoTipoModalidade
    End Sub
End Class
