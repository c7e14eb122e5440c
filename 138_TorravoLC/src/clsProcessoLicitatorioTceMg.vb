' Provides the edit model for the audit data of a bidding process. It converts between
' clsDAO_PROCESSOLICITATORIO_TCE_MG storage fields and a resolved clsOrigemRecursoTce object. The
' constructor loads the DAO record and the list of resource origins for glbPrefeitura's country
' and state, then resolves the stored origin ID to an entry of that list. AtualizaOrigemRecursoTCE
' and DescricaoObrigatoria act on that same list and selection. Grava rebuilds a DAO from the
' current values and saves it, and Exclui removes the process's expense rows before deleting the
' record.
Imports [AS].Comum
Imports [AS].PainelProcesso
Imports VBLibrary
Imports SULibrary

Public Class clsProcessoLicitatorioTceMg

#Region " Properties "

    Private glfId As Integer

    Public Property Id As Integer
        Get
            Return glfId
        End Get
        Set(value As Integer)
            glfId = value
        End Set
    End Property

    Private glfIdProcessoLicitatorio As Integer

    Public Property IdProcessoLicitatorio As Integer
        Get
            Return glfIdProcessoLicitatorio
        End Get
        Set(value As Integer)
            glfIdProcessoLicitatorio = value
        End Set
    End Property

    Private glfOrigemRecursoTce As clsOrigemRecursoTce

    Public Property OrigemRecursoTce() As clsOrigemRecursoTce
        Get
            Return glfOrigemRecursoTce
        End Get
        Set(value As clsOrigemRecursoTce)
            glfOrigemRecursoTce = value
        End Set
    End Property

    Private glfDescricaoOrigemRecursoTce As String = String.Empty

    Public Property DescricaoOrigemRecursoTce() As String
        Get
            Return glfDescricaoOrigemRecursoTce
        End Get
        Set(value As String)
            glfDescricaoOrigemRecursoTce = value
        End Set
    End Property

    Private glfLinkPublicacaoTce As String = String.Empty

    Public Property LinkPublicacaoTce() As String
        Get
            Return glfLinkPublicacaoTce
        End Get
        Set(value As String)
            glfLinkPublicacaoTce = value
        End Set
    End Property

    ''' <summary>
    ''' Loaded once in the constructor; OrigemRecursoTce always points to one of its elements or is
    ''' Nothing.
    ''' </summary>
    Private glfListaOrigemRecursoTce As List(Of clsOrigemRecursoTce)
    Private glfIdCriterioDesempate As Short
    Private glfIdDestinacaoExclusiva As Short
    Private glfIdSubContratacao As Short
    Private glfIdLimiteContratacao As Short
    Private glfTipoGeracao As Short
    Private glfMesGeracao As Short
    Private glfAnoGeracao As Short
    Private glfGerarModuloEdital As Boolean

    Public Property IdCriterioDesempate As Short
        Get
            Return glfIdCriterioDesempate
        End Get
        Set(value As Short)
            glfIdCriterioDesempate = value
        End Set
    End Property

    Public Property IdDestinacaoExclusiva As Short
        Get
            Return glfIdDestinacaoExclusiva
        End Get
        Set(value As Short)
            glfIdDestinacaoExclusiva = value
        End Set
    End Property

    Public Property IdSubContratacao As Short
        Get
            Return glfIdSubContratacao
        End Get
        Set(value As Short)
            glfIdSubContratacao = value
        End Set
    End Property

    Public Property IdLimiteContratacao As Short
        Get
            Return glfIdLimiteContratacao
        End Get
        Set(value As Short)
            glfIdLimiteContratacao = value
        End Set
    End Property

    Public Property TipoGeracao As Short
        Get
            Return glfTipoGeracao
        End Get
        Set(value As Short)
            glfTipoGeracao = value
        End Set
    End Property

    Public Property AnoGeracao As Short
        Get
            Return glfAnoGeracao
        End Get
        Set(value As Short)
            glfAnoGeracao = value
        End Set
    End Property

    Public Property MesGeracao As Short
        Get
            Return glfMesGeracao
        End Get
        Set(value As Short)
            glfMesGeracao = value
        End Set
    End Property
    Public Property GerarModuloEdital As Boolean
        Get
            Return glfGerarModuloEdital
        End Get
        Set(value As Boolean)
            glfGerarModuloEdital = value
        End Set
    End Property

