' Adds rows to the temporary table named by glfNmTabelaTMP for classification movements that move
' an asset from one asset-nature code to another inside the period glfDtInicio to glfDtFim. Each
' row records the exit amount under the nature the item leaves. One parameterised INSERT ...
' SELECT runs twice: first for items in Item, with locations taken from Movimento, then for items
' in ItemComodato, with locations from MovimentoComodato. Both statements use the shared glbSQL
' buffer and the global connection settings. For operations other than 4, they read rows already
' in the temporary table, so the earlier steps that fill it must run first.
Imports SULibrary

Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' parTpOperacao chooses how the exit value is computed: 1 takes the reevaluation amount, 7
    ''' sums complementary values, and 4 sums depreciation as a negative amount. For any value
    ''' except 4, it also limits the rows to items the temporary table already holds for that
    ''' operation or for code 99. Returns True only when both inserts run without a failure report.
    ''' </summary>
    Public Function FunSaidaNaturezaBem(parTpOperacao As Int16) As Boolean
        ' Set first so that an early Exit Function, or an exception caught below, leaves the
        ' function returning False.
        FunSaidaNaturezaBem = False
        Try
            ' The INSERT has no column list, so the database maps the SELECT columns by position.
            ' Adding, removing or reordering any column below must match the temporary table's
            ' column order exactly, whatever the aliases say.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & "SELECT MovimentoClassificacao.CdItem"
            ' Finds the class the item had just before this movement: the latest non-reversed
            ' earlier movement of the same item, dated on or before this one. Among movements on
            ' that latest date, the highest key wins. Example: earlier movements with keys 10 and
            ' 12 on day 3 and key 8 on day 1, current key 15 on day 9: max date is day 3, max key
            ' there is 12, so key 12's class is used.
            glbSQL = glbSQL & ",(SELECT MC.CdClasseReduzido FROM MovimentoClassificacao MC WHERE "
            glbSQL = glbSQL & "         MC.ChMovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                  MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                  MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            ' Concatenating a VB Boolean puts the text False into the SQL, so the database must
            ' accept that literal for the InEstorno comparison.
            glbSQL = glbSQL & "                                  MOVC.InEstorno = " & False & " And "
            glbSQL = glbSQL & "                                  MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                             MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                             MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                             MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                             MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento "
            glbSQL = glbSQL & " ))) AS CdClasseReduzido "
            glbSQL = glbSQL & ",(SELECT Movimento.CdLocalAtual FROM Movimento WHERE Movimento.ChMovimento = "
            glbSQL = glbSQL & "         (SELECT MAX(Movimento.ChMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                 Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                 Movimento.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                 Movimento.DtMovimento = "
            glbSQL = glbSQL & "                 (SELECT MAX(Movimento.DtMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                         Movimento.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                         Movimento.DtMovimento <= MovimentoClassificacao.DtMovimento)) "
            glbSQL = glbSQL & ") as CdLocalReduzido "
            glbSQL = glbSQL & ",MovimentoClassificacao.DtMovimento "
            ' Every other amount column is zero in these rows. Only the nature-exit column at the
            ' end carries a value, so sums over the table are not affected by these rows in the
            ' other columns.
            glbSQL = glbSQL & ",0 AS VlIngresso "
            glbSQL = glbSQL & ",0 as VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 as VlItem "
            glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VLProcessoAquisicao "
            ' These rows do not keep the source classification key. Zero is stored instead, so
            ' later queries cannot reach back to the MovimentoClassificacao row through this
            ' column.
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            ' The constant 5 is the same operation code used below, as SO.CdTpOperacao, to look up
            ' this classification movement's place in SequenciaOperacao.
            glbSQL = glbSQL & "," & 5 & " as TpOperacao "
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "
            ' Entry into the new nature stays zero here; this function fills only the exit side.
            glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "

            ' A value expression for VlSaidaNaturezaBem is appended only for 1, 7 and 4. The alias
            ' line after End Select closes whichever one was added.
            Select Case parTpOperacao
                Case 1
                    ' Reevaluation: VlAReavaliar of the Movimento named by ChMovimentoReferencia,
                    ' kept only if that movement was not reversed or was reversed after the
                    ' classification date. Otherwise the subquery finds no row and the value is
                    ' NULL.
                    glbSQL = glbSQL & ",(SELECT Movimento.VlAReavaliar FROM Movimento WHERE "
                    glbSQL = glbSQL & "        (Movimento.DtEstorno is null or Movimento.DtEstorno > MovimentoClassificacao.DtMovimento) AND "
                    glbSQL = glbSQL & "         Movimento.ChMovimento = MovimentoClassificacao.ChMovimentoreferencia) "
                Case 7
                    ' Complementary values: sums every MovimentoVlComplementar entry of the same
                    ' reference dated on or before the classification. COALESCE turns an empty set
                    ' into 0, so an item with no complements yields 0 rather than NULL. Example:
                    ' entries of 30 and 20 that both pass the filters give 50.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoVlComplementar.VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         Movimentovlcomplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoreferencia AND "
                    ' This compares against the classification's DtEstorno, not its DtMovimento.
                    ' When that DtEstorno is NULL the comparison is unknown, so only complementary
                    ' entries with a NULL DtEstorno are counted.
                    glbSQL = glbSQL & "        (MovimentoVlComplementar.DtEstorno is null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    ' An entry counts only if its sequence number for operation 7 is lower than
                    ' the classification's sequence number for operation 5. If either number is
                    ' missing from SequenciaOperacao, the comparison is unknown and the entry is
                    ' left out.
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoVlComplementar.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoVlComplementar.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 7 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                                Where SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                                      SO.ChMovimento = movimentoclassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                      SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") "
                Case 4
                    ' Depreciation: sums matching MovimentoDepreciacao rows under the same date,
                    ' reversal and sequence rules as the complementary case, then negates the
                    ' total. Example: depreciations of 100 and 50 that precede the classification
                    ' produce -150.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoDepreciacao.VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (MovimentoDepreciacao.DtEstorno is null or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoDepreciacao.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoDepreciacao.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 4 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                         Where SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                               SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                               SO.CdTpOperacao = " & 5 & ")"
                    ' The multiplication by -1 is applied after COALESCE, so an item without
                    ' depreciation still yields 0.
                    glbSQL = glbSQL & ") * -1 "
            End Select
            ' This alias names the last column; it must stay the final column of the SELECT to
            ' match the table's column order.
            glbSQL = glbSQL & " as VlSaidaNaturezaBem "
            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & "MovimentoClassificacao"
            ' The inner join limits this first pass to items in Item. Loan items are handled by
            ' the second statement through ItemComodato.
            glbSQL = glbSQL & " INNER JOIN Item ON MovimentoClassificacao.CdItem = ITEM.CdItem "
            ' Joins the class version in effect on the movement date: the Classificacao row for
            ' this reduced class with the latest DtVigencia not after DtMovimento. Example:
            ' versions valid from day 1 and day 20, movement on day 15: the day 1 version is used.
            glbSQL = glbSQL & " INNER JOIN Classificacao ON Classificacao.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "   Classificacao.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                      CL.CdClasseReduzido = Classificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                      CL.DtVigencia <= MovimentoClassificacao.DtMovimento) "
            glbSQL = glbSQL & " WHERE "
            ' Keeps only movements whose new class has a different nature code from the previous
            ' class, found with the same latest-earlier-movement rule as the CdClasseReduzido
            ' column. An item's first classification has no previous class, so the subquery is
            ' NULL, the <> test is unknown and no row is produced.
            glbSQL = glbSQL & " Classificacao.Codigo_Natureza_Bem <> (SELECT C.Codigo_Natureza_Bem FROM Classificacao C "
            glbSQL = glbSQL & "                                         INNER JOIN MovimentoClassificacao MC ON "
            glbSQL = glbSQL & "                                         C.CdClasseReduzido = MC.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                         C.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                                                CL.CdClasseReduzido = C.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                                                CL.DtVigencia <= MC.DtMovimento) "
            glbSQL = glbSQL & "                                         WHERE MC.ChMovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                                                        MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                        MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                        MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                        MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                                                   MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                   MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                                                   MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                                                   MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento))) "
            glbSQL = glbSQL & " AND "
            ' Operation 4 skips this filter and takes every qualifying nature change in the
            ' period. The other operations depend on rows that earlier steps wrote to the
            ' temporary table.
            If parTpOperacao <> 4 Then
                ' The movement must come after the highest classification key already stored for
                ' this item under this operation and dated on or before the movement. If no such
                ' row exists, MAX is NULL and this branch is false.
                glbSQL = glbSQL & " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(Tab.ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                 WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                       Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                       Tab.CdOperacao = " & CInt(parTpOperacao) & ")"
                ' Alternatively, the movement must come after the key stored in the item's code-99
                ' row. This subquery is scalar, so it yields NULL when the item has no code-99
                ' row.
                glbSQL = glbSQL & "    OR (MovimentoClassificacao.ChMovimento > (SELECT Tab.ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                     WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                           Tab.CdOperacao = " & 99 & ")))"
                ' Also requires at least one stored row for this item under the operation or code
                ' 99. Items never seen by the earlier steps are excluded even when both key
                ' comparisons would be unknown.
                glbSQL = glbSQL & "    AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                      Tab.CdOperacao IN (" & CInt(parTpOperacao) & "," & 99 & ")) > 0))"
                ' The trailing AND here joins this block to the date-range condition, which is
                ' always appended, so the WHERE clause stays valid whether or not this block is
                ' present.
                glbSQL = glbSQL & " AND "
            End If
            ' BETWEEN includes both ends, so movements dated exactly on glfDtInicio or glfDtFim
            ' are taken. supRetornaDataSQL formats each date as a literal for the target database.
            glbSQL = glbSQL & " MovimentoClassificacao.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
            ' Requires the item's accounting flag in effect on the movement date: the
            ' MovimentoInContabil record with the latest date on or before it, highest key on that
            ' date, must be True. Items with no such record get NULL and are excluded.
            glbSQL = glbSQL & " AND (SELECT MovimentoInContabil.InContabil FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "             MovimentoInContabil.ChMovimento = (SELECT MAX(MovimentoInContabil.ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.DtMovimento = "
            glbSQL = glbSQL & "                                                       (SELECT MAX(MovimentoInContabil.DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                               MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                               MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtMovimento))"
            ' As with False above, concatenating True writes the Boolean text into the SQL.
            glbSQL = glbSQL & "     ) = " & True

            ' Runs the first INSERT through supCreateRecordset. If it reports failure, the
            ' function returns False at once and the loan-item insert is never attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
                FunSaidaNaturezaBem = False
                Exit Function
            End If

            ' Second pass: the same statement for items in ItemComodato. Location and the
            ' reevaluation amount come from MovimentoComodato, while classification, complementary
            ' values, depreciation and the accounting flag use the same tables as the first pass.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & "SELECT MovimentoClassificacao.CdItem"
            ' Previous class is found exactly as in the first pass, from MovimentoClassificacao,
            ' since classification movements are shared by both item kinds.
            glbSQL = glbSQL & ",(SELECT MC.CdClasseReduzido FROM MovimentoClassificacao MC WHERE "
            glbSQL = glbSQL & "         MC.ChMovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                  MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                  MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                  MOVC.InEstorno = " & False & " And "
            glbSQL = glbSQL & "                                  MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                             MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                             MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                             MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                             MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento "
            glbSQL = glbSQL & " ))) AS CdClasseReduzido "
            glbSQL = glbSQL & ",(SELECT MovimentoComodato.CdLocalAtual FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento = "
            glbSQL = glbSQL & "        (SELECT MAX(MovimentoComodato.ChMovimento) FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "                MovimentoComodato.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                MovimentoComodato.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                MovimentoComodato.DtMovimento = "
            glbSQL = glbSQL & "                (SELECT MAX(MovimentoComodato.DtMovimento) FROM MovimentoComodato WHERE "
            glbSQL = glbSQL & "                        MovimentoComodato.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                        MovimentoComodato.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                        MovimentoComodato.DtMovimento <= MovimentoClassificacao.DtMovimento)) "
            glbSQL = glbSQL & ") as CdLocalReduzido "
            glbSQL = glbSQL & ",MovimentoClassificacao.DtMovimento "
            glbSQL = glbSQL & ",0 AS VlIngresso "
            glbSQL = glbSQL & ",0 as VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 AS VlItem "
            glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VLProcessoAquisicao "
            ' Column list and constants must stay identical in order to the first statement, since
            ' both insert positionally into the same table.
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            glbSQL = glbSQL & "," & 5 & " as TpOperacao "
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "
            glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "

            Select Case parTpOperacao
                Case 1
                    ' For loan items the reevaluation amount is read from the referenced
                    ' MovimentoComodato row, with the same rule: not reversed, or reversed after
                    ' the classification date.
                    glbSQL = glbSQL & ",(SELECT MovimentoComodato.VlAReavaliar FROM MovimentoComodato WHERE "
                    glbSQL = glbSQL & "        (MovimentoComodato.DtEstorno is null or MovimentoComodato.DtEstorno > MovimentoClassificacao.DtMovimento) AND "
                    glbSQL = glbSQL & "         MovimentoComodato.ChMovimento = MovimentoClassificacao.ChMovimentoReferencia) "
                Case 7
                    ' The complementary-value sum is the same as in the first pass, including the
                    ' comparison against the classification's DtEstorno and the
                    ' operation-7-before-operation-5 sequence test.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoVlComplementar.VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         Movimentovlcomplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (MovimentoVlComplementar.DtEstorno is null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.CdItem = MovimentoVlComplementar.cdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoVlComplementar.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 7 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                                Where SO.CdItem = MovimentoClassificacao.CdItem AND "
                    glbSQL = glbSQL & "                                                                                                      SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                                      SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") "
                Case 4
                    ' Negated depreciation sum for loan items, with the same filters and
                    ' COALESCE-to-0 behaviour as the first pass.
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(MovimentoDepreciacao.VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "        (MovimentoDepreciacao.DtEstorno is null or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) AND "
                    glbSQL = glbSQL & "        (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.cdItem = MovimentoDepreciacao.CdItem AND "
                    glbSQL = glbSQL & "                      SO.ChMovimento = MovimentoDepreciacao.ChMovimento AND "
                    glbSQL = glbSQL & "                      SO.CdTpOperacao = " & 4 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                                                         Where SO.CdItem = MovimentoClassificacao.cdItem AND "
                    glbSQL = glbSQL & "                                                                                               SO.ChMovimento = MovimentoClassificacao.ChMovimento AND "
                    glbSQL = glbSQL & "                                                                                               SO.CdTpOperacao = " & 5 & ")"
                    glbSQL = glbSQL & ") * -1 "
            End Select
            glbSQL = glbSQL & " as VlSaidaNaturezaBem "
            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & "MovimentoClassificacao"
            ' Restricts this pass to loan items. An item present in both Item and ItemComodato
            ' would be inserted once by each pass.
            glbSQL = glbSQL & " INNER JOIN ItemComodato ON MovimentoClassificacao.CdItem = ItemComodato.CdItem "
            glbSQL = glbSQL & " INNER JOIN Classificacao ON "
            glbSQL = glbSQL & "   Classificacao.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "   Classificacao.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                      CL.CdClasseReduzido = Classificacao.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                      CL.DtVigencia <= MovimentoClassificacao.DtMovimento) "
            glbSQL = glbSQL & " WHERE "
            ' Same nature-change test as the first pass; a loan item's first classification
            ' produces no row.
            glbSQL = glbSQL & " Classificacao.Codigo_Natureza_Bem <> (SELECT C.Codigo_Natureza_Bem FROM Classificacao C "
            glbSQL = glbSQL & "                                         INNER JOIN MovimentoClassificacao MC ON "
            glbSQL = glbSQL & "                                         C.CdClasseReduzido = MC.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                         C.DtVigencia = (Select Max(CL.DtVigencia) from Classificacao CL Where "
            glbSQL = glbSQL & "                                                                CL.CdClasseReduzido = C.CdClasseReduzido AND "
            glbSQL = glbSQL & "                                                                CL.DtVigencia <= MC.DtMovimento) "
            glbSQL = glbSQL & "                                         WHERE MC.ChMovimento = (SELECT MAX(MOVC.ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL = glbSQL & "                                                                        MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                        MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                        MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                        MOVC.DtMovimento = (SELECT MAX(MOVTOC.DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                                                   MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                                                   MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                                                                                   MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                                                   MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento))) "
            glbSQL = glbSQL & " AND "
            ' Same prior-row requirement as the first pass. The stored rows it reads include any
            ' written by the first statement moments earlier.
            If parTpOperacao <> 4 Then
                glbSQL = glbSQL & " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(Tab.ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                 WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                       Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                       Tab.CdOperacao = " & CInt(parTpOperacao) & ")"
                glbSQL = glbSQL & "    OR (MovimentoClassificacao.ChMovimento > (SELECT ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                     WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                           Tab.CdOperacao = " & 99 & ")))"
                glbSQL = glbSQL & "    AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                      Tab.CdOperacao IN (" & CInt(parTpOperacao) & "," & 99 & ")) > 0))"
                glbSQL = glbSQL & " AND "
            End If
            ' Same inclusive period bounds as the first statement, split across two
            ' concatenations.
            glbSQL = glbSQL & " MovimentoClassificacao.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND "
            glbSQL = glbSQL & supRetornaDataSQL(glfDtFim)
            ' Same accounting-flag requirement: the latest MovimentoInContabil on or before the
            ' movement date must be True.
            glbSQL = glbSQL & " AND (SELECT MovimentoInContabil.InContabil FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "             MovimentoInContabil.ChMovimento = (SELECT MAX(MovimentoInContabil.ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                       MovimentoInContabil.DtMovimento = "
            glbSQL = glbSQL & "                                                       (SELECT MAX(MovimentoInContabil.DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                               MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                               MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtMovimento))"
            glbSQL = glbSQL & "     ) = " & True

            ' A failure here returns False. Rows already added by the first statement remain in
            ' the temporary table.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
                FunSaidaNaturezaBem = False
                Exit Function
            End If

            ' Reached only when both statements were reported as successful.
            FunSaidaNaturezaBem = True
        Catch ex As System.Exception
            ' Any exception shows a translated error message through supSMsgBox and leaves the
            ' return value False from the first assignment, so callers see failure without the
            ' exception propagating.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function


End Module
