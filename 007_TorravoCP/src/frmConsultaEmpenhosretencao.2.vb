' Fills the form's grid with commitment retentions by building one large SQL statement from the
' filter fields, running it, and passing the rows through a container into the grid. The statement
' has up to three SELECT branches joined with UNION ALL: budget commitments read through Movimento
' and Empenho, commitments read through EmpenhoExtra, and, when the period leaves the exercise
' year, commitments read through MovimentoRestos. The optListar choice decides which date feeds
' both the DtMovimento column and the period filter. It also decides whether carregarOpcaoAPagar
' runs after this query, runs alone, or is skipped. The text is built in the shared glbSQL, and
' the rows go through snpConsulta and clsEmpenhos, which are closed or replaced once the grid is
' loaded.
Imports Torravo.CP.clsClassificacaoGerencial
Imports Microsoft.Office.Interop
Imports appObjetos = Financeira.Aplicacoes.Objetos
Imports Financeira.Aplicacoes.Objetos
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports Microsoft.VisualBasic.DateAndTime
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmConsultaEmpenhosretencao
    Inherits SUForm

#Region "Rotinas de Consulta de Empenho"

    ''' <summary>
    ''' Option 0 runs only the retention query here. Option 1 skips the query and calls
    ''' carregarOpcaoAPagar. Option 2 does both, in that order. The only inputs are the masked
    ''' filter fields and the globals glbExercicio and glbDtMovimento.
    ''' </summary>
    Private Sub CarregaConsulta()


        ' These three select prefixes and three GROUP BY tails are built apart from the main text
        ' because each UNION branch uses its own table aliases (Emp/ValEmp/M, EmpExt/ValExt/M,
        ' Emp/ValEmp/MR).
        Dim locSQLOrcam As String
        Dim locSQLExtra As String
        Dim locSQLRestos As String
        Dim locSQLOrder As String
        Dim locSQLExtraRestos As String
        Dim locSQLOrderRestos As String

        ' The hourglass is set back to the default when the recordset fails to open and again at
        ' the end of the routine.
        Screen6.MousePointer = vbHourglass

        ' Both parsed dates go into the BETWEEN filters of every branch. They also drive the year
        ' test that decides whether the MovimentoRestos branch is added.
        locdtInicial = CDate6(mskdtInicial.Text)
        locdtFinal = CDate6(mskdtFinal.Text)

        ' The grid is emptied before any query runs. If the recordset cannot be created, or the
        ' query returns no rows, the grid is left empty rather than showing the previous result.
        Call glfGridEmpenhos.Dados.DeleteAll()
        ' With option 2, the position date is fixed to the last day of the exercise year, built
        ' month-first from glbExercicio. Otherwise it is read from mskdtPosicaoAte. This routine
        ' does not read the value again after setting it.
        If optListar(2).Value Then
            locdtPeriodoAte = CDate6("12/31/" & glbExercicio)
        Else
            locdtPeriodoAte = CDate6(mskdtPosicaoAte.Text)
        End If

        ' Because "=" binds tighter than "Or", this reads as optListar(0).Value Or
        ' (optListar(2).Value = True), so the query runs for option 0 or option 2.
        If optListar(0).Value Or optListar(2).Value = True Then

            ' This GROUP BY fits the first (Empenho) branch. It lists every selected column,
            ' including Re.vlRetencao, so rows only merge when they are fully identical. Because
            ' of that, the HAVING test works out to dropping rows whose retention is 0. For
            ' example, a single row with a retention of 0 sums to 0 and is excluded.
            locSQLOrder = " GROUP BY "
            locSQLOrder = locSQLOrder & " Re.nrOrdemPagto,Re.dtAnoEmissao,Re.nrEmpenho"
            locSQLOrder = locSQLOrder & " ,Re.nrSequenciaSubempenho,Re.idEmpenho"
            locSQLOrder = locSQLOrder & " ,Re.idConta,Re.cdRetencao,cdConta,Re.cdUnidadeGestora"
            locSQLOrder = locSQLOrder & " ,Emp.cdFonteRecurso,Emp.cdFornecedor,M.dtMovimento"
            locSQLOrder = locSQLOrder & " ,RE.nrSequenciaPagamento,ValEmp.VlLiquidado,ValEmp.vlAnulado"
            locSQLOrder = locSQLOrder & " ,ValEmp.vlPago,MovtoEmpPagamento.ContaContabilPgto"
            locSQLOrder = locSQLOrder & " ,MovtoEmpPagamento.DataPgto"
            locSQLOrder = locSQLOrder & " ,Emp.cdUnidadeGestora,Emp.nrEmpenho,Re.vlRetencao"
            locSQLOrder = locSQLOrder & " ,Emp.dtAnoEmissao,Emp.dtEmissaoEmpenho,M.nrSequenciaSistema"
            locSQLOrder = locSQLOrder & " Having Sum(Re.vlRetencao) <> 0"

            ' This tail matches the EmpenhoExtra branch and groups on EmpExt and ValExt columns
            ' instead of Emp and ValEmp. Any column added to or removed from that branch's SELECT
            ' must be changed here as well.
            locSQLExtraRestos = " GROUP BY "
            locSQLExtraRestos = locSQLExtraRestos & " Re.nrOrdemPagto,Re.dtAnoEmissao,Re.nrEmpenho"
            locSQLExtraRestos = locSQLExtraRestos & " ,Re.nrSequenciaSubempenho,Re.idEmpenho"
            locSQLExtraRestos = locSQLExtraRestos & " ,Re.idConta,Re.cdRetencao,cdConta,Re.cdUnidadeGestora"
            locSQLExtraRestos = locSQLExtraRestos & " ,EmpExt.cdFonteRecurso,EmpExt.cdFornecedor,M.dtMovimento"
            locSQLExtraRestos = locSQLExtraRestos & " ,RE.nrSequenciaPagamento,ValExt.vlEmpenhado,ValExt.vlAnulado"
            locSQLExtraRestos = locSQLExtraRestos & " ,ValExt.vlPago,MovtoEmpPagamento.ContaContabilPgto "
            locSQLExtraRestos = locSQLExtraRestos & " ,MovtoEmpPagamento.DataPgto"
            locSQLExtraRestos = locSQLExtraRestos & " ,EmpExt.cdUnidadeGestora,EmpExt.nrEmpenho,Re.vlRetencao"
            locSQLExtraRestos = locSQLExtraRestos & " ,EmpExt.dtAnoEmissao,EmpExt.dtEmissaoEmpenho,M.nrSequenciaSistema"
            locSQLExtraRestos = locSQLExtraRestos & " Having Sum(Re.vlRetencao) <> 0"

            ' This tail matches the MovimentoRestos branch, where MR takes the place of M for
            ' dtMovimento and nrSequenciaSistema.
            locSQLOrderRestos = " GROUP BY "
            locSQLOrderRestos = locSQLOrderRestos & " Re.nrOrdemPagto,Re.dtAnoEmissao,Re.nrEmpenho"
            locSQLOrderRestos = locSQLOrderRestos & " ,Re.nrSequenciaSubempenho,Re.idEmpenho"
            locSQLOrderRestos = locSQLOrderRestos & " ,Re.idConta,Re.cdRetencao,cdConta,Re.cdUnidadeGestora"
            locSQLOrderRestos = locSQLOrderRestos & " ,Emp.cdFonteRecurso,Emp.cdFornecedor,MR.dtMovimento"
            locSQLOrderRestos = locSQLOrderRestos & " ,RE.nrSequenciaPagamento,ValEmp.VlLiquidado,ValEmp.vlAnulado"
            locSQLOrderRestos = locSQLOrderRestos & " ,ValEmp.vlPago,MovtoEmpPagamento.ContaContabilPgto"
            locSQLOrderRestos = locSQLOrderRestos & " ,MovtoEmpPagamento.DataPgto"
            locSQLOrderRestos = locSQLOrderRestos & " ,Emp.cdUnidadeGestora,Emp.nrEmpenho,Re.vlRetencao"
            locSQLOrderRestos = locSQLOrderRestos & " ,Emp.dtAnoEmissao,Emp.dtEmissaoEmpenho,MR.nrSequenciaSistema"
            locSQLOrderRestos = locSQLOrderRestos & " Having Sum(Re.vlRetencao) <> 0"

            ' UNION ALL matches columns by position, and the result takes its column names from
            ' the first branch. So the three prefixes must keep the same count and order. This is
            ' why the Extra prefix aliases vlEmpenhado as VlLiquidado.
            locSQLOrcam = ""
            locSQLExtra = ""
            locSQLRestos = ""
            ' Option 0 lists by payment, so DtMovimento is the payment date taken from the
            ' MovtoEmpPagamento derived table. The other option uses the commitment emission date.
            ' The period filters further down make the same choice, so the shown date and the
            ' filtered date always agree.
            If optListar(0).Value Then
                locSQLOrcam = " MovtoEmpPagamento.DataPgto DtMovimento,Re.idEmpenho,Re.dtAnoEmissao,ValEmp.VlLiquidado VlLiquidado,ValEmp.VlAnulado,ValEmp.vlPago as vlpagto, "
                locSQLExtra = " MovtoEmpPagamento.DataPgto DtMovimento,Re.idEmpenho,Re.dtAnoEmissao,ValExt.vlEmpenhado VlLiquidado,ValExt.VlAnulado,ValExt.vlPago, "
                locSQLRestos = " MovtoEmpPagamento.DataPgto DtMovimento,Re.idEmpenho,Re.dtAnoEmissao,ValEmp.VlLiquidado,ValEmp.VlAnulado,ValEmp.vlPago as vlpagto,  "
            Else
                locSQLOrcam = "Emp.DtEmissaoEmpenho DtMovimento,Re.idEmpenho,Re.dtAnoEmissao,ValEmp.VlLiquidado,ValEmp.VlAnulado,ValEmp.vlPago as vlpagto, "
                locSQLExtra = "EmpExt.DtEmissaoEmpenho DtMovimento,Re.idEmpenho,Re.dtAnoEmissao,ValExt.vlEmpenhado VlLiquidado,ValExt.VlAnulado,ValExt.vlPago,"
                locSQLRestos = "Emp.DtEmissaoEmpenho DtMovimento,Re.idEmpenho,Re.dtAnoEmissao,ValEmp.VlLiquidado,ValEmp.VlAnulado,ValEmp.vlPago as vlpagto,"
            End If

            ' First branch: budget commitments. Each row pairs a retention (Retencaoempenho) with
            ' its movement, its commitment, that commitment's values and its first valid payment.
            glbSQL = "SELECT " & locSQLOrcam _
                   & " Emp.CdUnidadeGestora,MovtoEmpPagamento.ContaContabilPgto as cdContaPagamento,"
            glbSQL = glbSQL & " MovtoEmpPagamento.DataPgto dtPagamento,"
            ' nrEmpenhoFormatado joins the emission year and the commitment number with a slash.
            ' For example, year 2023 and number 15 give 2023/15.
            glbSQL = glbSQL & " Emp.DtEmissaoEmpenho , Emp.nrEmpenho, (cast(re.dtanoemissao  as varchar(4)) + '/' + re.nrEmpenho) as nrEmpenhoFormatado, Re.nrSequenciaSubempenho, "
            glbSQL = glbSQL & " Emp.cdFornecedor as cdcredor, Re.nrSequenciaPagamento,M.nrSequenciaSistema, Re.cdRetencao, Re.vlRetencao as vlRetido, "
            ' The year of glbDtMovimento is written into the SQL as a number. A commitment from an
            ' earlier year is labelled 'Restos' and one from that year or later is labelled
            ' 'Orçam'. For example, with a movement year of 2024, a 2023 commitment shows
            ' 'Restos'.
            glbSQL = glbSQL & " iif(Emp.dtAnoEmissao < " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) & ", 'Restos', 'Orçam') as dsTipo, re.nrempenho, re.dtanoemissao,"
            ' The value 1 is concatenated in as a literal. Retentions with idConta 1 are labelled
            ' 'Contábil' and all others 'Receita'.
            glbSQL = glbSQL & " iif(Re.idConta = " & 1 & ", 'Contábil', 'Receita') as TpRetencao "


            ' vlPago is found per retention. It adds up the positive 445/453 movements that share
            ' the system sequence of the retention's payment movement, then subtracts any reversal
            ' amounts found in MovimentoEstorno. For example, payments of 100 and 50 with one
            ' reversal of 50 give 100. COALESCE turns the no-match case into 0 instead of NULL.
            glbSQL = glbSQL & " ,COALESCE(( SELECT SUM(Pagto.vlMovimento) - SUM(COALESCE(MovimentoEstorno.vlMovimento,0))  "
            glbSQL = glbSQL & "             FROM Movimento PagtoArrecadacao "
            glbSQL = glbSQL & "               INNER JOIN Movimento Pagto ON "
            glbSQL = glbSQL & "                 Pagto.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora "
            glbSQL = glbSQL & "                 AND Pagto.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema "
            glbSQL = glbSQL & "                 AND pagto.nrEmpenho = PagtoArrecadacao.nrEmpenho "
            glbSQL = glbSQL & "                 AND Pagto.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao "
            glbSQL = glbSQL & "                 AND pagto.idEmpenho = PagtoArrecadacao.idEmpenho "
            glbSQL = glbSQL & "                 AND pagto.nrSequenciaSubempenho = PagtoArrecadacao.nrSequenciaSubempenho "
            glbSQL = glbSQL & "               LEFT JOIN MovimentoEstorno ON "
            glbSQL = glbSQL & "                 MovimentoEstorno.cdUnidadeGestora = Pagto.cdUnidadeGestora "
            glbSQL = glbSQL & "                 AND MovimentoEstorno.nrSequencia = Pagto.nrSequencia "
            glbSQL = glbSQL & "                 AND MovimentoEstorno.dtAno = Pagto.dtAnoEmissao "
            glbSQL = glbSQL & "             WHERE "
            glbSQL = glbSQL & "               Pagto.vlMovimento > 0 "
            glbSQL = glbSQL & "               AND Pagto.cdTipoMovimento IN (445,453) "
            glbSQL = glbSQL & "               AND PagtoArrecadacao.cdUnidadeGestora = RE.cdUnidadeGestora "
            glbSQL = glbSQL & "               AND PagtoArrecadacao.nrSequencia = RE.nrSequenciaPagamento),0) vlPago "

            glbSQL = glbSQL & " FROM Movimento M "
            glbSQL = glbSQL & "   INNER JOIN Retencaoempenho Re ON M.idEmpenho = Re.idEmpenho"
            glbSQL = glbSQL & "     AND M.cdUnidadeGestora = Re.cdUnidadeGestora"
            glbSQL = glbSQL & "     AND M.nrEmpenho = Re.nrEmpenho"
            glbSQL = glbSQL & "     AND M.idEmpenho = Re.idEmpenho"
            glbSQL = glbSQL & "     AND M.Dtanoemissao = Re.dtanoemissao"
            ' When idLancamento is 2, the retention must point at this exact movement through its
            ' nrsequencia. For any other value, the CASE returns the column itself, so the
            ' condition only requires nrsequenciapagamento to be non-null.
            glbSQL = glbSQL & "     AND Re.nrsequenciapagamento = CASE "
            glbSQL = glbSQL & "                                   WHEN Re.idLancamento = 2 THEN M.nrsequencia "
            glbSQL = glbSQL & "                                   ELSE Re.nrsequenciapagamento END "
            glbSQL = glbSQL & "     AND M.nrSequenciaSubempenho = Re.nrSequenciaSubempenho "
            glbSQL = glbSQL & "   INNER JOIN Empenho Emp ON M.cdUnidadeGestora = Emp.cdUnidadeGestora "
            glbSQL = glbSQL & "     AND M.nrEmpenho = Emp.nrEmpenho"
            glbSQL = glbSQL & "     AND M.Dtanoemissao = Emp.dtanoemissao"
            glbSQL = glbSQL & "     AND Re.cdUnidadeGestora = Emp.cdUnidadeGestora"
            glbSQL = glbSQL & "     AND Re.nrEmpenho = Emp.nrEmpenho"
            glbSQL = glbSQL & "     AND Re.Dtanoemissao = Emp.dtanoemissao"
            glbSQL = glbSQL & "   INNER JOIN ValoresEmpenho ValEmp ON Emp.cdUnidadeGestora = ValEmp.cdUnidadeGestora"
            glbSQL = glbSQL & "     AND Emp.dtAnoEmissao = ValEmp.dtAnoEmissao"
            glbSQL = glbSQL & "     AND Emp.NrEmpenho = ValEmp.NrEmpenho"
            glbSQL = glbSQL & "     AND Re.cdUnidadeGestora = ValEmp.cdUnidadeGestora"
            glbSQL = glbSQL & "     AND Re.dtAnoEmissao = ValEmp.dtAnoEmissao"
            glbSQL = glbSQL & "     AND Re.nrEmpenho = ValEmp.nrEmpenho"
            glbSQL = glbSQL & "     AND RE.nrSequenciaSubempenho = ValEmp.nrSequenciaSubempenho"

            ' MovtoEmpPagamento gives, for each payment sequence, the date of the earliest
            ' non-reversed positive 445/453 movement in the same system sequence, commitment and
            ' sub-commitment. It also gives one accounting account from a movement whose account
            ' belongs to subject groups 13, 2, 1 or 17. Since this is an inner join, retentions
            ' with no such payment movement drop out of the listing.
            glbSQL = glbSQL & "   INNER JOIN (SELECT Pagto.dtMovimento DataPgto"
            glbSQL = glbSQL & "                 ,PagtoArrecadacao.cdUnidadeGestora"
            glbSQL = glbSQL & "                 ,PagtoArrecadacao.nrSequencia"
            glbSQL = glbSQL & "                 ,( SELECT TOP 1 pgtoCC.cdcontacontabil"
            glbSQL = glbSQL & "                    FROM movimento pgtoCC"
            glbSQL = glbSQL & "                      INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON pgtoCC.cdContaContabil = GA.cdContaContabil"
            glbSQL = glbSQL & "                    WHERE pgtoCC.nrSequenciaSistema = Pagto.nrSequencia"
            glbSQL = glbSQL & "                      AND GA.cdGrupoAssunto IN (" & 13 & "," & 2 & "," & 1 & "," & 17 & ")) ContaContabilPgto"

            glbSQL = glbSQL & "               FROM Movimento PagtoArrecadacao "
            glbSQL = glbSQL & "                 INNER JOIN Movimento Pagto ON "
            glbSQL = glbSQL & "                   Pagto.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora "
            glbSQL = glbSQL & "                   AND Pagto.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema "
            glbSQL = glbSQL & "                   AND Pagto.nrEmpenho = PagtoArrecadacao.nrEmpenho "
            glbSQL = glbSQL & "                   AND Pagto.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao "
            glbSQL = glbSQL & "                   AND pagto.idEmpenho = PagtoArrecadacao.idEmpenho "
            glbSQL = glbSQL & "                 LEFT JOIN MOVIMENTOESTORNO MvtoEst ON MvtoEst.dtAno = Pagto.dtAnoEmissao"
            glbSQL = glbSQL & "                   AND MvtoEst.nrSequencia = Pagto.nrSequencia"
            glbSQL = glbSQL & "                   AND MvtoEst.cdUnidadeGestora = Pagto.cdUnidadeGestora"
            glbSQL = glbSQL & "                 WHERE Pagto.vlMovimento > 0 "
            glbSQL = glbSQL & "                   AND Pagto.cdTipoMovimento IN (445,453)"
            ' The IS NULL test on the left-joined MovimentoEstorno keeps only payment movements
            ' that have no reversal. The MIN subquery then applies the same rule when it picks the
            ' earliest one.
            glbSQL = glbSQL & "                   AND MvtoEst.dtAno IS NULL"
            glbSQL = glbSQL & "                   AND Pagto.nrsequencia = ( SELECT MIN(Pagto2.nrsequencia) FROM Movimento Pagto2"
            glbSQL = glbSQL & "                                             LEFT JOIN MOVIMENTOESTORNO MvtoEst2 ON MvtoEst2.dtAno = Pagto2.dtAnoEmissao"
            glbSQL = glbSQL & "                                               AND MvtoEst2.nrSequencia = Pagto2.nrSequencia"
            glbSQL = glbSQL & "                                               AND MvtoEst2.cdUnidadeGestora = Pagto2.cdUnidadeGestora"
            glbSQL = glbSQL & "                                             WHERE Pagto2.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora"
            glbSQL = glbSQL & "                                               AND Pagto2.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema"
            glbSQL = glbSQL & "                                               AND Pagto2.nrEmpenho = PagtoArrecadacao.nrEmpenho"
            glbSQL = glbSQL & "                                               AND Pagto2.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao"
            glbSQL = glbSQL & "                                               AND Pagto2.idEmpenho = PagtoArrecadacao.idEmpenho"
            glbSQL = glbSQL & "                                               AND Pagto2.nrSequenciaSubempenho = PagtoArrecadacao.nrSequenciaSubempenho"
            glbSQL = glbSQL & "                                               AND Pagto2.vlMovimento > 0"
            glbSQL = glbSQL & "                                               AND Pagto2.cdTipoMovimento IN (445,453)"
            glbSQL = glbSQL & "                                               AND MvtoEst2.dtAno IS NULL)"
            glbSQL = glbSQL & "               ) MovtoEmpPagamento ON MovtoEmpPagamento.cdUnidadeGestora = RE.cdUnidadeGestora"
            glbSQL = glbSQL & "                 AND MovtoEmpPagamento.nrSequencia = RE.nrSequenciaPagamento"

            ' The unit-code field accepts two special values. 9999 joins UnidadeGestora without
            ' narrowing, so rows from any unit present in that table qualify. 9998 also limits
            ' rows to units whose idTipoInstituicao is 1, 2 or 7. Any other value is applied as a
            ' single-unit filter further down.
            If (Val(mskcdUG.Text)) = 9999 Then
                glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "    AND Emp.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "    AND M.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            ElseIf (Val(mskcdUG.Text)) = 9998 Then
                glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON Emp.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "    AND M.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "    AND Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & "    AND idTipoInstituicao IN (1,2,7)"
            End If

            ' The first branch covers only idEmpenho 1. It takes type 445 with system history 445
            ' or 530, and type 453 with history 453, 536 or 543.
            glbSQL = glbSQL & " WHERE M.idEmpenho = 1"
            glbSQL = glbSQL & "     AND Re.idEmpenho = 1"
            glbSQL = glbSQL & "     AND ((cdTipoMovimento = 445 AND cdHistoricoSistema IN(445, 530))"
            glbSQL = glbSQL & "     OR (cdTipoMovimento = 453 AND cdHistoricoSistema IN (453, 536, 543)))"

            ' Val turns the field text into a number, so "0012" filters unit 12. An empty field
            ' gives Val of 0 and filters unit 0.
            If (Val(mskcdUG.Text) <> 9999) And (Val(mskcdUG.Text) <> 9998) Then
                glbSQL = glbSQL & "  AND RE.cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If

            ' This leaves out retentions whose payment sequence is 0. Those have no payment for
            ' MovtoEmpPagamento to match.
            glbSQL = glbSQL & "   AND Re.nrSequenciaPagamento <> 0"

            '-- AJUSTE EM DEZEMBRO FECHAMENTO, VALORES DA RETENÇÕES MAIOR DO QUE O VALOR PAGO NA LIQUIDAÇÃO..
            If optListar(0).Value Then
                ' Dates are written month-first between # delimiters. The range is inclusive at
                ' both ends, and in this option it is applied to the payment date.
                glbSQL = glbSQL & " AND MovtoEmpPagamento.DataPgto BETWEEN #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & " AND EmP.DtEmissaoEmpenho BETWEEN #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
            End If

            ' An empty account or creditor field adds no filter. A non-numeric entry is passed
            ' through Val and becomes 0.
            If mskcdConta.Text <> "" Then
                glbSQL = glbSQL & " AND cdConta = " & Val(mskcdConta.Text)
            End If

            If mskcdCredor.Text <> "" Then
                glbSQL = glbSQL & " AND Emp.cdFornecedor = " & Val(mskcdCredor.Text)
            End If

            ' The fund-source filter is left off only when the field's value equals
            ' locTodasFonteRecurso.
            If Val(mskCdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND Emp.cdFonteRecurso = " & Val(mskCdFonteRecurso.Text)
            End If

            glbSQL = glbSQL & locSQLOrder
            ' UNION ALL keeps duplicate rows across branches. A retention that matches both
            ' branches would appear twice, which the grouping in each branch does not prevent.
            glbSQL = glbSQL & " UNION ALL" _
                            & " SELECT " & locSQLExtra & " EmpExt.CdUnidadeGestora,MovtoEmpPagamento.ContaContabilPgto as cdContaPagamento,"
            glbSQL = glbSQL & "     MovtoEmpPagamento.DataPgto dtPagamento,"
            glbSQL = glbSQL & "     EmpExt.DtEmissaoEmpenho , EmpExt.nrEmpenho, (cast(re.dtanoemissao  as varchar(4)) + '/' + re.nrEmpenho) as nrempenhoFormatado, Re.nrSequenciaSubempenho,"
            ' In this branch cdRetencao is filled from cdconta instead of Re.cdRetencao. The label
            ' is 'Extra' instead of 'Orçam' for current-year commitments.
            glbSQL = glbSQL & "     empExt.cdFornecedor as cdCredor, Re.nrSequenciaPagamento,M.nrSequenciaSistema, cdconta as cdRetencao, vlRetencao as vlRetido, "
            glbSQL = glbSQL & "     iif(empExt.dtAnoEmissao < " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) & ", 'Restos', 'Extra') as dsTipo, re.nrempenho, re.dtanoemissao,"
            glbSQL = glbSQL & "     iif(Re.idConta = " & 1 & ", 'Contábil', 'Receita') as TpRetencao "

            ' For EmpenhoExtra, vlPago counts only type 453 movements. Unlike the first branch,
            ' the payment join does not require the sub-commitment to match.
            glbSQL = glbSQL & "     ,COALESCE(( SELECT SUM(Pagto.vlMovimento) - SUM(COALESCE(MovimentoEstorno.vlMovimento,0))  "
            glbSQL = glbSQL & "                 FROM Movimento PagtoArrecadacao "
            glbSQL = glbSQL & "                     INNER JOIN Movimento Pagto ON Pagto.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora "
            glbSQL = glbSQL & "                       AND Pagto.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema "
            glbSQL = glbSQL & "                       AND pagto.nrEmpenho = PagtoArrecadacao.nrEmpenho "
            glbSQL = glbSQL & "                       AND Pagto.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao "
            glbSQL = glbSQL & "                       AND pagto.idEmpenho = PagtoArrecadacao.idEmpenho "
            glbSQL = glbSQL & "                     LEFT JOIN MOVIMENTOESTORNO ON MovimentoEstorno.dtAno = Pagto.dtAnoEmissao "
            glbSQL = glbSQL & "                       AND MovimentoEstorno.nrSequencia = Pagto.nrSequencia "
            glbSQL = glbSQL & "                       AND MovimentoEstorno.cdUnidadeGestora = Pagto.cdUnidadeGestora "
            glbSQL = glbSQL & "                 WHERE Pagto.vlMovimento > 0"
            glbSQL = glbSQL & "                     AND Pagto.cdTipoMovimento = 453 "
            glbSQL = glbSQL & "                     AND PagtoArrecadacao.cdUnidadeGestora = RE.cdUnidadeGestora "
            glbSQL = glbSQL & "                     AND PagtoArrecadacao.nrSequencia = RE.nrSequenciaPagamento),0) vlPago "


            glbSQL = glbSQL & "   FROM movimento M"
            glbSQL = glbSQL & "     INNER JOIN Retencaoempenho Re ON M.idEmpenho = Re.idEmpenho "
            glbSQL = glbSQL & "        AND M.cdUnidadeGestora = Re.cdUnidadeGestora"
            glbSQL = glbSQL & "        AND M.nrEmpenho = Re.nrEmpenho"
            glbSQL = glbSQL & "        AND M.Dtanoemissao = Re.dtanoemissao"
            glbSQL = glbSQL & "        AND Re.nrsequenciapagamento = CASE"
            glbSQL = glbSQL & "                                      WHEN Re.idLancamento = 2 THEN M.nrsequencia"
            glbSQL = glbSQL & "                                      ELSE Re.nrsequenciapagamento END"
            glbSQL = glbSQL & "        AND M.nrSequenciaSubempenho = Re.nrSequenciaSubempenho"
            ' EmpenhoExtra and ValoresEmpenhoExtra replace Empenho and ValoresEmpenho here. The
            ' values join does not match on sub-commitment, so all sub-commitment rows of a
            ' commitment pair with the same values row.
            glbSQL = glbSQL & "     INNER JOIN EmpenhoExtra EmpExt ON M.cdUnidadeGestora = EmpExt.cdUnidadeGestora"
            glbSQL = glbSQL & "        AND M.nrEmpenho = EmpExt.nrEmpenho"
            glbSQL = glbSQL & "        AND M.Dtanoemissao = EmpExt.dtanoemissao"
            glbSQL = glbSQL & "        AND Re.cdUnidadeGestora = EmpExt.cdUnidadeGestora"
            glbSQL = glbSQL & "        AND Re.nrEmpenho = EmpExt.nrEmpenho"
            glbSQL = glbSQL & "        AND Re.Dtanoemissao = EmpExt.dtanoemissao"
            glbSQL = glbSQL & "        AND RE.nrSequenciaSubempenho = M.nrSequenciaSubempenho"
            glbSQL = glbSQL & "     INNER JOIN ValoresEmpenhoExtra ValExt ON Re.cdUnidadeGestora = ValExt.cdUnidadeGestora"
            glbSQL = glbSQL & "        AND Re.dtAnoEmissao = ValExt.dtAnoEmissao"
            glbSQL = glbSQL & "        AND Re.nrEmpenho = ValExt.nrEmpenho"
            glbSQL = glbSQL & "        AND EmpExt.cdUnidadeGestora = ValExt.cdUnidadeGestora"
            glbSQL = glbSQL & "        AND EmpExt.dtAnoEmissao = ValExt.dtAnoEmissao"
            glbSQL = glbSQL & "        AND EmpExt.nrEmpenho = ValExt.nrEmpenho"

            ' This derived table works the same way as the first branch's, but allows only type
            ' 453 payment movements.
            glbSQL = glbSQL & "     INNER JOIN (SELECT Pagto.dtMovimento DataPgto"
            glbSQL = glbSQL & "       ,PagtoArrecadacao.cdUnidadeGestora"
            glbSQL = glbSQL & "       ,PagtoArrecadacao.nrSequencia"
            glbSQL = glbSQL & "       ,(  SELECT TOP 1 pgtoCC.cdcontacontabil"
            glbSQL = glbSQL & "           FROM movimento pgtoCC"
            glbSQL = glbSQL & "               INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON pgtoCC.cdContaContabil = GA.cdContaContabil "
            glbSQL = glbSQL & "           WHERE pgtoCC.nrSequenciaSistema = Pagto.nrSequencia"
            glbSQL = glbSQL & "               AND GA.cdGrupoAssunto IN (" & 13 & "," & 2 & "," & 1 & "," & 17 & ")) ContaContabilPgto"
            glbSQL = glbSQL & "           FROM Movimento PagtoArrecadacao "
            glbSQL = glbSQL & "               INNER JOIN Movimento Pagto ON Pagto.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora "
            glbSQL = glbSQL & "                  AND Pagto.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema "
            glbSQL = glbSQL & "                  AND Pagto.nrEmpenho = PagtoArrecadacao.nrEmpenho "
            glbSQL = glbSQL & "                  AND Pagto.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao "
            glbSQL = glbSQL & "                  AND Pagto.idEmpenho = PagtoArrecadacao.idEmpenho "
            glbSQL = glbSQL & "               LEFT JOIN MOVIMENTOESTORNO MvtoEst ON MvtoEst.dtAno = Pagto.dtAnoEmissao"
            glbSQL = glbSQL & "                  AND MvtoEst.nrSequencia = Pagto.nrSequencia "
            glbSQL = glbSQL & "                  AND Pagto.cdUnidadeGestora = MvtoEst.cdUnidadeGestora"
            glbSQL = glbSQL & "           WHERE Pagto.vlMovimento > 0 "
            glbSQL = glbSQL & "               AND Pagto.cdTipoMovimento = 453 "
            glbSQL = glbSQL & "               AND MvtoEst.dtAno IS NULL "

            glbSQL = glbSQL & "               AND Pagto.nrsequencia = ( SELECT MIN(Pagto2.nrsequencia) FROM Movimento Pagto2 "
            glbSQL = glbSQL & "                                            LEFT JOIN MOVIMENTOESTORNO MvtoEst2 ON MvtoEst2.dtAno = Pagto2.dtAnoEmissao "
            glbSQL = glbSQL & "                                               AND MvtoEst2.nrSequencia = Pagto2.nrSequencia "
            glbSQL = glbSQL & "                                               AND MvtoEst2.cdUnidadeGestora = Pagto2.cdUnidadeGestora "
            glbSQL = glbSQL & "                                         WHERE Pagto2.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora "
            glbSQL = glbSQL & "                                            AND Pagto2.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema "
            glbSQL = glbSQL & "                                            AND Pagto2.vlMovimento > 0 "
            glbSQL = glbSQL & "                                            AND Pagto2.nrEmpenho = PagtoArrecadacao.nrEmpenho "
            glbSQL = glbSQL & "                                            AND Pagto2.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao "
            glbSQL = glbSQL & "                                            AND Pagto2.idEmpenho = PagtoArrecadacao.idEmpenho "
            glbSQL = glbSQL & "                                            AND Pagto2.nrSequenciaSubempenho = PagtoArrecadacao.nrSequenciaSubempenho "
            glbSQL = glbSQL & "                                            AND Pagto2.cdTipoMovimento = 453 "
            glbSQL = glbSQL & "                                            AND MvtoEst2.dtAno IS NULL ) "
            glbSQL = glbSQL & "       ) MovtoEmpPagamento ON MovtoEmpPagamento.cdUnidadeGestora = RE.cdUnidadeGestora "
            glbSQL = glbSQL & "         AND MovtoEmpPagamento.nrSequencia = RE.nrSequenciaPagamento "

            If (Val(mskcdUG.Text)) = 9999 Then
                glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND EmpExt.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND M.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            ElseIf (Val(mskcdUG.Text)) = 9998 Then
                glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON EmpExt.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND M.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND idTipoInstituicao IN (1,2,7)"
            End If

            ' The second branch takes only idEmpenho 2 rows with type 453 and system history 453.
            glbSQL = glbSQL & " WHERE M.idEmpenho = 2"
            glbSQL = glbSQL & " AND Re.idEmpenho = 2"
            glbSQL = glbSQL & " AND cdTipoMovimento = 453 AND cdHistoricoSistema = 453 "

            If (Val(mskcdUG.Text)) <> 9999 And (Val(mskcdUG.Text)) <> 9998 Then
                glbSQL = glbSQL & " AND RE.cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If
            glbSQL = glbSQL & " AND Re.nrSequenciaPagamento <> 0"

            '-- AJUSTE EM DEZEMBRO FECHAMENTO, VALORES DA RETENÇÕES MAIOR DO QUE O VALOR PAGO NA LIQUIDAÇÃO..

            If optListar(0).Value Then
                glbSQL = glbSQL & " AND MovtoEmpPagamento.DataPgto BETWEEN #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & " AND EmpExt.DtEmissaoEmpenho BETWEEN #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
            End If

            If mskcdConta.Text <> "" Then
                glbSQL = glbSQL & " AND cdConta = " & Val(mskcdConta.Text)
            End If

            If mskcdCredor.Text <> "" Then
                glbSQL = glbSQL & " AND empExt.cdFornecedor = " & Val(mskcdCredor.Text)
            End If

            If Val(mskCdFonteRecurso.Text) <> locTodasFonteRecurso Then
                glbSQL = glbSQL & " AND EmpExt.cdFonteRecurso = " & Val(mskCdFonteRecurso.Text)
            End If

            ' This closes the Extra branch with its own GROUP BY and HAVING before the optional
            ' third branch is appended.
            glbSQL = glbSQL & locSQLExtraRestos

            ' The MovimentoRestos branch is added unless both period dates fall in the exercise
            ' year. With exercise year E, a period from E to E skips it, while a period starting
            ' in E-1 includes it.
            If Not (Year(locdtInicial) = glbExercicio And Year(locdtFinal) = glbExercicio) Then

                ' Third branch: the same budget-commitment query as the first, but read from
                ' MovimentoRestos (MR) for the movement, the vlPago sum and the payment derived
                ' table.
                glbSQL = glbSQL & " UNION ALL" _
                                & " SELECT " & locSQLRestos & " Emp.CdUnidadeGestora,MovtoEmpPagamento.ContaContabilPgto as cdContaPagamento,"
                glbSQL = glbSQL & " MovtoEmpPagamento.DataPgto dtPagamento,"
                glbSQL = glbSQL & " Emp.DtEmissaoEmpenho, Emp.nrEmpenho, (cast(re.dtanoemissao  as varchar(4)) + '/' + re.nrEmpenho) as nrempenhoFormatado, Re.nrSequenciaSubempenho, "
                glbSQL = glbSQL & " Emp.cdFornecedor as cdCredor, Re.nrSequenciaPagamento,MR.nrSequenciaSistema, cdconta as cdRetencao, vlRetencao as vlRetido, "
                glbSQL = glbSQL & " iif(Emp.dtAnoEmissao < " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) & ", 'Restos', 'Orçam') as dsTipo, re.nrempenho, re.dtanoemissao,"
                glbSQL = glbSQL & " iif(Re.idConta = " & 1 & ", 'Contábil', 'Receita') as TpRetencao "

                glbSQL = glbSQL & " ,COALESCE((SELECT SUM(Pagto.vlMovimento) - SUM(COALESCE(MovimentoEstorno.vlMovimento,0))  "
                glbSQL = glbSQL & "    FROM MovimentoRestos PagtoArrecadacao "
                glbSQL = glbSQL & "        INNER JOIN MovimentoRestos Pagto ON "
                glbSQL = glbSQL & "           Pagto.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora "
                glbSQL = glbSQL & "           AND Pagto.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema"
                glbSQL = glbSQL & "           AND pagto.nrEmpenho = PagtoArrecadacao.nrEmpenho "
                glbSQL = glbSQL & "           AND Pagto.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao "
                glbSQL = glbSQL & "           AND pagto.idEmpenho = PagtoArrecadacao.idEmpenho "
                glbSQL = glbSQL & "           AND pagto.nrSequenciaSubempenho = PagtoArrecadacao.nrSequenciaSubempenho "
                glbSQL = glbSQL & "    LEFT JOIN MovimentoEstorno ON "
                glbSQL = glbSQL & "        MovimentoEstorno.dtAno = Pagto.dtAnoEmissao "
                glbSQL = glbSQL & "        AND MovimentoEstorno.nrSequencia = Pagto.nrSequencia "
                glbSQL = glbSQL & "        AND MovimentoEstorno.cdUnidadeGestora = Pagto.cdUnidadeGestora "
                ' Like the first branch, vlPago here accepts both 445 and 453 payment movements
                ' and matches on sub-commitment.
                glbSQL = glbSQL & "   WHERE Pagto.vlMovimento > 0"
                glbSQL = glbSQL & "     AND Pagto.cdTipoMovimento in (445,453)"
                glbSQL = glbSQL & "     AND PagtoArrecadacao.cdUnidadeGestora = RE.cdUnidadeGestora"
                glbSQL = glbSQL & "     AND PagtoArrecadacao.nrSequencia = RE.nrSequenciaPagamento),0) vlPago"

                glbSQL = glbSQL & " FROM MovimentoRestos MR"
                glbSQL = glbSQL & "     INNER JOIN Retencaoempenho Re ON MR.idEmpenho = Re.idEmpenho"
                glbSQL = glbSQL & "           AND MR.cdUnidadeGestora = Re.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND MR.nrEmpenho = Re.nrEmpenho"
                glbSQL = glbSQL & "           AND MR.Dtanoemissao = Re.dtanoemissao"
                glbSQL = glbSQL & "           AND Re.nrsequenciapagamento = CASE"
                glbSQL = glbSQL & "                                         WHEN Re.idLancamento = 2 THEN MR.nrsequencia"
                glbSQL = glbSQL & "                                         ELSE Re.nrsequenciapagamento END"
                glbSQL = glbSQL & "           AND MR.nrSequenciaSubempenho = Re.nrSequenciaSubempenho"
                glbSQL = glbSQL & "     INNER JOIN Empenho Emp ON MR.cdUnidadeGestora = Emp.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND MR.nrEmpenho = Emp.nrEmpenho"
                glbSQL = glbSQL & "           AND MR.Dtanoemissao = Emp.dtanoemissao"
                glbSQL = glbSQL & "           AND Re.cdUnidadeGestora = Emp.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND Re.nrEmpenho = Emp.nrEmpenho"
                glbSQL = glbSQL & "           AND Re.Dtanoemissao = Emp.dtanoemissao"
                glbSQL = glbSQL & "     INNER JOIN ValoresEmpenho ValEmp ON Emp.cdUnidadeGestora = ValEmp.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND Emp.dtAnoEmissao = ValEmp.dtAnoEmissao"
                glbSQL = glbSQL & "           AND Emp.NrEmpenho = ValEmp.NrEmpenho"
                glbSQL = glbSQL & "           AND Re.cdUnidadeGestora = ValEmp.cdUnidadeGestora"
                glbSQL = glbSQL & "           AND Re.dtAnoEmissao = ValEmp.dtAnoEmissao"
                glbSQL = glbSQL & "           AND Re.nrEmpenho = ValEmp.nrEmpenho"
                glbSQL = glbSQL & "           AND RE.nrSequenciaSubempenho = ValEmp.nrSequenciaSubempenho"

                glbSQL = glbSQL & "     INNER JOIN (SELECT Pagto.dtMovimento DataPgto "
                glbSQL = glbSQL & "                    ,PagtoArrecadacao.cdUnidadeGestora "
                glbSQL = glbSQL & "                    ,PagtoArrecadacao.nrSequencia"
                glbSQL = glbSQL & "                    ,( SELECT TOP 1 pgtoCC.cdcontacontabil "
                glbSQL = glbSQL & "                       FROM MovimentoRestos pgtoCC "
                glbSQL = glbSQL & "                       INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON pgtoCC.cdContaContabil = GA.cdContaContabil "
                glbSQL = glbSQL & "                       WHERE pgtoCC.nrSequenciaSistema = Pagto.nrSequencia "
                glbSQL = glbSQL & "                          AND GA.cdGrupoAssunto IN (" & 13 & ", " & 2 & ", " & 1 & ", " & 17 & ")) ContaContabilPgto "


                glbSQL = glbSQL & "                 FROM MovimentoRestos PagtoArrecadacao "
                glbSQL = glbSQL & "                    INNER JOIN MovimentoRestos Pagto ON "
                glbSQL = glbSQL & "                       Pagto.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora "
                glbSQL = glbSQL & "                       AND Pagto.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema "
                glbSQL = glbSQL & "                       AND Pagto.nrEmpenho = PagtoArrecadacao.nrEmpenho "
                glbSQL = glbSQL & "                       AND Pagto.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao "
                glbSQL = glbSQL & "                       AND pagto.idEmpenho = PagtoArrecadacao.idEmpenho "
                glbSQL = glbSQL & "                    LEFT JOIN MOVIMENTOESTORNO MvtoEst ON MvtoEst.dtAno = Pagto.dtAnoEmissao "
                glbSQL = glbSQL & "                       AND MvtoEst.nrSequencia = Pagto.nrSequencia "
                glbSQL = glbSQL & "                       AND MvtoEst.cdUnidadeGestora = Pagto.cdUnidadeGestora "
                glbSQL = glbSQL & "                    WHERE Pagto.vlMovimento > 0 "
                glbSQL = glbSQL & "                       AND Pagto.cdTipoMovimento IN (445,453)"
                glbSQL = glbSQL & "                       AND MvtoEst.dtAno IS NULL"
                glbSQL = glbSQL & "                       AND Pagto.nrsequencia = (  SELECT MIN(Pagto2.nrsequencia) FROM Movimento Pagto2 "
                glbSQL = glbSQL & "                                                  LEFT JOIN MOVIMENTOESTORNO MvtoEst2 ON MvtoEst2.dtAno = Pagto2.dtAnoEmissao "
                glbSQL = glbSQL & "                                                     AND MvtoEst2.nrSequencia = Pagto2.nrSequencia "
                glbSQL = glbSQL & "                                                     AND MvtoEst2.cdUnidadeGestora = Pagto2.cdUnidadeGestora "
                glbSQL = glbSQL & "                                                  WHERE Pagto2.cdUnidadeGestora = PagtoArrecadacao.cdUnidadeGestora "
                glbSQL = glbSQL & "                                                     AND Pagto2.nrSequenciaSistema = PagtoArrecadacao.nrSequenciaSistema "
                glbSQL = glbSQL & "                                                     AND Pagto2.nrEmpenho = PagtoArrecadacao.nrEmpenho "
                glbSQL = glbSQL & "                                                     AND Pagto2.dtAnoEmissao = PagtoArrecadacao.dtAnoEmissao "
                glbSQL = glbSQL & "                                                     AND Pagto2.idEmpenho = PagtoArrecadacao.idEmpenho "
                glbSQL = glbSQL & "                                                     AND Pagto2.nrSequenciaSubempenho = PagtoArrecadacao.nrSequenciaSubempenho "
                glbSQL = glbSQL & "                                                     AND Pagto2.vlMovimento > 0 "
                glbSQL = glbSQL & "                                                     AND Pagto2.cdTipoMovimento IN (445,453) "
                glbSQL = glbSQL & "                                                     AND MvtoEst2.dtAno IS NULL) "
                glbSQL = glbSQL & "                ) MovtoEmpPagamento ON MovtoEmpPagamento.cdUnidadeGestora = RE.cdUnidadeGestora "
                glbSQL = glbSQL & "                    AND MovtoEmpPagamento.nrSequencia = RE.nrSequenciaPagamento"

                If (Val(mskcdUG.Text)) = 9999 Then
                    glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & "     AND Emp.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & "     AND MR.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                ElseIf (Val(mskcdUG.Text)) = 9998 Then
                    glbSQL = glbSQL & " INNER JOIN UnidadeGestora ON Emp.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & "     AND MR.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & "     AND Re.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & "     AND idTipoInstituicao IN (1,2,7)"
                End If

                ' The same idEmpenho, type and history rules as the first branch apply, and the
                ' unit filter follows the same three-way choice. This branch has no
                ' nrSequenciaPagamento <> 0 test.
                glbSQL = glbSQL & " WHERE MR.idEmpenho = 1"
                glbSQL = glbSQL & "     AND RE.idEmpenho = 1"
                glbSQL = glbSQL & "     AND ((cdTipoMovimento = 445 AND cdHistoricoSistema IN(445, 530))"
                glbSQL = glbSQL & "     OR (cdTipoMovimento = 453 AND cdHistoricoSistema IN (453, 536, 543)))"

                If (Val(mskcdUG.Text)) <> 9999 And (Val(mskcdUG.Text)) <> 9998 Then
                    glbSQL = glbSQL & " AND RE.cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If

                If optListar(0).Value Then
                    glbSQL = glbSQL & " AND MovtoEmpPagamento.DataPgto BETWEEN #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & " AND EmP.DtEmissaoEmpenho BETWEEN #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                End If

                ' Here the account filter names Re.cdConta explicitly, while the other branches
                ' leave cdConta unqualified.
                If mskcdConta.Text <> "" Then
                    glbSQL = glbSQL & " AND Re.cdConta = " & Val(mskcdConta.Text)
                End If

                If mskcdCredor.Text <> "" Then
                    glbSQL = glbSQL & " AND Emp.cdFornecedor = " & Val(mskcdCredor.Text)
                End If

                If Val(mskCdFonteRecurso.Text) <> locTodasFonteRecurso Then
                    glbSQL = glbSQL & " AND Emp.cdFonteRecurso = " & Val(mskCdFonteRecurso.Text)
                End If

                ' This appends the MR-based GROUP BY, which must match the columns selected in
                ' this branch.
                glbSQL = glbSQL & locSQLOrderRestos

            End If

            ' The ORDER BY applies to the whole UNION result. It sorts first by DtMovimento, which
            ' is the payment date or the emission date depending on the option, then by unit,
            ' commitment, year and sub-commitment.
            glbSQL = glbSQL & " ORDER BY DtMovimento,Emp.cdUnidadeGestora,Emp.nrEmpenho,Re.dtAnoEmissao,Re.nrSequenciaSubempenho"
            ' The statement runs against the movement database as a dynaset and fills snpConsulta.
            ' On failure the routine restores the pointer and leaves with the grid empty. It then
            ' skips carregarOpcaoAPagar even for option 2.
            If Not supCreateRecordset(glbSQL, 0, _
                                  glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                  TipoRecordset.Dynaset, _
                                  glbPlataforma, _
                                  snpConsulta) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' vlAPagar is not returned by the SQL. It is added to the container as a Single column
            ' after the rows are loaded.
            clsEmpenhos.LoadFromRecordset(snpConsulta, False)
            clsEmpenhos.AddField("vlAPagar", enuContainerDataType.cdTypeSingle)

            If clsEmpenhos.Count > 0 Then

                ' This runs on the loaded container before the rows are copied, so anything it
                ' writes appears in the grid.
                Call supCalcularValores(1)

                ' The grid's data object is prepared with Insert, then filled from the container,
                ' then refreshed so the display shows the new rows.
                Call glfGridEmpenhos.Dados.Insert()
                Call glfGridEmpenhos.Dados.LoadFromContainer(clsEmpenhos, "", False)
                Call glfGridEmpenhos.Atualiza()
            ElseIf optListar(0).Value Then
                Call supSMsgBox("Não há Empenhos " & locMsg & " com retenções no período selecionado.", vbInformation + vbOKOnly)
                Call supVoltaCampo(mskcdUG)
                ' The form is cleared and focus returns to the unit field, and the routine ends
                ' here.
                Call supLimpaForm(Me)
                Exit Sub
            End If
            ' The container is replaced with a new empty one and the recordset is closed. This way
            ' the next search does not add rows to the previous data.
            clsEmpenhos = Nothing
            clsEmpenhos = New clsContainer
            snpConsulta.Close()
        End If

        ' carregarOpcaoAPagar runs for option 1 alone and for option 2 after the retention query.
        If optListar(1).Value Or optListar(2).Value = True Then

            Call carregarOpcaoAPagar()

        End If

        ' On the normal path, the default pointer is restored here after both possible loads have
        ' finished.
        Screen6.MousePointer = vbDefault

    End Sub

#End Region

End Class
