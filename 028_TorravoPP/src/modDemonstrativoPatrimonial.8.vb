' Appends to the temporary table named by glfNmTabelaTMP the reversed classification movements,
' dated inside the glfDtInicio to glfDtFim range, whose nature-of-asset code differs from that of
' the item's previous non-reversed classification, with one outgoing value chosen by
' parTpOperacao. Two INSERT ... SELECT statements are built one after the other in the shared
' glbSQL buffer and run through supCreateRecordset. The first covers items in Item, with location
' taken from Movimento. The second covers items in ItemComodato, with location taken from
' MovimentoComodato. Except when parTpOperacao is 4, both statements read rows already in the
' temporary table, so earlier steps must fill it before this is called.
Imports SULibrary

Partial Public Module modDemonstrativoPatrimonial


    ''' <summary>
    ''' Returns True only when both INSERT statements were run without supCreateRecordset reporting
    ''' failure and without an exception; parTpOperacao picks which value fills the
    ''' VlSaidaNaturezaBem column (1, 7 or 4 in the branches below).
    ''' </summary>
    Public Function FunEntradaNaturezaBem_Estorno(parTpOperacao As Short) As Boolean

        ' Starting at False means an early Exit Function or the Catch block both leave the result
        ' False without setting it again.
        FunEntradaNaturezaBem_Estorno = False

        Try

            ' The SELECT columns are positional against the temporary table, so their order here
            ' must match that table's column order; the aliases only document each position.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & " SELECT MovimentoClassificacao.CdItem "
            glbSQL = glbSQL & ",MovimentoClassificacao.CdClasseReduzido "
            ' Location is taken from the item's latest 'I' or 'T' Movimento row on or before the
            ' reversal date: first the greatest DtMovimento, then the greatest ChMovimento on that
            ' date, so two movements on the same day resolve to the later key.
            glbSQL = glbSQL & ",(SELECT Movimento.CdLocalAtual FROM Movimento WHERE "
            glbSQL = glbSQL & "         Movimento.ChMovimento = (SELECT MAX(Movimento.ChMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                         Movimento.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                                         Movimento.DtMovimento = (SELECT MAX(DtMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                                                                         Movimento.cdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                         Movimento.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                                                                         Movimento.dtMovimento <= MovimentoClassificacao.DtEstorno)) "
            glbSQL = glbSQL & " ) as CdLocalReduzido "
            ' The row is dated by the reversal date, not by the original movement date, which is
            ' what the BETWEEN filter further down also tests.
            glbSQL = glbSQL & ",MovimentoClassificacao.DtEstorno as DtMovimento "
            ' All the other value columns are zero so that this row contributes only through
            ' VlSaidaNaturezaBem when the temporary table is summed.
            glbSQL = glbSQL & ",0 as VlIngresso "
            glbSQL = glbSQL & ",0 as VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 as VLItem "
            glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            ' The constant 5 fills the operation-type position, the same code that the
            ' SequenciaOperacao lookups below use for the classification movement itself.
            glbSQL = glbSQL & "," & 5 & " as TpOperacao "
            ' CdUG is fixed at -1 for every row written here.
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "
            ' The entry value stays zero because this function records the outgoing side of a
            ' nature change being reversed.
            glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "

            ' Each branch appends one scalar subquery that becomes the VlSaidaNaturezaBem column;
            ' nothing is appended for other values, so callers pass 1, 7 or 4.
            Select Case parTpOperacao

                Case 1

                    ' For 1, the value is the VlAReavaliar of the movement referenced by
                    ' ChMovimentoReferencia, counted only if that movement was not reversed or was
                    ' reversed after this classification's reversal date.
                    glbSQL = glbSQL & ",(SELECT Movimento.VlAReavaliar FROM Movimento WHERE "
                    glbSQL = glbSQL & "         Movimento.ChMovimento = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (Movimento.DtEstorno IS NULL or Movimento.DtEstorno > MovimentoClassificacao.DtEstorno)) "

                Case 7

                    ' For 7, complementary values of the same reference movement are summed up to
                    ' the classification date, leaving out any reversed on or before the reversal
                    ' date; COALESCE turns an empty set into 0 instead of NULL.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoVlComplementar.VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (MovimentoVlComplementar.DtEstorno IS Null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    ' Only complementary values whose operation sequence (type 7) comes before the
                    ' classification's own sequence (type 5) count; for example, a complement with
                    ' SqOperacao 3 against a classification at 5 is summed, one at 6 is not.
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoVlComplementar.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoVlComplementar.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 7 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                                Where SO.cdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                                      SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                      SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") "

                Case 4

                    ' For 4, the same pattern is applied to MovimentoDepreciacao: depreciation on
                    ' or before the classification date, not reversed by the reversal date, tied
                    ' to the same reference movement.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoDepreciacao.VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (MovimentoDepreciacao.DtEstorno IS NULL or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.cdItem = movimentodepreciacao.cdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoDepreciacao.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 4 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                         Where SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                               SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                               SO.CdTpOperacao = " & 5 & ") "
                    ' The depreciation sum is negated, so 120 of accumulated depreciation is
                    ' stored as -120, reducing the outgoing value rather than adding to it.
                    glbSQL = glbSQL & ") * -1 "

            End Select

            ' The alias closes whichever subquery the Select Case appended.
            glbSQL = glbSQL & " as VlSaidaNaturezaBem "

            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & " MovimentoClassificacao "
            glbSQL = glbSQL & "   INNER JOIN Item ON MovimentoClassificacao.CdItem = Item.CdItem "
            ' The classification version joined is the one with the greatest DtVigencia on or
            ' before the movement date, so a later revision of the same reduced class does not
            ' affect older movements.
            glbSQL = glbSQL & "   INNER JOIN Classificacao ON "
            glbSQL = glbSQL & "     Classificacao.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "        Classificacao.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                           CL.CdClasseReduzido = Classificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                           CL.DtVigencia <= MovimentoClassificacao.DtMovimento) "
            glbSQL = glbSQL & " WHERE "
            ' Keeps the row only when its nature code differs from the code of the item's previous
            ' non-reversed classification movement, found by the latest date before this one and
            ' then the highest key on that date; for example, previous nature A and reversed
            ' nature B is kept, A and A is skipped.
            glbSQL = glbSQL & " Classificacao.Codigo_Natureza_Bem <> (SELECT C.Codigo_Natureza_Bem FROM "
            glbSQL = glbSQL & "                                              Classificacao C "
            glbSQL = glbSQL & "                                              INNER JOIN MovimentoClassificacao MC ON "
            glbSQL = glbSQL & "                                              C.CdClasseReduzido = MC.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                              C.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                                                     CL.CdClasseReduzido = C.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                                                     CL.DtVigencia <= MC.DtMovimento) "
            ' If the item has no earlier non-reversed classification, this subquery yields NULL,
            ' the inequality is not true and the row is left out.
            glbSQL = glbSQL & "                                              WHERE MC.ChMovimento = (SELECT MAX(MOVC.ChMovimento) FROM "
            glbSQL = glbSQL & "                                                                             MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                                                             MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                             MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            ' The VB Boolean is concatenated as its text form, so the database must accept that
            ' literal when comparing InEstorno.
            glbSQL = glbSQL & "                                                                             MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                             MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento ))) "
            glbSQL = glbSQL & " AND "
            ' For 4 this block is skipped entirely, so depreciation reversals are inserted without
            ' checking the temporary table.
            If parTpOperacao <> 4 Then
                ' The movement key must be higher than the latest ChMovimentoclassificacao already
                ' stored for the item with this operation code and a date not after this movement;
                ' with stored keys 40 and 55, a key of 60 passes and 50 fails on this test.
                glbSQL = glbSQL & " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                                                 Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                 Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                 Tab.CdOperacao = " & parTpOperacao & ") "
                ' Alternatively the key may exceed the item's row with operation code 99; used as
                ' a scalar comparison, this subquery must return at most one row per item.
                glbSQL = glbSQL & "    OR (MovimentoClassificacao.ChMovimento > (SELECT ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                                                     Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                     Tab.CdOperacao = " & 99 & "))) "
                ' At least one row for the item with code parTpOperacao or 99 must already exist;
                ' without it, the item is never inserted by this statement.
                glbSQL = glbSQL & "   AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "               Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "               Tab.CdOperacao IN (" & parTpOperacao & "," & 99 & ")) > 0)) AND "
            End If
            ' BETWEEN includes both ends, so reversals dated exactly on glfDtInicio or glfDtFim
            ' are taken; supRetornaDataSQL formats the dates for the SQL text.
            glbSQL = glbSQL & " MovimentoClassificacao.DtEstorno Between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
            ' Only classification movements flagged as reversed are read here, while the nature
            ' comparison above uses only unreversed ones.
            glbSQL = glbSQL & " AND MovimentoClassificacao.InEstorno = " & True
            ' The item's accounting flag is the one on its latest MovimentoInContabil row dated on
            ' or before the classification date (latest date, then highest key); if no such row
            ' exists the comparison is not true and the item is excluded.
            glbSQL = glbSQL & " AND (Select MovimentoInContabil.InContabil from MovimentoInContabil WHERE "
            glbSQL = glbSQL & "             MovimentoInContabil.ChMovimento = (SELECT MAX(MovimentoInContabil.ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.DtMovimento = (SELECT MAX(MovimentoInContabil.DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                                                                 MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                 MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtMovimento)) "
            glbSQL = glbSQL & "     ) = " & True

            ' If supCreateRecordset reports failure, the function stops with False and the
            ' comodato statement below is never run.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then

                FunEntradaNaturezaBem_Estorno = False

                Exit Function

            End If

            ' The same statement is rebuilt for items in ItemComodato; it differs in the join and
            ' in the location and revaluation sources, and must keep the same column order as the
            ' first one.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & " SELECT MovimentoClassificacao.CdItem "
            glbSQL = glbSQL & ",MovimentoClassificacao.CdClasseReduzido "
            ' Location comes from MovimentoComodato with the same rule: latest 'I' or 'T' movement
            ' on or before the reversal date, highest key on that date.
            glbSQL = glbSQL & ",(SELECT MovimentoComodato.CdLocalAtual FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "         MovimentoComodato.ChMovimento = (SELECT MAX(MovimentoComodato.ChMovimento) FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "                                                 MovimentoComodato.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                 MovimentoComodato.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                                                 MovimentoComodato.DtMovimento = (SELECT MAX(MovimentoComodato.DtMovimento) FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "                                                                                         MovimentoComodato.cdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                         MovimentoComodato.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                                                                                         MovimentoComodato.dtMovimento <= MovimentoClassificacao.DtEstorno)) "
            glbSQL = glbSQL & " ) as CdLocalReduzido "
            glbSQL = glbSQL & ",MovimentoClassificacao.DtEstorno as DtMovimento "
            glbSQL = glbSQL & ",0 as VlIngresso "
            glbSQL = glbSQL & ",0 as VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 as VLItem "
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
            glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "

            ' The branches mirror the first statement, except that for 1 the revaluation amount is
            ' read from MovimentoComodato.
            Select Case parTpOperacao

                Case 1

                    ' The referenced comodato movement counts only if not reversed or reversed
                    ' after this reversal date.
                    glbSQL = glbSQL & ",(SELECT MovimentoComodato.VlAReavaliar FROM MovimentoComodato WHERE "
                    glbSQL = glbSQL & "         MovimentoComodato.chMovimento = MovimentoClassificacao.chMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (MovimentoComodato.DtEstorno IS NULL or MovimentoComodato.DtEstorno > MovimentoClassificacao.DtEstorno)) "

                Case 7

                    ' Same sequence rule as before: a complement is summed only when its type 7
                    ' sequence precedes the classification's type 5 sequence for the same item.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoVlComplementar.VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (MovimentoVlComplementar.DtEstorno IS Null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoVlComplementar.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoVlComplementar.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 7 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                                Where SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                                      SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                      SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") "

                Case 4

                    ' The depreciation sum is negated here as well, so both statements store it
                    ' with the same sign.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoDepreciacao.VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (MovimentoDepreciacao.DtEstorno IS NULL or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoDepreciacao.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoDepreciacao.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 4 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                         Where SO.cdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                               SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                               SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") * -1 "

            End Select

            glbSQL = glbSQL & " as VlSaidaNaturezaBem "

            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & " MovimentoClassificacao "
            ' The inner join limits this statement to items in ItemComodato, while the first one
            ' uses Item.
            glbSQL = glbSQL & "   INNER JOIN ItemComodato ON MovimentoClassificacao.CdItem = ItemComodato.CdItem "
            glbSQL = glbSQL & "   INNER JOIN Classificacao ON "
            glbSQL = glbSQL & "     Classificacao.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "     Classificacao.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                        CL.CdClasseReduzido = Classificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                        CL.DtVigencia <= MovimentoClassificacao.DtMovimento) "
            glbSQL = glbSQL & " WHERE "
            ' The nature-change test is the same as in the first statement, comparing against the
            ' previous non-reversed classification by date, then key.
            glbSQL = glbSQL & " Classificacao.Codigo_Natureza_Bem <> (SELECT C.Codigo_Natureza_Bem FROM "
            glbSQL = glbSQL & "                                              Classificacao C "
            glbSQL = glbSQL & "                                              INNER JOIN MovimentoClassificacao MC ON "
            glbSQL = glbSQL & "                                              C.CdClasseReduzido = MC.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                              C.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                                                     CL.CdClasseReduzido = C.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                                                     CL.DtVigencia <= MC.DtMovimento) "
            glbSQL = glbSQL & "                                              WHERE MC.ChMovimento = (SELECT MAX(MOVC.ChMovimento) FROM "
            glbSQL = glbSQL & "                                                                             MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                                                             MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                             MOVC.ChMovimento < MovimentoClassificacao.chMovimento AND "
            glbSQL = glbSQL & "                                                                             MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                             MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento ))) "
            glbSQL = glbSQL & " AND "
            ' As before, operation 4 skips the check against rows already in the temporary table,
            ' including rows the first statement may have just inserted.
            If parTpOperacao <> 4 Then
                glbSQL = glbSQL & " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(Tab.ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                                                 Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                 Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                 Tab.CdOperacao = " & parTpOperacao & ")"
                glbSQL = glbSQL & "    OR (MovimentoClassificacao.ChMovimento > (SELECT Tab.ChMovimentoClassificacao FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                                                     Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                     Tab.CdOperacao = " & 99 & ")))"
                glbSQL = glbSQL & "    AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                Tab.CdOperacao IN (" & parTpOperacao & "," & 99 & ")) > 0)) AND"
            End If
            ' The period and reversal filters are identical to those of the first statement, so
            ' the two inserts cover the same date range.
            glbSQL = glbSQL & " MovimentoClassificacao.DtEstorno Between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
            glbSQL = glbSQL & " AND MovimentoClassificacao.InEstorno = " & True
            glbSQL = glbSQL & " AND (Select MovimentoInContabil.InContabil from MovimentoInContabil WHERE "
            glbSQL = glbSQL & "             MovimentoInContabil.ChMovimento = (SELECT MAX(MovimentoInContabil.ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.DtMovimento = (SELECT MAX(MovimentoInContabil.DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                                                                 MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                 MovimentoInContabil.DtMovimento <= MovimentoClassificacao.dtMovimento)) "
            glbSQL = glbSQL & "     ) = " & True

            ' A failure here returns False even though the first statement has already run.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then

                FunEntradaNaturezaBem_Estorno = False

                Exit Function

            End If


            ' Reached only when both statements ran.
            FunEntradaNaturezaBem_Estorno = True

        Catch ex As Exception

            ' Errors are shown to the user as a translated message instead of being raised again;
            ' the result stays False as set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function


End Module