#End Region

    Public Sub New(ByVal pIdProcessoLicitatorio As Integer)

        Dim xDaoLcTceMg As New clsDAO_PROCESSOLICITATORIO_TCE_MG(pIdProcessoLicitatorio)
        ' Only origins of the current prefeitura's country and state are offered.
        glfListaOrigemRecursoTce = clsOrigemRecursoTceRepository.CarregaListaOrigemRecursoTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF)

        Id = xDaoLcTceMg.ID
        ' Nothing and 0 both become 0, which the next check treats as no origin.
        Dim xIdOrigemRecursoTce As Integer = If(IsNothing(xDaoLcTceMg.ID_ORIGEM_RECURSO_TCE), 0, xDaoLcTceMg.ID_ORIGEM_RECURSO_TCE.Value)
        If xIdOrigemRecursoTce <> 0 Then
            ' Find returns Nothing when the stored ID is not in the loaded list, such as an origin
            ' of another state, so OrigemRecursoTce stays Nothing.
            OrigemRecursoTce = glfListaOrigemRecursoTce.Find(Function(x) x.Id = xIdOrigemRecursoTce)
        End If
        DescricaoOrigemRecursoTce = xDaoLcTceMg.DESCRICAO_ORIGEM_RECURSO_TCE
        LinkPublicacaoTce = xDaoLcTceMg.LINK_PUBLICACAO_PROCESSO_TCE
        IdCriterioDesempate = xDaoLcTceMg.ID_CRITERIO_DESEMPATE
        IdDestinacaoExclusiva = xDaoLcTceMg.ID_DESTINACAO_EXCLUSIVA
        IdSubContratacao = xDaoLcTceMg.ID_SUB_CONTRATACAO
        IdLimiteContratacao = xDaoLcTceMg.ID_LIMITE_CONTRATACAO
        ' A stored 0, from a missing row or a value never set, defaults to CadastroInicialModuloAM
        ' (1); for example, 0 becomes 1 and 2 stays 2.
        TipoGeracao = If(xDaoLcTceMg.TIPO_GERACAO = 0, clsDAO_PROCESSOLICITATORIO_TCE_MG.enuTiposGeracaoSICOM.CadastroInicialModuloAM, xDaoLcTceMg.TIPO_GERACAO)
        AnoGeracao = xDaoLcTceMg.ANO_GERACAO
        MesGeracao = xDaoLcTceMg.MES_GERACAO
        GerarModuloEdital = xDaoLcTceMg.GERAR_MODULO_EDITAL
    End Sub

    ''' <summary>
    ''' The index is a position in the loaded list, and an index outside it throws. The description
    ''' is kept only for code 9; choosing, say, code 3 clears any text already typed.
    ''' </summary>
    Public Sub AtualizaOrigemRecursoTCE(ByVal indice As Integer)
        OrigemRecursoTce = glfListaOrigemRecursoTce(indice)
        If OrigemRecursoTce.Codigo <> 9 Then
            DescricaoOrigemRecursoTce = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Requires an origin to be selected, because Codigo is read from OrigemRecursoTce without a
    ''' check.
    ''' </summary>
    Public Function DescricaoObrigatoria() As Boolean
        Return OrigemRecursoTce.Codigo = 9
    End Function

    Public Function Grava() As Boolean

        ' Goes through the DAO's full constructor, so the property range checks do not run. A
        ' missing origin is sent as 0, which the DAO stores as Nothing.
        Dim xDaoLcTceMg As New clsDAO_PROCESSOLICITATORIO_TCE_MG(Id,
                                                             glfIdProcessoLicitatorio,
                                                             If(IsNothing(OrigemRecursoTce), 0, OrigemRecursoTce.Id),
                                                             DescricaoOrigemRecursoTce,
                                                             LinkPublicacaoTce,
                                                             IdCriterioDesempate,
                                                             IdDestinacaoExclusiva,
                                                             IdSubContratacao,
                                                             IdLimiteContratacao,
                                                             TipoGeracao,
                                                             AnoGeracao,
                                                             MesGeracao,
                                                             GerarModuloEdital)
        ' After the save, the DAO's ID is copied back so later saves and deletes use the ID that
        ' the save left on the DAO.
        xDaoLcTceMg.Grava(Nothing, False, "")
        Id = xDaoLcTceMg.ID
        Return True
    End Function

    ''' <summary>
    ''' Expense rows are removed first for the given process, and only then the record identified by
    ''' this object's Id.
    ''' </summary>
    Public Function Exclui(ByVal pIdProcessoLicitatorio As Integer) As Boolean

        clsSrv_Processo_Despesa_Tce_Mg.ExcluiTodasDespesas(Nothing, pIdProcessoLicitatorio)

        ' Only ID is set; the other fields keep their defaults because deletion goes by ID.
        Dim xDaoLcTceMg As New clsDAO_PROCESSOLICITATORIO_TCE_MG With {.ID = Id}
        xDaoLcTceMg.Exclui(Nothing, "")
        Return True
    End Function
End Class
