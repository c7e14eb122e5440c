' Keeps the single contract-integration parameter record in the PPA database, switches it on or
' off, and re-signs it on every write. Every write path follows the same order: load or map the
' entity, compute its hash through the shared cryptography service, store it through the DAO, then
' write an XML backup row. CalcularChaveHash is what lazily creates that service, so
' GravarTabelaBackup must run after it. The factory, the DAO and the cryptography service are
' Shared, so all instances of the class use the same ones.
Imports AutoMapper
Imports System.Math
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class ParametrosIntegracaoContratosServico
    Implements IParametrosIntegracaoContratosServico

#Region "Atributos"

    ''' <summary>
    ''' Created once, on first use, by subInicializaCriptografia and then kept for the life of the
    ''' process. Its table kind and database come from whichever call initialised it first.
    ''' </summary>
    Private Shared criptografiaServico As ICriptografiaServico

#End Region

#Region "Propriedades"

    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Resolved once, when the class is first used, from the fixed "ado.net" provider.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared parametroDAO As IParametrosIntegracaoContratualDAO = factory.ParametrosIntegracaoContratualDAO

#End Region

#Region "Construtor"

    ''' <summary>
    ''' Each construction runs the AutoMapper setup for this entity and its view model, which Obter
    ''' and AdicionarIntegracao rely on.
    ''' </summary>
    Public Sub New()
        AutoMapperConfig.InicializarAutoMapperParametroIntegracaoContratos()
    End Sub

#End Region


