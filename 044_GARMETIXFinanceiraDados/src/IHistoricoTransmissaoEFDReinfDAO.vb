' Declares storage of TransmissaoEFDReinf history rows filtered by unit, month and event. Reads
' come in pairs: one overload takes a single Integer unit and another a String group of units. For
' Obter, the group form also takes fornecedor and sequence. Lists can include or exclude deleted
' rows through parConsideraRegistrosExcluidos. Other members read one document's history, the last
' transmitted event by status, the latest status per event and documents already transmitted.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por HistoricoTransmissaoEFDReinfDAO.
''' </summary>
Public Interface IHistoricoTransmissaoEFDReinfDAO
    Inherits IDisposable

    Function Obter(parId As Integer, parUG As Integer, parMes As Integer, parIdEvento As Integer, parDatabasePPA As VBLibrary.DAODatabase) As TransmissaoEFDReinf
    Function Obter(parId As Integer, parGrupoUG As String, parMes As Integer, parIdEvento As Integer, parCdFornecedor As Integer, parNrSequencia As Integer, parDatabasePPA As VBLibrary.DAODatabase) As TransmissaoEFDReinf
    Function ObterLista(parGrupoUG As String, parMes As Integer, parIdEvento As Integer, parConsideraRegistrosExcluidos As Boolean, parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinf)
    Function ObterLista(parUG As Integer, parMes As Integer, parIdEvento As Integer, parConsideraRegistrosExcluidos As Boolean, parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinf)
    ''' <summary>
    ''' ByRef lets the implementation replace the caller's TransmissaoEFDReinf, so read it from the
    ''' caller's variable after the call.
    ''' </summary>
    Function Adicionar(ByRef parTransmissaoEFDReinf As TransmissaoEFDReinf, parDataBasePPA As VBLibrary.DAODatabase) As Boolean
    Function Remover(parId As Integer, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' The XML event ID is a String, and the document is identified by unit, year, empenho,
    ''' sequence, type, number, serie and serie description.
    ''' </summary>
    Function ObterListaHistorico(parUG As Integer, parMes As Integer, parIdEvento As Integer, parId_EventoXML As String, parCodigo_UnidadeGestoraMvto As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSequencia As Integer, parTpDocumento As Integer, parNrDocumento As String, parNrSerie As String, parDsSerie As String, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinf)
    Function ObterListaPorMesCompetencia(parUG As Integer, parMes As Integer, parIdEvento As Integer, parConsideraRegistrosExcluidos As Boolean, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinf)
    ''' <summary>
    ''' Returns a List rather than one record, and filters by a StatusTransmissaoReinf value.
    ''' </summary>
    Function ObterUltimoEventoTransmitido(parUG As Integer, parMes As Integer, parIdEvento As Integer, parId_Status As StatusTransmissaoReinf, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinf)
    ''' <summary>
    ''' Answers with a List, not a Boolean, so callers judge from its contents.
    ''' </summary>
    Function PossuiEventoTransmitidodoContribuinte(parUG As Integer, parMes As Integer, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinf)
    Function ObterListaUltimoStatusEvento(parDataBasePPA As DAODatabase) As List(Of TransmissaoEFDReinf)
    Function ObterListaPorDocumentoTransmitido(parListaUG As String, parDataBasePPA As DAODatabase) As List(Of TransmissaoEFDReinf)

End Interface
