' Builds the health-spending summary sheet of the SIOPS report. Four aggregate queries run first
' against the movement database, and then four bordered Excel tables are written one below the
' other: account balances per fonte, budget execution per level, restos a pagar inscribed, and
' restos a pagar paid or cancelled. Each table has a header, a Total row and one row per fonte 1
' to 4. All queries share the global glbSQL buffer and the month fields mskDtMesInicial and
' mskDtMesFinal, and all cells written here are placed at the shared row cursor glfLinhaXLS.
' Between tables, page-skip, header-reprint and glbRelatorioCancelado checks decide whether to
' continue.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio.Core

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VBRUN.Constants
Imports VBLibrary.VB6
Imports VisualBasic6_Support

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs the four summary queries and stops with a message when none of them yields rows.
    ''' Otherwise it starts printing and fills the four tables in a fixed order. A failing query
    ''' restores the mouse pointer and leaves before any Excel output begins. A cancellation seen
    ''' after subInicializaImpressao, or after any table, ends the routine and leaves the later
    ''' tables unwritten.
    ''' </summary>
    Private Sub subImprimeResumo()

        ' **
        ' ** Imprime Resumo
        ' **

        Dim llCriar(4) As Boolean
        Dim llExport As Boolean
        Dim lsLinha As String
        Dim liNivel As Short
        Dim liFonte As Short

        ' Recordsets are opened in the order lrCubo3, lrCubo1, lrCubo4, lrCubo2, and the tables
        ' consume them in that same order. lrCubo1 feeds two tables (despesa, and the current-year
        ' restos columns), so it is rewound between them and closed only after the third table.
        Dim lrCubo1 As DAORecordset
        Dim lrCubo2 As DAORecordset
        Dim lrCubo3 As DAORecordset
        Dim lrCubo4 As DAORecordset

        ' Working matrix for whichever table is being printed. Rows 1 to 4 hold one fonte or level
        ' each and row 5 accumulates the Total row. The second index is the value column, printed
        ' in sheet column index + 1. It is cleared before each table so figures never carry over
        ' from the previous one.
        Dim ldVlTotal(6, 10) As Decimal

        ' Monta o SQL
        glbSQL = "SELECT "
        ' Opening balance per level: movements stored with dtMesMovimento = 0 are summed as debit
        ' minus credit. Each level is spread into its own column with CASE, so the query returns
        ' one row instead of one row per level, and the printing code reads the levels by column
        ' name.
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN SCC.dtMesMovimento = 0 AND idNivel = 1 THEN SCC.vlDebito - SCC.vlCredito ELSE 0 END ), 0 ) As vlFonte1ExeAnterior "
        ' The cumulative figure uses <= final month, so it also includes the month-0 opening
        ' balance. Example: 100 at month 0 and a net debit of 50 in month 3, with final month 6,
        ' give ExeAnterior 100 and Exercicio 150. Val turns non-numeric mask text into 0, which
        ' would leave only month 0 counted.
        glbSQL = glbSQL & ", COALESCE(SUM(CASE WHEN SCC.dtMesMovimento <= " & Val(mskDtMesFinal.Text) & " AND idNivel = 1 THEN SCC.vlDebito - SCC.vlCredito ELSE 0 END ), 0 ) As vlFonte1Exercicio "
        glbSQL = glbSQL & ", COALESCE(SUM(CASE WHEN SCC.dtMesMovimento = 0 AND idNivel = 2 THEN SCC.vlDebito - SCC.vlCredito ELSE 0 END ), 0 ) As vlFonte2ExeAnterior "
        glbSQL = glbSQL & ", COALESCE(SUM(CASE WHEN SCC.dtMesMovimento <= " & Val(mskDtMesFinal.Text) & " AND idNivel = 2 THEN SCC.vlDebito - SCC.vlCredito ELSE 0 END ), 0 ) As vlFonte2Exercicio "
        glbSQL = glbSQL & ", COALESCE(SUM(CASE WHEN SCC.dtMesMovimento = 0 AND idNivel = 3 THEN SCC.vlDebito - SCC.vlCredito ELSE 0 END ), 0 ) As vlFonte3ExeAnterior "
        glbSQL = glbSQL & ", COALESCE(SUM(CASE WHEN SCC.dtMesMovimento <= " & Val(mskDtMesFinal.Text) & " AND idNivel = 3 THEN SCC.vlDebito - SCC.vlCredito ELSE 0 END ), 0 ) As vlFonte3Exercicio "
        glbSQL = glbSQL & ", COALESCE(SUM(CASE WHEN SCC.dtMesMovimento = 0 AND idNivel = 4 THEN SCC.vlDebito - SCC.vlCredito ELSE 0 END ), 0 ) As vlFonte4ExeAnterior "
        glbSQL = glbSQL & ", COALESCE(SUM(CASE WHEN SCC.dtMesMovimento <= " & Val(mskDtMesFinal.Text) & " AND idNivel = 4 THEN SCC.vlDebito - SCC.vlCredito ELSE 0 END ), 0 ) As vlFonte4Exercicio "
        ' relLRFGastosSaude supplies the accounts, matched through cdReduzido, and their idNivel.
        ' Only its rows with idTipo = 10 take part. An account matched by several
        ' SaldoContaContabil rows contributes every matching row to the sums.
        glbSQL = glbSQL & " FROM relLRFGastosSaude "
        glbSQL = glbSQL & " INNER JOIN SaldoContaContabil SCC ON SCC.cdContaContabil = cdReduzido "
        glbSQL = glbSQL & " WHERE idTipo = 10 "

        ' supCreateRecordset reports failure through its Boolean result and fills lrCubo3 on
        ' success. On failure nothing has been written to Excel yet, so the only cleanup needed is
        ' resetting the mouse pointer.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, lrCubo3) Then

            Screen6.MousePointer = vbDefault
            Exit Sub

        Else

            ' A SELECT made only of aggregates, without GROUP BY, returns exactly one row even
            ' when nothing matches, and COALESCE turns empty sums into 0. So after a successful
            ' run this flag comes out True, and the balance table prints either real figures or
            ' zeros.
            llCriar(1) = Not lrCubo3.EOF

        End If

        ' Its return value is not used here. It runs before the despesa query is assembled, and
        ' glbSQL is reassigned from scratch on the next line, so nothing this call leaves in
        ' glbSQL reaches the query below.
        fugRetornaSQL(10, False)

        ' Budget execution grouped by idNivel, one row per level that has data. Unlike the other
        ' three queries, this one can return no rows at all. Rows with cdTipoDespesa 0 feed only
        ' the two dotação columns and rows with cdTipoDespesa 1 feed only the execution columns.
        glbSQL = "SELECT Despesa.idNivel,"
        glbSQL = glbSQL & " SUM ( CASE WHEN cdTipoDespesa=0 THEN vlOrcado ELSE 0 END ) As DotacaoInicial ,"
        ' The updated appropriation is the initial amount plus supplements and special and
        ' extraordinary credits, minus reductions. Example: orçado 1000, suplementado 200, redução
        ' 50, crédito especial 30 and extraordinário 0 give DotacaoInicial 1000 and
        ' DotacaoAtualizada 1180.
        glbSQL = glbSQL & " SUM ( CASE WHEN cdTipoDespesa=0 THEN ( vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord ) ELSE 0 END ) As DotacaoAtualizada ,"
        glbSQL = glbSQL & " SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado ELSE 0 END ) AS DespesaEmpenhada ,"
        glbSQL = glbSQL & " SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlLiquidado ELSE 0 END ) AS DespesaLiquidada ,"
        glbSQL = glbSQL & " SUM ( CASE WHEN cdTipoDespesa=1 THEN SaldoDespesa.vlPago ELSE 0 END) AS DespesaPaga, "
        ' Processado is the amount liquidated but not yet paid; NaoProcessado is the amount
        ' committed, net of annulments, but not yet liquidated. Example: empenhado 1000, anulado
        ' 100, liquidado 600 and pago 400 give DespesaEmpenhada 900, Processado 200 and
        ' NaoProcessado 300. These two columns later fill the current-year restos columns of the
        ' third table.
        glbSQL = glbSQL & " SUM ( CASE WHEN cdTipoDespesa=1 THEN vlLiquidado - vlPago ELSE 0 END) AS Processado, "
        glbSQL = glbSQL & " SUM ( CASE WHEN cdTipoDespesa=1 THEN vlEmpenhado - vlAnulado - vlLiquidado ELSE 0 END) AS NaoProcessado"
        ' The despesa source is a per-user object whose name ends with the user code padded to
        ' four digits; for example, user 12 reads Query_Despesa0012. SaldoDespesa is joined to it
        ' in the WHERE clause on despesa and unidade gestora.
        glbSQL = glbSQL & "    FROM SaldoDespesa, Query_Despesa" & VB6Methods.Format6(glbCdUsuario, "0000", 0, 0) & " Despesa"
        glbSQL = glbSQL & "   WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & "     AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        ' BETWEEN includes both ends, so initial month 1 and final month 3 take months 1, 2 and 3.
        ' If the initial month is greater than the final one, no row matches and the despesa table
        ' prints zeros.
        glbSQL = glbSQL & "     AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & "   GROUP BY idNivel"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, lrCubo1) Then

            Screen6.MousePointer = vbDefault
            Exit Sub

        Else

            ' Unlike the other three flags, this one can be False even after a successful query.
            ' The second, third and fourth tables all test it before loading their values.
            llCriar(2) = Not lrCubo1.EOF

        End If

        ' Monta o SQL
        glbSQL = "SELECT"
        ' Restos a pagar inscribed, split by idGastosSaude 1 to 4, which map to the four fonte
        ' rows of the tables. Processed and unprocessed initial amounts go into separate columns,
        ' so the single result row carries all eight figures.
        glbSQL = glbSQL & " COALESCE(SUM(CASE WHEN idGastosSaude = 1 THEN vlInicialProcessado ELSE 0 END ), 0 ) AS vlF1Processado"
        glbSQL = glbSQL & "  , COALESCE(SUM(CASE WHEN idGastosSaude = 1 THEN vlInicialNaoProcessado ELSE 0 END ), 0 ) AS vlF1NaoProcessado"
        glbSQL = glbSQL & "  , COALESCE(SUM(CASE WHEN idGastosSaude = 2 THEN vlInicialProcessado ELSE 0 END ), 0 ) AS vlF2Processado"
        glbSQL = glbSQL & "  , COALESCE(SUM(CASE WHEN idGastosSaude = 2 THEN vlInicialNaoProcessado ELSE 0 END ), 0 ) AS vlF2NaoProcessado"
        glbSQL = glbSQL & "  , COALESCE(SUM(CASE WHEN idGastosSaude = 3 THEN vlInicialProcessado ELSE 0 END ), 0 ) AS vlF3Processado"
        glbSQL = glbSQL & "  , COALESCE(SUM(CASE WHEN idGastosSaude = 3 THEN vlInicialNaoProcessado ELSE 0 END ), 0 ) AS vlF3NaoProcessado"
        glbSQL = glbSQL & "  , COALESCE(SUM(CASE WHEN idGastosSaude = 4 THEN vlInicialProcessado ELSE 0 END ), 0 ) AS vlF4Processado"
        glbSQL = glbSQL & "  , COALESCE(SUM(CASE WHEN idGastosSaude = 4 THEN vlInicialNaoProcessado ELSE 0 END ), 0 ) AS vlF4NaoProcessado"
        glbSQL = glbSQL & " FROM Empenho"
        ' ValoresEmpenho is matched on the full empenho key, and only its nrSequenciaSubempenho 0
        ' rows take part. Because this is a LEFT JOIN, an empenho without such a row adds NULL,
        ' which SUM skips, so it contributes nothing rather than dropping other rows.
        glbSQL = glbSQL & " LEFT JOIN ValoresEmpenho VE ON VE.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND VE.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND VE.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " AND VE.nrSequenciaSubempenho = 0"
        ' Only empenhos issued before the movement year count: with glbDtMovimento in year Y, an
        ' empenho of Y-1 is included and one of Y is not. The idGastosSaude > 0 test drops
        ' empenhos whose class is 0 or negative.
        glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, lrCubo4) Then

            Screen6.MousePointer = vbDefault
            Exit Sub

        Else

            ' True after any successful run, for the same reason as the first flag: an
            ' aggregate-only query always returns one row.
            llCriar(3) = Not lrCubo4.EOF

        End If

        ' Monta o SQL
        glbSQL = ""
        ' Paid and cancelled restos a pagar per health class, built as nested derived tables
        ' evaluated from the inside out. QRPPRE joins the QRP key list to one subquery per
        ' movement kind. RES nets each kind against its reversals. calculo and resultado work out
        ' how much of the unprocessed amounts shifts to processed. final applies that shift, and
        ' the outer SELECT spreads the result over idGastosSaude 1 to 4 as one row.
        glbSQL = glbSQL & " select"
        glbSQL = glbSQL & "   COALESCE(SUM(CASE WHEN idGastosSaude = 1 THEN vlPagoProcessado ELSE 0 END ), 0 ) AS vlF1PagoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 1 THEN vlPagoNaoProcessado ELSE 0 END ), 0 ) AS vlF1PagoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 2 THEN vlPagoProcessado ELSE 0 END ), 0 ) AS vlF2PagoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 2 THEN vlPagoNaoProcessado ELSE 0 END ), 0 ) AS vlF2PagoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 3 THEN vlPagoProcessado ELSE 0 END ), 0 ) AS vlF3PagoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 3 THEN vlPagoNaoProcessado ELSE 0 END ), 0 ) AS vlF3PagoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 4 THEN vlPagoProcessado ELSE 0 END ), 0 ) AS vlF4PagoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 4 THEN vlPagoNaoProcessado ELSE 0 END ), 0 ) AS vlF4PagoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 1 THEN vlCanceladoProcessado ELSE 0 END ), 0 ) AS vlF1CanceladoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 1 THEN vlCanceladoNaoProcessado ELSE 0 END ), 0 ) AS vlF1CanceladoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 2 THEN vlCanceladoProcessado ELSE 0 END ), 0 ) AS vlF2CanceladoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 2 THEN vlCanceladoNaoProcessado ELSE 0 END ), 0 ) AS vlF2CanceladoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 3 THEN vlCanceladoProcessado ELSE 0 END ), 0 ) AS vlF3CanceladoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 3 THEN vlCanceladoNaoProcessado ELSE 0 END ), 0 ) AS vlF3CanceladoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 4 THEN vlCanceladoProcessado ELSE 0 END ), 0 ) AS vlF4CanceladoProcessado"
        glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN idGastosSaude = 4 THEN vlCanceladoNaoProcessado ELSE 0 END ), 0 ) AS vlF4CanceladoNaoProcessado"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select * from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select"
        glbSQL = glbSQL & " nrEmpenho"
        glbSQL = glbSQL & " , nrSequenciaSubempenho"
        glbSQL = glbSQL & " , dtAnoEmissao"
        glbSQL = glbSQL & " , cdUnidadeGestora"
        glbSQL = glbSQL & " , idGastosSaude"
        ' Applies the payment shift computed in resultado: the discount leaves the unprocessed
        ' column and joins the processed one, so the pair keeps its sum. Example: pago não
        ' processado 500 with a discount of 200 becomes 300, and pago processado 0 becomes 200.
        glbSQL = glbSQL & " , vlPagoProcessado+vlDescontoPagoNaoProcessado vlPagoProcessado"
        glbSQL = glbSQL & " , vlPagoNaoProcessado-vlDescontoPagoNaoProcessado vlPagoNaoProcessado"
        glbSQL = glbSQL & " , vlCanceladoProcessado+vlDescontoCanceladoNaoProcessado vlCanceladoProcessado"
        ' Cancellations shift the same way using the calculo discount. The netted special
        ' cancellation is then added only to the unprocessed side, so this pair grows by that
        ' amount instead of keeping its sum.
        glbSQL = glbSQL & " , vlCanceladoNaoProcessado-vlDescontoCanceladoNaoProcessado+vlCanceladoEspecialNaoProcessado vlCanceladoNaoProcessado"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        ' vlDescontoPagoNaoProcessado takes the liquidation reversal left over after the
        ' cancellation discount and caps it at the unprocessed paid amount. It is
        ' min(vlPagoNaoProcessado, vlEstornoLiquidacao - vlDescontoCanceladoNaoProcessado), or 0
        ' when either value is not positive. Because it reads the cancellation discount, the
        ' calculo layer must stay nested inside this one.
        glbSQL = glbSQL & " select *, case when vlEstornoLiquidacao-vlDescontoCanceladoNaoProcessado > 0"
        glbSQL = glbSQL & " then"
        glbSQL = glbSQL & "    case when vlPagoNaoProcessado > 0"
        glbSQL = glbSQL & "    then"
        glbSQL = glbSQL & "       case when vlPagoNaoProcessado > (vlEstornoLiquidacao - vlDescontoCanceladoNaoProcessado)"
        glbSQL = glbSQL & "       then"
        glbSQL = glbSQL & "          (vlEstornoLiquidacao - vlDescontoCanceladoNaoProcessado)"
        glbSQL = glbSQL & "       Else"
        glbSQL = glbSQL & "          vlPagoNaoProcessado"
        glbSQL = glbSQL & "       End"
        glbSQL = glbSQL & "    Else"
        glbSQL = glbSQL & " 0"
        glbSQL = glbSQL & "    End"
        glbSQL = glbSQL & " Else"
        glbSQL = glbSQL & " 0"
        glbSQL = glbSQL & " end vlDescontoPagoNaoProcessado"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        ' vlDescontoCanceladoNaoProcessado is min(vlCanceladoNaoProcessado, vlEstornoLiquidacao)
        ' when both are positive, else 0. The reversal is charged to cancellations first and only
        ' the remainder to payments. Example: estorno 300, cancelado não processado 100 and pago
        ' não processado 500 give a cancellation discount of 100, a remainder of 200, and a
        ' payment discount of 200.
        glbSQL = glbSQL & " select *, case when vlEstornoLiquidacao > 0"
        glbSQL = glbSQL & " then"
        glbSQL = glbSQL & "    case when vlCanceladoNaoProcessado > 0"
        glbSQL = glbSQL & "    then"
        glbSQL = glbSQL & "       case when vlCanceladoNaoProcessado > vlEstornoLiquidacao"
        glbSQL = glbSQL & "       then"
        glbSQL = glbSQL & "          vlEstornoLiquidacao"
        glbSQL = glbSQL & "       Else"
        glbSQL = glbSQL & "          vlCanceladoNaoProcessado"
        glbSQL = glbSQL & "       End"
        glbSQL = glbSQL & "    Else"
        glbSQL = glbSQL & " 0"
        glbSQL = glbSQL & "    End"
        glbSQL = glbSQL & " Else"
        glbSQL = glbSQL & " 0"
        glbSQL = glbSQL & " end vlDescontoCanceladoNaoProcessado"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        ' RES works per key, carrying the key columns, the class and the liquidation reversal
        ' unchanged into the layers above, which need vlEstornoLiquidacao for both discounts.
        glbSQL = glbSQL & " select QRPPRE.nrEmpenho, QRPPRE.nrSequenciaSubempenho, QRPPRE.dtAnoEmissao, QRPPRE.cdUnidadeGestora, QRPPRE.idGastosSaude"
        glbSQL = glbSQL & " , QRPPRE.vlEstornoLiquidacao"
        ' Paid processed adds payments, accounting and revenue retentions, and reversed prestação
        ' de contas, then subtracts payment reversals, retention reversals and prestação de
        ' contas. Example: pago 400, retenção contábil 50, estorno de pagamento 30 and prestação
        ' de contas 20 give 400 + 50 - 30 - 20 = 400. The unprocessed line below follows the same
        ' formula.
        glbSQL = glbSQL & " , QRPPRE.vlPagoProcessado+QRPPRE.vlRetencaoContabilProcessado+QRPPRE.vlRetencaoReceitaProcessado+QRPPRE.vlEstornoPrestacaoContasProcessado-(QRPPRE.vlEstornoPagoProcessado+QRPPRE.vlEstornoRetencaoContabilProcessado+QRPPRE.vlEstornoRetencaoReceitaProcessado+QRPPRE.vlPrestacaoContasProcessado) vlPagoProcessado"
        glbSQL = glbSQL & " , QRPPRE.vlPagoNaoProcessado+QRPPRE.vlRetencaoContabilNaoProcessado+QRPPRE.vlRetencaoReceitaNaoProcessado+QRPPRE.vlEstornoPrestacaoContasNaoProcessado-(QRPPRE.vlEstornoPagoNaoProcessado+QRPPRE.vlEstornoRetencaoContabilNaoProcessado+QRPPRE.vlEstornoRetencaoReceitaNaoProcessado+QRPPRE.vlPrestacaoContasNaoProcessado) vlPagoNaoProcessado"
        ' Cancellations and special cancellations are reduced only by their own reversals, with no
        ' retention or prestação de contas terms.
        glbSQL = glbSQL & " , QRPPRE.vlCanceladoProcessado-QRPPRE.vlEstornoCanceladoProcessado vlCanceladoProcessado"
        glbSQL = glbSQL & " , QRPPRE.vlCanceladoNaoProcessado-QRPPRE.vlEstornoCanceladoNaoProcessado vlCanceladoNaoProcessado"
        glbSQL = glbSQL & " , QRPPRE.vlCanceladoEspecialNaoProcessado-QRPPRE.vlEstornoCanceladoEspecialNaoProcessado vlCanceladoEspecialNaoProcessado"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        ' Join layer with one row per QRP key and every component total alongside. Each component
        ' is wrapped in COALESCE, so a key missing from a subquery reads 0 and the arithmetic in
        ' RES never meets NULL.
        glbSQL = glbSQL & " select QRP.nrEmpenho, QRP.nrSequenciaSubempenho, QRP.dtAnoEmissao, QRP.cdUnidadeGestora, QRP.idGastosSaude"
        glbSQL = glbSQL & " , COALESCE(QEL.vlEstornoLiquidacao,0) vlEstornoLiquidacao"
        glbSQL = glbSQL & " , COALESCE(QP.vlPagoProcessado,0) vlPagoProcessado, COALESCE(QP.vlPagoNaoProcessado,0) vlPagoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QRRC.vlRetencaoContabilProcessado,0) vlRetencaoContabilProcessado, COALESCE(QRRC.vlRetencaoContabilNaoProcessado,0) vlRetencaoContabilNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QRRR.vlRetencaoReceitaProcessado,0) vlRetencaoReceitaProcessado, COALESCE(QRRR.vlRetencaoReceitaNaoProcessado,0) vlRetencaoReceitaNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QSP.vlEstornoPagamentoProcessado,0) vlEstornoPagoProcessado, COALESCE(QSP.vlEstornoPagamentoNaoProcessado,0) vlEstornoPagoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QERC.vlEstornoRetencaoContabilProcessado,0) vlEstornoRetencaoContabilProcessado, COALESCE(QERC.vlEstornoRetencaoContabilNaoProcessado,0) vlEstornoRetencaoContabilNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QERR.vlEstornoRetencaoReceitaProcessado,0) vlEstornoRetencaoReceitaProcessado, COALESCE(QERR.vlEstornoRetencaoReceitaNaoProcessado,0)vlEstornoRetencaoReceitaNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QRC.vlCanceladoProcessado,0) vlCanceladoProcessado, COALESCE(QRC.vlCanceladoNaoProcessado,0) vlCanceladoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QREC.vlEstornoCanceladoProcessado,0) vlEstornoCanceladoProcessado, COALESCE(QREC.vlEstornoCanceladoNaoProcessado,0) vlEstornoCanceladoNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QRCE.vlCanceladoEspecialNaoProcessado,0) vlCanceladoEspecialNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QRECE.vlEstornoCanceladoEspecialNaoProcessado,0) vlEstornoCanceladoEspecialNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QRPC.vlPrestacaoContasProcessado,0) vlPrestacaoContasProcessado, COALESCE(QRPC.vlPrestacaoContasNaoProcessado,0) vlPrestacaoContasNaoProcessado"
        glbSQL = glbSQL & " , COALESCE(QREPC.vlEstornoPrestacaoContasProcessado,0) vlEstornoPrestacaoContasProcessado, COALESCE(QREPC.vlEstornoPrestacaoContasNaoProcessado,0) vlEstornoPrestacaoContasNaoProcessado"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        ' QRP decides which keys appear at all: each empenho, subempenho, year and unidade gestora
        ' with at least one movement flagged idEmpenho = 1 up to the final month. Because the
        ' WHERE clause tests MOV columns, the LEFT JOIN behaves as an inner join, so an empenho
        ' without a qualifying movement yields no key and none of its totals are counted.
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        ' Only the month of dtMovimento is compared, not its year. The same filter, together with
        ' the year, idGastosSaude and idEmpenho tests, is repeated in every component subquery, so
        ' they all cover the same period and empenhos as QRP.
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        glbSQL = glbSQL & " ) QRP"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        ' QEL totals the key's liquidation reversals, limited to movements with inMovimentoRestos
        ' = -1 and the two tipo/histórico pairs listed. This total is what calculo and resultado
        ' later split between the cancellation and payment discounts.
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlEstornoLiquidacao"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND MOV.inMovimentoRestos = -1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (444) AND MOV.cdHistoricoSistema in (535))"
        glbSQL = glbSQL & " OR"
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (441) AND MOV.cdHistoricoSistema in (541))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        ' Each component joins back on nrEmpenho, subempenho, year and unidade gestora.
        ' idGastosSaude is not part of the join, so the class used by the outer SELECT always
        ' comes from QRP.
        glbSQL = glbSQL & " ) QEL on QEL.nrEmpenho = QRP.nrEmpenho and QEL.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QEL.dtAnoEmissao = QRP.dtAnoEmissao and QEL.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        ' For glbExercicio up to 2013, processed versus unprocessed is decided by
        ' inMovimentoRestos; from then on, by inProcessado. In both cases -1 counts as processed
        ' and 0 as unprocessed. The same switch is repeated in each subquery that splits its
        ' amounts, so changing the rule means editing all of them.
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inMovimentoRestos = -1 THEN MOV.vlMovimento ELSE 0 END), 0) vlPagoProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inMovimentoRestos = 0 THEN MOV.vlMovimento ELSE 0 END), 0) vlPagoNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inProcessado = -1 THEN MOV.vlMovimento ELSE 0 END), 0) vlPagoProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inProcessado = 0 THEN MOV.vlMovimento ELSE 0 END), 0) vlPagoNaoProcessado"
        End If
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        ' QP takes tipo 453 movements with histórico 536 except padrão 576, plus those with
        ' histórico 543. The excluded 453/536/576 combination is exactly what QRC picks up as a
        ' cancellation, so the two filters must change together to keep a movement from being
        ' counted twice or not at all.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (536) AND MOV.cdHistoricoPadrao <> 576)"
        glbSQL = glbSQL & " OR"
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (543))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        glbSQL = glbSQL & " ) QP on QP.nrEmpenho = QRP.nrEmpenho and QP.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QP.dtAnoEmissao = QRP.dtAnoEmissao and QP.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        ' QRRC first sums tipo 453 / histórico 455 movements per key and per nrSequenciaSistema
        ' (EP). Each group is then matched to the Movimento row whose nrSequencia equals that
        ' nrSequenciaSistema in the same unidade gestora (MV). The processed flag is read from
        ' that linked row, not from the retention itself; when no linked row exists, the CASE
        ' yields 0 and the amount lands in neither column.
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoContabilProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoContabilNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoContabilProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoContabilNaoProcessado"
        End If
        glbSQL = glbSQL & " FROM "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (455))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        ' Regrouping without nrSequenciaSistema brings the linked groups back to one row per key
        ' and class, which is the shape the four-column join to QRP expects.
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QRRC on QRRC.nrEmpenho = QRP.nrEmpenho and QRRC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRRC.dtAnoEmissao = QRP.dtAnoEmissao and QRRC.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoReceitaProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoReceitaNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoReceitaProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoReceitaNaoProcessado"
        End If
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        ' QRRR repeats the QRRC pattern for tipo 472 with the same histórico 455. Only that code
        ' and the output column names differ.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (472) AND MOV.cdHistoricoSistema in (455))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QRRR on QRRR.nrEmpenho = QRP.nrEmpenho and QRRR.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRRR.dtAnoEmissao = QRP.dtAnoEmissao and QRRR.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPagamentoProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPagamentoNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPagamentoProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPagamentoNaoProcessado"
        End If
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        ' QSP takes tipo 454 movements with histórico 537 except padrão 577, plus histórico 544,
        ' split by the linked movement's flag. The excluded 454/537/577 combination is the one
        ' QREC collects, mirroring the QP/QRC pair.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (537) AND MOV.cdHistoricoPadrao <> 577)"
        glbSQL = glbSQL & " OR"
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (544))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QSP on QSP.nrEmpenho = QRP.nrEmpenho and QSP.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QSP.dtAnoEmissao = QRP.dtAnoEmissao and QSP.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoContabilProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoContabilNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoContabilProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoContabilNaoProcessado"
        End If
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        ' QERC follows the link two steps. EP1 groups tipo 454 / histórico 456 movements by
        ' nrSequenciaSistema, MV1 is the movement each group points to, and regrouping on
        ' MV1.nrSequenciaSistema makes the outer MV the movement that MV1 itself points to. The
        ' flag therefore comes from that second movement, and a missing link at either step leaves
        ' the amount out of both columns.
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (456))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP1"
        glbSQL = glbSQL & " left join movimento MV1"
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QERC on QERC.nrEmpenho = QRP.nrEmpenho and QERC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QERC.dtAnoEmissao = QRP.dtAnoEmissao and QERC.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoReceitaProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoReceitaNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoReceitaProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoReceitaNaoProcessado"
        End If
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        ' QERR is the QERC shape again, for tipo 473 with histórico 456, feeding the
        ' revenue-retention reversal columns that RES subtracts from the paid amounts.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (473) AND MOV.cdHistoricoSistema in (456))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP1"
        glbSQL = glbSQL & " left join movimento MV1"
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QERR on QERR.nrEmpenho = QRP.nrEmpenho and QERR.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QERR.dtAnoEmissao = QRP.dtAnoEmissao and QERR.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        ' Like QP, QRC reads the flag on the cancellation movement itself rather than on a linked
        ' movement.
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inMovimentoRestos = -1 THEN MOV.vlMovimento ELSE 0 END), 0) vlCanceladoProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inMovimentoRestos = 0 THEN MOV.vlMovimento ELSE 0 END), 0) vlCanceladoNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inProcessado = -1 THEN MOV.vlMovimento ELSE 0 END), 0) vlCanceladoProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inProcessado = 0 THEN MOV.vlMovimento ELSE 0 END), 0) vlCanceladoNaoProcessado"
        End If
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (536) AND MOV.cdHistoricoPadrao in (576))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        glbSQL = glbSQL & " ) QRC on QRC.nrEmpenho = QRP.nrEmpenho and QRC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRC.dtAnoEmissao = QRP.dtAnoEmissao and QRC.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoCanceladoProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoCanceladoNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoCanceladoProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoCanceladoNaoProcessado"
        End If
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho ,EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        ' QREC uses the same two-step link as QERC and takes the 454/537/577 movements that QSP
        ' leaves out, so each such movement is counted as a cancellation reversal rather than a
        ' payment reversal.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (537) AND MOV.cdHistoricoPadrao in (577))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP1"
        glbSQL = glbSQL & " left join movimento MV1"
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QREC on QREC.nrEmpenho = QRP.nrEmpenho and QREC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QREC.dtAnoEmissao = QRP.dtAnoEmissao and QREC.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        ' QRCE has no processed split: all tipo 433 / histórico 576 movements of the key go into
        ' vlCanceladoEspecialNaoProcessado. RES nets this against QRECE, and final adds the result
        ' to the unprocessed cancellations.
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlCanceladoEspecialNaoProcessado"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (433) AND MOV.cdHistoricoSistema in (576))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude"
        glbSQL = glbSQL & " ) QRCE on QRCE.nrEmpenho = QRP.nrEmpenho and QRCE.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRCE.dtAnoEmissao = QRP.dtAnoEmissao and QRCE.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        ' QRECE sums tipo 434 / histórico 577 movements through the same two-step link shape as
        ' QERC, but with no flag test, so the linked rows' flags do not decide where the amount
        ' goes.
        glbSQL = glbSQL & " , COALESCE(SUM(EP.vlMovimento), 0) vlEstornoCanceladoEspecialNaoProcessado"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho ,EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (434) AND MOV.cdHistoricoSistema in (577))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP1"
        glbSQL = glbSQL & " left join movimento MV1"
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QRECE on QRECE.nrEmpenho = QRP.nrEmpenho and QRECE.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRECE.dtAnoEmissao = QRP.dtAnoEmissao and QRECE.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        If glbExercicio <= 2013 Then
            ' QRPC covers tipo 454 / histórico 512 movements, split by the flag of the single
            ' linked movement. RES subtracts these from the paid amounts.
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlPrestacaoContasProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlPrestacaoContasNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlPrestacaoContasProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlPrestacaoContasNaoProcessado"
        End If
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (512))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QRPC on QRPC.nrEmpenho = QRP.nrEmpenho and QRPC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRPC.dtAnoEmissao = QRP.dtAnoEmissao and QRPC.cdUnidadeGestora = QRP.cdUnidadeGestora"
        glbSQL = glbSQL & " Left Join"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        If glbExercicio <= 2013 Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPrestacaoContasProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPrestacaoContasNaoProcessado"
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPrestacaoContasProcessado"
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = 0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPrestacaoContasNaoProcessado"
        End If
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento"
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento"
        glbSQL = glbSQL & " from Empenho"
        glbSQL = glbSQL & " LEFT JOIN Movimento MOV ON MOV.nrEmpenho = Empenho.nrEmpenho"
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " Where Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND MONTH(MOV.dtMovimento) <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Empenho.idGastosSaude > 0"
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " AND"
        glbSQL = glbSQL & " ("
        ' QREPC follows the two-step link for tipo 453 / histórico 513. RES adds these back to the
        ' paid amounts, offsetting QRPC.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (513))"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " GROUP BY Empenho.nrEmpenho, MOV.nrSequenciaSubempenho, Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, Empenho.idGastosSaude, MOV.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP1"
        glbSQL = glbSQL & " left join movimento MV1"
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdUnidadeGestora, EP1.idGastosSaude, MV1.nrSequenciaSistema"
        glbSQL = glbSQL & " ) EP"
        glbSQL = glbSQL & " left join movimento MV"
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema"
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora"
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdUnidadeGestora, EP.idGastosSaude"
        glbSQL = glbSQL & " ) QREPC on QREPC.nrEmpenho = QRP.nrEmpenho and QREPC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QREPC.dtAnoEmissao = QRP.dtAnoEmissao and QREPC.cdUnidadeGestora = QRP.cdUnidadeGestora"
        ' These closings end the layers from the innermost outward: QRPPRE, RES, calculo,
        ' resultado, final, then the outer wrapper. Each alias must pair with the opening
        ' parenthesis of the layer it names, or the references between layers no longer resolve.
        glbSQL = glbSQL & " ) QRPPRE"
        glbSQL = glbSQL & " ) RES"
        glbSQL = glbSQL & " ) calculo"
        glbSQL = glbSQL & " ) resultado"
        glbSQL = glbSQL & " ) final"
        glbSQL = glbSQL & " ) QueryRestosPagarPagosCancelados"

        ' As with the other single-row aggregates, a successful run sets this flag to True.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, lrCubo2) Then

            Screen6.MousePointer = vbDefault
            Exit Sub

        Else

            llCriar(4) = Not lrCubo2.EOF

        End If


        ' The routine stops here only when all four flags are False. glbRelatorioCancelado is set
        ' along with the message; it is the same flag checked between the tables below.
        If llCriar(1) = False And llCriar(2) = False And llCriar(3) = False And llCriar(4) = False Then

            supSMsgBox("Não existem registros a serem impressos!", 48)
            glbRelatorioCancelado = True
            Exit Sub

        End If

        ' glbRelatorioCancelado is tested right after initialization, so a cancellation raised
        ' there stops the routine before any cell is written.
        Call subInicializaImpressao()

        If glbRelatorioCancelado Then
            Exit Sub
        End If

        ' Inicia a inclusão dos registros no Excel
        glfLinhaXLS = 6

        ' Zera os totais
        For liFonte = 1 To 10

            ' Clears rows 1 to 5 across value columns 1 to 10. The Total row must start at zero
            ' because it is built by adding each fonte row onto it.
            ldVlTotal(1, liFonte) = 0
            ldVlTotal(2, liFonte) = 0
            ldVlTotal(3, liFonte) = 0
            ldVlTotal(4, liFonte) = 0
            ldVlTotal(5, liFonte) = 0

        Next liFonte

        ' Column 1 holds the labels (width 50) and columns 2 to 6 the amounts (width 18). The same
        ' widths are set again before each table.
        supXLSAjustaColuna(1, 50)
        supXLSAjustaColuna(2, 18)
        supXLSAjustaColuna(3, 18)
        supXLSAjustaColuna(4, 18)
        supXLSAjustaColuna(5, 18)
        supXLSAjustaColuna(6, 18)


        ' Header of the balance table, written on the current cursor row: the caption, then the
        ' two balance dates.
        supXLSImprimeCelula("Saldo Financeiro da Saúde por Fonte", glfLinhaXLS, 1, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        ' The opening column is dated the last day of the year before the movement year, matching
        ' the month-0 balances in vlFonteNExeAnterior.
        supXLSImprimeCelula("31/12/" & (Year(glbDtMovimento) - 1), glfLinhaXLS, 2, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        ' Closing column date: the text "01/month/year" of the final month in the movement year is
        ' converted with CDate, passed to fugRetornaUltimoDiaMes, and shown as dd/mm/yyyy.
        supXLSImprimeCelula(VB6Methods.Format6(fugRetornaUltimoDiaMes(CDate("01/" & Val(mskDtMesFinal.Text) & "/" & Year(glbDtMovimento))), "dd/mm/yyyy", 0, 0), glfLinhaXLS, 3, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        ' This table has only two value columns, so its borders stop at column 3.
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 3, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        ' llCriar(1) guards the reads from lrCubo3. Each fonte row gets its opening balance in
        ' column 1 and its cumulative balance in column 2, taken from the matching level columns
        ' of the single result row.
        If llCriar(1) Then

            ldVlTotal(1, 1) = lrCubo3("vlFonte1ExeAnterior").Value
            ldVlTotal(1, 2) = lrCubo3("vlFonte1Exercicio").Value
            ldVlTotal(2, 1) = lrCubo3("vlFonte2ExeAnterior").Value
            ldVlTotal(2, 2) = lrCubo3("vlFonte2Exercicio").Value
            ldVlTotal(3, 1) = lrCubo3("vlFonte3ExeAnterior").Value
            ldVlTotal(3, 2) = lrCubo3("vlFonte3Exercicio").Value
            ldVlTotal(4, 1) = lrCubo3("vlFonte4ExeAnterior").Value
            ldVlTotal(4, 2) = lrCubo3("vlFonte4Exercicio").Value

            For liFonte = 1 To 4

                ' The Total row sums the four fontes; for example, opening balances of 10, 20, 0
                ' and 5 give 35.
                ldVlTotal(5, 1) = ldVlTotal(5, 1) + ldVlTotal(liFonte, 1)
                ldVlTotal(5, 2) = ldVlTotal(5, 2) + ldVlTotal(liFonte, 2)

            Next liFonte

        End If

        ' The Total row is printed above the fonte rows, so every total has to be complete before
        ' any fonte is written.
        supXLSImprimeCelula("Total", glfLinhaXLS, 1, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 1), glfLinhaXLS, 2, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 2), glfLinhaXLS, 3, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 3, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        For liFonte = 1 To 4

            ' Called with the fonte number before that fonte's value cells. The amounts are then
            ' written on the current glfLinhaXLS row, and the cursor advances only after the
            ' borders, so each fonte takes exactly one row.
            Call subImprimeLinhasResumo(liFonte)

            supXLSImprimeCelula(ldVlTotal(liFonte, 1), glfLinhaXLS, 2, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 2), glfLinhaXLS, 3, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 3, 15, 2, 0, 3, 2, 0, 0, 0)
            glfLinhaXLS += 1

        Next liFonte

        ' lrCubo3 is not read again once the balance table is written.
        lrCubo3.Close()

        ' A one-row gap separates the tables. glbSaltouPagina is checked right after it, so a page
        ' break reprints the header before the next table.
        Call PulaLinha(1)

        If glbSaltouPagina Then

            ' Imprime novo cabecalho
            Call subImprimeCabecalho()

        End If

        ' glbRelatorioCancelado is read again after the skip and header calls, so a cancellation
        ' raised during them stops the routine before the next table starts.
        If glbRelatorioCancelado Then

            Exit Sub

        End If


        ' Zera os totais
        For liFonte = 1 To 10

            ' Cleared again so the despesa figures do not add onto balances left in rows 1 to 5,
            ' especially the Total row.
            ldVlTotal(1, liFonte) = 0
            ldVlTotal(2, liFonte) = 0
            ldVlTotal(3, liFonte) = 0
            ldVlTotal(4, liFonte) = 0
            ldVlTotal(5, liFonte) = 0

        Next liFonte

        supXLSAjustaColuna(1, 50)
        supXLSAjustaColuna(2, 18)
        supXLSAjustaColuna(3, 18)
        supXLSAjustaColuna(4, 18)
        supXLSAjustaColuna(5, 18)
        supXLSAjustaColuna(6, 18)


        ' The despesa table uses five value columns (2 to 6), so its header and borders reach
        ' column 6.
        supXLSImprimeCelula("Despesa Orçamentária da Saúde por Fonte", glfLinhaXLS, 1, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Dotação Inicial", glfLinhaXLS, 2, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Dotação Atualizada", glfLinhaXLS, 3, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Empenhada", glfLinhaXLS, 4, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Liquidada", glfLinhaXLS, 5, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Paga", glfLinhaXLS, 6, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        If llCriar(2) Then

            ' Zera a matriz de totais por fonte
            For liNivel = 1 To 4

                For liFonte = 1 To 4

                    ' Rows 1 to 4 are cleared before the groups are read, so a level with no row
                    ' in lrCubo1 prints zero.
                    ldVlTotal(liNivel, liFonte) = 0

                Next liFonte

            Next liNivel

            ' Imprime os dados por fonte
            While Not lrCubo1.EOF

                ' Each group's idNivel is used directly as the row index, so level 3 fills row 3.
                ' GROUP BY idNivel yields at most one row per level, so no group overwrites
                ' another.
                ldVlTotal(lrCubo1("idNivel").Value, 1) = lrCubo1("DotacaoInicial").Value
                ldVlTotal(lrCubo1("idNivel").Value, 2) = lrCubo1("DotacaoAtualizada").Value
                ldVlTotal(lrCubo1("idNivel").Value, 3) = lrCubo1("DespesaEmpenhada").Value
                ldVlTotal(lrCubo1("idNivel").Value, 4) = lrCubo1("DespesaLiquidada").Value
                ldVlTotal(lrCubo1("idNivel").Value, 5) = lrCubo1("DespesaPaga").Value

                lrCubo1.MoveNext()

            End While

            ' Rewinds lrCubo1 because the restos table reads the same groups again for Processado
            ' and NaoProcessado. Without the rewind, that loop would start at EOF and leave those
            ' columns at zero.
            lrCubo1.MoveFirst()

            ' The total accumulates all five despesa columns over the four levels onto row 5,
            ' which the reset above left at zero.
            For liFonte = 1 To 4

                ' Linha de Total
                ldVlTotal(5, 1) = ldVlTotal(5, 1) + ldVlTotal(liFonte, 1)
                ldVlTotal(5, 2) = ldVlTotal(5, 2) + ldVlTotal(liFonte, 2)
                ldVlTotal(5, 3) = ldVlTotal(5, 3) + ldVlTotal(liFonte, 3)
                ldVlTotal(5, 4) = ldVlTotal(5, 4) + ldVlTotal(liFonte, 4)
                ldVlTotal(5, 5) = ldVlTotal(5, 5) + ldVlTotal(liFonte, 5)

            Next liFonte

        End If

        ' The Total row spans five amount columns here, with borders to column 6 to match the
        ' header.
        supXLSImprimeCelula("Total", glfLinhaXLS, 1, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 1), glfLinhaXLS, 2, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 2), glfLinhaXLS, 3, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 3), glfLinhaXLS, 4, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 4), glfLinhaXLS, 5, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 5), glfLinhaXLS, 6, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        For liFonte = 1 To 4

            ' One row per fonte, written after the Total row and using the same label routine as
            ' the balance table.
            Call subImprimeLinhasResumo(liFonte)

            supXLSImprimeCelula(ldVlTotal(liFonte, 1), glfLinhaXLS, 2, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 2), glfLinhaXLS, 3, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 3), glfLinhaXLS, 4, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 4), glfLinhaXLS, 5, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 5), glfLinhaXLS, 6, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6, 15, 2, 0, 3, 2, 0, 0, 0)
            glfLinhaXLS += 1

        Next liFonte

        ' Same gap, header-reprint and cancellation sequence as after the first table.
        Call PulaLinha(1)

        If glbSaltouPagina Then

            ' Imprime novo cabecalho
            Call subImprimeCabecalho()

        End If

        If glbRelatorioCancelado Then

            Exit Sub

        End If


        ' Zera os totais
        For liFonte = 1 To 10

            ' Cleared before the inscribed restos table, whose four value columns reuse the same
            ' cells.
            ldVlTotal(1, liFonte) = 0
            ldVlTotal(2, liFonte) = 0
            ldVlTotal(3, liFonte) = 0
            ldVlTotal(4, liFonte) = 0
            ldVlTotal(5, liFonte) = 0

        Next liFonte

        supXLSAjustaColuna(1, 50)
        supXLSAjustaColuna(2, 18)
        supXLSAjustaColuna(3, 18)
        supXLSAjustaColuna(4, 18)
        supXLSAjustaColuna(5, 18)
        supXLSAjustaColuna(6, 18)

        ' Two header rows: the first holds group titles merged over columns 2-3 (current exercise)
        ' and 4-5 (earlier exercises), and the second holds the Processados / Não Processados
        ' captions under each group.
        supXLSImprimeCelula("Restos a Pagar da Saúde por Fonte", glfLinhaXLS, 1, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Inscritos no Exercício", glfLinhaXLS, 2, "C", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
        supXLSImprimeCelula("Inscritos em Exercícios Anteriores", glfLinhaXLS, 4, "C", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Column 1 is merged down over both header rows, and the border block spans both rows.
        ' That is why the cursor advances one row here and again after the captions.
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, 0, False)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 5, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        supXLSImprimeCelula("Processados", glfLinhaXLS, 2, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Não Processados", glfLinhaXLS, 3, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Processados", glfLinhaXLS, 4, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Não Processados", glfLinhaXLS, 5, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        ' The current-year columns come from lrCubo1 and the earlier-years columns from lrCubo4,
        ' but both are loaded only inside this llCriar(2) test, so with no lrCubo1 groups the
        ' whole table prints zeros.
        If llCriar(2) Then

            ' Zera a matriz de totais por fonte
            For liNivel = 1 To 4

                For liFonte = 1 To 4

                    ldVlTotal(liNivel, liFonte) = 0

                Next liFonte

            Next liNivel

            ' Imprime os dados por fonte
            While Not lrCubo1.EOF

                ' For each level, column 1 gets the liquidated-but-unpaid amount and column 2 the
                ' committed-but-unliquidated amount, read from the rewound despesa groups.
                ldVlTotal(lrCubo1("idNivel").Value, 1) = lrCubo1("Processado").Value
                ldVlTotal(lrCubo1("idNivel").Value, 2) = lrCubo1("NaoProcessado").Value

                lrCubo1.MoveNext()

            End While

            ' Atribui o valor dos Restos a Pagar Inscritos nas fontes
            ldVlTotal(1, 3) = lrCubo4("vlF1Processado").Value
            ' lrCubo4's single row spreads its eight inscribed amounts over columns 3 and 4 of the
            ' fonte rows, where idGastosSaude 1 to 4 gives rows 1 to 4.
            ldVlTotal(1, 4) = lrCubo4("vlF1NaoProcessado").Value
            ldVlTotal(2, 3) = lrCubo4("vlF2Processado").Value
            ldVlTotal(2, 4) = lrCubo4("vlF2NaoProcessado").Value
            ldVlTotal(3, 3) = lrCubo4("vlF3Processado").Value
            ldVlTotal(3, 4) = lrCubo4("vlF3NaoProcessado").Value
            ldVlTotal(4, 3) = lrCubo4("vlF4Processado").Value
            ldVlTotal(4, 4) = lrCubo4("vlF4NaoProcessado").Value

            ' The total adds all four columns of the four fontes onto row 5.
            For liFonte = 1 To 4

                ' Linha de Total
                ldVlTotal(5, 1) = ldVlTotal(5, 1) + ldVlTotal(liFonte, 1)
                ldVlTotal(5, 2) = ldVlTotal(5, 2) + ldVlTotal(liFonte, 2)
                ldVlTotal(5, 3) = ldVlTotal(5, 3) + ldVlTotal(liFonte, 3)
                ldVlTotal(5, 4) = ldVlTotal(5, 4) + ldVlTotal(liFonte, 4)

            Next liFonte

        End If

        supXLSImprimeCelula("Total", glfLinhaXLS, 1, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 1), glfLinhaXLS, 2, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 2), glfLinhaXLS, 3, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 3), glfLinhaXLS, 4, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 4), glfLinhaXLS, 5, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        For liFonte = 1 To 4

            ' Fonte rows for this table carry four amounts each, with borders to column 5.
            Call subImprimeLinhasResumo(liFonte)

            supXLSImprimeCelula(ldVlTotal(liFonte, 1), glfLinhaXLS, 2, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 2), glfLinhaXLS, 3, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 3), glfLinhaXLS, 4, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 4), glfLinhaXLS, 5, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, 15, 2, 0, 3, 2, 0, 0, 0)
            glfLinhaXLS += 1

        Next liFonte

        ' Both recordsets are closed only now, since lrCubo1 was read by the despesa table and
        ' again by this one.
        lrCubo1.Close()
        lrCubo4.Close()

        Call PulaLinha(1)

        If glbSaltouPagina Then

            ' Imprime novo cabecalho
            Call subImprimeCabecalho()

        End If

        ' Checked after the gap and possible header reprint, as after the earlier tables.
        If glbRelatorioCancelado Then

            Exit Sub

        End If


        ' Zera os totais
        For liFonte = 1 To 10

            ' Cleared before the paid and cancelled table so its totals start from zero.
            ldVlTotal(1, liFonte) = 0
            ldVlTotal(2, liFonte) = 0
            ldVlTotal(3, liFonte) = 0
            ldVlTotal(4, liFonte) = 0
            ldVlTotal(5, liFonte) = 0

        Next liFonte

        supXLSAjustaColuna(1, 50)
        supXLSAjustaColuna(2, 18)
        supXLSAjustaColuna(3, 18)
        supXLSAjustaColuna(4, 18)
        supXLSAjustaColuna(5, 18)
        supXLSAjustaColuna(6, 18)


        ' Same two-row header layout as the inscribed table, with Pagos merged over columns 2-3
        ' and Cancelados over columns 4-5.
        supXLSImprimeCelula("Restos a Pagar da Saúde por Fonte", glfLinhaXLS, 1, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Pagos", glfLinhaXLS, 2, "C", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
        supXLSImprimeCelula("Cancelados", glfLinhaXLS, 4, "C", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, 0, False)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 5, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        supXLSImprimeCelula("Processados", glfLinhaXLS, 2, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Não Processados", glfLinhaXLS, 3, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Processados", glfLinhaXLS, 4, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula("Não Processados", glfLinhaXLS, 5, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        ' The load is guarded by llCriar(2), the lrCubo1 flag, so these lrCubo2 figures print only
        ' when the despesa query returned groups.
        If llCriar(2) Then

            ' Atribui o valor dos Restos a Pagar Pagos e cancelados nas linhas de Fontes e na Ultima posição para a Linha de Totais
            ldVlTotal(1, 1) = lrCubo2("vlF1PagoProcessado").Value
            ' For each fonte, columns 1-2 take paid processed and unprocessed, and columns 3-4
            ' cancelled processed and unprocessed. All four are already adjusted by the discount
            ' shift applied in the query's final layer.
            ldVlTotal(1, 2) = lrCubo2("vlF1PagoNaoProcessado").Value
            ldVlTotal(1, 3) = lrCubo2("vlF1CanceladoProcessado").Value
            ldVlTotal(1, 4) = lrCubo2("vlF1CanceladoNaoProcessado").Value

            ldVlTotal(2, 1) = lrCubo2("vlF2PagoProcessado").Value
            ldVlTotal(2, 2) = lrCubo2("vlF2PagoNaoProcessado").Value
            ldVlTotal(2, 3) = lrCubo2("vlF2CanceladoProcessado").Value
            ldVlTotal(2, 4) = lrCubo2("vlF2CanceladoNaoProcessado").Value

            ldVlTotal(3, 1) = lrCubo2("vlF3PagoProcessado").Value
            ldVlTotal(3, 2) = lrCubo2("vlF3PagoNaoProcessado").Value
            ldVlTotal(3, 3) = lrCubo2("vlF3CanceladoProcessado").Value
            ldVlTotal(3, 4) = lrCubo2("vlF3CanceladoNaoProcessado").Value

            ldVlTotal(4, 1) = lrCubo2("vlF4PagoProcessado").Value
            ldVlTotal(4, 2) = lrCubo2("vlF4PagoNaoProcessado").Value
            ldVlTotal(4, 3) = lrCubo2("vlF4CanceladoProcessado").Value
            ldVlTotal(4, 4) = lrCubo2("vlF4CanceladoNaoProcessado").Value

            ' The total of the four fontes goes to row 5 for all four columns.
            For liFonte = 1 To 4

                ' Linha de Total
                ldVlTotal(5, 1) = ldVlTotal(5, 1) + ldVlTotal(liFonte, 1)
                ldVlTotal(5, 2) = ldVlTotal(5, 2) + ldVlTotal(liFonte, 2)
                ldVlTotal(5, 3) = ldVlTotal(5, 3) + ldVlTotal(liFonte, 3)
                ldVlTotal(5, 4) = ldVlTotal(5, 4) + ldVlTotal(liFonte, 4)

            Next liFonte

        End If

        ' The Total row is printed before the fonte rows, as in every table.
        supXLSImprimeCelula("Total", glfLinhaXLS, 1, "E", 0, 1, "", 0, 48, "S", 0, "", False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 1), glfLinhaXLS, 2, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 2), glfLinhaXLS, 3, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 3), glfLinhaXLS, 4, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSImprimeCelula(ldVlTotal(5, 4), glfLinhaXLS, 5, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, 15, 2, 0, 3, 2, 0, 0, 0)
        glfLinhaXLS += 1

        For liFonte = 1 To 4

            ' Last set of fonte rows, in the same layout as the inscribed table.
            Call subImprimeLinhasResumo(liFonte)

            supXLSImprimeCelula(ldVlTotal(liFonte, 1), glfLinhaXLS, 2, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 2), glfLinhaXLS, 3, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 3), glfLinhaXLS, 4, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSImprimeCelula(ldVlTotal(liFonte, 4), glfLinhaXLS, 5, "D", 0, 0, "", 0, 0, "S", 0, 3, False, 0)
            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, 15, 2, 0, 3, 2, 0, 0, 0)
            glfLinhaXLS += 1

        Next liFonte

        ' lrCubo2 is the last recordset still open and is not needed after this table.
        lrCubo2.Close()

        Call PulaLinha(1)

        If glbSaltouPagina Then

            ' Imprime novo cabecalho
            Call subImprimeCabecalho()

        End If

        ' A cancellation here still skips the final pointer reset below.
        If glbRelatorioCancelado Then

            Exit Sub

        End If

        ' Reached only when all four tables were written, and restores the default mouse pointer.
        Screen6.MousePointer = vbDefault

    End Sub

End Class
