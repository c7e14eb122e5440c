' Builds and runs two INSERT ... SELECT statements that add reversal rows to the temporary table
' named by glfNmTabelaTMP: one pass for items in Item, then one for items in ItemComodato. A
' candidate is a MovimentoClassificacao row reversed within the glfDtInicio to glfDtFim period.
' Its class's nature code must differ from that of the item's previous non-reversed
' classification, and the item's latest MovimentoInContabil flag must be True. parTpOperacao
' chooses the amount placed in VlEntradaNaturezaBem; for any code other than 4 it also adds a
' filter on rows already in the same temporary table, so those rows must be inserted before this
' runs. All state passes through module-level globals, with glbSQL holding the statement text.
Imports SULibrary
Partial Public Module modDemonstrativoPatrimonial
    ''' <summary>
    ''' Returns True only when both statements are accepted by supCreateRecordset. The code handles
    ''' parTpOperacao values 1, 7 and 4, and each one yields a different VlEntradaNaturezaBem
    ''' expression. Both passes share the same shape and differ only in the item and location tables
    ''' they read.
    ''' </summary>
    Public Function FunSaidaNaturezaBem_Estorno(parTpOperacao As Int16) As Boolean
        ' Setting False first means the exception path and both early exits return False without
        ' assigning it again.
        FunSaidaNaturezaBem_Estorno = False
        Try
            ' The INSERT has no column list, so the SELECT columns below map to the temporary
            ' table by position. Adding, removing or reordering a column here would shift every
            ' later value into the wrong field.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & "SELECT MovimentoClassificacao.CdItem "
            ' Finds the classification the item had before this row. Among the item's non-reversed
            ' rows with a lower ChMovimento, it takes the latest DtMovimento on or before this
            ' row's date, then the highest ChMovimento on that date. Example: rows 10 (day 5) and
            ' 12 (day 20), current row 15 (day 20): the latest date is day 20, so row 12 is
            ' picked.
            glbSQL = glbSQL & ",(Select MC.CdClasseReduzido from MovimentoClassificacao MC "
            glbSQL = glbSQL & "         WHERE MC.chmovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC "
            glbSQL = glbSQL & "                                        WHERE MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            ' Concatenating a Boolean gives the text False, so the database must accept that
            ' literal when it compares InEstorno.
            glbSQL = glbSQL & "                                              MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                              MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                              MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                         MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento))) as CdClasseReduzido "
            ' Location at the reversal date: among the item's 'I' or 'T' movements, it picks the
            ' latest DtMovimento on or before DtEstorno, then the highest ChMovimento on that
            ' date. If there is no such movement, the column is NULL.
            glbSQL = glbSQL & ",(SELECT Movimento.CdLocalAtual FROM Movimento WHERE Movimento.ChMovimento = "
            glbSQL = glbSQL & "         (SELECT MAX(Movimento.ChMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                 Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                 Movimento.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                 Movimento.DtMovimento = "
            glbSQL = glbSQL & "                 (SELECT MAX(Movimento.DtMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                         Movimento.InTipoMovimento IN ('I','T') AND "
            ' This compares with DtEstorno, not DtMovimento, so a transfer made between the
            ' classification and its reversal is still counted.
            glbSQL = glbSQL & "                         Movimento.DtMovimento <= MovimentoClassificacao.DtEstorno "
            glbSQL = glbSQL & "))) as CdLocalReduzido "
            ' The inserted row is dated on the reversal day, not on the original classification
            ' day. That places it in the period selected by the WHERE clause below.
            glbSQL = glbSQL & ",MovimentoClassificacao.DtEstorno as DtMovimento "
            ' Every amount column except VlEntradaNaturezaBem is inserted as zero, so this row
            ' adds only to the nature-of-asset movement.
            glbSQL = glbSQL & ",0 AS VlIngresso "
            glbSQL = glbSQL & ",0 As VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 AS VlItem "
            glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
            ' The row is inserted with ChMovimentoClassificacao set to zero, and it has no link to
            ' the reversed movement key.
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            ' The numeric literal concatenates as 5. This is the same operation code used below to
            ' find the reversal's own position in SequenciaOperacao.
            glbSQL = glbSQL & "," & 5 & " as TpOperacao "
            ' CdUG is fixed at -1 for every row this function inserts, whichever pass or operation
            ' code produced it.
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "
            ' Each handled code adds exactly one scalar expression. It takes its alias from the
            ' line that follows End Select, so every branch must leave the SELECT ready for "as
            ' VlEntradaNaturezaBem".
            Select Case parTpOperacao
                Case 1 ' avaliacao
                    ' Case 1 takes VlAReavaliar from the Movimento row that this classification
                    ' row references through ChMovimentoreferencia. The sign is kept, unlike case
                    ' 4.
                    glbSQL = glbSQL & ",(SELECT Movimento.VlAReavaliar FROM Movimento WHERE "
                    glbSQL = glbSQL & "         Movimento.ChMovimento = MovimentoClassificacao.ChMovimentoreferencia AND "
                    ' The referenced movement counts only if it was not reversed, or was reversed
                    ' after this reversal date. Otherwise the subquery returns no row and the
                    ' value is NULL.
                    glbSQL = glbSQL & "        (Movimento.DtEstorno IS NULL or Movimento.DtEstorno > MovimentoClassificacao.DtEstorno)) "
                Case 7
                    ' Case 7 adds up complementary values for the same reference dated on or
                    ' before the classification date. COALESCE turns an empty set into 0 instead
                    ' of NULL.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoVlComplementar.VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia AND "
                    ' A complementary value reversed on or before this reversal date is left out,
                    ' because by then it was already undone.
                    glbSQL = glbSQL & "        (MovimentoVlComplementar.DtEstorno IS NULL or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    ' This keeps only complementary values whose sequence number in
                    ' SequenciaOperacao (code 7) is lower than the number of this classification
                    ' row under code 5. Both lookups must return at most one row, or the
                    ' comparison cannot be evaluated.
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.cdItem = MovimentoVlComplementar.cdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoVlComplementar.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 7 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                                Where SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                                      SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                      SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") "
                Case 4
                    ' Case 4 applies the same rules to depreciation: same reference, dated on or
                    ' before the classification, not reversed by the reversal date, and sequenced
                    ' before code 5.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoDepreciacao.VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (MovimentoDepreciacao.DtEstorno IS NULL or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoDepreciacao.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoDepreciacao.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 4 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                         Where SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                               SO.ChMovimento = Movimentoclassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                               SO.CdTpOperacao = " & 5 & ")"
                    ' The depreciation total is negated. Example: two qualifying depreciations of
                    ' 100 and 50 give a sum of 150, which is stored as -150.
                    glbSQL = glbSQL & ") * -1 "
            End Select
            ' This alias closes whichever expression the Select Case appended above.
            glbSQL = glbSQL & " as VlEntradaNaturezaBem "
            glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "
            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & " MovimentoClassificacao "
            ' The inner join limits the first pass to items found in Item. Comodato items are
            ' handled by the second statement.
            glbSQL = glbSQL & " INNER JOIN Item ON MovimentoClassificacao.CdItem = Item.CdItem "
            ' This joins the class version in force on the classification date: the row with the
            ' latest DtVigencia on or before DtMovimento. Example: versions starting on day 1 and
            ' day 30 with a movement on day 20 pick the day 1 version.
            glbSQL = glbSQL & " INNER JOIN Classificacao ON "
            glbSQL = glbSQL & "   Classificacao.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "   Classificacao.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                      CL.CdClasseReduzido = Classificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                      CL.DtVigencia <= MovimentoClassificacao.DtMovimento) "
            glbSQL = glbSQL & " WHERE "
            ' BETWEEN includes both bounds, so reversals made on glfDtInicio or glfDtFim are
            ' selected. Each bound is formatted by supRetornaDataSQL.
            glbSQL = glbSQL & " MovimentoClassificacao.DtEstorno BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND "
            glbSQL = glbSQL & "                                          " & supRetornaDataSQL(glfDtFim) & " AND "
            ' This compares the nature code of the current class version with that of the previous
            ' classification, found by the same nested MAX logic as CdClasseReduzido. If there is
            ' no previous classification, the subquery is NULL, the <> test is unknown, and the
            ' row is excluded.
            glbSQL = glbSQL & " Classificacao.Codigo_Natureza_Bem <> (SELECT C.Codigo_Natureza_Bem FROM Classificacao C "
            glbSQL = glbSQL & "                                              INNER JOIN MovimentoClassificacao MC ON "
            glbSQL = glbSQL & "                                              C.CdClasseReduzido = MC.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                              C.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                                                     CL.CdClasseReduzido = C.CdClasseReduzido AND "
            ' The previous class version is chosen as of that previous movement's own date, not as
            ' of the current row's date.
            glbSQL = glbSQL & "                                                                     CL.DtVigencia <= MC.DtMovimento) "
            glbSQL = glbSQL & "                                              WHERE MC.chmovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                                                             MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                             MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                             MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                             MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento))) "
            glbSQL = glbSQL & " AND "
            ' Code 4 skips this block, so depreciation reversals are not checked against rows
            ' already in the temporary table.
            If parTpOperacao <> 4 Then
                ' This accepts the row when its ChMovimento is above the highest
                ' ChMovimentoclassificacao recorded in the temporary table for the same item, with
                ' CdOperacao equal to parTpOperacao and dated on or before this classification. If
                ' there is no such row, MAX is NULL and only the code 99 test below can pass.
                glbSQL = glbSQL & " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(Tab.ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                 WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                       Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                       Tab.CdOperacao = " & parTpOperacao & ")"
                ' This subquery has no MAX. Each item must therefore have at most one temporary
                ' row with CdOperacao 99, because a second one makes the scalar subquery fail.
                glbSQL = glbSQL & "      OR (MovimentoClassificacao.ChMovimento > (SELECT Tab.ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                       WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                             Tab.CdOperacao = " & 99 & ")))"
                ' The item must already have a temporary row under parTpOperacao or 99. Both the
                ' caller's earlier inserts and the order of calls decide which reversals qualify.
                glbSQL = glbSQL & "    AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab"
                glbSQL = glbSQL & "                WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                      Tab.CdOperacao IN(" & parTpOperacao & "," & 99 & ")) > 0)) "
                glbSQL = glbSQL & " AND "
            End If
            ' The item's accounting flag as of the classification date comes from the latest
            ' MovimentoInContabil date on or before DtMovimento, then the highest ChMovimento on
            ' that date. An item with no such row yields NULL and is excluded.
            glbSQL = glbSQL & " (Select MovimentoInContabil.InContabil from MovimentoInContabil WHERE "
            glbSQL = glbSQL & "         MovimentoInContabil.ChMovimento = (SELECT MAX(MovimentoInContabil.ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                   MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem AND "
            glbSQL = glbSQL & "                                                   MovimentoInContabil.DtMovimento = (SELECT MAX(MovimentoInContabil.DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                                                             MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem AND "
            glbSQL = glbSQL & "                                                                                             MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtMovimento))"
            ' True concatenates as the text True, so this, like the False comparisons, depends on
            ' how the database reads that literal.
            glbSQL = glbSQL & " ) = " & True
            ' A False result stops at once and skips the comodato pass. Any rows the first
            ' statement inserted stay in the temporary table.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                FunSaidaNaturezaBem_Estorno = False
                Exit Function
            End If

            ' The second pass repeats the first statement for items in ItemComodato. Both passes
            ' write to the same temporary table in the same column order, and only the item and
            ' location sources differ.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & "SELECT MovimentoClassificacao.CdItem "
            glbSQL = glbSQL & ",(Select MC.CdClasseReduzido from MovimentoClassificacao MC "
            glbSQL = glbSQL & "         WHERE MC.chmovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC "
            glbSQL = glbSQL & "                                        WHERE MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                              MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                              MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                              MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                         MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento))) as CdClasseReduzido "
            ' Here the location comes from MovimentoComodato, using the same rule as in the first
            ' pass: the latest 'I' or 'T' movement on or before DtEstorno, then the highest
            ' ChMovimento on that date.
            glbSQL = glbSQL & ",(SELECT MovimentoComodato.CdLocalAtual FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento = "
            glbSQL = glbSQL & "         (SELECT MAX(MovimentoComodato.ChMovimento) FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "                 MovimentoComodato.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                 MovimentoComodato.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                 MovimentoComodato.DtMovimento = "
            glbSQL = glbSQL & "                 (SELECT MAX(MovimentoComodato.DtMovimento) FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "                         MovimentoComodato.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                         MovimentoComodato.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                         MovimentoComodato.DtMovimento <= MovimentoClassificacao.DtEstorno "
            glbSQL = glbSQL & "))) as CdLocalReduzido "
            glbSQL = glbSQL & ",MovimentoClassificacao.DtEstorno as DtMovimento "
            glbSQL = glbSQL & ",0 AS VlIngresso "
            glbSQL = glbSQL & ",0 As VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 AS VlItem "
            glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            glbSQL = glbSQL & "," & 5 & " as TpOperacao "
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "
            Select Case parTpOperacao
                Case 1 ' avaliacao
                    ' For comodato items the value to revalue is read from MovimentoComodato
                    ' instead of Movimento, with the same reference and reversal-date rules.
                    glbSQL = glbSQL & ",(SELECT MovimentoComodato.VlAReavaliar FROM MovimentoComodato WHERE "
                    glbSQL = glbSQL & "         MovimentoComodato.ChMovimento = MovimentoClassificacao.ChMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (MovimentoComodato.DtEstorno IS NULL or MovimentoComodato.DtEstorno > MovimentoClassificacao.DtEstorno)) "
                Case 7
                    ' The complementary-value rule is unchanged from the first pass, since
                    ' MovimentoVlComplementar is shared by both item kinds.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoVlComplementar.VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia AND "
                    glbSQL = glbSQL & "         (MovimentoVlComplementar.DtEstorno IS NULL or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) "
                    glbSQL = glbSQL & "          AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                      WHERE SO.cdItem = MovimentoVlComplementar.cdItem "
                    glbSQL = glbSQL & "                        AND SO.ChMovimento = MovimentoVlComplementar.ChMovimento "
                    glbSQL = glbSQL & "                        AND SO.CdTpOperacao = " & 7 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                                      Where SO.cdItem = MovimentoClassificacao.cdItem AND "
                    glbSQL = glbSQL & "                                                                                                            SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                            SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") "
                Case 4
                    ' The depreciation rule is unchanged, and its total is negated, so two
                    ' depreciations of 30 and 20 give -50.
                    glbSQL = glbSQL & ", (SELECT COALESCE(SUM(MovimentoDepreciacao.VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "          MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "          MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "         (MovimentoDepreciacao.DtEstorno IS NULL or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    glbSQL = glbSQL & "         (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                 WHERE SO.CdItem = MovimentoDepreciacao.CdItem AND "
                    glbSQL = glbSQL & "                       SO.ChMovimento = MovimentoDepreciacao.ChMovimento AND "
                    glbSQL = glbSQL & "                       SO.CdTpOperacao = " & 4 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                          Where SO.cdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                                SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") * -1 "
            End Select
            glbSQL = glbSQL & " as VlEntradaNaturezaBem "
            glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "
            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & " MovimentoClassificacao "
            ' Joining ItemComodato limits this pass to comodato items. An item present in both
            ' tables would be considered by both passes.
            glbSQL = glbSQL & " INNER JOIN ItemComodato ON MovimentoClassificacao.CdItem = ItemComodato.CdItem "
            glbSQL = glbSQL & " INNER JOIN Classificacao ON "
            glbSQL = glbSQL & "   Classificacao.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "   Classificacao.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                      CL.CdClasseReduzido = Classificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                      CL.DtVigencia <= MovimentoClassificacao.DtMovimento) "
            glbSQL = glbSQL & " WHERE "
            ' The same inclusive period bounds as the first pass are used, so both passes select
            ' reversals from the same dates.
            glbSQL = glbSQL & " MovimentoClassificacao.DtEstorno BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND "
            glbSQL = glbSQL & "                                          " & supRetornaDataSQL(glfDtFim) & " And "
            ' Same nature-change test: the row is kept only when a previous non-reversed
            ' classification exists and its nature code differs.
            glbSQL = glbSQL & " Classificacao.Codigo_Natureza_Bem <> (SELECT C.Codigo_Natureza_Bem FROM Classificacao C "
            glbSQL = glbSQL & "                                             INNER JOIN MovimentoClassificacao MC ON "
            glbSQL = glbSQL & "                                             C.CdClasseReduzido = MC.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                             C.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                                                    CL.CdClasseReduzido = C.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                                                    CL.DtVigencia <= MC.DtMovimento) "
            glbSQL = glbSQL & "                                             WHERE MC.chmovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                                                            MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                            MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                            MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                            MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                                                       MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                       MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                                                       MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
            glbSQL = glbSQL & "                                                                                                       MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento))) "
            glbSQL = glbSQL & " AND "
            ' By the time this filter runs, the temporary table also holds the rows inserted by
            ' the first pass. Any of them that carry parTpOperacao or 99 under the same item take
            ' part in these checks.
            If parTpOperacao <> 4 Then
                glbSQL = glbSQL & " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(Tab.ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                 WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                       Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                       Tab.CdOperacao = " & parTpOperacao & ")"
                glbSQL = glbSQL & "      OR (MovimentoClassificacao.ChMovimento > (SELECT Tab.ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                       WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                             Tab.CdOperacao = " & 99 & ")))"
                glbSQL = glbSQL & "    AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                      Tab.CdOperacao IN(" & parTpOperacao & "," & 99 & ")) > 0)) "
                glbSQL = glbSQL & " AND "
            End If
            ' Same accounting-flag test as the first pass, taken as of the classification date.
            glbSQL = glbSQL & " (Select MovimentoInContabil.InContabil from MovimentoInContabil WHERE "
            glbSQL = glbSQL & "         MovimentoInContabil.ChMovimento = (SELECT MAX(MovimentoInContabil.ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                   MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem AND "
            glbSQL = glbSQL & "                                                   MovimentoInContabil.DtMovimento = (SELECT MAX(MovimentoInContabil.DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                                                             MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem AND "
            glbSQL = glbSQL & "                                                                                             MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtMovimento))"
            glbSQL = glbSQL & " ) = " & True
            ' A failure here also returns False, even though the first pass has already added its
            ' rows.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                FunSaidaNaturezaBem_Estorno = False
                Exit Function
            End If

            ' This is reached only after both statements have been accepted.
            FunSaidaNaturezaBem_Estorno = True
        Catch ex As Exception
            ' Any exception raised while building or running either statement is shown through
            ' supSMsgBox. The function then returns the False set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
End Module
