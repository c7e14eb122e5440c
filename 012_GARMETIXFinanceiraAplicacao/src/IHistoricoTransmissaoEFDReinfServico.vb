' Declares the disposable contract for the transmission history of Reinf events, kept as
' TransmissaoEFDReinfViewModel records in the PPA database. Records are filtered by unit, month
' and event id. Most reads come in pairs: one overload takes a numeric unit and the other takes a
' string group of units. Adicionar and Remover also take the movement database, so both handles
' must be open.
Imports GARMETIX.Financeira.Dominio

Public Interface IHistoricoTransmissaoEFDReinfServico
    Inherits IDisposable

    Function Obter(ByVal parId As Integer, ByVal parUG As Integer, ByVal parMes As Integer, ByVal parIdEvento As Integer, ByVal parDatabasePPA As VBLibrary.DAODatabase) As TransmissaoEFDReinfViewModel
    ''' <summary>
    ''' The group overload also narrows by supplier code and sequence number, which the single-unit
    ''' overload does not take.
    ''' </summary>
    Function Obter(ByVal parId As Integer, ByVal parGrupoUG As String, ByVal parMes As Integer, ByVal parIdEvento As Integer, ByVal parCdFornecedor As Integer, ByVal parNrSequencia As Integer, ByVal parDatabasePPA As VBLibrary.DAODatabase) As TransmissaoEFDReinfViewModel
    ''' <summary>
    ''' parConsideraRegistrosExcluidos decides whether records flagged as excluded are included in
    ''' the list.
    ''' </summary>
    Function ObterLista(ByVal parUG As Integer, ByVal parMes As Integer, ByVal parIdEvento As Integer, ByVal parConsideraRegistrosExcluidos As Boolean, ByVal parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinfViewModel)
    Function ObterLista(ByVal parGrupoUG As String, ByVal parMes As Integer, ByVal parIdEvento As Integer, ByVal parConsideraRegistrosExcluidos As Boolean, ByVal parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinfViewModel)
    Function Adicionar(ByVal parTransmissaoEFDReinf As TransmissaoEFDReinfViewModel, ByVal parMes As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean
    Function Remover(ByVal parTransmissao As TransmissaoEFDReinfViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean
    ''' <summary>
    ''' Narrows the history to one document using the event XML id, emission year, commitment
    ''' number, sequence, and document type, number and series.
    ''' </summary>
    Function ObterListaHistorico(ByVal parUG As Integer, ByVal parMes As Integer, ByVal parIdEvento As Integer, ByVal parId_EventoXML As String, ByVal parCodigo_UnidadeGestoraMvto As Integer, ByVal parDtAnoEmissao As Integer, ByVal parNrEmpenho As String, ByVal parNrSequencia As Integer, ByVal parTpDocumento As Integer, ByVal parNrDocumento As String, ByVal parNrSerie As String, ByVal parDsSerie As String, ByVal parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinfViewModel)
    Function ObterListaPorMesCompetencia(ByVal parUG As Integer, ByVal parMes As Integer, ByVal parIdEvento As Integer, ByVal parConsideraRegistrosExcluidos As Boolean, ByVal parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinfViewModel)
    Function ObterUltimoEventoTransmitido(ByVal parUG As Integer, ByVal parMes As Integer, ByVal parIdEvento As Integer, ByVal parId_Status As StatusTransmissaoReinf, ByVal parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinfViewModel)
    ''' <summary>
    ''' Returns nothing directly: the three ByRef flags are the outputs, saying whether periodic,
    ''' closing and reopening events may be sent for that unit and month.
    ''' </summary>
    Sub ObterPermissoesParaTransmissao(ByVal parUG As Integer, ByVal parMes As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase, ByRef parEhPermitidoTransmitirEventoPeriodico As Boolean, ByRef parEhPermitidoTransmitirFechamento As Boolean, ByRef parEhPermitidoTransmitirReabertura As Boolean)
    Function PossuiEventoTransmitidodoContribuinte(ByVal parUG As Integer, ByVal parMes As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function ObterListaUltimoStatusEvento(ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinfViewModel)
    Function ObterListaPorDocumentoTransmitido(ByVal parListaUG As String, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinfViewModel)
End Interface
