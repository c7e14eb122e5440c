' Runs accounting consistency checks for the month held in glfMesRegra and the management units in
' glfcdUnidadeGestora or glfinGrupoUnidadeGestora. Each check builds one SQL statement from that
' shared state and opens it as a snapshot through supCreateRecordset on the movement database.
' With no container, the check records only its pass flag through subGravaValidacaoResultado or
' subGravaValidacaoResultadoUG; with a container, it loads detail rows into it for display. Most
' checks pass when their query returns no rows; VC19 and VCP01 instead compare computed balances.
' Any runtime error goes to the local TrataErro label, which shows the translated error and leaves
' the function result False.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary

Partial Public Class clsValidacoesConferencias

    '%VC19: Saldo calculado pelos Ativos Financeiros e Passivos Financeiros deve ser igual ao Saldo calculado pelas contas:
    '%     6.2.2.1.3.01 - Crédito Empenhado a Liquidar; 6.3.1.1 - Restos Não Processados a Liquidar; 6.3.1.7 - Restos Não Processados Inscritos
    '%     Sem Saldo da Conta 8.2.1.1.1 - Disponibilidade por Destinação de Recursos a Utilizar
    Public Function funValidate_VC19(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Compares two routes to the same balance: assets minus liabilities and committed accounts
        ' on one side, the credit balance of 8.2.1.1.1 on the other. rstTemp holds the first
        ' recordset and is then reassigned by the second query.
        Dim rstTemp As DAORecordset
        Dim vlCreditoDisponibilidade As Decimal
        Dim Resultado As Decimal

        ' Both totals start at zero, so an empty recordset counts as a zero balance in the
        ' comparison.
        vlCreditoDisponibilidade = 0 : Resultado = 0

        ' Every later failure, including errors while reading fields or filling the container,
        ' jumps to TrataErro.
        On Error GoTo TrataErro

        'carrega o saldo da conta disponibilidade
        If (Not supCreateRecordset("SELECT " & _
                " Coalesce(Sum(vlCreditoLiquido-vlDebitoLiquido),0) SaldoCredor" & _
                "  FROM DATAVIEW_SALDO_CONTA_CONTABIL " & _
                " WHERE cdNivelContabil LIKE '8.2.1.1.1%' " & _
                "   AND cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")" & _
                "   AND MONTH(dtMovimento) <= " & glfMesRegra, _
                0, _
                glbDatabaseMvto, _
                glbDatabaseMvtoODBC, _
                TipoRecordset.dbOpenSnapshot, _
                glbPlataforma, rstTemp)) = 0 Then

            ' The first query sums credit minus debit, so a credit balance is positive. MONTH is
            ' compared without a year, so this is the balance accumulated through the rule month.
            ' glfcdUnidadeGestora is placed inside "IN (...)" here, so it must be a bare list of
            ' codes.
            If Not rstTemp.EOF Then vlCreditoDisponibilidade = rstTemp("SaldoCredor").Value

            ' One row with five scalar subqueries. The asset total is debit minus credit, and the
            ' liability and group-6 totals are credit minus debit, so each comes out positive in
            ' its natural balance. The asset and liability sides keep only accounts with
            ' idSuperavitFinanceiro = 'F', using level 1 or 2 from the PPA database function,
            ' whose name is built from glbPrefixoPPA.
            If (Not supCreateRecordset("" & _
                  "SELECT  " & _
                  "   (SELECT COALESCE(Sum(vlDebitoLiquido - vlCreditoLiquido), 0) SaldoContasAtivo " & _
                  "      FROM DATAVIEW_SALDO_CONTA_CONTABIL " & _
                  "     WHERE " & glbPrefixoPPA & "PPA.dbo.Funretornanivel(cdNivelContabil, 1) = 1 " & _
                  "       AND idSuperavitFinanceiro = 'F' " & _
                  "       AND MONTH(dtMovimento) <= " & glfMesRegra & _
                  "       AND cdUnidadeGestora IN (" & glfcdUnidadeGestora & ") ) vlAtivoFinanceiro " & _
                  " , (SELECT COALESCE(Sum(vlCreditoLiquido - vlDebitoLiquido), 0) SaldoContasPassivo " & _
                  "      FROM DATAVIEW_SALDO_CONTA_CONTABIL " & _
                  "     WHERE " & glbPrefixoPPA & "PPA.dbo.Funretornanivel(cdNivelContabil, 1) = 2 " & _
                  "       AND idSuperavitFinanceiro = 'F' " & _
                  "       AND MONTH(dtMovimento) <= " & glfMesRegra & _
                  "       AND cdUnidadeGestora IN (" & glfcdUnidadeGestora & ") ) vlPassivoFinanceiro" & _
                  " , (SELECT COALESCE(Sum(vlCreditoLiquido - vlDebitoLiquido), 0) SaldoConta62 " & _
                  "      FROM DATAVIEW_SALDO_CONTA_CONTABIL " & _
                  "     WHERE cdNivelContabil LIKE '6.2.2.1.3.01%' " & _
                  "       AND MONTH(dtMovimento) <= " & glfMesRegra & _
                  "       AND cdUnidadeGestora IN (" & glfcdUnidadeGestora & ") ) vlCreditoEmpenhadoLiquidar" & _
                  " , (SELECT COALESCE(Sum(vlCreditoLiquido - vlDebitoLiquido), 0) SaldoConta6311 " & _
                  "      FROM DATAVIEW_SALDO_CONTA_CONTABIL " & _
                  "     WHERE cdNivelContabil LIKE '6.3.1.1%' " & _
                  "       AND MONTH(dtMovimento) <= " & glfMesRegra & _
                  "       AND cdUnidadeGestora IN (" & glfcdUnidadeGestora & ") ) vlRestosNaoProcessadosLiquidar" & _
                  " , (SELECT COALESCE(Sum(vlCreditoLiquido - vlDebitoLiquido), 0) SaldoConta6317 " & _
                  "      FROM DATAVIEW_SALDO_CONTA_CONTABIL " & _
                  "     WHERE cdNivelContabil LIKE '6.3.1.7%' " & _
                  "       AND MONTH(dtMovimento) <= " & glfMesRegra & _
                  "       AND cdUnidadeGestora IN (" & glfcdUnidadeGestora & " )) vlRestosNaoProcessadosInscritos " _
                  , 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, _
                  glbPlataforma, rstTemp)) = 0 Then
                If Not rstTemp.EOF Then
                    Resultado = rstTemp("vlAtivoFinanceiro").Value - rstTemp("vlPassivoFinanceiro").Value - rstTemp("vlCreditoEmpenhadoLiquidar").Value - rstTemp("vlRestosNaoProcessadosLiquidar").Value - rstTemp("vlRestosNaoProcessadosInscritos").Value
                End If

                ' This is an exact Decimal comparison with no tolerance, so a one-cent difference
                ' fails.
                funValidate_VC19 = (vlCreditoDisponibilidade = Resultado)

                ' With no container, the result is always recorded. With a container, rows are
                ' added only on failure, so a passing check leaves the container untouched.
                If parContainer Is Nothing Then
                    Call subGravaValidacaoResultado("VC19", funValidate_VC19, glfcdUnidadeGestora, 0)

                ElseIf Not funValidate_VC19 Then

                    ' The columns are declared just before the first Insert, so each call that
                    ' fails adds these two fields to the container it receives.
                    parContainer.AddField("Tipo de Registro", SULibrary.enuContainerDataType.cttString)
                    parContainer.AddField("Valor", SULibrary.enuContainerDataType.cttCurrency)
                    parContainer.Insert()

                    ' The header row identifies the unit by code and by the description from
                    ' fugBuscaDsUG. Its Valor is the same fixed constant written on the trailing
                    ' spacer row.
                    parContainer.FieldByName("Tipo de Registro").AsString = "UG: " & glfcdUnidadeGestora & " - " & fugBuscaDsUG(glfcdUnidadeGestora)
                    parContainer.FieldByName("Valor").AsCurrency = -987654321.321@

                    parContainer.Insert()
                    parContainer.FieldByName("Tipo de Registro").AsString = "1. Ativo Financeiro"
                    parContainer.FieldByName("Valor").AsCurrency = VB6Methods.Format6(rstTemp("vlAtivoFinanceiro").Value, "####,###,###,##0.00", 0, 0)

                    parContainer.Insert()
                    parContainer.FieldByName("Tipo de Registro").AsString = "2. Passivo Financeiro"
                    parContainer.FieldByName("Valor").AsCurrency = VB6Methods.Format6(rstTemp("vlPassivoFinanceiro").Value, "####,###,###,##0.00", 0, 0)

                    parContainer.Insert()
                    parContainer.FieldByName("Tipo de Registro").AsString = "3. 6.2.2.1.3.01.00.00.00.00 - Crédito Empenhado a Liquidar"
                    parContainer.FieldByName("Valor").AsCurrency = VB6Methods.Format6(rstTemp("vlCreditoEmpenhadoLiquidar").Value, "####,###,###,##0.00", 0, 0)

                    parContainer.Insert()
                    parContainer.FieldByName("Tipo de Registro").AsString = "4. 6.3.1.1.0.00.00.00.00.00 - Restos Não Processados a Liquidar"
                    parContainer.FieldByName("Valor").AsCurrency = VB6Methods.Format6(rstTemp("vlRestosNaoProcessadosLiquidar").Value, "####,###,###,##0.00", 0, 0)

                    parContainer.Insert()
                    parContainer.FieldByName("Tipo de Registro").AsString = "5. 6.3.1.7.0.00.00.00.00.00 – Restor Não Processados Inscritos"
                    parContainer.FieldByName("Valor").AsCurrency = VB6Methods.Format6(rstTemp("vlRestosNaoProcessadosInscritos").Value, "####,###,###,##0.00", 0, 0)

                    parContainer.Insert()
                    ' Row 6 repeats Resultado. Its label writes 1 − (2 + 3 + 4 + 5), which is the
                    ' same as the subtraction chain above.
                    parContainer.FieldByName("Tipo de Registro").AsString = "6. Resultado (1 - (2  + 3 + 4 + 5))"
                    parContainer.FieldByName("Valor").AsCurrency = VB6Methods.Format6(Resultado, "####,###,###,##0.00", 0, 0)

                    parContainer.Insert()
                    parContainer.FieldByName("Tipo de Registro").AsString = "7. 8.2.1.1.1.00.00.00.00.00 - Disponibilidade por Destinação de Recursos a Utilizar"
                    parContainer.FieldByName("Valor").AsCurrency = VB6Methods.Format6(vlCreditoDisponibilidade, "####,###,###,##0.00", 0, 0)

                    parContainer.Insert()
                    ' The difference is the 8.2.1.1.1 balance minus Resultado. In the example, 360
                    ' against 350 shows 10.
                    parContainer.FieldByName("Tipo de Registro").AsString = "8.Diferença (7 - 6)"
                    parContainer.FieldByName("Valor").AsCurrency = VB6Methods.Format6(vlCreditoDisponibilidade - Resultado, "####,###,###,##0.00", 0, 0)

                    '--- Spaco
                    parContainer.Insert()
                    parContainer.FieldByName("Valor").AsCurrency = -987654321.321@
                    parContainer.FieldByName("Tipo de Registro").AsString = ""

                End If
                ' The recordset is closed only on this success path. Exit Function keeps execution
                ' from falling into TrataErro.
                rstTemp.Close()

                Exit Function
            End If
        End If

