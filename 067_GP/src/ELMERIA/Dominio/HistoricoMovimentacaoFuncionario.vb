' Data holder for one movement entry keyed by Matricula and Contrato. Each enum field also exposes
' a read-only description.
Namespace GP.Dominio
Public Class HistoricoMovimentacaoFuncionario

    Public Property Matricula As Integer

    Public Property Contrato As Integer

    Public Property TipoMovimento As Enums.TipoMovimentoFuncionario

    ''' <summary>
    ''' Recomputed from TipoMovimento through GetDescription on every read, so it is never stored
    ''' and tracks the current value.
    ''' </summary>
    Public ReadOnly Property DescricaoTipoMovimento As String
        Get
            Return TipoMovimento.GetDescription
        End Get
    End Property

    Public Property Data As Date

    Public Property ClasseMovimentacao As Enums.ClasseTipoMovimentoFuncionario

    ''' <summary>
    ''' Same pattern, derived from ClasseMovimentacao on each read.
    ''' </summary>
    Public ReadOnly Property DescricaoClasseMovimentacao As String
        Get
            Return ClasseMovimentacao.GetDescription
        End Get
    End Property

    Public Property CodigoTipoMovimentacao As Integer

    Public Property DescricaoMovimentacao As String

End Class
End Namespace
