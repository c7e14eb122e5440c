' Reads and writes rows of the TRANSMISSAO_EFD_REINF table through the supEnumeraSQL,
' supExecutaSQL and supValorSQL helpers, building each statement by string interpolation. Queries
' start from the SELECT in SQLBase and append WHERE filters, many of them limiting a date column
' to the ParametrosSistema.Exercicio year. SQLRegistrosExcluidos supplies a shared subquery that
' hides rows at or below the latest transmitted exclusion for the same event, and the read methods
' decide whether to apply it. Adicionar inserts one row and copies the new identity back into the
' caller's object, while Remover deletes by ID. The class has no fields, so every data method
' works only from its arguments and the database handle the caller passes in.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

''' <summary>
''' Stateless implementation of IHistoricoTransmissaoEFDReinfDAO; each call opens no connection of
''' its own and relies on the DAODatabase argument.
''' </summary>
Public Class HistoricoTransmissaoEFDReinfDAO
    Implements IHistoricoTransmissaoEFDReinfDAO

    ''' <summary>
    ''' The class declares no fields, so disposal has nothing to release and only suppresses
    ''' finalization.
    ''' </summary>
    Public Sub Dispose() Implements IHistoricoTransmissaoEFDReinfDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns the newest matching row, or Nothing when no row matches. The year filter on
    ''' DT_COMPETENCIA is always applied here, even when parMes is zero.
    ''' </summary>
    Public Function Obter(parId As Integer,
                          parUG As Integer,
                          parMes As Integer,
                          parIdEvento As Integer,
                          parDatabasePPA As VBLibrary.DAODatabase) As TransmissaoEFDReinf Implements IHistoricoTransmissaoEFDReinfDAO.Obter

        Dim strSQL As AutoStringBuilder

        ' SQLBase ends with a space, so WHERE can follow it directly without a separator.
        strSQL = SQLBase() & $"WHERE CD_UNIDADEGESTORA = {parUG}"

        ' A positive parId pins the exact row and skips the exclusion filter, so a row hidden by a
        ' later exclusion can still be fetched by ID; without an ID, superseded rows are filtered
        ' out.
        If parId > 0 Then
            strSQL &= $" AND ID = {parId}"
        Else
            strSQL &= SQLRegistrosExcluidos(False)
        End If

        If parIdEvento > 0 Then strSQL &= $" AND ID_EVENTO = {parIdEvento}"

        If parMes > 0 Then strSQL &= $" AND MONTH(DT_COMPETENCIA) = {parMes}"

        strSQL &= $" AND YEAR(DT_COMPETENCIA) = {ParametrosSistema.Exercicio}"

        strSQL &= " ORDER BY ID DESC"

        ' ORDER BY ID DESC plus Take(1) keeps only the row with the highest ID; FirstOrDefault
        ' yields Nothing on an empty result.
        Obter = supEnumeraSQL(Of TransmissaoEFDReinf)(strSQL, parDatabasePPA:=parDatabasePPA).Take(1).FirstOrDefault

    End Function

    ''' <summary>
    ''' Variant for a group of units that can also filter on supplier and sequence. Zero or negative
    ''' values for the optional integers skip their filter.
    ''' </summary>
    Public Function Obter(parId As Integer, parGrupoUG As String, parMes As Integer, parIdEvento As Integer, parCdFornecedor As Integer, parNrSequencia As Integer, parDatabasePPA As VBLibrary.DAODatabase) As TransmissaoEFDReinf Implements IHistoricoTransmissaoEFDReinfDAO.Obter
        Dim strSQL As AutoStringBuilder

        ' parGrupoUG is inserted verbatim after IN, so the caller must pass an already
        ' parenthesised list such as "(1,2,3)".
        strSQL = SQLBase() & $"WHERE CD_UNIDADEGESTORA IN {parGrupoUG}"

        If parId > 0 Then
            strSQL &= $" AND ID = {parId}"
        Else
            strSQL &= SQLRegistrosExcluidos(False)
        End If

        If parIdEvento > 0 Then strSQL &= $" AND ID_EVENTO = {parIdEvento}"
        If parCdFornecedor > 0 Then strSQL &= $" AND CD_FORNECEDOR = {parCdFornecedor}"
        If parNrSequencia > 0 Then strSQL &= $" AND NR_SEQUENCIA = {parNrSequencia}"
        ' Unlike the single-unit overload, the year filter is added only together with a month.
        ' With parMes = 0 this query spans every year.
        If parMes > 0 Then strSQL &= $" AND MONTH(DT_COMPETENCIA) = {parMes} AND YEAR(DT_COMPETENCIA) = {ParametrosSistema.Exercicio}"

        strSQL &= " ORDER BY ID DESC"

        Obter = supEnumeraSQL(Of TransmissaoEFDReinf)(strSQL, parDatabasePPA:=parDatabasePPA).Take(1).FirstOrDefault

    End Function


    ''' <summary>
    ''' Returns every matching row for a group of units, newest first. parGrupoUG must already be a
    ''' parenthesised list for the IN clause.
    ''' </summary>
    Public Function ObterLista(parGrupoUG As String,
                        parMes As Integer,
                        parIdEvento As Integer,
                        parConsideraRegistrosExcluidos As Boolean,
                        parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinf) Implements IHistoricoTransmissaoEFDReinfDAO.ObterLista
        Dim strSQL As AutoStringBuilder

        strSQL = SQLBase() & $" WHERE CD_UNIDADEGESTORA IN  {parGrupoUG}"
        ' Month and year are applied only as a pair; parMes = 0 drops both, so rows from all years
        ' come back.
        If parMes > 0 Then
            strSQL &= $" AND MONTH(DT_COMPETENCIA) = {parMes}"
            strSQL &= $" AND YEAR(DT_COMPETENCIA) = {ParametrosSistema.Exercicio}"
        End If
        If parIdEvento > 0 Then strSQL &= $" AND ID_EVENTO = {parIdEvento}"
        ' The exclusion filter is appended after the optional filters, so it begins with AND and
        ' depends on a WHERE already being present.
        strSQL &= SQLRegistrosExcluidos(parConsideraRegistrosExcluidos)
        strSQL &= " ORDER BY ID DESC"

        Return supEnumeraSQL(Of TransmissaoEFDReinf)(strSQL, parDatabasePPA:=parDatabasePPA).ToList
    End Function

    ''' <summary>
    ''' Single-unit counterpart of the group ObterLista, with the same month, event and exclusion
    ''' rules.
    ''' </summary>
    Public Function ObterLista(parUG As Integer,
                               parMes As Integer,
                               parIdEvento As Integer,
                               parConsideraRegistrosExcluidos As Boolean,
                               parDatabasePPA As VBLibrary.DAODatabase) As List(Of TransmissaoEFDReinf) Implements IHistoricoTransmissaoEFDReinfDAO.ObterLista

        Dim strSQL As AutoStringBuilder

        strSQL = SQLBase() & $" WHERE CD_UNIDADEGESTORA = {parUG}"
        If parMes > 0 Then
            strSQL &= $" AND MONTH(DT_COMPETENCIA) = {parMes}"
            strSQL &= $" AND YEAR(DT_COMPETENCIA) = {ParametrosSistema.Exercicio}"
        End If
        If parIdEvento > 0 Then strSQL &= $" AND ID_EVENTO = {parIdEvento}"
        strSQL &= SQLRegistrosExcluidos(parConsideraRegistrosExcluidos)
        strSQL &= " ORDER BY ID DESC"

        Return supEnumeraSQL(Of TransmissaoEFDReinf)(strSQL, parDatabasePPA:=parDatabasePPA).ToList


    End Function

    ''' <summary>
    ''' Inserts one row built from the object's properties and, on success, writes the generated
    ''' identity into parTransmissaoEFDReinf.Id, which is why the parameter is ByRef. It either
    ''' returns True or throws, never False.
    ''' </summary>
    Public Function Adicionar(ByRef parTransmissaoEFDReinf As TransmissaoEFDReinf, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IHistoricoTransmissaoEFDReinfDAO.Adicionar
        Dim strSQL As AutoStringBuilder

        ' Enum properties are written with GetHashCode, which for an Integer-based enum returns
        ' its numeric value. Codigo_Fornecedor and Id_Processo become SQL NULL when zero or
        ' negative, so callers use 0 to mean "none". Strings, dates and decimals pass through the
        ' ToSqlCom helpers, so the column list and the value list must stay in the same order and
        ' length.
        strSQL = $"INSERT INTO TRANSMISSAO_EFD_REINF
                    (
                     ID_EVENTO
                    , ID_TIPOENVIO
                    , CD_UNIDADEGESTORA
                    , CD_FORNECEDOR
                    , ID_PROCESSO
                    , NR_SEQUENCIA
                    , ID_DOCUMENTO_LIQUIDACAO
                    , ID_STATUS
                    , DT_HISTORICO
                    , CD_USUARIO
                    , DT_EVENTO
                    , DT_COMPETENCIA
                    , DS_MENSAGEM
                    , NR_RECIBO
                    , ID_EVENTOXML
                    , ID_EVENTOXML_RETIFICADO
                    , ID_EVENTOXML_PRINCIPAL
                    , DS_ARQUIVO_TRANS
                    , DS_ARQUIVO_RETORNO 
                    , DS_EVENTO
                    , NR_PROCESSO
                    , DT_ANO_EMISSAO
                    , NR_EMPENHO
                    , TP_DOCUMENTO
                    , NR_DOCUMENTO
                    , NR_SERIE
                    , DS_SERIE
                    , VL_DOCUMENTO
                    , VL_BASE
                    , VL_RETENCAO
                    , VL_SERVICOS20
                    , VL_SERVICOS25
                    , VL_SERVICOS15
                    , VL_RETENCAOSUB
                    , VL_ADICIONALRET
                    , VL_ADICIONALRETNR
                    , VL_RETENCAOPRINNE
                    , VL_BRUTO
                    , VL_CONTRIB_PREVID
                    , VL_GILRAT
                    , VL_SENAR
                    , VL_CONTRIB_PREVID_NAORETIDO
                    , VL_GILRAT_NAORETIDO
                    , VL_SENAR_NAORETIDO
                    )
                VALUES 
                    (
                      {parTransmissaoEFDReinf.Id_Evento.GetHashCode}
                     ,{parTransmissaoEFDReinf.Id_TipoEnvio.GetHashCode} 
                     ,{parTransmissaoEFDReinf.Codigo_UnidadeGestora}
                     ,{IIf(parTransmissaoEFDReinf.Codigo_Fornecedor > 0, parTransmissaoEFDReinf.Codigo_Fornecedor, "NULL")}
                     ,{IIf(parTransmissaoEFDReinf.Id_Processo > 0, parTransmissaoEFDReinf.Id_Processo, "NULL")}
                     ,{parTransmissaoEFDReinf.Numero_Sequencia} 
                     ,{parTransmissaoEFDReinf.Id_Documento_Liquidacao} 
                     ,{parTransmissaoEFDReinf.Id_Status.GetHashCode} 
                     ,{parTransmissaoEFDReinf.Data_Historico.ToSqlComDataHora}
                     ,{parTransmissaoEFDReinf.Codigo_Usuario}
                     ,{parTransmissaoEFDReinf.Data_Evento.ToSqlComDataHora}
                     ,{parTransmissaoEFDReinf.Data_Competencia.ToSqlComDataHora}
                     ,{parTransmissaoEFDReinf.Descricao_Mensagem.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Numero_Recibo.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Id_EventoXML.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Id_EventoXML_Retificado.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Id_EventoXML_Principal.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Arquivo_Transmitir.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Arquivo_Retorno.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Descricao_Evento.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Numero_Processo.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Data_Ano_Emissao}
                     ,{parTransmissaoEFDReinf.Numero_Empenho.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Tipo_Documento}
                     ,{parTransmissaoEFDReinf.Numero_Documento.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Numero_Serie_Documento.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Descricao_Serie_Documento.ToSqlComString}
                     ,{parTransmissaoEFDReinf.Valor_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Base_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Retencao_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Servico_20_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Servico_25_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Servico_15_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Retencao_Sub_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Adicional_Retencao_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Adicional_Retencao_NaoRetido_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Retencao_Principal_NaoEfetuado_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Bruto_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Contrib_Previd_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Gilrat_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Senar_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Contrib_Previd_NaoRetido_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Gilrat_NaoRetido_Documento.ToSqlComDecimal}
                     ,{parTransmissaoEFDReinf.Valor_Senar_NaoRetido_Documento.ToSqlComDecimal}
                   )"

        ' A failed insert raises a DataException carrying glbMensagemErroODBC, so callers see an
        ' exception rather than a False result.
        If Not supExecutaSQL(strSQL, parDataBasePPA:=parDataBasePPA) Then Throw New Data.DataException(glbMensagemErroODBC)

        ' The identity is read right after the insert on the same parDataBasePPA handle, so
        ' nothing else may run on that handle between the two calls.
        parTransmissaoEFDReinf.Id = CType(supValorSQL("SELECT @@IDENTITY AS ID", parDataBasePPA:=parDataBasePPA), Integer)

        Return True

    End Function

    ''' <summary>
    ''' Deletes by primary key and passes through the helper's success flag. Unlike Adicionar it
    ''' does not throw on failure, so callers must check the returned Boolean.
    ''' </summary>
    Public Function Remover(parId As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IHistoricoTransmissaoEFDReinfDAO.Remover

        Return supExecutaSQL($"DELETE TRANSMISSAO_EFD_REINF WHERE ID = {parId}", parDataBasePPA:=parDataBasePPA)

    End Function

    ''' <summary>
    ''' History search that filters on DT_HISTORICO, the record date, rather than the competence
    ''' date, and never applies the exclusion filter. Superseded rows are therefore included, newest
    ''' first.
    ''' </summary>
    Public Function ObterListaHistorico(parUG As Integer,
                                        parMes As Integer,
                                        parIdEvento As Integer,
                                        parId_EventoXML As String,
                                        parCodigo_UnidadeGestoraMvto As Integer,
                                        parDtAnoEmissao As Integer,
                                        parNrEmpenho As String,
                                        parNrSequencia As Integer,
                                        parTpDocumento As Integer,
                                        parNrDocumento As String,
                                        parNrSerie As String,
                                        parDsSerie As String,
                                        parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinf) Implements IHistoricoTransmissaoEFDReinfDAO.ObterListaHistorico
        Dim strSQL As AutoStringBuilder

        strSQL = SQLBase() & $" WHERE CD_UNIDADEGESTORA = {parUG}"
        If parMes > 0 Then
            strSQL &= $" AND MONTH(DT_HISTORICO) = {parMes}"
            strSQL &= $" AND YEAR(DT_HISTORICO) = {ParametrosSistema.Exercicio}"
        End If
        If parIdEvento > 0 Then strSQL &= $" AND ID_EVENTO = {parIdEvento}"
        ' The event XML identifier is compared only when it is non-empty. An empty string means
        ' "any".
        If Not String.IsNullOrEmpty(parId_EventoXML) Then strSQL &= $" AND ID_EVENTOXML = {parId_EventoXML.ToSqlComString}"
        ' A nonzero sequence adds a second CD_UNIDADEGESTORA condition. Because it is ANDed with
        ' the first, rows appear only when parCodigo_UnidadeGestoraMvto equals parUG.
        If parNrSequencia <> 0 Then
            strSQL &= $" AND CD_UNIDADEGESTORA = {parCodigo_UnidadeGestoraMvto}"
            strSQL &= $" AND NR_SEQUENCIA = {parNrSequencia}"
        End If
        ' A non-blank document number switches on all six document keys at once. Year, commitment,
        ' type, series number and series description must then match exactly, including empty
        ' series values.
        If Not String.IsNullOrWhiteSpace(parNrDocumento) Then
            strSQL &= $" AND NR_DOCUMENTO = {parNrDocumento.ToSqlComString}"
            strSQL &= $" AND DT_ANO_EMISSAO = {parDtAnoEmissao}"
            strSQL &= $" AND NR_EMPENHO = {parNrEmpenho.ToSqlComString}"
            strSQL &= $" AND TP_DOCUMENTO = {parTpDocumento}"
            strSQL &= $" AND NR_SERIE = {parNrSerie.ToSqlComString}"
            strSQL &= $" AND DS_SERIE = {parDsSerie.ToSqlComString}"
        End If
        strSQL &= " ORDER BY ID DESC"

        Return supEnumeraSQL(Of TransmissaoEFDReinf)(strSQL, parDatabasePPA:=parDatabasePPA).ToList
    End Function

    ''' <summary>
    ''' Lists rows for one unit and competence month of the exercise year. The month is mandatory
    ''' here: parMes = 0 makes MONTH() = 0, which no date satisfies, so the list comes back empty.
    ''' </summary>
    Public Function ObterListaPorMesCompetencia(parUG As Integer,
                                                parMes As Integer,
                                                parIdEvento As Integer,
                                                parConsideraRegistrosExcluidos As Boolean,
                                                parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinf) Implements IHistoricoTransmissaoEFDReinfDAO.ObterListaPorMesCompetencia
        Dim strSQL As AutoStringBuilder

        strSQL = SQLBase()
        strSQL &= $" WHERE CD_UNIDADEGESTORA = {parUG}"
        strSQL &= $"   AND MONTH(DT_COMPETENCIA) = {parMes}"
        strSQL &= $"   AND YEAR(DT_COMPETENCIA) = {ParametrosSistema.Exercicio}"

        If parIdEvento > 0 Then strSQL &= $" AND ID_EVENTO = {parIdEvento}"

        strSQL &= SQLRegistrosExcluidos(parConsideraRegistrosExcluidos)
        strSQL &= " ORDER BY ID DESC"

        Return supEnumeraSQL(Of TransmissaoEFDReinf)(strSQL, parDatabasePPA:=parDatabasePPA).ToList


    End Function

    ''' <summary>
    ''' Shared SELECT prefix. The table name is not aliased, so SQLRegistrosExcluidos and the
    ''' correlated subqueries can refer to TRANSMISSAO_EFD_REINF by name.
    ''' </summary>
    Private Function SQLBase() As String
        SQLBase = "SELECT TRANSMISSAO_EFD_REINF.*
                     FROM TRANSMISSAO_EFD_REINF "
    End Function

    ''' <summary>
    ''' Returns an AND clause, or an empty string when excluded rows should be kept. The clause
    ''' keeps only rows whose ID is above the highest transmitted Exclusao_Ultimo row sharing both
    ''' ID_EVENTO and ID_EVENTOXML_PRINCIPAL. Example: IDs 10, 12 (transmitted exclusion) and 15 for
    ''' the same principal XML leave only 15; ID 12 itself is also dropped. With no such exclusion,
    ''' COALESCE yields 0 and every row passes.
    ''' </summary>
    Private Function SQLRegistrosExcluidos(parConsideraRegistrosExcluidos As Boolean) As String
        Dim strSQL As String = ""
        If Not parConsideraRegistrosExcluidos Then
            strSQL &= "  AND ID > COALESCE(( "
            strSQL &= "                      SELECT MAX(ID) "
            strSQL &= "                        FROM TRANSMISSAO_EFD_REINF Exclusao"
            strSQL &= $"                      WHERE ID_TIPOENVIO = {TipoEnvio.Exclusao_Ultimo.GetHashCode}"
            ' The correlation names the outer table directly, so callers must not alias
            ' TRANSMISSAO_EFD_REINF. A NULL ID_EVENTOXML_PRINCIPAL never matches, which falls back
            ' to 0 and keeps the row.
            strSQL &= "                         AND TRANSMISSAO_EFD_REINF.ID_EVENTO = Exclusao.ID_EVENTO"
            strSQL &= "                         AND TRANSMISSAO_EFD_REINF.ID_EVENTOXML_PRINCIPAL = Exclusao.ID_EVENTOXML_PRINCIPAL"
            strSQL &= $"                        AND Exclusao.ID_STATUS= {StatusTransmissaoReinf.Transmitido.GetHashCode}"
            strSQL &= "                   ),0)"
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' For one unit, month, event and status, returns the rows whose DT_HISTORICO is the latest
    ''' within their own group. Rows that share the maximum timestamp are all returned.
    ''' </summary>
    Public Function ObterUltimoEventoTransmitido(parUG As Integer, parMes As Integer, parIdEvento As Integer, parId_Status As StatusTransmissaoReinf, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinf) Implements IHistoricoTransmissaoEFDReinfDAO.ObterUltimoEventoTransmitido
        Dim strSQL As AutoStringBuilder

        strSQL = SQLBase()
        strSQL &= $" WHERE CD_UNIDADEGESTORA = {parUG}"
        strSQL &= $"   AND MONTH(DT_COMPETENCIA) = {parMes}"
        strSQL &= $"   AND YEAR(DT_COMPETENCIA) = {ParametrosSistema.Exercicio}"
        strSQL &= $" AND ID_EVENTO = {parIdEvento}"
        strSQL &= $" AND ID_STATUS = {parId_Status.GetHashCode}"
        strSQL &= " AND DT_HISTORICO = (SELECT MAX (DT_HISTORICO) FROM TRANSMISSAO_EFD_REINF UltimaTransmissao "
        strSQL &= "                     WHERE  UltimaTransmissao.CD_UNIDADEGESTORA = TRANSMISSAO_EFD_REINF.CD_UNIDADEGESTORA AND "
        strSQL &= $"                            MONTH(UltimaTransmissao.DT_COMPETENCIA) = {parMes} AND "
        strSQL &= $"                            YEAR(UltimaTransmissao.DT_COMPETENCIA) = {ParametrosSistema.Exercicio} AND "
        strSQL &= "                            UltimaTransmissao.ID_EVENTO = TRANSMISSAO_EFD_REINF.ID_EVENTO AND "

        ' For these two event kinds the group is the supplier; for all others it is the event XML
        ' identifier. A NULL in the grouping column fails the equality, so that row is never
        ' selected.
        If parIdEvento = EventoReinf.Retencao_Serv_Tomados_PF_Rural_Assoc_Desp.GetHashCode OrElse parIdEvento = EventoReinf.TabelaFornecedor.GetHashCode Then
            strSQL &= "                            UltimaTransmissao.CD_FORNECEDOR = TRANSMISSAO_EFD_REINF.CD_FORNECEDOR AND "
        Else
            strSQL &= "                            UltimaTransmissao.ID_EVENTOXML = TRANSMISSAO_EFD_REINF.ID_EVENTOXML AND "
        End If

        strSQL &= "                            UltimaTransmissao.ID_STATUS = TRANSMISSAO_EFD_REINF.ID_STATUS )"

        Return supEnumeraSQL(Of TransmissaoEFDReinf)(strSQL, parDatabasePPA:=parDatabasePPA).ToList
    End Function

    ''' <summary>
    ''' Existence check that returns at most one row holding only ID. Callers test whether the list
    ''' is empty. It matches transmitted table events whose competence month is at or after parMes,
    ''' so parMes = 3 covers March through December of the exercise year.
    ''' </summary>
    Public Function PossuiEventoTransmitidodoContribuinte(parUG As Integer,
                                                          parMes As Integer,
                                                          parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinf) Implements IHistoricoTransmissaoEFDReinfDAO.PossuiEventoTransmitidodoContribuinte
        Dim strSQL As AutoStringBuilder

        strSQL = "SELECT TOP 1 ID FROM TRANSMISSAO_EFD_REINF "
        strSQL &= $" WHERE CD_UNIDADEGESTORA = {parUG}"
        strSQL &= $"   AND MONTH(DT_COMPETENCIA) >= {parMes}"
        strSQL &= $"   AND YEAR(DT_COMPETENCIA) = {ParametrosSistema.Exercicio}"
        strSQL &= $" AND ID_EVENTO IN ( {EventoReinf.TabelaContribuinte.GetHashCode},
                                        {EventoReinf.TabelaFornecedor.GetHashCode},
                                        {EventoReinf.TabelaEstabelecimentos.GetHashCode},
                                        {EventoReinf.TabelaProcessos.GetHashCode} )"
        strSQL &= $" AND ID_STATUS = {StatusTransmissaoReinf.Transmitido.GetHashCode}"

        Return supEnumeraSQL(Of TransmissaoEFDReinf)(strSQL, parDatabasePPA:=parDatabasePPA).ToList
    End Function

    ''' <summary>
    ''' Returns, for the exercise year, the row with the highest ID for each event and competence
    ''' month, with only five columns filled. Descricao_Status is derived in SQL from literal
    ''' ID_STATUS codes, and every other status maps to 'N'.
    ''' </summary>
    Public Function ObterListaUltimoStatusEvento(parDataBasePPA As DAODatabase) As List(Of TransmissaoEFDReinf) Implements IHistoricoTransmissaoEFDReinfDAO.ObterListaUltimoStatusEvento
        Return supEnumeraSQL(Of TransmissaoEFDReinf)($"SELECT ID_EVENTO,
                          ID_STATUS,
                          CASE ID_STATUS WHEN 3 THEN 'T'
                                         WHEN 6 THEN 'P'
                          ELSE 'N' END Descricao_Status,
                          CD_UNIDADEGESTORA,
                          DT_COMPETENCIA
                     FROM TRANSMISSAO_EFD_REINF T 
                    WHERE YEAR(DT_COMPETENCIA) = {ParametrosSistema.Exercicio} 
                      AND ID = (SELECT MAX(ID) 
                                  FROM TRANSMISSAO_EFD_REINF 
                                 WHERE ID_EVENTO = T.ID_EVENTO 
                                   AND MONTH(DT_COMPETENCIA) = MONTH(T.DT_COMPETENCIA)) 
                    ORDER BY ID_EVENTO", parDatabasePPA:=parDataBasePPA).ToList
    End Function


    ''' <summary>
    ''' Compares the latest transmitted document rows with the document and movement data held in a
    ''' separate per-year database. It returns flags for whether the document still exists, whether
    ''' its values changed, and the liquidated and reversed amounts.
    ''' </summary>
    Public Function ObterListaPorDocumentoTransmitido(parListaUG As String, parDataBasePPA As DAODatabase) As List(Of TransmissaoEFDReinf) Implements IHistoricoTransmissaoEFDReinfDAO.ObterListaPorDocumentoTransmitido
        Dim strDataBasePPA As String

        ' Builds the other database's name from the SQL prefix, a fixed text and the exercise
        ' year, then uses it in three-part names. The database for the current exercise must
        ' therefore exist on the same server.
        strDataBasePPA = $"{ParametrosSistema.PrefixoSQL}CPE{ParametrosSistema.Exercicio}"

        ' VALORES_COM_ALTERACAO is 'N' only when every value pair matches after rounding, to two
        ' decimals for document, base and gross values and three for the rest. A missing document
        ' row or any NULL makes a comparison unknown and falls to 'S'. The liquidation subqueries
        ' default to 0 when no movement exists, and they need at most one matching movement row,
        ' because a scalar subquery that returns more raises an error. The WHERE keeps the newest
        ' DT_HISTORICO per unit, sequence, document number and series, restricted to three event
        ' kinds, and parListaUG must be a parenthesised list.
        Return supEnumeraSQL(Of TransmissaoEFDReinf)(New AutoStringBuilder($"SELECT T.*,
	                      CASE WHEN DL.ID > 0 THEN 'S' ELSE 'N' END EXISTE_CADASTRO_DOCUMENTO,
	                      CASE WHEN ROUND(DL.vlDocumento,2) = ROUND(T.VL_DOCUMENTO,2) AND
			                    ROUND(DL.VL_BASE,2) = ROUND(T.VL_BASE,2) AND
			                    ROUND(DL.VL_RETENCAO,3) = ROUND(T.VL_RETENCAO,3) AND
			                    ROUND(DL.VL_SERVICOS20,3) = ROUND(T.VL_SERVICOS20,3) AND
			                    ROUND(DL.VL_SERVICOS25,3) = ROUND(T.VL_SERVICOS25,3) AND
			                    ROUND(DL.VL_SERVICOS15,3) = ROUND(T.VL_SERVICOS15,3) AND
			                    ROUND(DL.VL_RETENCAOSUB,3) = ROUND(T.VL_RETENCAOSUB,3) AND
			                    ROUND(DL.VL_ADICIONALRET,3) = ROUND(T.VL_ADICIONALRET,3) AND
			                    ROUND(DL.VL_ADICIONALRETNR,3) = ROUND(T.VL_ADICIONALRETNR,3) AND
			                    ROUND(DL.VL_RETENCAOPRINNE,3) = ROUND(T.VL_RETENCAOPRINNE,3) AND
			                    ROUND(DL.VL_BRUTO,2) = ROUND(T.VL_BRUTO,2) AND	
			                    ROUND(DL.VL_CONTRIB_PREVID,3) = ROUND(T.VL_CONTRIB_PREVID,3) AND
			                    ROUND(DL.VL_GILRAT,3) = ROUND(T.VL_GILRAT,3) AND	
			                    ROUND(DL.VL_SENAR,3) = ROUND(T.VL_SENAR,3) AND
			                    ROUND(DL.VL_CONTRIB_PREVID_NAORETIDO,3) = ROUND(T.VL_CONTRIB_PREVID_NAORETIDO,3) AND
			                    ROUND(DL.VL_GILRAT_NAORETIDO,3) = ROUND(T.VL_GILRAT_NAORETIDO,3) AND
			                    ROUND(DL.VL_SENAR_NAORETIDO,3) = ROUND(T.VL_SENAR_NAORETIDO,3) 
                                THEN 'N' ELSE 'S' END VALORES_COM_ALTERACAO,
	                      COALESCE((SELECT vlLiquidado
		                          FROM {strDataBasePPA}.dbo.DATAVIEW_MOVIMENTO
		                         WHERE cdTipoMovimento IN (440,443,534,540) AND
				                       idEmpenho = 1 AND
				                       idEstorno = 0 AND
				                       cdUnidadeGestora = T.CD_UNIDADEGESTORA AND
	                                   nrSequencia = T.NR_SEQUENCIA),0) AS VL_LIQUIDADO_LIQUIDACAO,
	                      COALESCE((SELECT vlEstornoliquidado
				                      FROM {strDataBasePPA}.dbo.DATAVIEW_MOVIMENTO
	                                 WHERE cdTipoMovimento IN (440,443,534,540) AND
				                           idEmpenho = 1 AND
				                           idEstorno = 1 AND
				                           cdUnidadeGestora = T.CD_UNIDADEGESTORA AND
				                           nrSequencia = T.NR_SEQUENCIA),0) AS VL_ESTORNADO_LIQUIDACAO
                     FROM TRANSMISSAO_EFD_REINF AS T
                     LEFT JOIN {strDataBasePPA}.dbo.DOCUMENTO_LIQUIDACAO AS DL 
	                        ON DL.cdUnidadeGestora = T.CD_UNIDADEGESTORA AND
	                           DL.dtAnoEmissao = T.DT_ANO_EMISSAO AND
	                           DL.nrEmpenho = T.NR_EMPENHO AND
	                           DL.nrSequencia = T.NR_SEQUENCIA AND
	                           DL.nrDocumento = T.NR_DOCUMENTO AND
	                           DL.nrSerie = T.NR_SERIE AND
	                           DL.dsSerie = T.DS_SERIE
                    WHERE T.DT_HISTORICO = (SELECT MAX (DT_HISTORICO) FROM TRANSMISSAO_EFD_REINF UltimaTransmissao
						                     WHERE UltimaTransmissao.CD_UNIDADEGESTORA = T.CD_UNIDADEGESTORA AND 
						                           UltimaTransmissao.NR_SEQUENCIA = T.NR_SEQUENCIA AND
						                           UltimaTransmissao.NR_DOCUMENTO = T.NR_DOCUMENTO AND
						                           UltimaTransmissao.NR_SERIE = T.NR_SERIE AND
						                           UltimaTransmissao.DS_SERIE = T.DS_SERIE)
                      AND T.CD_UNIDADEGESTORA IN {parListaUG}
                      AND T.ID_EVENTO IN ({EventoReinf.Retencao_Serv_Tomados_PF_Rural_Assoc_Desp.GetHashCode},
                                          {EventoReinf.EventosPeriodicosIREncargosSociais.GetHashCode},
                                          {EventoReinf.EventosPeriodicosRecursosRecebidosExterior.GetHashCode})
                    ORDER BY T.ID_EVENTO
                    "), parDatabasePPA:=parDataBasePPA).ToList

    End Function

End Class
