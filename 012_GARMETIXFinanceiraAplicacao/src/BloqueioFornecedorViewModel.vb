' Holds one supplier block record with its block and unblock details and status, plus a read-only
' label that joins the supplier code and the managing unit code.
Imports GARMETIX.Financeira.Dominio

Public Class BloqueioFornecedorViewModel

    Public Property Id As Integer
    Public Property CodigoFornecedor As Integer
    Public Property CodigoUnidadeGestora As Short
    Public Property Status As StatusBloqueioFornecedor
    Public Property DescricaoBloqueio As String = String.Empty
    Public Property DescricaoDesbloqueio As String = String.Empty
    Public Property CodigoUsuarioBloqueio As Short
    Public Property CodigoUsuarioDesbloqueio As Short
    Public Property DataBloqueio As Date
    Public Property DataDesbloqueio As Date

    Public ReadOnly Property DescricaoFornecedor As String
        Get
            ' Rebuilt on each read, so supplier 1520 with unit 3 gives "Código: 1520 UG: 3".
            Return "Código: " & CodigoFornecedor & " UG: " & CodigoUnidadeGestora
        End Get
    End Property

End Class
