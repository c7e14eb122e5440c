''' <summary>
''' Holds one supplier choice for a filter as a numeric code and a name.
''' clsOpcaoFiltroFornecedor.Adicionar turns the code into the value for the IN list and the name
''' into the displayed description.
''' </summary>
Public Class clsFornecedorFiltro
#Region "Declaracoes"
    Private _CodigoFornecedor As Int32
    Private _NomeFornecedor As String

#End Region

#Region "Construtores"

    Public Sub New(ByVal CodigoFornecedor As Int32, ByVal NomeFornecedor As String)
        Me.CodigoFornecedor = CodigoFornecedor
        Me.NomeFornecedor = NomeFornecedor
    End Sub

#End Region

#Region "Propriedades"

    Public Property CodigoFornecedor() As Int32
        Get
            Return _CodigoFornecedor
        End Get
        Set(ByVal value As Int32)
            _CodigoFornecedor = value
        End Set
    End Property

    ''' <summary>
    ''' Must not be Nothing when passed to Adicionar, which calls ToString on it.
    ''' </summary>
    Public Property NomeFornecedor() As String
        Get
            Return _NomeFornecedor
        End Get
        Set(ByVal value As String)
            _NomeFornecedor = value
        End Set
    End Property

#End Region


End Class
