' Declares the disposable contract for publishing commitment documents to an external document
' management service and tracking them. Documents are keyed by unit, emission year, commitment
' number and sub-commitment sequence. Integrado and Integrado1Doc report whether each integration
' is enabled. ValidarAssinantes checks the signer list that MontaContainerAssinantes packs into a
' clsContainer. Publicar and Cancelar return failure text through a ByRef message.
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IIntegracaoGestaoDocumentosServico
    Inherits IDisposable

    Function Integrado() As Boolean

    Function ValidarAssinantes(ByVal parListaAssinantes As ICollection(Of PPAPessoaViewModel), ByRef parMensagemErro As String) As Boolean

    Function ObterPublicacaoAtiva(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Short, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As IntegracaoGestaoDocumentosViewModel

    Function ObterTodos(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Short, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGestaoDocumentosViewModel)

    ''' <summary>
    ''' Reads the remote status using only the document key, with no database; its result type is
    ''' the same one AtualizarStatusGD stores against a local record id.
    ''' </summary>
    Function ObterStatusSite(ByVal parChaveDocumento As String) As StatusIntegracaoSiteGDEnum

    Function AtualizarStatusGD(ByVal parID As Integer, ByVal parStatusSite As StatusIntegracaoSiteGDEnum, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Needs the CPC, movement and PPA handles together; on failure, the reason comes back in
    ''' parMensagemErro.
    ''' </summary>
    Function Publicar(ByVal parDocumentoIntegracao As IntegracaoGestaoDocumentosViewModel, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByRef parMensagemErro As String) As Boolean

    Function Cancelar(ByVal parcdUnidadeGestora As Integer,
                      ByVal pardtAnoEmissao As Integer,
                      ByVal parnrEmpenho As String,
                      ByVal parnrSequenciaSubempenho As Short,
                      ByVal parcdUsuario As Short,
                      ByVal parDataBaseMovto As VBLibrary.DAODatabase,
                      ByRef parMensagemErro As String) As Boolean

    Function ExistePublicacaoAtiva(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Short, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Builds the path from the document key alone, without touching any database.
    ''' </summary>
    Function ObterDiretorioCaminhoComArquivo(ByVal parcdUnidadeGestora As Integer, ByVal pardtAnoEmissao As Integer, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Short) As String

    Function MontaContainerAssinantes(ByVal parListaAssinantes As ICollection(Of PPAPessoaViewModel)) As clsContainer

    Function Integrado1Doc() As Boolean

    Function GravarUsuario(ByVal parUsuario As IntegracaoGestaoDocumentosUsuarioViewModel) As Boolean

    Function ObterTodosSetores() As ICollection(Of IntegracaoGestaoDocumentosSetorViewModel)

    Function AbrirDocumento1Doc(ByVal parChave As String) As Boolean
End Interface
