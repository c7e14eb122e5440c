' Declares integration records with document management for one subempenho, keyed by Int16 unidade
' gestora, Int16 emission year, empenho number and Int16 subempenho sequence. It reads the active
' publication, reads all publications, checks for an active emission publication, inserts a
' record, and cancels or updates site status by ID.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por IntegracaoGestaoDocumentosDAO.
''' </summary>
Public Interface IIntegracaoGestaoDocumentosDAO
    Inherits IDisposable

    Function ObterPublicacaoAtiva(ByVal parcdUnidadeGestora As Int16, ByVal pardtAnoEmissao As Int16, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Int16, ByVal parDataBaseMovto As DAODatabase) As IntegracaoGestaoDocumentos
    Function ObterTodos(ByVal parcdUnidadeGestora As Int16, ByVal pardtAnoEmissao As Int16, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Int16, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of IntegracaoGestaoDocumentos)
    Function Adicionar(ByVal parIntegracaoGD As IntegracaoGestaoDocumentos, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function ExistePublicacaoAtivaEmissaoEmpenho(ByVal parcdUnidadeGestora As Int16, ByVal pardtAnoEmissao As Int16, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Int16, ByVal parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' The cancelling user's code is an Int16.
    ''' </summary>
    Function Cancelar(ByVal parID As Integer, ByVal parcdUsuario As Int16, ByVal parDatabaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes StatusIntegracaoSiteGDEnum, not StatusIntegracaoEnum from this project, whose ATIVO
    ''' and CANCELADO map to StatusIntegracaoGDEnum.
    ''' </summary>
    Function AtualizarStatusGD(ByVal parID As Integer, ByVal parStatusSite As StatusIntegracaoSiteGDEnum, ByVal parDatabaseMovto As DAODatabase) As Boolean

End Interface
