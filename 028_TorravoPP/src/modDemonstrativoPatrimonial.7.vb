' Builds SQL in the shared glbSQL string, without running it. Each statement copies classification
' movements of one period into the temporary table named by glfNmTabelaTMP. The first routine
' writes a row for each classification that falls in the period, with its value in
' VlEntradaClassificacao. The second writes a row for each reversed classification whose reversal
' date falls in the period, with its value in VlSaidaClassificacao. Both read glfDtInicio,
' glfDtFim and glfNmTabelaTMP and look back into the temporary table, so rows already inserted for
' the same operation type decide which movements qualify; the order in which the caller runs the
' statements matters.
Imports SULibrary

Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' Sets glbSQL to an INSERT…SELECT for classification entries. parTpOperacao chooses the value
    ''' expression and the temporary-table filter. parListarContaContabil adds the ledger-account
    ''' join and keeps only classifications that change the item's account. The caller must run
    ''' glbSQL afterwards; this routine only assigns it.
    ''' </summary>
    Public Sub subMontaSQLEntradaClassificacaoPatrimonial(ByVal parTpOperacao As Short, _
                                                          ByVal parListarContaContabil As Boolean)
        Try
            ' The INSERT has no column list, so the temporary table's columns must appear in the
            ' same order as the SELECT columns below. Adding or moving a column here means
            ' changing the table definition the same way.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL &= "SELECT MovimentoClassificacao.CdItem "
            glbSQL &= ",MovimentoClassificacao.CdClasseReduzido "
            ' Gives the item's location at the classification date. It takes the latest Movimento
            ' dated on or before that date whose type is 'I' or 'T', and the highest ChMovimento
            ' among ties on that date. Example: 'T' rows on 03-01 and 05-01 and a classification
            ' on 04-10 give the 03-01 row's CdLocalAtual. With no such movement the column is
            ' NULL.
            glbSQL &= ",(SELECT CdLocalAtual FROM Movimento WHERE "
            glbSQL &= "         Movimento.ChMovimento = (SELECT MAX(ChMovimento) FROM Movimento WHERE "
            glbSQL &= "                                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                         Movimento.InTipoMovimento  IN ('I','T') AND "
            glbSQL &= "                                         Movimento.DtMovimento = (SELECT MAX(DtMovimento) FROM Movimento WHERE "
            glbSQL &= "                                                                         Movimento.cdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                                                         Movimento.InTipoMovimento  IN ('I','T') AND "
            glbSQL &= "                                                                         Movimento.dtMovimento <= MovimentoClassificacao.dtMovimento)) "
            glbSQL &= " ) as CdLocalReduzido"
            glbSQL &= ",MovimentoClassificacao.DtMovimento "
            ' Columns unrelated to classification are filled with zero, so later sums over the
            ' temporary table can add every column without NULL handling.
            glbSQL &= ",0 as VlIngresso "
            glbSQL &= ",0 as VlBaixa "
            glbSQL &= ",0 as VlResultadoAvaliacao "
            glbSQL &= ",0 as VlDepreciacao "
            glbSQL &= ",0 AS VLItem "
            ' Only the three cases below add a value expression, and the alias
            ' VlEntradaClassificacao appended after this block names that expression. Every other
            ' column of this row stays constant.
            Select Case parTpOperacao
                Case eTpOperacao.AvaliarPatrimonio
                    ' For a revaluation, the value is VlAReavaliar of the referenced movement. It
                    ' counts only while that movement was not reversed by the classification date;
                    ' a reversal on or before that date makes the subquery return no row, and the
                    ' value becomes NULL.
                    glbSQL &= ", (SELECT Movimento.VlAReavaliar FROM Movimento WHERE "
                    glbSQL &= "          Movimento.ChMovimento = MovimentoClassificacao.ChMovimentoreferencia AND "
                    glbSQL &= "         (Movimento.DtEstorno is Null or Movimento.DtEstorno > MovimentoClassificacao.DtMovimento)) "
                Case eTpOperacao.AdicionarVlComplementar
                    ' Adds up the complementary values of the referenced movement that are dated
                    ' up to the classification and not reversed by then. Each one must also come
                    ' earlier in SequenciaOperacao than this classification's EstornarDepreciacao
                    ' entry. COALESCE turns an empty sum into 0 instead of NULL.
                    glbSQL &= ", (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL &= "          MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL &= "          MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoreferencia AND "
                    glbSQL &= "         (MovimentoVlComplementar.DtEstorno is Null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtMovimento) "
                    glbSQL &= "           AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                WHERE SO.cdItem = MovimentoVlComplementar.cdItem "
                    glbSQL &= "                AND SO.ChMovimento = MovimentoVlComplementar.ChMovimento "
                    ' The operation codes are placed into the SQL as numbers from the enum. Each
                    ' SequenciaOperacao subquery must find one row for its item, movement and
                    ' operation; a missing row yields NULL, so the comparison and that complement
                    ' drop out.
                    glbSQL &= "                AND SO.CdTpOperacao = " & eTpOperacao.AdicionarVlComplementar & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                                                         Where SO.cdItem = movimentoclassificacao.cdItem "
                    glbSQL &= "                                                         AND SO.ChMovimento = movimentoclassificacao.ChMovimento "
                    glbSQL &= "                                                         AND SO.CdTpOperacao = " & eTpOperacao.EstornarDepreciacao & ") "
                    glbSQL &= ") "
                Case eTpOperacao.LancarDepreciacao
                    ' Uses the same rules as the complementary sum, but over MovimentoDepreciacao.
                    ' The product with -1 makes accumulated depreciation lower the entry value.
                    ' Example: depreciations of 100 and 50 that qualify give -150.
                    glbSQL &= ", (SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL &= "          MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL &= "          MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL &= "         (MovimentoDepreciacao.DtEstorno is Null or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtMovimento) "
                    glbSQL &= "           AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                WHERE SO.cdItem = movimentodepreciacao.cdItem "
                    glbSQL &= "                AND SO.ChMovimento = MovimentoDepreciacao.ChMovimento "
                    glbSQL &= "                AND SO.CdTpOperacao = " & eTpOperacao.LancarDepreciacao & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                                                         Where SO.cdItem = movimentoclassificacao.cdItem "
                    glbSQL &= "                                                         AND SO.ChMovimento = movimentoclassificacao.ChMovimento "
                    glbSQL &= "                                                         AND SO.CdTpOperacao = " & eTpOperacao.EstornarDepreciacao & ") "
                    glbSQL &= ") * -1 "

            End Select

            ' Alias for whichever expression the Select Case added above.
            glbSQL &= " as VlEntradaClassificacao "
            glbSQL &= ",0 as VlSaidaClassificacao "
            glbSQL &= ",0 as VlEntradaLocalizacao "
            glbSQL &= ",0 as VlSaidaLocalizacao "
            glbSQL &= ",0 as VlProcessoAquisicao "
            glbSQL &= ",0 as ChMovimentoClassificacao "
            ' Marks the row type with an enum code, so later queries can tell these rows apart
            ' from the reversal rows, which use EstornoEntradaSaidaClassificacao.
            glbSQL &= "," & eTIPOOPERACAODEMONSTRATIVO.EntradaSaidaClassificacaoGrupoNatureza & " as TpOperacao "
            glbSQL &= ",-1 as CdUG "
            glbSQL &= ",0 as CdTpBaixa "
            glbSQL &= ",0 as CdTpIngresso "
            glbSQL &= ",0 as VlEntradaNaturezaBem "
            glbSQL &= ",0 as VlSaidaNaturezaBem "
            ' The inner join with Item keeps only classifications whose item exists in Item.
            glbSQL &= " FROM MovimentoClassificacao "
            glbSQL &= "      INNER JOIN Item ON MovimentoClassificacao.CdItem = Item.CdItem "
            ' Joins the account mapping for the fiscal year of glfDtFim, so every classification
            ' in the period is mapped with the final year's table.
            If parListarContaContabil Then
                glbSQL &= "   INNER JOIN ClassificacaoXContaContabil ON ClassificacaoXContaContabil.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido "
                glbSQL &= "                                         AND ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtFim)
            End If
            glbSQL &= " WHERE "
            If parListarContaContabil Then
                ' Keeps the row only when the current account differs from the account of the
                ' item's previous non-reversed classification. "Previous" means a lower
                ' ChMovimento with the latest DtMovimento on or before the current date, then the
                ' highest key on that date. When there is no previous classification the subquery
                ' is NULL, the <> test is not true, and the row is left out.
                glbSQL &= "ClassificacaoXContaContabil.CdContaContabil <> (SELECT ClassificacaoXContaContabil.CdContaContabil FROM MovimentoClassificacao MC "
                glbSQL &= "                                                                                                        INNER JOIN ClassificacaoXContaContabil ON ClassificacaoXContaContabil.CdClasseReduzido = MC.CdClasseReduzido "
                glbSQL &= "                                                                                                               AND ClassificacaoXContaContabil.anoexercicioContabil = " & Year(glfDtFim)
                glbSQL &= "                                                       WHERE MC.chmovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
                glbSQL &= "                                                                                      MOVC.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                                                      MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
                glbSQL &= "                                                                                      MOVC.InEstorno = " & False & " AND "
                glbSQL &= "                                                                                      MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
                glbSQL &= "                                                                                                                 MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                                                                                 MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
                glbSQL &= "                                                                                                                 MOVTOC.InEstorno = " & False & " AND "
                glbSQL &= "                                                                                                                 MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento ))) "
                ' The trailing AND joins the account filter to the date condition that follows.
                glbSQL &= " AND "
            End If

            ' BETWEEN includes both ends, so classifications dated exactly on glfDtInicio or
            ' glfDtFim are included.
            glbSQL &= " MovimentoClassificacao.DtMovimento Between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
            ' Depreciation skips this filter. Other operations take only classifications newer
            ' than the last one already written to the temporary table for this operation up to
            ' this date. Failing that, they take classifications newer than the item's
            ' InicializarTabelas row. This keeps a classification from being inserted twice when
            ' statements run again in sequence.
            If Not parTpOperacao = eTpOperacao.LancarDepreciacao Then
                glbSQL &= " AND (((MovimentoClassificacao.ChMovimento > (SELECT MAX(ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL &= "                                                     Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                     Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL &= "                                                     Tab.CdOperacao = " & parTpOperacao & ")"
                glbSQL &= "        OR "
                ' This subquery has no MAX, so each item may have at most one InicializarTabelas
                ' row in the temporary table; more than one makes the scalar subquery fail when
                ' the statement runs.
                glbSQL &= "        (MovimentoClassificacao.ChMovimento > (SELECT ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL &= "                                                      Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                      Tab.CdOperacao = " & eTpOperacao.InicializarTabelas & ") "
                glbSQL &= "        ) "
                glbSQL &= "       )"
                ' The item must already have a row in the temporary table for this operation or
                ' for InicializarTabelas. Items never set up by an earlier step are skipped, even
                ' if both key comparisons above are NULL.
                glbSQL &= "       AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL &= "                    Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                    Tab.CdOperacao IN (" & parTpOperacao & "," & eTpOperacao.InicializarTabelas & ")) > 0"
                glbSQL &= "      )"
                glbSQL &= "     )"
            End If

            ' Takes the InContabil flag from the item's latest MovimentoInContabil row on or
            ' before the classification date, choosing by date and then by highest key. Only items
            ' flagged true at that date get in; items with no such row give NULL and are left out.
            glbSQL &= " AND (SELECT InContabil FROM MovimentoInContabil WHERE "
            glbSQL &= "             MovimentoInContabil.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL &= "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem AND "
            glbSQL &= "                                                       MovimentoInContabil.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL &= "                                                                                                 MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem AND "
            glbSQL &= "                                                                                                 MovimentoInContabil.DtMovimento <= MovimentoClassificacao.dtMovimento)) "
            glbSQL &= "     ) = " & True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the reversal version of the entry query. Rows are dated by DtEstorno, and the same
    ''' value expression goes into VlSaidaClassificacao instead of VlEntradaClassificacao. Only
    ''' classifications with InEstorno true and a DtEstorno inside the period qualify.
    ''' </summary>
    Public Sub subMontaSQLEntradaClassificacaoPatrimonial_Estorno(ByVal parTpOperacao As Short, _
                                                                  ByVal parListaContaContabil As Boolean)
        Try
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL &= " SELECT MovimentoClassificacao.CdItem "
            glbSQL &= ",MovimentoClassificacao.CdClasseReduzido "
            ' The location lookup follows the same rules as the entry query, but is taken as of
            ' the reversal date, so a transfer between classification and reversal is reflected.
            glbSQL &= ",(SELECT CdLocalAtual FROM Movimento WHERE "
            glbSQL &= "         Movimento.ChMovimento = (SELECT MAX(ChMovimento) FROM Movimento WHERE "
            glbSQL &= "                                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                         Movimento.InTipoMovimento IN ('I','T') AND "
            glbSQL &= "                                         Movimento.DtMovimento = (SELECT MAX(DtMovimento) FROM Movimento WHERE "
            glbSQL &= "                                                                         Movimento.cdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                                                         Movimento.InTipoMovimento  IN ('I','T') AND "
            glbSQL &= "                                                                         Movimento.dtMovimento <= MovimentoClassificacao.DtEstorno)) "
            glbSQL &= " ) as CdLocalReduzido "

            ' The reversal date is stored in the DtMovimento column, so the temporary table places
            ' this row on the day of the reversal.
            glbSQL &= ",MovimentoClassificacao.DtEstorno as DtMovimento "
            glbSQL &= ",0 as VlIngresso "
            glbSQL &= ",0 as VlBaixa "
            glbSQL &= ",0 as VlResultadoAvaliacao "
            glbSQL &= ",0 as VlDepreciacao "
            glbSQL &= ",0 as VLItem "
            ' The entry column stays zero; the value written by the Select Case is aliased as
            ' VlSaidaClassificacao below.
            glbSQL &= ",0 as VlEntradaClassificacao "
            Select Case parTpOperacao
                Case eTpOperacao.AvaliarPatrimonio
                    glbSQL &= ",(SELECT Movimento.VlAReavaliar FROM Movimento WHERE "
                    glbSQL &= "         Movimento.chMovimento = MovimentoClassificacao.chMovimentoreferencia AND "
                    glbSQL &= "        (Movimento.DtEstorno IS NULL or Movimento.DtEstorno > MovimentoClassificacao.DtEstorno)) "
                Case eTpOperacao.AdicionarVlComplementar
                    glbSQL &= ",(SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    ' A complement is included if it was dated up to the original classification
                    ' date. It is excluded if it was reversed on or before the classification's
                    ' reversal date.
                    glbSQL &= "         MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL &= "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia AND "
                    glbSQL &= "        (MovimentoVlComplementar.DtEstorno IS Null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) "
                    glbSQL &= "         AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                                  WHERE SO.CdItem = MovimentoVlComplementar.CdItem "
                    glbSQL &= "                                    AND SO.ChMovimento = MovimentoVlComplementar.ChMovimento "
                    glbSQL &= "                                    AND SO.CdTpOperacao = " & eTpOperacao.AdicionarVlComplementar & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                                                         Where SO.cdItem = MovimentoClassificacao.CdItem "
                    glbSQL &= "                                                         AND SO.ChMovimento = MovimentoClassificacao.ChMovimento "
                    glbSQL &= "                                                         AND SO.CdTpOperacao = " & eTpOperacao.EstornarDepreciacao & ") "
                    glbSQL &= ") "
                Case eTpOperacao.LancarDepreciacao
                    glbSQL &= ",(SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    ' Depreciation follows the same date split as the complement: inclusion up to
                    ' DtMovimento, reversal cutoff at DtEstorno. The product with -1 keeps the
                    ' sign of the entry query, so a reversal takes back the same negative amount.
                    glbSQL &= "         MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL &= "         MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL &= "        (MovimentoDepreciacao.DtEstorno IS NULL or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) "
                    glbSQL &= "           AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                WHERE SO.cdItem = movimentodepreciacao.cdItem "
                    glbSQL &= "                AND SO.ChMovimento = MovimentoDepreciacao.ChMovimento "
                    glbSQL &= "                AND SO.CdTpOperacao = " & eTpOperacao.LancarDepreciacao & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                                                         Where SO.cdItem = movimentoclassificacao.cdItem "
                    glbSQL &= "                                                         AND SO.ChMovimento = movimentoclassificacao.ChMovimento "
                    glbSQL &= "                                                         AND SO.CdTpOperacao = " & eTpOperacao.EstornarDepreciacao & ") "
                    glbSQL &= ") * -1 "
            End Select

            glbSQL &= " as VlSaidaClassificacao "
            glbSQL &= ",0 as VlEntradaLocalizacao "
            glbSQL &= ",0 as VlSaidaLocalizacao "
            glbSQL &= ",0 as VlProcessoAquisicao "
            glbSQL &= ",0 as ChMovimentoClassificacao "
            ' A separate row-type code, so reversal rows can be kept apart from the entries
            ' written by the first routine.
            glbSQL &= "," & eTIPOOPERACAODEMONSTRATIVO.EstornoEntradaSaidaClassificacao & " as TpOperacao "
            glbSQL &= ",-1 as CdUG "
            glbSQL &= ",0 as CdTpBaixa "
            glbSQL &= ",0 as CdTpIngresso "
            glbSQL &= ",0 as VlEntradaNaturezaBem "
            glbSQL &= ",0 as VlSaidaNaturezaBem "

            glbSQL &= " FROM "
            glbSQL &= " MovimentoClassificacao INNER JOIN Item ON MovimentoClassificacao.CdItem = Item.CdItem "
            ' The account join and its filter match the entry query, including the fiscal year of
            ' glfDtFim and the rule that a missing previous classification leaves the row out.
            If parListaContaContabil Then
                glbSQL &= "                     INNER JOIN ClassificacaoXContaContabil ON ClassificacaoXContaContabil.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido "
                glbSQL &= "                                                           AND ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtFim)
            End If
            glbSQL &= " WHERE "
            If parListaContaContabil Then
                glbSQL &= " ClassificacaoXContaContabil.CdContaContabil <> (SELECT ClassificacaoXContaContabil.CdContaContabil FROM "
                glbSQL &= "                                                        MovimentoClassificacao MC "
                glbSQL &= "                                                        INNER JOIN ClassificacaoXContaContabil ON "
                glbSQL &= "                                                                   ClassificacaoXContaContabil.CdClasseReduzido = MC.CdClasseReduzido AND "
                glbSQL &= "                                                                   ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtFim)
                glbSQL &= "                                                        WHERE MC.chmovimento = (SELECT MAX(ChMovimento) FROM "
                glbSQL &= "                                                                                       MovimentoClassificacao MOVC WHERE "
                glbSQL &= "                                                                                       MOVC.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                                                       MOVC.ChMovimento < MovimentoClassificacao.chMovimento AND "
                glbSQL &= "                                                                                       MOVC.InEstorno = " & False & " AND "
                glbSQL &= "                                                                                       MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
                glbSQL &= "                                                                                                                  MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                                                                                  MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
                glbSQL &= "                                                                                                                  MOVTOC.InEstorno = " & False & " AND "
                glbSQL &= "                                                                                                                  MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento ))) "
                glbSQL &= " AND "
            End If
            ' Same temporary-table filter as the entry query, but it comes before the date clause
            ' and ends with AND itself. The comparison against Tab.DtMovimento uses the original
            ' classification date, not the reversal date.
            If Not parTpOperacao = eTpOperacao.LancarDepreciacao Then
                glbSQL &= " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL &= "                                                 Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                 Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL &= "                                                 Tab.CdOperacao = " & parTpOperacao & ")"
                glbSQL &= "    OR (MovimentoClassificacao.ChMovimento > (SELECT ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL &= "                                                     Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                     Tab.CdOperacao = " & eTpOperacao.InicializarTabelas & ")))"
                glbSQL &= "    AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL &= "                Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                Tab.CdOperacao IN (" & parTpOperacao & "," & eTpOperacao.InicializarTabelas & ")) > 0)) AND"
            End If

            ' The period is checked against the reversal date, so a classification made before
            ' glfDtInicio still yields a row if it was reversed within the period.
            glbSQL &= " MovimentoClassificacao.DtEstorno Between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
            glbSQL &= " AND MovimentoClassificacao.InEstorno = " & True
            ' The InContabil flag is read as of the original classification date, not the reversal
            ' date.
            glbSQL &= " AND (Select InContabil from MovimentoInContabil WHERE "
            glbSQL &= "             MovimentoInContabil.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL &= "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                                       MovimentoInContabil.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL &= "                                                                                                 MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                                                                                 MovimentoInContabil.DtMovimento <= MovimentoClassificacao.dtMovimento)) "
            glbSQL &= "     ) = " & True
        Catch ex As Exception
            ' Errors are shown the same way as in the entry routine and do not propagate.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

End Module
