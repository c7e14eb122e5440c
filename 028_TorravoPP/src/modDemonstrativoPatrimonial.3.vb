' Appends rows to the temporary table named by glfNmTabelaTMP, one for each classification
' movement in the glfDtInicio to glfDtFim period that moves an item into a different asset nature,
' with the value that enters the new nature. FunEntradaNaturezaBem builds and runs two INSERT ...
' SELECT statements through supCreateRecordset. The first covers items joined to Item and takes
' their location from Movimento. The second covers items joined to ItemComodato and takes their
' location from MovimentoComodato. parTpOperacao chooses which amount fills VlEntradaNaturezaBem.
' Except for depreciation, it also limits the movements to those after rows of that operation, or
' of incorporation, already stored in the temporary table, so the table must be filled by earlier
' steps before this runs.
Imports MelroNex
Imports MelroNex.CategoriaFinanceiro
Imports MelroNex.TipoAposentadoria
Imports MelroNex.TipoPensionista
Imports MelroNex.TipoMovAssentamento
Imports MelroNex.Assentamento

Imports SULibrary

Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' Returns True only when both inserts succeed. It returns False when either supCreateRecordset
    ''' call fails or when an exception is caught, and the exception is also shown in a message box.
    ''' No transaction is opened here, so if the second insert fails, the rows from the first insert
    ''' stay in glfNmTabelaTMP.
    ''' </summary>
    Public Function FunEntradaNaturezaBem(parTpOperacao As Short) As Boolean

        ' Set before the Try so that the Catch path, which never assigns the result, still reports
        ' failure.
        FunEntradaNaturezaBem = False

        Try

            ' The INSERT names no target columns, so the select list fills glfNmTabelaTMP by
            ' position. Adding, removing or reordering a column here shifts every value after it,
            ' and the second statement must be kept in the same order.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & "SELECT MovimentoClassificacao.CdItem "
            glbSQL = glbSQL & ",MovimentoClassificacao.CdClasseReduzido "
            glbSQL = glbSQL & ",(SELECT Movimento.CdLocalAtual FROM Movimento WHERE "
            glbSQL = glbSQL & "         Movimento.ChMovimento = (SELECT MAX(Movimento.ChMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                         Movimento.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                                         Movimento.DtMovimento = (SELECT MAX(Movimento.DtMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                                                                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                         Movimento.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                                                                         Movimento.DtMovimento <= MovimentoClassificacao.dtMovimento)) "
            glbSQL = glbSQL & " ) as CdLocalReduzido "
            glbSQL = glbSQL & ",MovimentoClassificacao.DtMovimento "
            ' All value columns except VlEntradaNaturezaBem are written as zero, so each row
            ' carries its amount only in the nature entry column.
            glbSQL = glbSQL & ",0 as VlIngresso "
            glbSQL = glbSQL & ",0 as VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 as VlItem "
            glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            ' The row is tagged as a classification whatever parTpOperacao is, with CdUG -1 and
            ' zero type codes. parTpOperacao changes only how the amount is computed and which
            ' rows are selected.
            glbSQL = glbSQL & "," & CStr(ETipoOperacaoMovimento.Classificacao) & " as TpOperacao "
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "

            '>>> Valor da Natureza de Bem
            Select Case parTpOperacao
                ' Revaluation takes VlAReavaliar from the Movimento row that the classification
                ' references. The row counts only if it was not reversed, or was reversed after
                ' the classification date; otherwise the subquery yields NULL.
                Case ETipoOperacaoMovimento.Avaliacao
                    glbSQL = glbSQL & ",(SELECT Movimento.VlAReavaliar FROM Movimento WHERE "
                    glbSQL = glbSQL & "         Movimento.ChMovimento = MovimentoClassificacao.ChMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (Movimento.DtEstorno is Null or Movimento.DtEstorno > MovimentoClassificacao.DtMovimento)) "
                ' Positive variation adds up the complementary values that point to the same
                ' reference movement, are dated on or before the classification and were not
                ' reversed by then. COALESCE turns an empty set into 0. For example, values of 30
                ' and 20 that both precede the classification give 50.
                Case ETipoOperacaoMovimento.VariacaoPositiva
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoVlComplementar.VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (MovimentoVlComplementar.DtEstorno is Null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtMovimento) AND "
                    ' Comparing SqOperacao values orders operations recorded for the same item. A
                    ' variation that falls on the classification date but is sequenced after the
                    ' classification is left out of the sum.
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoVlComplementar.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoVlComplementar.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & CStr(ETipoOperacaoMovimento.VariacaoPositiva) & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                                WHERE SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                                      SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                      SO.CdTpOperacao = " & CStr(ETipoOperacaoMovimento.Classificacao) & ")"
                    glbSQL = glbSQL & " ) "
                ' Depreciation applies the same date, reference, reversal and sequence rules to
                ' MovimentoDepreciacao, then negates the total. For example, depreciations of 100
                ' and 50 that precede the classification give -150. With no depreciation, the
                ' amount is 0.
                Case ETipoOperacaoMovimento.Depreciacao
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoDepreciacao.VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (MovimentoDepreciacao.DtEstorno is Null or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtMovimento) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoDepreciacao.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoDepreciacao.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & CStr(ETipoOperacaoMovimento.Depreciacao) & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                         WHERE SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                               SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                               SO.CdTpOperacao = " & CStr(ETipoOperacaoMovimento.Classificacao) & ")"
                    glbSQL = glbSQL & " ) * -1 "
            End Select

            ' This alias names whichever value expression the Select Case appended above.
            glbSQL = glbSQL & " as VlEntradaNaturezaBem "

            ' These rows record only an entry into the new nature, so the exit column is zero.
            glbSQL = glbSQL & " ,0 as VlSaidaNaturezaBem "

            glbSQL = glbSQL & " FROM MovimentoClassificacao "

            ' The inner join limits this first statement to items present in Item.
            glbSQL = glbSQL & "      INNER JOIN Item ON MovimentoClassificacao.CdItem = Item.CdItem "
            ' Joins the class version in force on the movement date, which is the row with the
            ' greatest DtVigencia not later than DtMovimento. For example, versions starting on
            ' day 10 and day 40 with a movement on day 25 select the day-10 version.
            glbSQL = glbSQL & "      INNER JOIN Classificacao ON "
            glbSQL = glbSQL & "        Classificacao.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "        Classificacao.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                           CL.CdClasseReduzido = Classificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                           CL.DtVigencia <= MovimentoClassificacao.DtMovimento) "

            glbSQL = glbSQL & " WHERE "
            ' Keeps the movement only when its nature differs from the nature of the item's
            ' previous classification. The previous classification is the non-reversed
            ' classification movement of the same item with a lower ChMovimento: first the latest
            ' date on or before this movement, then the highest key on that date. That movement's
            ' class is read at its own date. An item with no previous classification makes the
            ' subquery NULL, the <> comparison is not true, and the row is excluded.
            glbSQL = glbSQL & " Classificacao.Codigo_Natureza_Bem <> (SELECT C.Codigo_Natureza_Bem FROM Classificacao C "
            glbSQL = glbSQL & "                                              INNER JOIN MovimentoClassificacao MC ON "
            glbSQL = glbSQL & "                                              C.CdClasseReduzido = MC.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                              C.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                                                     CL.CdClasseReduzido = C.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                                                     CL.DtVigencia <= MC.DtMovimento) "
            glbSQL = glbSQL & "                                              WHERE MC.ChMovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                                                             MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                             MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            ' CStr(False) puts Visual Basic's text for False into the SQL, so InEstorno is
            ' compared with that literal. The same happens with CStr(True) in the accounting check
            ' below.
            glbSQL = glbSQL & "                                                                             MOVC.InEstorno = " & CStr(False) & " AND "
            glbSQL = glbSQL & "                                                                             MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.InEstorno = " & CStr(False) & " AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento ))) "

            glbSQL = glbSQL & " AND "
            ' BETWEEN includes both bounds, so classifications dated exactly on glfDtInicio or
            ' glfDtFim are inserted. The dates are formatted for SQL by supRetornaDataSQL.
            glbSQL = glbSQL & " MovimentoClassificacao.DtMovimento Between " & supRetornaDataSQL(CStr(glfDtInicio)) & " AND " & supRetornaDataSQL(CStr(glfDtFim))

            ' Depreciation skips this block. For any other operation, the movement must come after
            ' what glfNmTabelaTMP already holds for the item.
            If parTpOperacao <> ETipoOperacaoMovimento.Depreciacao Then
                ' First alternative: the movement key must be greater than the highest
                ' ChMovimentoclassificacao among the item's stored rows of parTpOperacao dated on
                ' or before it. For example, if the stored highest key is 120, classification keys
                ' 110 and 130 leave only 130.
                glbSQL = glbSQL & " AND (((MovimentoClassificacao.ChMovimento > (SELECT MAX(Tab.ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                                                     Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                     Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                     Tab.CdOperacao = " & CStr(parTpOperacao) & ") "
                glbSQL = glbSQL & "        OR "
                ' Second alternative: the key must be greater than that of the item's
                ' incorporation row. This scalar subquery must find at most one Incorporacao row
                ' per item. If none exists it yields NULL, and this alternative is not true.
                glbSQL = glbSQL & "       (MovimentoClassificacao.ChMovimento > (SELECT Tab.ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                                                      Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                      Tab.CdOperacao = " & CStr(ETipoOperacaoMovimento.Incorporacao) & ") "
                glbSQL = glbSQL & "       ) "
                glbSQL = glbSQL & "      ) "
                ' The item must already have at least one row of parTpOperacao or Incorporacao in
                ' the table. Items without such rows get no nature entry for this operation.
                glbSQL = glbSQL & "       AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                    Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                    Tab.CdOperacao IN (" & CStr(parTpOperacao) & "," & CStr(ETipoOperacaoMovimento.Incorporacao) & ")) > 0 "
                glbSQL = glbSQL & "      ) "
                glbSQL = glbSQL & "     ) "
            End If

            ' Accounting check: the item's latest MovimentoInContabil on or before the
            ' classification date, chosen by latest date and then highest key, must have
            ' InContabil true. Items with no such row give NULL and are excluded.
            glbSQL = glbSQL & " AND (SELECT MovimentoInContabil.InContabil FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "             MovimentoInContabil.ChMovimento = (SELECT MAX(MovimentoInContabil.ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.DtMovimento = (SELECT MAX(MovimentoInContabil.DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                                                                 MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                 MovimentoInContabil.DtMovimento <= MovimentoClassificacao.dtMovimento)) "
            glbSQL = glbSQL & "     ) = " & CStr(True)

            ' A False return ends the function with False, so the comodato insert below does not
            ' run.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpTipoInstrucao, glbPlataforma) Then
                FunEntradaNaturezaBem = False
                Exit Function
            End If

            '>>> Movimento de Classificação
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            ' Second pass, for items on loan. It has the same column layout, value rules and
            ' filters as the first insert, but joins ItemComodato and reads location from
            ' MovimentoComodato.
            glbSQL = glbSQL & "SELECT MovimentoClassificacao.CdItem "
            glbSQL = glbSQL & ",MovimentoClassificacao.CdClasseReduzido "
            glbSQL = glbSQL & ",(SELECT MovimentoComodato.CdLocalAtual FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "         MovimentoComodato.ChMovimento = (SELECT MAX(MovimentoComodato.ChMovimento) FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "                                         MovimentoComodato.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                         MovimentoComodato.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                                         MovimentoComodato.DtMovimento = (SELECT MAX(MovimentoComodato.DtMovimento) FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "                                                                         MovimentoComodato.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                         MovimentoComodato.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                                                                         MovimentoComodato.DtMovimento <= MovimentoClassificacao.dtMovimento)) "
            glbSQL = glbSQL & " ) as CdLocalReduzido "
            glbSQL = glbSQL & ",MovimentoClassificacao.DtMovimento "
            glbSQL = glbSQL & ",0 as VlIngresso "
            glbSQL = glbSQL & ",0 as VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 as VlItem "
            glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            glbSQL = glbSQL & "," & CStr(ETipoOperacaoMovimento.Classificacao) & " as TpOperacao "
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "

            '>>> Valor da Natureza de Bem
            Select Case parTpOperacao
                Case ETipoOperacaoMovimento.Avaliacao
                    ' For revaluation, the referenced movement is read from MovimentoComodato. The
                    ' positive variation and depreciation cases still read MovimentoVlComplementar
                    ' and MovimentoDepreciacao, like the first insert.
                    glbSQL = glbSQL & ",(SELECT MovimentoComodato.VlAReavaliar FROM MovimentoComodato WHERE "
                    glbSQL = glbSQL & "         MovimentoComodato.ChMovimento = MovimentoClassificacao.ChMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (MovimentoComodato.DtEstorno is Null or MovimentoComodato.DtEstorno > MovimentoClassificacao.DtMovimento)) "
                Case ETipoOperacaoMovimento.VariacaoPositiva
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoVlComplementar.VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (MovimentoVlComplementar.DtEstorno is Null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtMovimento) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoVlComplementar.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoVlComplementar.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & CStr(ETipoOperacaoMovimento.VariacaoPositiva) & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                                WHERE SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                                      SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                      SO.CdTpOperacao = " & CStr(ETipoOperacaoMovimento.Classificacao) & ")"
                    glbSQL = glbSQL & " ) "
                Case ETipoOperacaoMovimento.Depreciacao
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoDepreciacao.VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (MovimentoDepreciacao.DtEstorno is Null or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtMovimento) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoDepreciacao.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoDepreciacao.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & CStr(ETipoOperacaoMovimento.Depreciacao) & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                         WHERE SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                               SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                               SO.CdTpOperacao = " & CStr(ETipoOperacaoMovimento.Classificacao) & ")"
                    glbSQL = glbSQL & " ) * -1 "
            End Select

            glbSQL = glbSQL & " as VlEntradaNaturezaBem "

            glbSQL = glbSQL & " ,0 as VlSaidaNaturezaBem "

            glbSQL = glbSQL & " FROM MovimentoClassificacao "

            ' The inner join limits this statement to items present in ItemComodato.
            glbSQL = glbSQL & "      INNER JOIN ItemComodato ON MovimentoClassificacao.CdItem = ItemComodato.CdItem "
            glbSQL = glbSQL & "      INNER JOIN Classificacao ON "
            glbSQL = glbSQL & "        Classificacao.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "        Classificacao.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                           CL.CdClasseReduzido = Classificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                           CL.DtVigencia <= MovimentoClassificacao.DtMovimento) "

            glbSQL = glbSQL & " WHERE "
            ' The nature-change test is the same as in the first insert: the previous non-reversed
            ' classification's nature must differ, and a missing predecessor excludes the row.
            glbSQL = glbSQL & " Classificacao.Codigo_Natureza_Bem <> (SELECT C.Codigo_Natureza_Bem FROM Classificacao C "
            glbSQL = glbSQL & "                                              INNER JOIN MovimentoClassificacao MC ON "
            glbSQL = glbSQL & "                                              C.CdClasseReduzido = MC.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                              C.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                                                     CL.CdClasseReduzido = C.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                                                     CL.DtVigencia <= MC.DtMovimento) "
            glbSQL = glbSQL & "                                              WHERE MC.ChMovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                                                             MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                             MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                             MOVC.InEstorno = " & CStr(False) & " AND "
            glbSQL = glbSQL & "                                                                             MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.InEstorno = " & CStr(False) & " AND "
            glbSQL = glbSQL & "                                                                                                        MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento ))) "

            glbSQL = glbSQL & " AND "
            glbSQL = glbSQL & " MovimentoClassificacao.DtMovimento Between " & supRetornaDataSQL(CStr(glfDtInicio)) & " AND " & supRetornaDataSQL(CStr(glfDtFim))

            ' The operation filter reads glfNmTabelaTMP again, and by now the table also holds the
            ' rows written by the first insert.
            If parTpOperacao <> ETipoOperacaoMovimento.Depreciacao Then
                glbSQL = glbSQL & " AND (((MovimentoClassificacao.ChMovimento > (SELECT MAX(Tab.ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                                                     Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                     Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                     Tab.CdOperacao = " & CStr(parTpOperacao) & ") "
                glbSQL = glbSQL & "        OR "
                glbSQL = glbSQL & "       (MovimentoClassificacao.ChMovimento > (SELECT Tab.ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                                                      Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                      Tab.CdOperacao = " & CStr(ETipoOperacaoMovimento.Incorporacao) & ") "
                glbSQL = glbSQL & "       ) "
                glbSQL = glbSQL & "      ) "
                glbSQL = glbSQL & "       AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab WHERE "
                glbSQL = glbSQL & "                    Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                    Tab.CdOperacao IN (" & CStr(parTpOperacao) & "," & CStr(ETipoOperacaoMovimento.Incorporacao) & ")) > 0 "
                glbSQL = glbSQL & "      ) "
                glbSQL = glbSQL & "     ) "
            End If

            ' Loaned items must also pass the MovimentoInContabil check at the classification
            ' date.
            glbSQL = glbSQL & " AND (SELECT MovimentoInContabil.InContabil FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "             MovimentoInContabil.ChMovimento = (SELECT MAX(MovimentoInContabil.ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.DtMovimento = (SELECT MAX(MovimentoInContabil.DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                                                                 MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                 MovimentoInContabil.DtMovimento <= MovimentoClassificacao.dtMovimento)) "
            glbSQL = glbSQL & "     ) = " & CStr(True)

            ' A failure here returns False after the first insert has already added its rows.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpTipoInstrucao, glbPlataforma) Then
                FunEntradaNaturezaBem = False
                Exit Function
            End If

            ' Reached only after both statements have run.
            FunEntradaNaturezaBem = True

        Catch ex As Exception
            ' Shows the translated text of the Err object as a critical message. The result keeps
            ' the False assigned at entry.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
