' Carries one document-integration record between layers: the keys that locate a document, its
' logical and physical file names, the signers, and the status, action and message fields. The
' class has no behavior, so all of its state is set and read by outside code.
Imports GARMETIX.Financeira.Dominio

Public Class IntegracaoGestaoDocumentosViewModel

    Public Property Id As Integer
    Public Property cdOrgao As Short
    Public Property cdUnidadeOrcamentaria As Short
    Public Property cdUnidadeExecutora As Short
    Public Property nrDocumento As String
    Public Property nrSequenciaSubEmpenho As Short
    Public Property dtExercicio As Short
    Public Property tpDocumento As Short
    ''' <summary>
    ''' Each signer is a PPAPessoaViewModel. The collection has no initializer, so it stays Nothing
    ''' until it is assigned.
    ''' </summary>
    Public Property ListaAssinantes As ICollection(Of PPAPessoaViewModel)
    Public Property nmArquivo As String
    Public Property nmArquivoFisico As String
    Public Property cdMunicipio As Integer
    Public Property cdEntidade As String
    Public Property cdUnidadeGestora As Short
    Public Property nrSequencia As Integer
    Public Property dtInclusao As DateTime
    ''' <summary>
    ''' Because this is a non-nullable DateTime, a record that was never cancelled still holds the
    ''' type's default value, not Nothing.
    ''' </summary>
    Public Property dtCancelamento As DateTime
    Public Property cdUsuario As Short
    Public Property Status As GARMETIX.Financeira.Dominio.StatusIntegracaoGDEnum
    ''' <summary>
    ''' This is a second status, kept apart from Status and typed by a different enum.
    ''' </summary>
    Public Property StatusGD As GARMETIX.Financeira.Dominio.StatusIntegracaoSiteGDEnum

    Public Property Chave As String
    Public Property ChavePai As String
    Public Property Mensagem As String
    Public Property AcaoIntegracao As GARMETIX.Financeira.Dominio.AcaoIntegracaoGDEnum

    Public Property AnoEmissao As Short
    Public Property CodigoRelatorio As Integer

    Public Property CampoMensagem As String

End Class
