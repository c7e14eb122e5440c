' Reads and writes rows of the Movimento table, and of MovimentoEstorno where reversals are
' involved, by building SQL text and running it through the SULibrary helpers (supValorSQL,
' supExisteSQL, supEnumeraSQL, supConsultaSQL, supExecutaSQL) against the DAODatabase each caller
' passes in. The class keeps no fields, so every method stands alone and the caller owns the
' database object. A reversal is linked to its original through MovimentoEstorno: nrSequencia
' holds the original movement and nrSequenciaEstorno holds the reversing one. Adicionar writes
' that link, and the balance queries subtract the summed MovimentoEstorno values from vlMovimento
' to get what is still open. Some methods only return SQL text for callers to run. One method
' fills module-level glb variables to drive a selection grid and reads the chosen row back from
' them.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

''' <summary>
''' Every query is built by string concatenation, so numeric arguments go in as literals and text or
''' date arguments pass through the FormatacaoStrings helpers or the ToSql extension methods before
''' they are inserted.
''' </summary>
Public Class MovimentoDao
    Implements IMovimentoDao

    ''' <summary>
    ''' The class holds no unmanaged resources or fields, so disposing only tells the runtime that
    ''' no finalizer has to run. Database objects passed into the methods are not closed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Indica se existe algum registro para o Identificador do Fundamento Legal informado
    ''' </summary>
    ''' <param name="parIDFundamentoLegal"></param>
    ''' <returns></returns>
    Public Function ExisteMovimentoFundamentoLegal(parIDFundamentoLegal As Integer, parDatabaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.ExisteMovimentoFundamentoLegal
        ' TOP 1 1 stops the scan at the first matching row. The answer depends only on whether a
        ' row exists, not on what the row holds.
        Return supExisteSQL("SELECT TOP 1 1 FROM Movimento WHERE ID_FUNDAMENTO_LEGAL = " & parIDFundamentoLegal, 512, parDatabaseMovto)
    End Function

    ''' <summary>
    ''' Indica se existe algum registro para o Identificador do Fundamento Legal informado e unidade gestora
    ''' </summary>
    ''' <returns></returns>
    Public Function ExisteMovimentoFundamentoLegalPorUG(parUnidadeGestora As Integer, parIDFundamentoLegal As Integer, parDatabaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.ExisteMovimentoFundamentoLegalPorUG
        ' This is the same probe as ExisteMovimentoFundamentoLegal, narrowed to one unidade
        ' gestora by adding an AND on cdUnidadeGestora.
        Return supExisteSQL("SELECT TOP 1 1 FROM Movimento WHERE ID_FUNDAMENTO_LEGAL = " & parIDFundamentoLegal & " AND cdUnidadeGestora = " & parUnidadeGestora, 512, parDatabaseMovto)
    End Function

    ''' <summary>
    ''' Looks up the nrSequencia of the emission-type movement (cdTipoMovimento 430, 431, 432 or
    ''' 440) for one empenho and sub-empenho of a unidade gestora. The Short parameters are widened
    ''' with CInt before they are concatenated.
    ''' </summary>
    Public Function ObterNrSequenciaEmissao(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, nrSequenciaSubempenho As Short, parDataBaseMovto As DAODatabase) As Integer Implements IMovimentoDao.ObterNrSequenciaEmissao
        Dim ultRegistro As Integer
        ' The query has no ORDER BY or MAX, so when several rows match, which nrSequencia comes
        ' back is not fixed by this SQL. The 0 after the column name is the value handed to
        ' supValorSQL for the case where nothing is found.
        ultRegistro = CInt(supValorSQL(" SELECT nrSequencia FROM Movimento" _
                       & " WHERE cdUnidadeGestora = " & CInt(parcdUnidadeGestora) _
                       & "   AND dtAnoEmissao = " & CInt(pardtAnoEmissao) _
                       & "   AND nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho) _
                       & "   AND nrSequenciaSubempenho = " & CInt(nrSequenciaSubempenho) _
                       & "   AND cdTipoMovimento in (430,431,432,440)", 512, parDataBaseMovto, "nrSequencia", 0))
        ObterNrSequenciaEmissao = ultRegistro
    End Function

    Public Function ObterMenorDataMovimentoFundamentoLegal(paridFundamentoLegal As Integer, parDataBaseMovto As DAODatabase) As Date Implements IMovimentoDao.ObterMenorDataMovimentoFundamentoLegal
        Dim resultado As DateTime
        ' MIN over no matching rows yields NULL in SQL. What comes back in that case depends on
        ' how supValorSQL handles a null together with the 12/30/1899 date it is given; the result
        ' is then converted with CDate.
        resultado = CDate(supValorSQL("SELECT MIN(dtMovimento) Data FROM Movimento WHERE ID_FUNDAMENTO_LEGAL = " & paridFundamentoLegal, 512, parDataBaseMovto, "Data", #12/30/1899#))
        ObterMenorDataMovimentoFundamentoLegal = resultado
    End Function

    Public Function ObterMaiorDataMovimentoFundamentoLegal(paridFundamentoLegal As Integer, parDataBaseMovto As DAODatabase) As Date Implements IMovimentoDao.ObterMaiorDataMovimentoFundamentoLegal
        Dim resultado As DateTime
        ' This mirrors ObterMenorDataMovimentoFundamentoLegal, with MAX in place of MIN, so
        ' together the two give the date range of the movements tied to one ID_FUNDAMENTO_LEGAL.
        resultado = CDate(supValorSQL("SELECT MAX(dtMovimento) Data FROM Movimento WHERE ID_FUNDAMENTO_LEGAL = " & paridFundamentoLegal, 512, parDataBaseMovto, "Data", #12/30/1899#))
        ObterMaiorDataMovimentoFundamentoLegal = resultado
    End Function

    ''' <summary>
    ''' The UG list is appended directly after IN with no parentheses added. The caller must
    ''' therefore supply them, for example "(12,15)", unlike ObterListaMovimentos, which wraps its
    ''' own list.
    ''' </summary>
    Public Function ObterUltimaDataMovimento(parListaUGsConsiderar As String, parDataBaseMovto As DAODatabase) As Date Implements IMovimentoDao.ObterUltimaDataMovimento
        Dim sSQL As String

        sSQL = "SELECT Max(dtMovimento) Data" _
             & " FROM Movimento"

        ' Monta o  SQL de filtro por Unidades Gestoras
        If Not String.IsNullOrWhiteSpace(parListaUGsConsiderar) Then
            ' A null, empty or whitespace-only list leaves out the WHERE clause, so the maximum
            ' date is then taken over every unidade gestora in the table.
            sSQL = sSQL _
                            & " WHERE cdUnidadeGestora IN " & parListaUGsConsiderar
        End If
        Dim resultado As DateTime
        resultado = CDate(supValorSQL(sSQL, 512, parDataBaseMovto, "Data", #12/30/1899#))
        ObterUltimaDataMovimento = resultado
    End Function


    ''' <summary>
    ''' Finds the movement by unidade gestora, tipo, despesa and sequence, and returns its date as a
    ''' string built by CStr rather than as a Date.
    ''' </summary>
    Public Function ObterDataMovimento(cdUnidadeGestora As Integer, tipoMovimento As Short, cdDespesa As Integer, nrSequencia As Integer, db As DAODatabase) As String Implements IMovimentoDao.ObterDataMovimento
        Dim sb As New AutoStringBuilder
        sb = "SELECT dtMovimento FROM Movimento" _
           & " WHERE cdUnidadeGestora = " & cdUnidadeGestora _
           & "   And cdTipoMovimento = " & CInt(tipoMovimento) _
           & "   And cdDespesa = " & cdDespesa _
           & "   And nrSequencia = " & nrSequencia
        Dim dtmovimento As String
        ' The default handed to supValorSQL here is the number 0, not a date, so when no row is
        ' found the caller gets whatever CStr makes of that value instead of a formatted date.
        dtmovimento = CStr(supValorSQL(sb, 512, db, "dtMovimento", 0))
        ObterDataMovimento = dtmovimento
    End Function

    Public Function ExisteDespesa(ByVal cdDespesa As Integer, db As DAODatabase) As Boolean Implements IMovimentoDao.ExisteDespesa
        Dim movon As New AutoStringBuilder
        movon = "SELECT TOP 1 1 FROM Movimento" _
        & " where cdDespesa = " & cdDespesa

        ExisteDespesa = supExecutaSQL(movon.ToString, 0, db)

    End Function

    Public Function ObterDadosMovimento(nrSequencia As Integer, codigoUnidadeGestora As Short, db As DAODatabase) As Movimento Implements IMovimentoDao.ObterDadosMovimento

        Dim sSQL As AutoStringBuilder
        ' The nested IIF folds related cdHistoricoSistema codes into one group code exposed as
        ' CdHistoricoSistemaNome. For example 761 maps to 596 and 553 maps to 470, while any code
        ' outside the listed sets, such as 609, falls through to 608.
        sSQL = "SELECT Movimento.*" _
            & "    , IIF(cdHistoricoSistema IN (552, 470, 471, 553), 470, " _
            & "       IIF(cdHistoricoSistema IN (596, 597, 760, 761), 596, " _
            & "       IIF(cdHistoricoSistema IN (598, 599, 762, 763), 598, " _
            & "       IIF(cdHistoricoSistema IN (600, 601, 764, 765), 600, " _
            & "       IIF(cdHistoricoSistema IN (602, 603, 768, 769), 602, " _
            & "       IIF(cdHistoricoSistema IN (604, 605, 772, 773), 604, " _
            & "       IIF(cdHistoricoSistema IN (606, 607, 766, 767), 606, " _
            & "       608 ))))))) AS CdHistoricoSistemaNome " _
            & "  FROM Movimento" _
            & String.Format(" WHERE nrSequencia = {0}", nrSequencia) _
            & String.Format("   AND cdUnidadeGestora = {0}", codigoUnidadeGestora)

        ' Only the first mapped row is used. FirstOrDefault returns Nothing when no movement has
        ' this sequence in this unidade gestora.
        Return supEnumeraSQL(Of Movimento)(sSQL, 512, db).FirstOrDefault

    End Function

    ''' <summary>
    ''' Each dictionary entry becomes an AND condition of the form key = value, with the value
    ''' inserted verbatim. For example, {"cdUnidadeGestora","12"} adds " AND cdUnidadeGestora = 12
    ''' ", so text values must arrive already quoted.
    ''' </summary>
    Public Function ObterDadosMovimento(parDadosFiltro As Dictionary(Of String, String), parDataBaseMovto As DAODatabase) As List(Of Movimento) Implements IMovimentoDao.ObterDadosMovimento

        '--- Substituição do "strSQL" pelo "AutoStringBuilder"
        Dim sSQL As New AutoStringBuilder
        ' WHERE 1 = 1 lets every filter be appended uniformly with AND. An empty dictionary
        ' therefore returns every row of the table.
        sSQL = " SELECT * FROM MOVIMENTO WHERE 1 = 1 "
        For Each itemFiltro As KeyValuePair(Of String, String) In parDadosFiltro

            sSQL = sSQL & String.Format(" AND {0} = {1} ", itemFiltro.Key, itemFiltro.Value)

        Next

        Return supEnumeraSQL(Of Movimento)(sSQL, 512, parDataBaseMovto).ToList

    End Function

    ''' <summary>
    ''' Computes how much of one movement is still open for reversal, as vlMovimento minus the sum
    ''' of its MovimentoEstorno rows. Movements that are themselves reversals, or whose balance is
    ''' zero, yield Nothing.
    ''' </summary>
    Public Function ObterValorEstornar(nrSequencia As Integer, codigoUnidadeGestora As Short, db As DAODatabase) As Movimento Implements IMovimentoDao.ObterValorEstornar

        Dim rst As DAORecordset = Nothing
        Dim sSQL As AutoStringBuilder

        ' The IIF with Is NULL turns "no reversals yet" into 0. For example, vlMovimento 1000 with
        ' reversals of 300 and 200 gives Valor 500, and with no reversals it gives 1000. The same
        ' expression is repeated in the WHERE clause to drop rows whose balance is exactly 0.
        sSQL = "SELECT nrSequencia, vlMovimento, vlMovimento -" _
             & " IIf((SELECT SUM(vlMovimento) FROM MovimentoEstorno " _
             & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia " _
             & "   And Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" _
             & " GROUP BY nrSequencia) Is NULL, 0," _
             & " (SELECT SUM(vlMovimento) FROM MovimentoEstorno" _
             & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
             & "   And Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" _
             & " GROUP BY nrSequencia)) as Valor" _
             & " FROM Movimento" _
             & " WHERE cdUnidadeGestora = " & CInt(codigoUnidadeGestora) _
             & " And nrSequencia = " & nrSequencia _
             & " And vlMovimento - IIf((SELECT SUM(vlMovimento) FROM MovimentoEstorno" _
             & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
             & "   And Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" _
             & " GROUP BY nrSequencia) Is NULL, 0, " _
             & " (SELECT SUM(vlMovimento) FROM MovimentoEstorno " _
             & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia " _
             & "   And Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" _
             & " GROUP BY nrSequencia)) <> 0" _
             & " And Not EXISTS (SELECT * FROM MovimentoEstorno " _
             & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequenciaEstorno " _
             & "   And Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora)"

        ' The NOT EXISTS clause looks for this sequence in nrSequenciaEstorno, which is where
        ' Adicionar records the reversing movement, so a reversal is never offered for reversal
        ' itself.
        supConsultaSQL(sSQL.ToString, 512, db, rst)
        ' The recordset is checked for Nothing before EOF because supConsultaSQL fills it through
        ' its last argument.
        If Not rst Is Nothing AndAlso Not rst.EOF Then
            Dim movto As New Movimento
            movto.NrSequencia = CInt(rst("nrSequencia").Value)
            movto.VlMovimento = CDec(rst("vlMovimento").Value)
            ' VlSaldoaEstornar carries the computed balance from the Valor alias, while
            ' VlMovimento keeps the original amount, so callers can compare the two.
            movto.VlSaldoaEstornar = CDec(rst("Valor").Value)
            rst.Close()
            ObterValorEstornar = movto
        Else
            ObterValorEstornar = Nothing
        End If
    End Function

    ''' <summary>
    ''' Totals the movement values of types 470 and 471 for one receita and unidade gestora, up to
    ''' and including a date, within one grouped histórico code.
    ''' </summary>
    Public Function ObterValorTotalMovimento(cdReceita As Integer, codigoUnidadeGestora As Short, dtMovimento As Date, cdHistoricoSistema As Integer,
                                             db As DAODatabase) _
            As Movimento Implements IMovimentoDao.ObterValorTotalMovimento

        Dim rst As DAORecordset = Nothing

        Dim sSQL As AutoStringBuilder

        ' The inner query keeps only histórico codes 596 to 609, 760 to 773 and 470, 471, 552,
        ' 553, and renames the grouped code as CdHistoricoSistema. The outer filter therefore
        ' compares the parameter against the group code, so callers pass 470, 596, 598, 600, 602,
        ' 604, 606 or 608 rather than a raw code such as 761.
        sSQL = "SELECT SUM(VlMovimento * IIF(cdTipoMovimento = 471 And Not cdHistoricoSistema IN (553, 761, 763, 765, 767, 769, 771, 773), -1, 1 )) AS VlMovimento" _
             & " FROM  " _
             & " (SELECT cdTipoMovimento, cdReceita, cdUnidadeGestora, dtMovimento," _
             & "   IIF(cdHistoricoSistema IN (552, 470, 471, 553), 470, " _
             & "       IIF(cdHistoricoSistema IN (596, 597, 760, 761), 596, " _
             & "       IIF(cdHistoricoSistema IN (598, 599, 762, 763), 598, " _
             & "       IIF(cdHistoricoSistema IN (600, 601, 764, 765), 600, " _
             & "       IIF(cdHistoricoSistema IN (602, 603, 768, 769), 602, " _
             & "       IIF(cdHistoricoSistema IN (604, 605, 772, 773), 604, " _
             & "       IIF(cdHistoricoSistema IN (606, 607, 766, 767), 606, " _
             & "       608 ))))))) AS CdHistoricoSistema " _
             & " , VlMovimento" _
             & " FROM Movimento" _
             & " WHERE  cdTipoMovimento IN (470, 471) " _
             & " And (" _
             & "    (cdHistoricoSistema >= 596 And cdHistoricoSistema <= 609) Or " _
             & "    (cdHistoricoSistema >= 760 And cdHistoricoSistema <= 773) Or " _
             & "    (cdHistoricoSistema IN (470, 471, 552, 553) )" _
             & "     ) ) AS Mov" _
             & " WHERE Mov.cdReceita = " & cdReceita _
             & " And Mov.cdUnidadeGestora = " & CInt(codigoUnidadeGestora) _
             & " And Mov.dtMovimento <= " & "#" & VB6Methods.Format6(dtMovimento, "mm/dd/yyyy", 0, 0) & "#" _
             & " And cdHistoricoSistema = " & cdHistoricoSistema

        ' The date is formatted as mm/dd/yyyy between # delimiters, which is the date literal
        ' syntax of the Access/DAO SQL dialect this query is written in.
        supConsultaSQL(sSQL.ToString, 512, db, rst)
        If Not rst Is Nothing AndAlso Not rst.EOF Then
            Dim movto As New Movimento
            movto.VlTotalMovimento = CDec(rst("vlMovimento").Value)
            movto.CdHistoricoSistema = CInt(rst("CdHistoricoSistema").Value)
            rst.Close()
            ObterValorTotalMovimento = movto
        Else
            ObterValorTotalMovimento = Nothing
        End If

    End Function

    ''' <summary>
    ''' Pesquisa dados de movimento pela lista de estorno.
    ''' </summary>
    ''' <param name="parlistaMovimento">Coleção de objetos Movimento.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConsultaMovtoPorListaMovtoEstorno(parlistaMovimento As ICollection(Of Movimento), parDataBaseMovto As DAODatabase) As Movimento Implements IMovimentoDao.ConsultaMovtoPorListaMovtoEstorno
        ' Builds an inline table of literal rows, one SELECT per Movimento joined by UNION, and
        ' shows it in a selection grid through supConsultaTabela2. It returns a Movimento built
        ' from the row the user picks, or Nothing.
        Dim sSQL As New AutoStringBuilder

        sSQL = ""
        Dim movimento As Movimento = Nothing
        For Each itemMovimento As Movimento In parlistaMovimento
            ' UNION is inserted only between items, so the first item opens the text. An empty
            ' collection leaves the SQL text empty.
            If sSQL.ToString.Length > 0 Then
                sSQL = sSQL & " UNION "
            End If

            sSQL = sSQL & "SELECT "
            sSQL = sSQL & itemMovimento.CdUnidadeGestora & " cdUnidadeGestora" & ", "
            sSQL = sSQL & itemMovimento.NrSequencia & " nrSequencia" & ", "
            sSQL = sSQL & FormatacaoStrings.fugAjustaConsultaSQLComData(itemMovimento.DtMovimento) & " dtMovimento" & ", "
            ' The amounts are formatted with the pattern ####,###,###,##0.00 before being adjusted
            ' for SQL. For example, 1234.5 becomes 1,234.50 when the group separator is a comma.
            sSQL = sSQL & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(Format((itemMovimento.VlMovimento), "####,###,###,##0.00")) & " vlMovimento" & ", "
            sSQL = sSQL & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(Format((itemMovimento.VlSaldoaEstornar), "####,###,###,##0.00")) & " vlSaldoaEstornar"

        Next

        ' Pesquisa dos dados do código de Movimento
        glbConnect = parDataBaseMovto.Connect
        ' supConsultaTabela2 reads its setup from these module-level glb variables, including
        ' glbConnect set just above. They must all be assigned before the call, and they stay
        ' shared with any other code that uses the same globals.
        glbNomeTabela = "Movimento"
        glbCampo = "nrSequencia dtMovimento vlSaldoaEstornar"
        glbNomeColunas = "[Número Lançamento] [Data] [Valor a Estornar]"
        ' The order of names in glbRetorno decides the order in which supRetiraRetorno hands
        ' values back below. Changing one without the other would put values into the wrong
        ' properties.
        glbRetorno = "nrSequencia vlSaldoaEstornar cdUnidadeGestora vlMovimento"
        glbTamanhoColunas = "17 12 20"
        supConsultaTabela2("SOMENTEPADRAO", sSQL, 0, Nothing)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' An empty glbItemSelect means no row was chosen, and the method then returns Nothing.
        If glbItemSelect <> "" Then
            movimento = New Movimento
            ' The three calls consume the returned values in glbRetorno order (nrSequencia,
            ' vlSaldoaEstornar, cdUnidadeGestora). What is left in glbItemSelect afterwards is
            ' taken as vlMovimento.
            movimento.NrSequencia = CInt(supRetiraRetorno)
            movimento.VlSaldoaEstornar = CDec(supRetiraRetorno)
            movimento.CdUnidadeGestora = CInt(supRetiraRetorno)
            movimento.VlMovimento = glbItemSelect
            ' glbItemSelect is reset after use so that a later check of the same global does not
            ' see this selection.
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Return movimento
    End Function


#Region "Consultas para PPA"

    ''' <summary>
    ''' Lists accounting movements for budget changes within a date window, joined to the fact name
    ''' in the PPA database and to the optional history complement, with each row's reversal
    ''' balance. The result comes back as Movimento objects.
    ''' </summary>
    Public Function ConsultaMvtoContabilAlteracoesOrcamentarias(parnrMaximoRegistrosConsulta As Integer, pardtMovtoInicial As DateTime,
                                                                pardtMovtoFinal As DateTime, parcdUnidadeGestora As Short, parFundamentoLegal As String,
                                                                parFiltrosTela As String, parFormaContabilizacao As Integer, parPrefixoPPA As String, parDataBase As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ConsultaMvtoContabilAlteracoesOrcamentarias
        Dim parDao As DAORecordset = Nothing
        Dim SQL As String
        ' A limit of 0 means no TOP clause. Any other value becomes TOP(n); for example, 50
        ' returns at most 50 rows.
        If parnrMaximoRegistrosConsulta = 0 Then
            SQL = "  SELECT "
        Else
            SQL = "  SELECT top(" & parnrMaximoRegistrosConsulta & ") "
        End If

        SQL = SQL & "  M.cdUnidadeGestora"
        SQL = SQL & ", M.nrSequencia"
        SQL = SQL & ", M.DtMovimento "
        SQL = SQL & ", M.cdReceita"
        SQL = SQL & ", M.cdDespesa"
        SQL = SQL & ", M.idfatocontabil"
        SQL = SQL & ", M.dtAtual "
        SQL = SQL & ", M.cdFonteRecurso"
        SQL = SQL & ", M.cdAplicacao"
        SQL = SQL & ", M.vlMovimento"
        SQL = SQL & ", M.cdContaCorrente"
        SQL = SQL & ", M.cdHistoricoPadrao"
        ' Type 414 rows always report idEstorno 1, whatever is stored in the column.
        SQL = SQL & ", CASE WHEN M.cdTipoMovimento = 414 THEN 1 ELSE M.idEstorno END idEstorno"
        SQL = SQL & ", COALESCE(C.dsComplHistorico, ' ') dsComplHistorico "
        SQL = SQL & ", COALESCE(F.nmFatoContabil, ' ') nmFatoContabil "
        SQL = SQL & ", M.nrFundamentoLegal "
        SQL = SQL & ", M.idFundamentoLegal "
        SQL = SQL & ", M.cdEmenta "
        SQL = SQL & ", M.id_fundamento_legal "
        SQL = SQL & ", M.cdControleExclusao "
        SQL = SQL & ", M.nrSequenciaSistema "
        ' The balance is taken against nrSequenciaSistema when it is non-zero, otherwise against
        ' the row's own nrSequencia. For example, a row with nrSequenciaSistema 0, vlMovimento 900
        ' and reversals of 400 shows 500.
        SQL = SQL & ", M.vlMovimento - COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno "
        SQL = SQL & "                                         WHERE MovimentoEstorno.nrSequencia = (CASE WHEN M.nrSequenciaSistema = 0 THEN M.nrSequencia ELSE M.nrSequenciaSistema END) "
        SQL = SQL & "                                           AND MovimentoEstorno.cdUnidadeGestora = M.cdUnidadeGestora), 0) AS vlSaldoEstorno "
        SQL = SQL & ", M.nrArtigoCaixa "
        SQL = SQL & ", M.ID_COMPLEMENTO_FONTE"
        SQL = SQL & "  FROM Movimento M "
        SQL = SQL & " INNER JOIN UnidadeGestora U ON (U.cdUnidadeGestora = M.cdUnidadeGestora) "
        ' The fact table lives in a separate database whose name is parPrefixoPPA followed by PPA,
        ' reached through its dbo schema.
        SQL = SQL & " INNER JOIN " + parPrefixoPPA + "PPA.DBO.PPAFatoContabil F ON (F.cdFatoContabil = M.idFatoContabil) "
        SQL = SQL & "  LEFT JOIN ComplementoHistorico C ON ( C.cdUnidadeGestora = M.cdUnidadeGestora " _
                & " AND C.nrComplHistorico = M.nrComplHistorico )"
        SQL = SQL & " WHERE M.vlMovimento <> 0"
        SQL = SQL & "   AND M.dtMovimento >= " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtMovtoInicial)
        SQL = SQL & "   AND M.dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtMovtoFinal)
        SQL = SQL & "   AND M.cdTipoMovimento IN (402, 403, 404, 406, 407, 408, 409, 410, 413, 414," &
                    " 470, 471,709,710,711,712) "
        SQL = SQL & "   AND M.cdHistoricoSistema NOT IN (470,471)" '--ChangeSet 352 - SIALERTA-517 - Evitar erro na classificação para editais(Repasse, Renuncia...).
        ' Monta filtro de Unidade Gestora
        If parcdUnidadeGestora < 8000 Then
            SQL = SQL & "   And M.cdUnidadeGestora = " & CInt(parcdUnidadeGestora)
        Else
            SQL = SQL & "   And U.idFormaContabilizacao = " & parFormaContabilizacao
        End If

        ' Both extra filters are appended verbatim, so they must begin with their own AND.
        If Not String.IsNullOrEmpty(parFiltrosTela) Then
            SQL = SQL & parFiltrosTela
        End If

        If Not String.IsNullOrEmpty(parFundamentoLegal) Then
            SQL = SQL & parFundamentoLegal
        End If

        SQL = SQL & " ORDER BY M.cdUnidadeGestora, M.dtMovimento DESC, M.nrSequencia DESC"

        ' The recordset is passed by reference and filled by supConsultaSQL. When it stays
        ' Nothing, the method returns Nothing instead of an empty list.
        supConsultaSQL(SQL, 512, parDataBase, parDao)

        If IsNothing(parDao) Then
            ConsultaMvtoContabilAlteracoesOrcamentarias = Nothing
        Else
            ConsultaMvtoContabilAlteracoesOrcamentarias = MapToModelConsultaMvto(parDao)
        End If

        parDao = Nothing

    End Function
#End Region


    ''' <summary>
    ''' Lists the movements of one unidade gestora, up to a date and of the given types, tied to a
    ''' fundamento legal number, id and ementa, that still have a positive balance to reverse.
    ''' Results are ordered by sequence.
    ''' </summary>
    Public Function ObterListaMovimentosEstornarFundamentoLegal(parcdUnidadeGestora As Short, pardtMovimento As Date, parListaTipoMovimento As String,
                                                                parNrFundamentoLegal As String, paridFundamentoLegal As Integer, parCdEmenta As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ObterListaMovimentosEstornarFundamentoLegal

        ' parListaTipoMovimento goes inside the parentheses of IN as given, for example "440,443".
        Dim rstMovimento As DAORecordset = Nothing

        'Obtem os movimento não estornados para o elemento de despesa e unidade gestora
        SULibrary.modSUSQL.supConsultaSQL("SELECT cdUnidadeGestora, nrSequencia, dtMovimento, vlMovimento, vlMovimento - " _
& " COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno " _
& "            WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
& "              AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora),0) vlSaldoAEstornar" _
& " FROM Movimento" _
& " WHERE cdUnidadeGestora = " & CInt(parcdUnidadeGestora) _
& "   AND dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtMovimento) _
& "   AND cdTipoMovimento in(" & parListaTipoMovimento & ") " _
& "   AND nrFundamentoLegal = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parNrFundamentoLegal) _
& "   AND idFundamentoLegal = " & paridFundamentoLegal _
& "   AND cdEmenta = " & parCdEmenta _
& " GROUP BY cdUnidadeGestora, nrSequencia, dtMovimento, vlMovimento" _
& " HAVING (vlMovimento - " _
& " COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno " _
& "            WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
& "              AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora),0)) > 0" _
& " ORDER BY nrSequencia", 512, parDataBaseMovto, rstMovimento)

        Return MapToListEstorno(rstMovimento)
    End Function

    ''' <summary>
    ''' This is the same balance query as ObterListaMovimentosEstornarFundamentoLegal, but it
    ''' filters by cdDespesa instead of the fundamento legal fields. Both share MapToListEstorno, so
    ''' the column names they return must stay the same.
    ''' </summary>
    Public Function ObterListaMovimentosEstornar(parcdUnidadeGestora As Short, parcdDespesa As Integer, pardtMovimento As Date, parListaTipoMovimento As String, parDataBaseMovto As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ObterListaMovimentosEstornar

        Dim rstMovimento As DAORecordset = Nothing

        'Obtem os movimento não estornados para o elemento de despesa e unidade gestora
        SULibrary.modSUSQL.supConsultaSQL("SELECT cdUnidadeGestora, nrSequencia, dtMovimento, vlMovimento, vlMovimento - " _
& " COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno " _
& "            WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
& "              AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora),0) vlSaldoAEstornar" _
& " FROM Movimento" _
& " WHERE cdUnidadeGestora = " & CInt(parcdUnidadeGestora) _
& "   AND dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtMovimento) _
& "   AND cdTipoMovimento in(" & parListaTipoMovimento & ") " _
& "   AND cdDespesa = " & parcdDespesa _
& " GROUP BY cdUnidadeGestora, nrSequencia, dtMovimento, vlMovimento" _
& " HAVING (vlMovimento - " _
& " COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno " _
& "            WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
& "              AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora),0)) > 0" _
& " ORDER BY nrSequencia", 512, parDataBaseMovto, rstMovimento)

        Return MapToListEstorno(rstMovimento)
    End Function

    ''' <summary>
    ''' Copies each row of a reversal-balance recordset into a Movimento until EOF, then closes the
    ''' recordset. The recordset must not be Nothing, because EOF is read on it directly.
    ''' </summary>
    Private Function MapToListEstorno(recordSet As DAORecordset) As ICollection(Of Movimento)
        Dim listaMovimentos As ICollection(Of Movimento)
        listaMovimentos = New List(Of Movimento)
        Do While Not recordSet.EOF
            Dim mov As New Movimento
            mov.CdUnidadeGestora = CInt(recordSet("cdUnidadeGestora").Value)
            mov.NrSequencia = CInt(recordSet("nrSequencia").Value)
            mov.DtMovimento = CDate(recordSet("DtMovimento").Value)
            mov.VlMovimento = CDec(recordSet("vlMovimento").Value)
            ' The property is filled from the vlSaldoAEstornar alias produced by the two balance
            ' queries above.
            mov.VlSaldoaEstornar = CDec(recordSet("VlSaldoaEstornar").Value)

            listaMovimentos.Add(mov)

            ' Without MoveNext the EOF loop would never end.
            recordSet.MoveNext()
        Loop

        recordSet.Close()

        Return listaMovimentos
    End Function

    ''' <summary>
    ''' Maps the rows of ConsultaMvtoContabilAlteracoesOrcamentarias into Movimento objects through
    ''' the long constructor. The argument order must match that constructor's parameter order, not
    ''' the column order of the SELECT.
    ''' </summary>
    Private Function MapToModelConsultaMvto(recordSet As DAORecordset) As ICollection(Of Movimento)
        Dim listaMovimentos As ICollection(Of Movimento)
        listaMovimentos = New List(Of Movimento)
        Do While Not recordSet.EOF
            ' The COALESCE calls in the query turn missing history and fact names into a single
            ' space. The other columns are converted with CInt, CDate, CDbl or CDec directly, so a
            ' NULL in any of them would fail the conversion.
            Dim mov As New Movimento(CInt(recordSet("cdUnidadeGestora").Value), CInt(recordSet("nrSequencia").Value), CDate(recordSet("DtMovimento").Value),
                                        CInt(recordSet("cdReceita").Value), CInt(recordSet("cdDespesa").Value), CInt(recordSet("idfatocontabil").Value),
                                        CDate(recordSet("dtAtual").Value), CDbl(recordSet("vlMovimento").Value), recordSet("dsComplHistorico").Value.ToString,
                                        recordSet("nmFatoContabil").Value.ToString, CInt(recordSet("idEstorno").Value), CInt(recordSet("cdFonteRecurso").Value),
                                        CInt(recordSet("cdAplicacao").Value), CType(recordSet("nrFundamentoLegal").Value, String),
                                        CInt(recordSet("idFundamentoLegal").Value), CInt(recordSet("cdEmenta").Value), CInt(recordSet("id_fundamento_legal").Value),
                                        CInt(recordSet("cdControleExclusao").Value), CType(recordSet("cdContaCorrente").Value, String),
                                        CInt(recordSet("cdHistoricoPadrao").Value), CInt(recordSet("nrArtigoCaixa").Value), CInt(recordSet("nrSequenciaSistema").Value),
                                        CDec(recordSet("vlSaldoEstorno").Value))
            ' ID_COMPLEMENTO_FONTE is not a constructor argument, so it is set separately after
            ' construction.
            mov.ID_COMPLEMENTO_FONTE = CInt(recordSet("ID_COMPLEMENTO_FONTE").Value)
            listaMovimentos.Add(mov)

            recordSet.MoveNext()
        Loop

        recordSet.Close()
        recordSet = Nothing

        Return listaMovimentos
    End Function


    ''' <summary>
    ''' Inserts one Movimento row with every column given explicitly. When the movement is a
    ''' reversal, it also records the link to the original in MovimentoEstorno. Returns False as
    ''' soon as a statement fails.
    ''' </summary>
    Public Function Adicionar(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.Adicionar
        Dim sSQL As AutoStringBuilder

        '** Insere atualizações rotina deletarLancamento
        sSQL = "INSERT INTO Movimento (" _
                & "  cdHistoricoSistema" _
                & ", inMovimentoRestos" _
                & ", nrSequenciaSistema" _
                & ", dtMovimento" _
                & ", nrSequencia" _
                & ", cdUnidadeGestora" _
                & ", cdContaContabil" _
                & ", cdDespesa" _
                & ", cdReceita" _
                & ", cdUnidadeFinanceira" _
                & ", cdDespesaSecundaria" _
                & ", cdObjetoDespesa" _
                & ", dtAnoEmissao" _
                & ", nrEmpenho" _
                & ", idEmpenho" _
                & ", nrSequenciaSubempenho" _
                & ", cdFornecedor" _
                & ", cdContrapartida" _
                & ", cdTipoMovimento" _
                & ", vlMovimento" _
                & ", cdHistoricoPadrao" _
                & ", nrComplHistorico" _
                & ", idBcteFinanceiro" _
                & ", dtMesEmissaoEmpenho" _
                & ", idDocumentoPagto" _
                & ", nrDocumentoPagto" _
                & ", idMovConciliado" _
                & ", dtDiaConciliacao" _
                & ", dtMesConciliacao" _
                & ", nrArtigoCaixa" _
                & ", vlReservado" _
                & ", idFundamentoLegal" _
                & ", nrFundamentoLegal" _
                & ", cdEmenta" _
                & ", inCorrecao" _
                & ", cdBanco" _
                & ", cdAgencia" _
                & ", cdContaCorrente" _
                & ", nrNotaReservaSaldo" _
                & ", cdGrupoEvento" _
                & ", idClasseEvento" _
                & ", cdEvento" _
                & ", dtDocumento" _
                & ", cdUsuario" _
                & ", cdAplicacao" _
                & ", cdFonteRecurso" _
                & ", qtDiasAplicacao" _
                & ", cdInscricao" _
                & ", tpIdentificacao" _
                & ", cdControleExclusao" _
                & ", cdRetencao" _
                & ", cdRegraMotor" _
                & ", cdProtocoloIdentificacao" _
                & ", idSistema" _
                & ", idFatoContabil" _
                & ", nrControleFatoContabil" _
                & ", dtVigenciaConjunto" _
                & ", idConjuntoLancamento" _
                & ", dtVigenciaLancamento" _
                & ", idLancamento" _
                & ", idTipoContaLCP" _
                & ", cdContaLCP" _
                & ", dtAtual" _
                & ", idSuperavitFinanceiro" _
                & ", idDespesaConsumoImediato" _
                & ", idVPDPagaAntecipadamente" _
                & ", nrSequenciaMovimentoVPD" _
                & ", idReceitaReconhecidaPreviamente" _
                & ", idStatusLiquidacao" _
                & ", idTipoIntegracaoAR" _
                & ", cdMontagemPagar" _
                & ", idEstorno" _
                & ", nrLicencaCliente" _
                & ", nrVersaoSistema" _
                & ", cdChaveValidacao" _
                & ", idArrecadacaoRenuncia" _
                & ", inProcessado" _
                & ", inNaoProcessadoLiquidado" _
                & ", dtMesRefAjusteDDR" _
                & ", CD_UNIDADE_GESTORA_ORIGINAL" _
                & ", ID_FUNDAMENTO_LEGAL" _
                & ", ID_COMPLEMENTO_FONTE" _
                & ", DT_ULTIMA_ALTERACAO" _
                & ", REGULARIZACAO_REPASSE" _
                & ", EXERCICIO_REGULARIZACAO" _
                & ", COVID19" _
                & ")" _
            & " VALUES (" _
                 & parMovimento.CdHistoricoSistema _
                 & "," & CInt(parMovimento.InMovimentoRestos) _
                 & "," & parMovimento.NrSequenciaSistema _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComData(parMovimento.DtMovimento) _
                 & "," & parMovimento.NrSequencia _
                 & "," & parMovimento.CdUnidadeGestora _
                 & "," & parMovimento.CdContaContabil _
                 & "," & parMovimento.CdDespesa _
                 & "," & parMovimento.CdReceita _
                 & "," & 0 _
                 & "," & parMovimento.CdDespesaSecundaria _
                 & "," & parMovimento.CdObjetoDespesa _
                 & "," & parMovimento.dtAnoEmissao _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.NrEmpenho) _
                 & "," & parMovimento.IdEmpenho _
                 & "," & CInt(parMovimento.NrSequenciaSubEmpenho) _
                 & "," & parMovimento.CdFornecedor _
                 & "," & parMovimento.CdContraPartida _
                 & "," & parMovimento.CdTipoMovimento _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.VlMovimento) _
                 & "," & parMovimento.CdHistoricoPadrao _
                 & "," & parMovimento.NrComplHistorico _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.IdBcteFinanceiro) _
                 & "," & parMovimento.DtMesEmissaoEmpenho _
                 & "," & parMovimento.idDocumentoPagto _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.nrDocumentoPagto) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.IdMovConciliado) _
                 & "," & parMovimento.dtDiaConciliacao _
                 & "," & parMovimento.dtMesConciliacao _
                 & "," & parMovimento.NrArtigoCaixa _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.vlReservado) _
                 & "," & CInt(parMovimento.TipoFundamentoLegal) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.NrFundamentoLegal) _
                 & "," & parMovimento.CdEmenta _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.inCorrecao) _
                 & "," & parMovimento.CdBanco _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.CdAgencia) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.CdContaCorrente) _
                 & "," & parMovimento.NrNotaReservaSaldo _
                 & "," & 0 _
                 & "," & 0 _
                 & "," & 0 _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComData(parMovimento.DtDocumento) _
                 & "," & parMovimento.CdUsuario _
                 & "," & parMovimento.CdAplicacao _
                 & "," & parMovimento.CdFonteRecurso _
                 & "," & parMovimento.qtDiasAplicacao _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.CdInscricao) _
                 & "," & CInt(parMovimento.TpIdentificacao) _
                 & "," & parMovimento.CdControleExclusao _
                 & "," & parMovimento.CdRetencao _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.CdRegraMotor) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.CdProtocoloIdentificacao) _
                 & "," & CInt(parMovimento.IdSistema) _
                 & "," & parMovimento.IdFatoContabil _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.NrControleFatoContabil) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComData(parMovimento.DtVigenciaConjunto) _
                 & "," & parMovimento.IdConjuntoLancamento _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComData(parMovimento.DtVigenciaLancamento) _
                 & "," & parMovimento.IdLancamento _
                 & "," & CInt(parMovimento.IdTipoContaLCP) _
                 & "," & parMovimento.CdContaLCP _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parMovimento.DtAtual) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.IdSuperavitFinanceiro) _
                 & "," & CInt(parMovimento.IdDespesaConsumoImediato) _
                 & "," & CInt(parMovimento.IdVPDPagaAntecipadamente) _
                 & "," & parMovimento.nrSequenciaMovimentoVPD _
                 & "," & CInt(parMovimento.idReceitaReconhecidaPreviamente) _
                 & "," & CInt(parMovimento.idStatusLiquidacao) _
                 & "," & CInt(parMovimento.idTipoIntegracaoAR) _
                 & "," & parMovimento.cdMontagemPagar _
                 & "," & CInt(parMovimento.idEstorno) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(ParametrosSistema.NumeroLicencaUso) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(ParametrosSistema.NumeroRelease) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.cdChaveValidacao) _
                 & "," & CInt(parMovimento.idArrecadacaoRenuncia) _
                 & "," & CInt(parMovimento.inProcessado) _
                 & "," & CInt(parMovimento.inNaoProcessadoLiquidado) _
                 & "," & CInt(parMovimento.dtMesRefAjusteDDR) _
                 & "," & CInt(parMovimento.CD_UNIDADE_GESTORA_ORIGINAL) _
                 & "," & parMovimento.Id_Fundamento_Legal _
                 & "," & parMovimento.ID_COMPLEMENTO_FONTE _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parMovimento.dtUltimaAlteracao) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.REGULARIZACAO_REPASSE) _
                 & "," & CInt(parMovimento.EXERCICIO_REGULARIZACAO) _
                 & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.COVID19) _
            & ")"

        ' If this insert fails, nothing else is written. If the later MovimentoEstorno insert
        ' fails, False is returned, but the Movimento row already written remains, because no
        ' rollback is done here.
        If Not supExecutaSQL(sSQL.ToString, 512, parDataBaseMovto) Then
            Return False
        End If

        ' Se for estornado inclui registro na tabela de estornos
        '** Insere atualizações rotina deletarLancamento
        If parMovimento.idEstorno = 1 AndAlso
            Not EhLancamentoContabil(parMovimento.CdTipoMovimento) Then

            ' nrSequencia stores the original (NrSequenciaSistema) and nrSequenciaEstorno stores
            ' this reversal (NrSequencia). The balance queries and the NOT EXISTS in
            ' ObterValorEstornar depend on that pairing. dtAno falls back to the year of
            ' DtMovimento when dtAnoEmissao is 0.
            sSQL = "INSERT INTO MovimentoEstorno (" _
                   & "   nrSequencia" _
                   & " , dtAno" _
                   & " , nrSequenciaEstorno" _
                   & " , vlMovimento" _
                   & " , vlReservado" _
                   & " , cdUnidadeGestora" _
                   & " )" _
            & " VALUES (" _
            & parMovimento.NrSequenciaSistema _
            & "," & If(parMovimento.dtAnoEmissao = 0, Year(parMovimento.DtMovimento), parMovimento.dtAnoEmissao) _
            & "," & parMovimento.NrSequencia _
            & "," & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.VlMovimento) _
            & "," & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.vlReservado) _
            & "," & parMovimento.CdUnidadeGestora _
            & ")"

            If Not supExecutaSQL(sSQL.ToString, 512, parDataBaseMovto) Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' True only for 460, 461, 462, 463, 464 and 465. For example, 462 gives True and 466 gives
    ''' False.
    ''' </summary>
    Private Function EhLancamentoContabil(parTipoMovimento As enumHistoricoPadrao) As Boolean
        Return parTipoMovimento = 464 OrElse
            parTipoMovimento = 465 OrElse
            parTipoMovimento = 460 OrElse
            parTipoMovimento = 461 OrElse
            parTipoMovimento = 462 OrElse
            parTipoMovimento = 463
    End Function

    ''' <summary>
    ''' Fills inProcessado and inNaoProcessadoLiquidado on the passed Movimento, which is changed in
    ''' place. Returns False only when the lookup query fails.
    ''' </summary>
    Public Function PreencherCamposMovimentoProcessado(ByRef parMovimento As Movimento, parDataBaseMvto As DAODatabase) As Boolean Implements IMovimentoDao.PreencherCamposMovimentoProcessado
        ' Verifica se é inscricao de restos
        Dim rst_Mov As DAORecordset = Nothing
        Dim tabelaMov As String

        ' The lookup runs only when the movement falls in a later year than the empenho emission
        ' (for example, emission year N and movement in year N+1) and the empenho number is not
        ' "000000". Otherwise both flags are set to 0.
        If (Year(parMovimento.DtMovimento) > parMovimento.dtAnoEmissao) AndAlso (parMovimento.NrEmpenho <> "000000") Then
            tabelaMov = "MOVIMENTO"
            ' Types 440 and 443 return True straight away and leave the flags exactly as they
            ' arrived.
            If parMovimento.CdTipoMovimento = 440 OrElse
                parMovimento.CdTipoMovimento = 443 Then
                Return True
            End If
            ' The source row is read from MOVIMENTORESTOS when the movement is flagged as restos,
            ' and from MOVIMENTO otherwise.
            If parMovimento.InMovimentoRestos Then tabelaMov = "MOVIMENTORESTOS"
            ' The flags are zeroed before the lookup, so when no row matches they stay 0 rather
            ' than keeping earlier values.
            parMovimento.inProcessado = 0
            parMovimento.inNaoProcessadoLiquidado = 0
            ' The original is found through NrSequenciaSistema together with the empenho key
            ' (number, emission year, sub-empenho), not through the movement's own sequence.
            If Not supConsultaSQL("SELECT inProcessado, inNaoProcessadoLiquidado FROM " & tabelaMov _
                       & " WHERE cdUnidadeGestora = " & CInt(parMovimento.CdUnidadeGestora) _
                       & "   AND nrSequencia = " & parMovimento.NrSequenciaSistema _
                       & "   AND nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.NrEmpenho) _
                       & "   AND dtAnoEmissao = " & CInt(parMovimento.dtAnoEmissao) _
                       & "   AND nrSequenciaSubEmpenho = " & CInt(parMovimento.NrSequenciaSubEmpenho), 512, parDataBaseMvto, rst_Mov) Then
                Return False
            End If

            If Not rst_Mov.EOF Then
                parMovimento.inProcessado = CShort(rst_Mov("inProcessado").Value)
                parMovimento.inNaoProcessadoLiquidado = CShort(rst_Mov("inNaoProcessadoLiquidado").Value)
            End If
            rst_Mov.Close()
        Else
            parMovimento.inProcessado = 0
            parMovimento.inNaoProcessadoLiquidado = 0
        End If

        Return True
    End Function

    ''' <summary>
    ''' Rewrites the reconciliation fields together with value, date, bank account, payment
    ''' document, tipo and histórico codes of one movement, which is identified by unidade gestora
    ''' and nrSequencia. Here DtMovimento is written with date and time, and nrDocumentoPagto is
    ''' written as quoted text.
    ''' </summary>
    Public Function AtualizarConciliacaoBancaria(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.AtualizarConciliacaoBancaria
        Return supExecutaSQL("  UPDATE Movimento " _
            & String.Format("   SET idMovConciliado = {0}", parMovimento.IdMovConciliado.ToSqlComString()) _
            & String.Format("     , dtDiaConciliacao = {0}", parMovimento.dtDiaConciliacao) _
            & String.Format("     , dtMesConciliacao = {0}", parMovimento.dtMesConciliacao) _
            & String.Format("     , cdUsuario = {0}", parMovimento.CdUsuario) _
            & String.Format("     , VlMovimento = {0}", parMovimento.VlMovimento.ToSqlComDecimal) _
            & String.Format("     , DtMovimento = {0}", parMovimento.DtMovimento.ToSqlComDataHora) _
            & String.Format("     , CdAgencia = {0}", parMovimento.CdAgencia.ToSqlComString) _
            & String.Format("     , CdContaCorrente = {0}", parMovimento.CdContaCorrente.ToSqlComString) _
            & String.Format("     , idDocumentoPagto = {0}", parMovimento.idDocumentoPagto) _
            & String.Format("     , nrDocumentoPagto = {0}", parMovimento.nrDocumentoPagto.ToString.ToSqlComString) _
            & String.Format("     , DT_ULTIMA_ALTERACAO = {0}", parMovimento.dtUltimaAlteracao.ToSqlComDataHora) _
            & String.Format("     , cdTipoMovimento = {0}", parMovimento.CdTipoMovimento) _
            & String.Format("     , cdHistoricoPadrao = {0}", parMovimento.CdHistoricoPadrao) _
            & String.Format("     , cdHistoricoSistema = {0}", parMovimento.CdHistoricoSistema) _
            & String.Format(" WHERE cdUnidadeGestora = {0}", parMovimento.CdUnidadeGestora) _
            & String.Format("   AND nrSequencia = {0}", parMovimento.NrSequencia), 512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Changes only vlMovimento, cdUsuario and the last-change stamp of the row keyed by unidade
    ''' gestora and nrSequencia. The result is the Boolean returned by supExecutaSQL.
    ''' </summary>
    Public Function AtualizarValor(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.AtualizarValor
        Return supExecutaSQL("UPDATE Movimento " _
                & "   SET vlMovimento      = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.VlMovimento) _
                & "     , cdUsuario        = " & parMovimento.CdUsuario _
                & "     , DT_ULTIMA_ALTERACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parMovimento.dtUltimaAlteracao) _
                & " WHERE cdUnidadeGestora = " & parMovimento.CdUnidadeGestora _
                & "   AND nrSequencia      = " & parMovimento.NrSequencia,
                            512, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Updates only the COVID19 marker and the last-change stamp, using the same unidade gestora
    ''' and nrSequencia key as the other updates.
    ''' </summary>
    Public Function AtualizarCOVID19(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.AtualizarCOVID19
        Return supExecutaSQL("UPDATE Movimento " _
                & "   SET COVID19          = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parMovimento.COVID19) _
                & "     , DT_ULTIMA_ALTERACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parMovimento.dtUltimaAlteracao) _
                & " WHERE cdUnidadeGestora = " & parMovimento.CdUnidadeGestora _
                & "   AND nrSequencia      = " & parMovimento.NrSequencia,
                            512, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Deletes the Movimento row only. Any MovimentoEstorno rows that point to this sequence are
    ''' not touched here.
    ''' </summary>
    Public Function Remover(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDatabaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.Remover

        Return supExecutaSQL("DELETE FROM Movimento" _
                                   & " WHERE cdUnidadeGestora = " & CInt(parcdUnidadeGestora) _
                                   & "   AND nrSequencia      = " & parnrSequencia, 512, parDatabaseMovto)

    End Function


    ''' <summary>
    ''' Rewrites the fields a revenue forecast can change (value, histórico padrão, date,
    ''' complement, user, stamp and ID_COMPLEMENTO_FONTE) for the row keyed by unidade gestora and
    ''' nrSequencia.
    ''' </summary>
    Public Function AtualizarValorPrevisaoReceita(parMovimento As Movimento, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoDao.AtualizarValorPrevisaoReceita
        Return supExecutaSQL("UPDATE Movimento " _
                & "   SET vlMovimento      = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parMovimento.VlMovimento) _
                & "     , cdHistoricoPadrao= " & parMovimento.CdHistoricoPadrao _
                & "     , dtMovimento      = " & FormatacaoStrings.fugAjustaConsultaSQLComData(parMovimento.DtMovimento) _
                & "     , nrComplHistorico = " & parMovimento.NrComplHistorico _
                & "     , cdUsuario        = " & parMovimento.CdUsuario _
                & "     , DT_ULTIMA_ALTERACAO  = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parMovimento.dtUltimaAlteracao) _
                & "     , ID_COMPLEMENTO_FONTE = " & parMovimento.ID_COMPLEMENTO_FONTE _
                & " WHERE cdUnidadeGestora = " & parMovimento.CdUnidadeGestora _
                & "   AND nrSequencia      = " & parMovimento.NrSequencia,
                            512, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Returns every movement of one empenho, identified by unidade gestora, emission year, number
    ''' and idEmpenho, ordered by sequence.
    ''' </summary>
    Public Function ObterDadosMovimentoPorEmpenho(parcdUnidadeGestora As Short, pardtAnoEmissaoEmpenho As Short, parnrEmpenho As String,
                                                   parIdEmpenho As Short, parDataBaseMovto As DAODatabase) As List(Of Movimento) Implements IMovimentoDao.ObterDadosMovimentoPorEmpenho
        Dim sSQL As New AutoStringBuilder
        sSQL = "SELECT * " _
             & " FROM Movimento " _
             & " WHERE cdUnidadeGestora = " & CInt(parcdUnidadeGestora) _
                & " AND dtAnoEmissao = " & CInt(pardtAnoEmissaoEmpenho) _
                & " AND nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho) _
                & " AND idEmpenho = " & parIdEmpenho _
            & " ORDER BY cdUnidadeGestora, nrSequencia"

        Return supEnumeraSQL(Of Movimento)(sSQL.ToString, 512, parDataBaseMovto).ToList

    End Function

    ''' <summary>
    ''' The alias is followed by a dot in every branch. For example, Moldura with alias M gives
    ''' M.idBcteFinanceiro IN (F), where the F is wrapped by fugAjustaConsultaSQLComString.
    ''' </summary>
    Public Function fugConsulta_SQL_Tipo_Registro(parOpcao As enuFiltroTipoRegistro, parAlias_Tabela_Movimento As String) As String _
        Implements IMovimentoDao.fugConsulta_SQL_Tipo_Registro
        '***********************************************************************************
        '
        ' Parâmetro: parOpcao - Tipo de registro a filtrar.
        '            1 - Normal
        '            2 - Pagamento em Moeda Estrangeira
        '            3 - Moldura
        '
        '            parAlias_Tabela_Movimento - Caso informado, inclui o nome do alias
        '            da tabela movimento antes da coluna
        '
        ' Objetivo:  Cria Sentença SQL para filtro de Tipo Registro (BCTEFinanceiro)
        '
        ' Retorno:   Sentença SQL de filtro de Tipo Registro.
        '
        '***********************************************************************************


        Select Case parOpcao
            Case enuFiltroTipoRegistro.Normal
                '1 - Normal
                Return parAlias_Tabela_Movimento & ".idBcteFinanceiro IN (" &
                    FormatacaoStrings.fugAjustaConsultaSQLComString("N") & ")"

            Case enuFiltroTipoRegistro.Pagamento_Moeda_Estrangeira
                '2 - Pagamento em Moeda Estrangeira
                Return parAlias_Tabela_Movimento & ".idBcteFinanceiro IN (" &
                    FormatacaoStrings.fugAjustaConsultaSQLComString("P") & "," &
                    FormatacaoStrings.fugAjustaConsultaSQLComString("M") & ")"
            Case enuFiltroTipoRegistro.Moldura
                '3 - Moldura
                Return parAlias_Tabela_Movimento & ".idBcteFinanceiro IN (" &
                    FormatacaoStrings.fugAjustaConsultaSQLComString("F") & ")"
            ' Any option outside the three handled values returns an empty string, so a caller
            ' that appends the result adds no filter in that case.
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' All three lists are placed inside IN (...) as given, so each must be a comma-separated list
    ''' of literal values such as "470,471".
    ''' </summary>
    Public Function ObterListaMovimentos(parListaUnidadesGestoras As String, parListaTipoMovimento As String,
                parListaHistoricoSistema As String, parDataBaseMovto As DAODatabase) As ICollection(Of Movimento) _
        Implements IMovimentoDao.ObterListaMovimentos
        Return supEnumeraSQL(Of Movimento)("SELECT *" _
                & "  FROM Movimento" _
                & " WHERE cdUnidadeGestora IN (" & parListaUnidadesGestoras & ")" _
                & "   AND cdTipoMovimento IN (" & parListaTipoMovimento & ") " _
                & "   AND cdHistoricoSistema IN (" & parListaHistoricoSistema & ") ",
                                           512, parDataBaseMovto).ToList
    End Function

    ''' <summary>
    ''' parSQLWhere is added after WHERE 1 = 1 AND, so it is written without a leading AND. Null or
    ''' empty text returns the whole table.
    ''' </summary>
    Public Function ObterListaMovimentos(parSQLWhere As String, parDataBaseMvto As DAODatabase) As ICollection(Of Movimento) Implements IMovimentoDao.ObterListaMovimentos
        Dim sSQL As New AutoStringBuilder
        sSQL = ""
        sSQL = sSQL & "SELECT * "
        sSQL = sSQL & "FROM MOVIMENTO "
        sSQL = sSQL & "WHERE 1 = 1 "
        If Not String.IsNullOrEmpty(parSQLWhere) Then
            sSQL = sSQL & " AND " & parSQLWhere
        End If

        Return supEnumeraSQL(Of Movimento)(sSQL, 512, parDataBaseMvto).ToList

    End Function

    ''' <summary>
    ''' Computes the open balance of one liquidation (type 440 or 443) of an empenho: its value
    ''' minus its reversals from the same year, with one reversal sequence left out of the sum.
    ''' </summary>
    Public Function ObterSaldoLiquidacao(parCodigoUnidadeGestora As Short, parNrSequenciaLiquidacao As Integer, parNrSequenciaEstornoLiquidacaoDesconsiderar As Integer,
                                         parAnoEmissao As Short, parnrEmpenho As String, parDataBaseMovto As DAODatabase) As Decimal Implements IMovimentoDao.ObterSaldoLiquidacao
        ' The left-out sequence lets a caller recompute a balance while ignoring a given reversal.
        ' For example, liquidation 800 with reversals 55 (100) and 56 (200), leaving out 56, gives
        ' 700. The inner and outer COALESCE both turn missing sums into 0.
        Return CDec(supValorSQL("SELECT vlMovimento - " _
                             & "      COALESCE((SELECT COALESCE(SUM(vlMovimento), 0) FROM MovimentoEstorno" _
                             & "                 WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia" _
                             & "                   AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno" _
                             & "                   AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora" _
                             & $"                  AND MovimentoEstorno.nrSequenciaEstorno <> {parNrSequenciaEstornoLiquidacaoDesconsiderar}" &
                             "               ),0) as Valor" _
                             & "  FROM Movimento" _
                             & " WHERE idEmpenho = 1" _
                             & $"  AND cdUnidadeGestora = {parCodigoUnidadeGestora}" &
                             $"  AND dtAnoEmissao = {parAnoEmissao}" &
                             $"  AND nrEmpenho = {parnrEmpenho.ToSqlComString}" _
                             & "   AND cdTipoMovimento IN (440,443)" _
                             & $"  AND nrSequencia = {parNrSequenciaLiquidacao}", 512, parDataBaseMovto, "Valor", 0))
    End Function

    ''' <summary>
    ''' Returns SQL text without running it. ExisteMovimento runs the same text, so any change here
    ''' also changes that check.
    ''' </summary>
    Public Function ObterSQLMovimentos(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String,
            parSubEmpenho As Integer, parNrliquidacao As Integer, parNrEstorno As Integer, Optional parUfPrefeitura As String = "",
            Optional parCriterioMovimento As String = "", Optional parIdEmpenho As Integer = 0) As String Implements IMovimentoDao.ObterSQLMovimentos

        Dim sSQL As AutoStringBuilder
        ' Define o critério de apresentação dos empenhos
        sSQL = "SELECT nrSequencia
                        , dtMovimento
                        , vlMovimento
                        , inMovimentoRestos
                        , nrSequenciaSistema
                        , nrEmpenho
                        , NrSequenciaSubEmpenho
                   From Movimento
                   Where idEmpenho = 1
                        And cdUnidadeGestora = " & parCdUg & "
                        And dtAnoEmissao = " & parAnoEmissao & "
                        And nrEmpenho =  " & FormatacaoStrings.fugAjustaConsultaSQLComString(String6(6 - Len6(Trim(parNrEmpenho)), "0") & Trim(parNrEmpenho))

        ' Movimento face a identificação do empenho
        If parIdEmpenho > 0 Then
            sSQL = sSQL & " AND idEmpenho = " & parIdEmpenho
        End If

        ' Movimento com sub-empenho
        If parSubEmpenho > 0 Then
            sSQL = sSQL & " And NrSequenciaSubempenho = " & parSubEmpenho
        End If
        ' Filtra nrSequencia no caso de estorno
        If parNrEstorno > 0 Then
            sSQL = sSQL & " AND nrSequencia = " & parNrEstorno
        End If

        If parNrliquidacao > 0 AndAlso parNrEstorno = 0 Then
            sSQL = sSQL _
                & " AND nrSequencia = " & parNrliquidacao
        End If

        ' Inclui filtro por tipo de movimento de anulação de despesa
        If parCriterioMovimento <> "" Then
            ' parCriterioMovimento is appended verbatim, so it must start with its own AND.
            sSQL = sSQL & parCriterioMovimento
        End If

        ' Critério de seleção dos dados ordenado pelo nr Sequencia
        ' Provisoriamente alterado por tarefa LIMS - 3697
        '4.3.00
        '	. Para o estado de Rondônia, o critério de seleção dos dados poderá ser alterado em função do atendimento dos pedidos de Controle interno
        If (parUfPrefeitura = "RO") Then
            sSQL = sSQL & " ORDER BY nrSequenciaSubempenho, nrSequencia"
        Else
            sSQL = sSQL & " ORDER BY nrSequencia"
        End If

        Return CStr(sSQL)

    End Function

    ''' <summary>
    ''' Returns SQL text listing the movements of an empenho of the requested tipo, plus type 825
    ''' movements that no type 828 movement points back to. Each row also reports a document flag
    ''' and a resolved system sequence.
    ''' </summary>
    Public Function ObterSQLMovimentoAnulacaoSubEmpenho(parPrefixo As String, parExercicio As String, parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String,
                        parNrSubempenho As Integer, parCDTipoMovimento As Integer) As String _
            Implements IMovimentoDao.ObterSQLMovimentoAnulacaoSubEmpenho
        Dim sSQL As AutoStringBuilder

        sSQL = "SELECT nrSequencia, nrSequenciaSubempenho, dtMovimento, vlMovimento"
        sSQL = sSQL & " ,CASE WHEN cdTipoMovimento = 825"
        ' The DOCUMENTO_LIQUIDACAO table is reached in another database whose name is parPrefixo,
        ' then cpe, then parExercicio.
        sSQL = sSQL & " AND NOT EXISTS (SELECT TOP 1 B.nrSequenciaSistema FROM " & parPrefixo & "cpe" & parExercicio & ".dbo.DOCUMENTO_LIQUIDACAO B"
        sSQL = sSQL & "       WHERE B.cdUnidadeGestora = A.cdUnidadeGestora"
        sSQL = sSQL & "         AND B.dtAnoEmissao = A.dtAnoEmissao"
        sSQL = sSQL & "         AND B.nrEmpenho = A.nrEmpenho"
        sSQL = sSQL & "         AND B.nrSequenciaSubempenho = A.nrSequenciaSubempenho"
        sSQL = sSQL & "         AND B.nrSequencia = A.nrSequencia) THEN 0"
        ' inExisteDoctoAjuste is 0 only for a type 825 row with no matching liquidation document.
        ' Every other case, including 825 with a document, gives -1.
        sSQL = sSQL & " ELSE -1 END As inExisteDoctoAjuste"
        ' For type 825 the system sequence is resolved through two lookups. For example, A with
        ' nrSequenciaSistema 40 leads to row 40, whose nrSequenciaSistema is 25, and the value
        ' returned is the nrSequenciaSistema stored on row 25. Other types return their own
        ' nrSequenciaSistema.
        sSQL = sSQL & " ,CASE WHEN cdTipoMovimento = 825 THEN (SELECT nrSequenciaSistema FROM Movimento C"
        sSQL = sSQL & " Where C.cdUnidadeGestora = A.cdUnidadeGestora"
        sSQL = sSQL & " AND C.nrSequencia = (SELECT nrSequenciaSistema FROM Movimento B"
        sSQL = sSQL & " Where B.cdUnidadeGestora = A.cdUnidadeGestora"
        sSQL = sSQL & " AND B.nrSequencia = A.nrSequenciaSistema )"
        sSQL = sSQL & " ) ELSE nrSequenciaSistema END As nrSequenciaSistema "
        sSQL = sSQL & " FROM Movimento A"
        sSQL = sSQL & " WHERE idEmpenho = 1"
        sSQL = sSQL & " AND cdUnidadeGestora = " & parCdUg
        sSQL = sSQL & " AND dtAnoEmissao = " & parDtAnoEmissao
        sSQL = sSQL & " AND nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(String6(6 - Len6(Trim(parNrEmpenho)), "0") & Trim(parNrEmpenho))
        If parNrSubempenho > 0 Then
            sSQL = sSQL & " AND A.NrSequenciaSubempenho = " & Val(parNrSubempenho)
        End If
        ' The parentheses group the requested tipo with the 825 case, so that the OR does not
        ' escape the empenho filters above.
        sSQL = sSQL & " AND (cdTipoMovimento = " & parCDTipoMovimento
        sSQL = sSQL & " OR (cdTipoMovimento = 825"
        sSQL = sSQL & " AND NOT EXISTS (SELECT TOP 1 D.nrSequenciaSistema"
        sSQL = sSQL & "                    FROM Movimento D"
        sSQL = sSQL & "                    Where D.cdUnidadeGestora = A.cdUnidadeGestora"
        sSQL = sSQL & "                    AND D.nrSequenciaSistema = A.nrSequencia"
        sSQL = sSQL & "                    AND cdTipoMovimento = 828 ))"
        sSQL = sSQL & "                 )"
        sSQL = sSQL & " ORDER BY A.nrSequencia, A.nrSequenciaSistema"

        Return CStr(sSQL)
    End Function


    ''' <summary>
    ''' Runs the SQL from ObterSQLMovimentos and reports whether it returns any row. It returns
    ''' False both when the query fails and when it finds nothing.
    ''' </summary>
    Public Function ExisteMovimento(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parSubEmpenho As Integer,
                                    parNrliquidacao As Integer, parNrEstorno As Integer, parDatabaseMovto As DAODatabase,
                                    Optional parUfPrefeitura As String = "", Optional parCriterioMovimento As String = "",
                                    Optional parIdEmpenho As Integer = 0) As Boolean Implements IMovimentoDao.ExisteMovimento


        Dim rstMovto As DAORecordset = Nothing
        ' parIdEmpenho is not forwarded to ObterSQLMovimentos, so the generated SQL uses that
        ' method's default of 0 and adds no extra idEmpenho filter.
        If Not supConsultaSQL(ObterSQLMovimentos(parCdUg, parAnoEmissao, parNrEmpenho, parSubEmpenho, parNrliquidacao, parNrEstorno,
                                                 parUfPrefeitura, parCriterioMovimento), 0, parDatabaseMovto, rstMovto) Then
            Return False
        End If

        If rstMovto.EOF Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Returns SQL text selecting one movement by unidade gestora and nrSequencia, the same key
    ''' that the update and delete methods use.
    ''' </summary>
    Public Function ObterSQLMovimentoSequencia(parCdUg As Integer, parNrSequencia As Integer) As String Implements IMovimentoDao.ObterSQLMovimentoSequencia
        Dim sSQL As AutoStringBuilder
        sSQL = "  SELECT *" _
                & "   FROM Movimento" _
                & String.Format(" WHERE cdUnidadeGestora = {0}", parCdUg) _
                & String.Format("   AND nrSequencia = {0}", parNrSequencia)
        Return CStr(sSQL)
    End Function
End Class
