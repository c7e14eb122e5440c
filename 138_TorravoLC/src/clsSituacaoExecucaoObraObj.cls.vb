''' <summary>
''' Holds one execution-situation entry for a construction work. The constructor sets only Id to 0,
''' so Situacao must be assigned before reading IsParalisacao. IsParalisacao is True when the
''' situation code is Paralisada or EncerradaPorRescisao. RetornaDescricaoVeiculoPublicacao returns
''' an empty string when VeiculoPublicacao has no value or the supplier lookup reaches EOF.
''' Otherwise it returns that supplier's nmFantasia.
''' </summary>
Public Class clsSituacaoExecucaoObraObj
    Sub New()
        Me.Id = 0
    End Sub
    Public Property Id As Integer
    Public Property Codigo As Integer
    Public Property Situacao As clsSituacaoObraObj
    Public Property Descricao As String
    Public Property VeiculoPublicacao As Nullable(Of Integer)
    Public Property DataSituacao As Date
    Public Property DataPublicacao As Nullable(Of Date)
    Public Property Paralisacao As clsParalisacaoObraObj

    Public ReadOnly Property IsParalisacao As Boolean
        Get
            Return Me.Situacao.Codigo = clsTceMg.enuSituacaoObra.Paralisada Or Me.Situacao.Codigo = clsTceMg.enuSituacaoObra.EncerradaPorRescisao
        End Get
    End Property

    Public Function RetornaDescricaoVeiculoPublicacao() As String

        If IsNothing(VeiculoPublicacao) Then Return String.Empty

        Dim fornecedor As New clsFornecedor(VeiculoPublicacao.Value)
        If fornecedor Is Nothing OrElse fornecedor.EOF Then Return String.Empty

        Return fornecedor.nmFantasia

    End Function

End Class
