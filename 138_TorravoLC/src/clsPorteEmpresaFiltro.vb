''' <summary>
''' Holds one company-size choice for a filter as a numeric code and a description.
''' clsOpcaoFiltroPorteEmpresa.Adicionar turns the code into the value for the IN list and the
''' description into the text shown for it.
''' </summary>
Public Class clsPorteEmpresaFiltro
#Region "Declaracoes"
    Private _CodigoPorteEmpresa As Int32
    Private _DescricaoPorteEmpresa As String

#End Region

#Region "Construtores"

    Public Sub New(ByVal CodigoPorteEmpresa As Int32, ByVal DescricaoPorteEmpresa As String)
        Me.CodigoPorteEmpresa = CodigoPorteEmpresa
        Me.DescricaoPorteEmpresa = DescricaoPorteEmpresa
    End Sub

#End Region

#Region "Propriedades"

    Public Property CodigoPorteEmpresa() As Int32
        Get
            Return _CodigoPorteEmpresa
        End Get
        Set(ByVal value As Int32)
            _CodigoPorteEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Must not be Nothing when passed to Adicionar, which calls ToString on it.
    ''' </summary>
    Public Property DescricaoPorteEmpresa() As String
        Get
            Return _DescricaoPorteEmpresa
        End Get
        Set(ByVal value As String)
            _DescricaoPorteEmpresa = value
        End Set
    End Property

#End Region


End Class
