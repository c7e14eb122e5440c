' Declares the accounting postings across a contract's life: signature, alteration, rescission and
' its reversal, amendment terms, exclusion of a term and exclusion of the contract. Several
' postings come in two forms. One form takes the contract key with a
' ContratoContabilizacaoViewModel. The other takes a ContratoViewModel, or the key with a movement
' date and an enumSistemaOrigem. Every Sub takes a PPA database. Alteration by ContratoViewModel,
' rescission, its reversal, both amendment-term forms and term exclusion also take a CPE database.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

''' <summary>
''' The contract of ContratoContabilizacaoServico, as its members implement it.
''' </summary>
Public Interface IContratoContabilizacaoServico

    ''' <summary>
    ''' Every other member is a Sub that returns nothing; this NotificationContext property is the
    ''' one member that exposes state to the caller.
    ''' </summary>
    Property Notifications() As NotificationContext
    ''' <summary>
    ''' This overload names the contract by key with an origin system and movement date; the next
    ''' one takes a ContratoContabilizacaoViewModel in place of those two.
    ''' </summary>
    Sub ContabilizarAssinatura(codigoUnidadeGestora As Integer, anoContrato As Integer, numeroContrato As String, sistemaOrigem As enumSistemaOrigem, dataMovimento As Date, databasePPA As DAODatabase)
    Sub ContabilizarAssinatura(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, contratoContabilizacaoVM As ContratoContabilizacaoViewModel, parDataBasePPA As DAODatabase)
    Sub ContabilizarAlteracaoContrato(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, contratoContabilizacaoVM As ContratoContabilizacaoViewModel, parDatabasePPA As VBLibrary.DAODatabase)
    ''' <summary>
    ''' Unlike the keyed overload above, this form takes the whole ContratoViewModel and needs the
    ''' CPE database as well as the PPA one.
    ''' </summary>
    Sub ContabilizarAlteracaoContrato(contratoVM As ContratoViewModel, dataMovimento As Date, sistemaOrigem As enumSistemaOrigem, databasePPA As DAODatabase, databaseCPE As DAODatabase)
    Sub ContabilizarRescisaoContrato(contratoVM As ContratoViewModel, dataMovimento As Date, sistemaOrigem As enumSistemaOrigem, databasePPA As DAODatabase, databaseCPE As DAODatabase)
    Sub ContabilizarEstornoRescisaoContrato(contratoVM As ContratoViewModel, dataMovimento As Date, sistemaOrigem As enumSistemaOrigem, databasePPA As DAODatabase, databaseCPE As DAODatabase)
    Sub ContabilizarTermoAditivoContrato(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parNumeroTermo As String, contratoContabilizacaoVM As ContratoContabilizacaoViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseCPE As VBLibrary.DAODatabase)
    ''' <summary>
    ''' Same term key as the overload above, but with a movement date and origin system in place of
    ''' the ContratoContabilizacaoViewModel.
    ''' </summary>
    Sub ContabilizarTermoAditivoContrato(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parNumeroTermo As String, parDataMovimento As Date, sistemaOrigem As enumSistemaOrigem, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseCPE As VBLibrary.DAODatabase)
    Sub ContabilizarExclusaoTermoAditivoContrato(termoAditivo As TermoAditivoContratoViewModel, contratoContabilizacaoVM As ContratoContabilizacaoViewModel, parDataBasePPA As VBLibrary.DAODatabase, databaseCPE As DAODatabase)
    Sub ContabilizarExclusaoContrato(contratoVM As ContratoViewModel, parDataBasePPA As VBLibrary.DAODatabase)

End Interface
