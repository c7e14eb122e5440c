''' <summary>
''' Base for one selected filter option. The constructor fixes the table alias, the column alias and
''' a label, and each subclass's Adicionar fills in the value and the description. Options of
''' different subclasses share one List(Of clsOpcaoFiltro). clsValidaListaFiltro groups that list by
''' concrete type and asks each kind for its own WHERE fragment.
''' </summary>
Public MustInherit Class clsOpcaoFiltro
#Region "Declaracoes"
    Protected glfAliasTabela As String
    Protected glfAliasCampo As String
    Protected glfValorCampo As String
    Protected glfDescricaoValorCampo As String
    Private glfNomeCampo As String
#End Region

#Region "Construtores"
    Public Sub New()
    End Sub
    Public Sub New(ByVal pAliasTabela As String, pAliasCampo As String, ByVal pNomeCampo As String)
        glfAliasTabela = pAliasTabela
        glfAliasCampo = pAliasCampo
        glfNomeCampo = pNomeCampo
    End Sub
#End Region

#Region "Propriedades"

    Public ReadOnly Property DescricaoValorCampo() As String
        Get
            Return glfDescricaoValorCampo
        End Get
    End Property
    Public ReadOnly Property ValorCampo() As String
        Get
            Return glfValorCampo
        End Get
    End Property

    Public ReadOnly Property NomeCampo() As String
        Get
            Return glfNomeCampo
        End Get
    End Property


    Public ReadOnly Property AliasTabela() As String
        Get
            Return glfAliasTabela
        End Get
    End Property

    Public ReadOnly Property AliasCampo() As String
        Get
            Return glfAliasCampo
        End Get
    End Property


#End Region

#Region "Metodos"
    ''' <summary>
    ''' Receives the whole mixed list and must return only this kind's fragment, or an empty string
    ''' when the list holds none of its kind.
    ''' </summary>
    Public MustOverride Function MontaCondicaoWhere(ByVal pLista As List(Of clsOpcaoFiltro)) As String
#End Region

End Class