#Region "Métodos privados"

    ''' <summary>
    ''' Reads the current record and marks it active, then re-hashes it before the update so that
    ''' the stored hash matches the new status. The backup is updated rather than added whenever the
    ''' loaded record's Id is non-zero.
    ''' </summary>
    Private Sub AtivarIntegracao(ByVal dataBasePPA As VBLibrary.DAODatabase)
        Dim integracao As ParametroIntegracaoContrato = parametroDAO.Obter(dataBasePPA)

        integracao.AtivarIntegracaoContrato()
        integracao.HASH = CalcularChaveHash(integracao, dataBasePPA)
        parametroDAO.Atualizar(integracao, dataBasePPA)
        GravarTabelaBackup(integracao, dataBasePPA)
    End Sub

    ''' <summary>
    ''' Same steps as AtivarIntegracao with the status set to inactive, and the same order of hash,
    ''' update and backup.
    ''' </summary>
    Private Sub DesativarIntegracao(ByVal dataBasePPA As VBLibrary.DAODatabase)
        Dim integracao As ParametroIntegracaoContrato = parametroDAO.Obter(dataBasePPA)

        integracao.DesativarIntegracaoContrato()
        integracao.HASH = CalcularChaveHash(integracao, dataBasePPA)
        parametroDAO.Atualizar(integracao, dataBasePPA)
        GravarTabelaBackup(integracao, dataBasePPA)
    End Sub

#End Region

#Region "Métodos públicos"

    Public Sub AdicionarIntegracao(ByVal parametrosIntegracao As ParametroIntegracaoContratoViewModel, ByVal dataBasePPA As VBLibrary.DAODatabase) Implements IParametrosIntegracaoContratosServico.AdicionarIntegracao
        ' The hash is computed on the mapped entity before it is stored. The backup follows the
        ' insert so that GravarTabelaBackup can reload the record when the mapped Id is 0.
        Dim integracao As ParametroIntegracaoContrato = Mapper.Map(Of ParametroIntegracaoContratoViewModel, ParametroIntegracaoContrato)(parametrosIntegracao)
        integracao.HASH = CalcularChaveHash(integracao, dataBasePPA)
        parametroDAO.Adicionar(integracao, dataBasePPA)
        GravarTabelaBackup(integracao, dataBasePPA)
    End Sub

    Public Sub AlterarIntegracao(ByVal ativarIntegracao As Boolean, ByVal dataBasePPA As VBLibrary.DAODatabase) Implements IParametrosIntegracaoContratosServico.AlterarIntegracao
        If ativarIntegracao = True Then
            Me.AtivarIntegracao(dataBasePPA)
        Else
            DesativarIntegracao(dataBasePPA)
        End If
    End Sub

    Public Function IntegracaoEhAtiva(ByVal dataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoContratosServico.IntegracaoEhAtiva
        Dim integracao As ParametroIntegracaoContrato = parametroDAO.Obter(dataBasePPA)
        ' A missing record counts as inactive instead of raising.
        Return integracao IsNot Nothing AndAlso integracao.EhAtivo()
    End Function

    ''' <summary>
    ''' Decided only from system settings: any RS prefecture qualifies, while an SP prefecture
    ''' qualifies only with one of two specific license numbers. Every other state returns False.
    ''' </summary>
    Public Shared Function PodeUtilizarIntegracaoContratos() As Boolean
        Return ParametrosSistema.UFPrefeitura = "RS" OrElse
        (ParametrosSistema.UFPrefeitura = "SP" AndAlso
        ParametrosSistema.NumeroLicencaUso = "09852000915") OrElse
        (ParametrosSistema.UFPrefeitura = "SP" AndAlso
        ParametrosSistema.NumeroLicencaUso = "09852004547")
    End Function

    Public Function Obter(ByVal dataBasePPA As VBLibrary.DAODatabase) As ParametroIntegracaoContratoViewModel Implements IParametrosIntegracaoContratosServico.Obter
        Return Mapper.Map(Of ParametroIntegracaoContrato, ParametroIntegracaoContratoViewModel)(parametroDAO.Obter(dataBasePPA))
    End Function

    Private Sub subInicializaCriptografia(ByVal parDatabasePA As VBLibrary.DAODatabase)
        ' Only the first call initialises the service, so a database passed on a later call is not
        ' used to re-initialise it.
        If criptografiaServico Is Nothing Then
            criptografiaServico = New CriptografiaServico()

            criptografiaServico.Inicializar(enuCriptoTabela.IntegracaoContrato, parDatabasePA)
        End If
    End Sub

    Private Function CalcularChaveHash(ByVal parParametro As ParametroIntegracaoContrato, ByVal parDatabasePA As VBLibrary.DAODatabase) As String

        subInicializaCriptografia(parDatabasePA)

        Return criptografiaServico.CalcularChaveHash(Of ParametroIntegracaoContrato)(parParametro)

    End Function

    ''' <summary>
    ''' Relies on criptografiaServico having been created by an earlier CalcularChaveHash call. When
    ''' the entity's Id is 0, the record is reloaded from the DAO to get its stored Id and a new
    ''' backup row is added; otherwise the backup row with that Id is updated. Example: a mapped Id
    ''' of 0 in AdicionarIntegracao leads to AdicionarBackup, while a loaded record with Id 3 in
    ''' AtivarIntegracao leads to AtualizarBackup.
    ''' </summary>
    Private Sub GravarTabelaBackup(ByVal parParametro As ParametroIntegracaoContrato, ByVal parDatabasePA As VBLibrary.DAODatabase)
        Dim backup As New ParametroIntegracaoContratoBackup
        Dim mudouId As Boolean

        If parParametro.Id = 0 Then
            parParametro = parametroDAO.Obter(parDatabasePA)
            mudouId = True
        End If

        backup.Id = parParametro.Id

        ' CalcularXMLBackup fills backup.XML. A False result is reported through
        ' TratamentoExcecoes.
        If Not criptografiaServico.CalcularXMLBackup(parParametro, backup.XML) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gerar o backup do registro.")
        End If

        If Not backup.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(backup.Erros)
        End If

        If mudouId Then
            parametroDAO.AdicionarBackup(backup, parDatabasePA)
        Else
            parametroDAO.AtualizarBackup(backup, parDatabasePA)
        End If
    End Sub

    ''' <summary>
    ''' Initialises the cryptography service against the PPA database, but runs the integrity check
    ''' against the CPE database with False as its first argument. Any message comes back through
    ''' parMensagem.
    ''' </summary>
    Public Function ValidarIntegridadeCadastro(ByVal dataBasePPa As VBLibrary.DAODatabase, ByVal dataBaseCPE As VBLibrary.DAODatabase, ByRef parMensagem As String) As Boolean Implements IParametrosIntegracaoContratosServico.ValidarIntegridadeCadastro
        subInicializaCriptografia(dataBasePPa)

        Return criptografiaServico.ValidarIntegridade(False, dataBaseCPE, parMensagem)
    End Function

#End Region

End Class