' This point is also reached when either supCreateRecordset call does not succeed, because the If
' blocks end without Exit Function.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funValidate_VC19 = False
    End Function

    '%VC20: Verificar as Ordens Bancárias emitidas para algum banco
    Public Function funValidate_VC20(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Looks for bank-order payment items (idDocumentoPagto = 2) that are still open for the
        ' unit group. The check passes when none are found.
        Dim strSQL As String
        Dim rst As DAORecordset
        Dim rstIsEmpty As Boolean

        On Error GoTo TrataErro

        strSQL = ""
        strSQL = "SELECT "

        ' Without a container, the whole statement is replaced, dropping the initial "SELECT ", so
        ' only distinct unit codes are returned for subGravaValidacaoResultadoUG.
        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT cdUnidadeGestora"
        Else
            ' The four doubled quotes form a one-character string holding an apostrophe, which is
            ' prefixed to the code left-padded to four digits. For example, unit 12 becomes '0012.
            strSQL = strSQL & "       ''''+RIGHT('0000' + CAST(cdUnidadeGestora as VARCHAR(4)),4) as 'UG', "
            strSQL = strSQL & "       cdContaContabil as 'Conta Contábil', "
            strSQL = strSQL & "       nrDocumentoPagto as 'Número da Ordem Bancária', "
            strSQL = strSQL & "       Sum(vlEmpenho) as 'Valor Emitido' "
        End If

        strSQL = strSQL & "  FROM ItensChequeBordero"
        ' An item counts as open when idStatusOBE is 1, or when it is 0 and idPago is still 'N'.
        strSQL = strSQL & " WHERE ((idStatusOBE = 1)"
        strSQL = strSQL & "    OR (idStatusOBE = 0 AND idPago = 'N'))"
        strSQL = strSQL & "   AND idDocumentoPagto = 2"
        strSQL = strSQL & "   AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        '>>>>>> Condição executada somente no ano de 2017 ou superior 
        If glbExercicio >= 2017 And Not glfValidacaoPreEncerramento Then
            ' From exercise 2017 on, and outside pre-closing validation, only items whose
            ' ChequeBordero header has the same unit, account, document type and number, and was
            ' issued in the rule month, are kept.
            strSQL = strSQL & "  AND EXISTS (SELECT 1 FROM ChequeBordero"
            strSQL = strSQL & "               WHERE ChequeBordero.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
            strSQL = strSQL & "                 AND ChequeBordero.cdContaContabil  = ItensChequeBordero.cdContaContabil"
            strSQL = strSQL & "                 AND ChequeBordero.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto"
            strSQL = strSQL & "                 AND ChequeBordero.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto"
            strSQL = strSQL & "                 AND MONTH(ChequeBordero.dtEmissaoCheque) = " & Me.glfMesRegra & ")"
        End If

        If Not parContainer Is Nothing Then
            ' Grouping is added only in the detail form, because only that form uses Sum. The
            ' code-only form relies on DISTINCT instead.
            strSQL = strSQL & " GROUP BY cdUnidadeGestora, cdContaContabil, nrDocumentoPagto"
            strSQL = strSQL & " ORDER BY cdUnidadeGestora, cdContaContabil, nrDocumentoPagto"
        End If

        If (Not supCreateRecordset(strSQL, 512, _
               glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, _
               glbPlataforma, rst)) = 0 Then
            ' EOF is read right after opening, so an empty result means the check passes.
            rstIsEmpty = rst.EOF

            If parContainer Is Nothing Then
                ' The pass flag and the open recordset are both passed on. The recordset is closed
                ' only after this call returns.
                Call subGravaValidacaoResultadoUG("VC20", rstIsEmpty, glfinGrupoUnidadeGestora, rst)
            Else
                parContainer.LoadFromRecordset(rst, True)
            End If

            ' The function's return value is the same emptiness flag that was recorded or shown.
            funValidate_VC20 = rstIsEmpty
            rst.Close()
            Exit Function
        End If

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    '%VC21: Verificar movimentos de encerramento, nas contas sem
    Public Function funValidate_VC21(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Flags closing movements of type 464 or 465, marked as partial ('P') or final ('F'), that
        ' were posted to accounts whose cdencerramento is 0. Any such row makes the check fail.
        Dim strSQL As String
        Dim rst As DAORecordset
        Dim rstIsEmpty As Boolean

        On Error GoTo TrataErro

        strSQL = ""
        strSQL = "SELECT "

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT Movimento.cdUnidadeGestora"
        Else
            ' The detail form shows the unit in the same apostrophe-prefixed four-digit form as
            ' VC20. idbctefinanceiro 'P' is labeled Parcial, and any other value, here only 'F',
            ' is labeled Final.
            strSQL = strSQL & "       ''''+RIGHT('0000' "
            strSQL = strSQL & "             + Cast(cdUnidadeGestora AS VARCHAR(4)), 4) AS 'UG', "
            strSQL = strSQL & "       cdContaContabil as 'ContaContabil', "
            strSQL = strSQL & "       CASE "
            strSQL = strSQL & "         WHEN idbctefinanceiro = 'P' THEN 'Parcial' "
            strSQL = strSQL & "         ELSE 'Final' "
            strSQL = strSQL & "       END as 'Encerramento', vlMovimento as 'Valor'"
        End If

        strSQL = strSQL & "  FROM Movimento"
        strSQL = strSQL & " WHERE idbctefinanceiro IN ('P','F') "
        strSQL = strSQL & "   AND cdTipoMovimento IN ( 464, 465 ) "

        'ÚLTIMO ENCERRAMENTO (PARCIAL OU FINAL)
        strSQL = strSQL & "   AND cdContaContabil IN (SELECT cdContaContabil "
        strSQL = strSQL & "                             FROM Dataview_Conta_Contabil "
        strSQL = strSQL & "                            WHERE cdencerramento = 0) "

        ' glfinGrupoUnidadeGestora is appended right after "IN " with no parentheses added, so it
        ' must already be a parenthesized list.
        strSQL = strSQL & "   AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora

        If Not parContainer Is Nothing Then
            strSQL = strSQL & " ORDER BY cdUnidadeGestora, cdContaContabil"
        End If

        If (Not supCreateRecordset(strSQL, 512, _
               glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, _
               glbPlataforma, rst)) = 0 Then
            ' Passing means no qualifying closing movement exists in any unit of the group.
            rstIsEmpty = rst.EOF

            If parContainer Is Nothing Then
                Call subGravaValidacaoResultadoUG("VC21", rstIsEmpty, glfinGrupoUnidadeGestora, rst)
            Else
                parContainer.LoadFromRecordset(rst, True)
            End If

            funValidate_VC21 = rstIsEmpty
            rst.Close()
            Exit Function
        End If

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function


    '%VC22: Verificar se existe mais de um registro na MovimentoIntegracaoGP para mesma UG\Dt.Movimento com Idicador de Atualizacao distinto
    Public Function funValidate_VC22(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Finds management units whose MovimentoIntegracaoGP holds rows for the same date with
        ' different idAtualizacao values, up to the rule month.
        Dim strSQL As String
        Dim rst As DAORecordset
        Dim rstIsEmpty As Boolean

        On Error GoTo TrataErro

        strSQL = ""
        ' Without a container, the statement is replaced by a distinct unit list. The detail form
        ' keeps DISTINCT, so each unit and month pair appears once.
        strSQL = "SELECT DISTINCT "

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT A.cdUnidadeGestora"
        Else
            strSQL = strSQL & " A.cdUnidadeGestora 'UG', MONTH(dtMovimento) 'Mês'"
        End If

        strSQL = strSQL & "  FROM MovimentoIntegracaoGP A"
        ' Only the row with idAtualizacao other than 1 is selected. For example, a unit whose date
        ' has rows with 1 and 0 is reported once, through its 0 row.
        strSQL = strSQL & " WHERE idAtualizacao <> 1"
        strSQL = strSQL & "   AND MONTH(dtMovimento) <= " & Me.glfMesRegra

        'SELECT verifica se existe mesma UG/Dt. Movimento com Idicador de Atualizacao distinto
        strSQL = strSQL & "   AND EXISTS (SELECT 1 FROM MovimentoIntegracaoGP B WHERE A.dtMovimento = B.dtMovimento AND A.cdUnidadeGestora = B.cdUnidadeGestora AND A.idAtualizacao <> B.idAtualizacao)"

        ' The unit filter uses alias A. The EXISTS subquery compares against every row of B, not
        ' only rows inside the group.
        strSQL = strSQL & "   AND A.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora

        If (Not supCreateRecordset(strSQL, 512, _
               glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, _
               glbPlataforma, rst)) = 0 Then
            rstIsEmpty = rst.EOF

            If parContainer Is Nothing Then
                Call subGravaValidacaoResultadoUG("VC22", rstIsEmpty, glfinGrupoUnidadeGestora, rst)
            Else
                parContainer.LoadFromRecordset(rst, True)
            End If

            funValidate_VC22 = rstIsEmpty
            rst.Close()
            Exit Function
        End If

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    '%VCR12: PRESSUPÕES. Nota de Empenho Obrigatória para o Empenho do tipo Ordinário; autorização (para os SDM e SDR); Adiantamento/Contrato/Convênios que tenham são registrados o respectivo Critério de Medição
    Public Function funValidate_VCR12(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Lists commitments (Empenho) that were paid or granted by year end but whose accounting
        ' report (prestação de contas) falls after that year or is still missing, in the listed
        ' categories. Any row fails the check.
        Dim strSQL As String
        Dim rst As DAORecordset
        Dim rstIsEmpty As Boolean
        Dim dtInicio As Date, dtFim As Date

        On Error GoTo TrataErro

        ' Year boundaries come from glbDtMovimento, not glbExercicio, as day/month/year strings.
        ' Only dtFim is used in the query.
        dtInicio = VB6Methods.CDate6("01/01/" & Year(glbDtMovimento))
        dtFim = VB6Methods.CDate6("31/12/" & Year(glbDtMovimento))

        strSQL = "SELECT DISTINCT "
        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT Empenho.cdUnidadeGestora"
        Else
            ' The detail form labels the unit as its padded code followed by its description. The
            ' code-only form is replaced entirely.
            strSQL = strSQL & "       RIGHT('0000' + CAST(Empenho.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
            strSQL = strSQL & "     , EMPENHO.nrEmpenho AS 'Empenho'"
            strSQL = strSQL & "     , Empenho.dtAnoEmissao AS 'Ano do Empenho' "
            strSQL = strSQL & "     , DATAVIEW_CATEGORIA_EMPENHO.dsCatEmpenho as 'Categoria do Empenho' "
            strSQL = strSQL & "     , ValoresEmpenho.nrSequenciaSubEmpenho as 'Sequencia SubEmpenho' "
            strSQL = strSQL & "     , nmFornecedor AS 'Fornecedor' "
            strSQL = strSQL & "     , EMPENHO.dtEmissaoEmpenho as 'Data de Emissão' "
            strSQL = strSQL & "     , dtConcessao as 'Data do Pagamento' "
            ' For commitments issued in an earlier exercise, the value shown is paid plus the
            ' amount still to be reported; for the current exercise, it is the committed amount.
            strSQL = strSQL & "     , CASE WHEN EMPENHO.dtAnoEmissao < " & glbExercicio & " THEN vlPago + vlRestosAPrestar Else vlEmpenhado END AS 'Valor do Empenho'"
        End If
        strSQL = strSQL & " FROM EMPENHO "
        strSQL = strSQL & "      INNER JOIN DATAVIEW_CATEGORIA_EMPENHO ON EMPENHO.cdCatEmpenho = DATAVIEW_CATEGORIA_EMPENHO.cdCatEmpenho"
        strSQL = strSQL & "      INNER JOIN UnidadeGestora ON EMPENHO.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        ' QueryFornecedor and ValoresEmpenho are joined with commas. Their join conditions are in
        ' the WHERE clause, and suppliers are limited to the centralized unit list from
        ' fugRetornaUGCentralizada.
        strSQL = strSQL & "    , QueryFornecedor"
        strSQL = strSQL & "    , ValoresEmpenho"
        strSQL = strSQL & " WHERE Empenho.cdFornecedor = QueryFornecedor.cdFornecedor "
        ' Only commitments issued up to the last day of the rule month, within glbExercicio, are
        ' considered.
        strSQL = strSQL & "   AND Empenho.dtEmissaoEmpenho <= " & funSQLAjustaData(fugRetornaUltimoDiaMes(CDate("01/" & Me.glfMesRegra & "/" & glbExercicio)))
        strSQL = strSQL & "   AND QueryFornecedor.cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        strSQL = strSQL & "   AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora "
        strSQL = strSQL & "   AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao "
        strSQL = strSQL & "   AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho "
        ' Requires paid minus reserved above zero, or an amount still to be reported. Commitments
        ' whose committed value is fully covered by reserve are excluded.
        strSQL = strSQL & "   AND ( (vlPago-vlReserva) > 0 Or vlRestosAPrestar > 0) "
        strSQL = strSQL & "   AND (NOT (vlEmpenhado > 0 and vlEmpenhado - vlReserva <= 0)) "
        strSQL = strSQL & "   AND VALORESEMPENHO.cdUnidadeGestora IN " & Me.glfinGrupoUnidadeGestora
        '--- Tem prestacao de contas
        strSQL = strSQL & "   AND (dtPrestacaoContas > " & funSQLAjustaData(dtFim)
        ' A null report date counts as not yet reported, just like a date after year end.
        strSQL = strSQL & "       OR dtPrestacaoContas is null"
        strSQL = strSQL & "       )"
        ' Takes sub-commitment rows (sequence above 0), or the base row (sequence 0) only when the
        ' commitment has no SUBEMPENHO rows, so a commitment that has sub-commitments is not also
        ' reported through its base row.
        strSQL = strSQL & "   AND ((nrSequenciaSubempenho > 0) "
        strSQL = strSQL & "        OR "
        strSQL = strSQL & "        (nrSequenciaSubempenho = 0 AND "
        strSQL = strSQL & "         NOT EXISTS (SELECT 1 FROM SUBEMPENHO "
        strSQL = strSQL & "                      WHERE SUBEMPENHO.cdUnidadeGestora = Empenho.cdUnidadeGestora "
        strSQL = strSQL & "                        AND SUBEMPENHO.dtAnoEmissao = Empenho.dtAnoEmissao "
        strSQL = strSQL & "                        AND SUBEMPENHO.nrEmpenho = Empenho.nrEmpenho "
        strSQL = strSQL & "                    ) "
        strSQL = strSQL & "        ) "
        strSQL = strSQL & "       ) "
        '--- Tem Concessao
        strSQL = strSQL & "   AND dtConcessao <= " & funSQLAjustaData(dtFim)
        '--- Filtro no ValorEmpenho - Passo 2
        strSQL = strSQL & "   AND Empenho.cdCatEmpenho IN (10,2,4,5,7,6,9,3) "
        ' Types 2 and 3 repeat the same sub-commitment rule, and every other type passes this part
        ' unchanged.
        strSQL = strSQL & "   AND (Empenho.cdTipoEmpenho NOT IN (2,3) "
        strSQL = strSQL & "        OR "
        strSQL = strSQL & "        ( Empenho.cdTipoEmpenho IN (2,3) "
        strSQL = strSQL & "          AND ( (nrSequenciaSubempenho > 0) "
        strSQL = strSQL & "                OR "
        strSQL = strSQL & "                (nrSequenciaSubempenho = 0 "
        strSQL = strSQL & "          AND NOT EXISTS (SELECT 1 "
        strSQL = strSQL & "                            FROM SUBEMPENHO "
        strSQL = strSQL & "                           WHERE SUBEMPENHO.cdUnidadeGestora = Empenho.cdUnidadeGestora "
        strSQL = strSQL & "                             AND SUBEMPENHO.dtAnoEmissao = Empenho.dtAnoEmissao "
        strSQL = strSQL & "                             AND SUBEMPENHO.nrEmpenho = Empenho.nrEmpenho) ) ) ) ) "

        ' The snapshot is opened here. On success, the emptiness flag becomes both the recorded
        ' result and the return value.
        If (Not supCreateRecordset(strSQL, 0, _
                glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, _
                glbPlataforma, rst)) = 0 Then
            rstIsEmpty = rst.EOF

            If parContainer Is Nothing Then
                Call subGravaValidacaoResultadoUG("VCR12", rstIsEmpty, glfinGrupoUnidadeGestora, rst)
            Else
                parContainer.LoadFromRecordset(rst, True)
            End If

            funValidate_VCR12 = rstIsEmpty
            rst.Close()
            Exit Function
        End If

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    '%VCP01: Verificar se existem Empenhos atualizados sem aporte de valores
    Public Function funValidate_VCP01(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Checks that total credits equal total debits across every account and situation for the
        ' unit up to the end of the rule month.
        Dim rstVCP01 As DAORecordset
        Dim sSQL As String
        Dim blnSaldoZerado As Boolean

        On Error GoTo TrataErro

        ' The aggregate without GROUP BY always returns one row, and COALESCE turns an empty range
        ' into 0. Reading SaldoAtual without an EOF check therefore works, and a unit with no
        ' movement passes.
        sSQL = "SELECT COALESCE(SUM(vlCreditoLiquido)-SUM(vlDebitoLiquido),0) AS SaldoAtual " & _
               "  FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO " & _
               " WHERE DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.dtMovimento <= " & _
               funSQLAjustaData(fugRetornaUltimoDiaMes(CDate("01/" & Me.glfMesRegra & "/" & glbExercicio))) & _
               "   AND DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"

        If (Not supCreateRecordset(sSQL, 0, _
                glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, _
                glbPlataforma, rstVCP01)) = 0 Then

            ' This is an exact comparison with zero. For example, credits of 500.00 and debits of
            ' 499.99 leave 0.01 and fail.
            blnSaldoZerado = (rstVCP01("SaldoAtual").Value = 0)

            If parContainer Is Nothing Then
                Call subGravaValidacaoResultado("VCP01", blnSaldoZerado, glfcdUnidadeGestora, 0)
            Else
                ' The container receives the single balance row whether the check passes or fails.
                parContainer.LoadFromRecordset(rstVCP01, True)
            End If

            funValidate_VCP01 = blnSaldoZerado
            rstVCP01.Close()
            Exit Function
        End If

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    '%VCP02: Verificar se todas as contas contábeis, POSSUAM SALDO antes do encerramento
    Public Function funValidate_VCP02(Optional parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Reports accounts with cdEncerramento = 2 that still hold a nonzero net balance up to the
        ' end of the rule month. The check passes only when there are none.
        Dim rstVCP02 As DAORecordset
        Dim blnEOF As Boolean
        Dim sSQL As String

        On Error GoTo TrataErro

        sSQL = ""
        sSQL = "SELECT "

        ' The code-only form returns distinct units for subGravaValidacaoResultadoUG. The detail
        ' form adds the account, level, description and balance.
        If parContainer Is Nothing Then
            sSQL = "SELECT DISTINCT cdUnidadeGestora"
        Else
            sSQL = sSQL & "       RIGHT('0000' + CAST(cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
            sSQL = sSQL & "     , cdContaContabil as 'Conta Contábil' "
            sSQL = sSQL & "     , cdNivelContabil as 'Nível Contábil' "
            sSQL = sSQL & "     , dsConta as 'Descrição da Conta Contábil' "
            sSQL = sSQL & "     , Saldo "
        End If

        ' The inner query computes each account's credit minus debit per unit. Wrapping it lets
        ' the outer WHERE filter on the computed Saldo instead of using HAVING.
        sSQL = sSQL & " FROM ( "
        sSQL = sSQL & "      SELECT DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        sSQL = sSQL & "           , DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        sSQL = sSQL & "           , DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        sSQL = sSQL & "           , DATAVIEW_CONTA_CONTABIL.dsConta "
        sSQL = sSQL & "           , (SUM (vlCreditoLiquido) - SUM (vlDebitoLiquido)) AS Saldo "
        sSQL = sSQL & "           , UNIDADEGESTORA.dsUnidadeGestora "
        sSQL = sSQL & "       FROM DATAVIEW_SALDO_CONTA_CONTABIL "
        sSQL = sSQL & "      INNER JOIN DATAVIEW_CONTA_CONTABIL ON DATAVIEW_CONTA_CONTABIL.cdContaContabil = DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        ' The closing type is appended as the literal 2 inside the join condition, so accounts
        ' with any other closing type never reach the sum.
        sSQL = sSQL & "                                        AND DATAVIEW_CONTA_CONTABIL.cdEncerramento = " & 2
        sSQL = sSQL & "      INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        sSQL = sSQL & "      WHERE DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento <= " & funSQLAjustaData(fugRetornaUltimoDiaMes(CDate("01/" & Me.glfMesRegra & "/" & glbExercicio)))
        sSQL = sSQL & "        AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora IN " & Me.glfinGrupoUnidadeGestora
        sSQL = sSQL & "      GROUP BY DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        sSQL = sSQL & "             , DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        sSQL = sSQL & "             , DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        sSQL = sSQL & "             , DATAVIEW_CONTA_CONTABIL.dsConta "
        sSQL = sSQL & "             , UNIDADEGESTORA.dsUnidadeGestora "
        sSQL = sSQL & "     ) SALDO_CONTA "
        ' A balance that nets to exactly zero drops out. For example, 100 credit against 100 debit
        ' is not reported.
        sSQL = sSQL & " WHERE Saldo <> 0 "

        If (Not supCreateRecordset(sSQL, 0, _
                glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, _
                glbPlataforma, rstVCP02)) = 0 Then

            ' The flag comes from the first EOF test, so any unit with a leftover balance makes
            ' the whole group fail.
            blnEOF = rstVCP02.EOF

            If parContainer Is Nothing Then

                Call subGravaValidacaoResultadoUG("VCP02", blnEOF, Me.glfinGrupoUnidadeGestora, rstVCP02)
            Else
                parContainer.LoadFromRecordset(rstVCP02, True)
            End If

            funValidate_VCP02 = blnEOF
            rstVCP02.Close()
            Exit Function
        End If

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

End Class
