' Fills the temporary table named by glfNmTabelaTMP with ingress rows for the period glfDtInicio
' to glfDtFim by running four INSERT ... SELECT statements built in glbSQL. The first two work on
' items in Movimento and Item. They write positive rows for ingress movements, then negated rows
' for ingress movements reversed in the period. The last two do the same for items in
' ItemComodato, using MovimentoInContabil and MovimentoComodato. Each statement runs only if the
' one before it succeeded, and every row uses the same column order with zero in every value
' column except VlIngresso.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modDemonstrativoPatrimonial
    ''' <summary>
    ''' Returns True only when all four inserts succeed. On the first failure it stops and returns
    ''' the default False, and rows already inserted by earlier statements stay in the table.
    ''' </summary>
    Private Function FunInsereRegistrosIngresso() As Boolean
        ' The INSERT names no columns, so this SELECT list must match the temporary table's column
        ' order exactly. Adding or reordering a column means changing all four statements the same
        ' way.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT Movto.CdItem "
        ' Gets the class as of the effective date. Among the item's MovimentoClassificacao rows,
        ' it takes the latest DtMovimento not after Movto.DtMovimento, then the highest
        ' ChMovimento on that date. Example: with rows on day 5 (key 10) and day 9 (keys 11 and
        ' 12), an effective date of day 10 gives key 12's class and day 6 gives key 10's. With no
        ' row on or before the date, the column is NULL.
        glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE MovimentoClassificacao.ChMovimento = "
        glbSQL = glbSQL & "        (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                MovimentoClassificacao.cdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "                MovimentoClassificacao.DtMovimento = "
        glbSQL = glbSQL & "                (SELECT MAX(DtMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                        MovimentoClassificacao.cdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "                        MovimentoClassificacao.dtMovimento <= Movto.DtMovimento )) "
        glbSQL = glbSQL & ") as CdClasseReduzido "
        ' Uses the same latest-date-then-highest-key rule for location, but only over Movimento
        ' rows of type 'I' or 'T'. Other movement types never change the location reported here.
        glbSQL = glbSQL & ",(SELECT CdLocalAtual FROM Movimento WHERE Movimento.ChMovimento = "
        glbSQL = glbSQL & "        (SELECT MAX(ChMovimento) FROM Movimento WHERE "
        glbSQL = glbSQL & "                Movimento.CdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "                Movimento.InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "                Movimento.DtMovimento = "
        glbSQL = glbSQL & "                (SELECT MAX(DtMovimento) FROM Movimento WHERE "
        glbSQL = glbSQL & "                        Movimento.cdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "                        Movimento.InTipoMovimento IN ('I','T') AND "
        glbSQL = glbSQL & "                        Movimento.dtMovimento <= Movto.DtMovimento)) "
        glbSQL = glbSQL & ") as CdLocalReduzido "
        glbSQL = glbSQL & ",Movto.DtMovimento "
        ' The ingress movement's VlAReavaliar becomes the ingress value; the value columns that
        ' follow are fixed at zero for this kind of row.
        glbSQL = glbSQL & ",Movto.VlAReavaliar as VlIngresso "
        glbSQL = glbSQL & ",0 as VLBaixa "
        glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
        glbSQL = glbSQL & ",0 as VlDepreciacao "
        glbSQL = glbSQL & ",0 as VlItem "
        glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
        glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
        glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
        glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
        '== ALTERADO PARA BUSCAR O VALOR RESULTANTE AVALIAÇÂO QUE CONSTA NO DOCUMENTO ====
        glbSQL = glbSQL & ",(SELECT chMovimento FROM MovimentoClassificacao "
        glbSQL = glbSQL & "  WHERE MovimentoClassificacao.ChMovimento =  (SELECT MAX(ChMovimento) FROM MovimentoClassificacao  "
        glbSQL = glbSQL & "                                               WHERE MovimentoClassificacao.cdItem = Movto.CdItem "
        glbSQL = glbSQL & "                                               AND  MovimentoClassificacao.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao "
        glbSQL = glbSQL & "                                                                                          WHERE MovimentoClassificacao.cdItem = Movto.CdItem "
        glbSQL = glbSQL & "                                                                                          AND MovimentoClassificacao.dtMovimento <= Movto.DtMovimento )) "
        glbSQL = glbSQL & ") as chMovimentoClassificacao "
        '====================================================================================
        glbSQL = glbSQL & "," & 1 & " as TpOperacao"
        glbSQL = glbSQL & ",-1 as cdUG "
        glbSQL = glbSQL & ",0 as CdTpBaixa "
        glbSQL = glbSQL & ",0 as CdTpIngresso "
        glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "

        glbSQL = glbSQL & " FROM "
        ' The derived table Movto has one row per Movimento of type 'I', with the recorded date
        ' replaced by an effective ingress date. The period filter below tests that effective
        ' date.
        glbSQL = glbSQL & " (SELECT Movimento.CdItem, "
        ' First choice: when a HistoricoItemProcessoAquisicao row matches both the item and this
        ' movement key, its DtIngressoDefinitivo is used. The scalar subquery needs at most one
        ' such row per item and movement key.
        glbSQL = glbSQL & "         (CASE WHEN (SELECT COUNT(*) from HistoricoItemProcessoAquisicao WHERE "
        glbSQL = glbSQL & "                            HistoricoItemProcessoAquisicao.CdItem = Movimento.CdItem AND "
        glbSQL = glbSQL & "                            HistoricoItemProcessoAquisicao.ChMovimento = Movimento.ChMovimento) > 0 "
        glbSQL = glbSQL & "               THEN "
        glbSQL = glbSQL & "                    (SELECT DtIngressoDefinitivo FROM HistoricoItemProcessoAquisicao WHERE "
        glbSQL = glbSQL & "                            HistoricoItemProcessoAquisicao.CdItem = Movimento.CdItem AND "
        glbSQL = glbSQL & "                            HistoricoItemProcessoAquisicao.ChMovimento = Movimento.ChMovimento) "
        glbSQL = glbSQL & "               ELSE "
        ' Second choice: if the item has an accounted MovimentoInContabil row inside the period,
        ' the date of the latest one is used (latest date in the period, then highest key on it).
        ' Example: a movement recorded before glfDtInicio whose item was flagged inside the period
        ' takes the flag row's date and so passes the period filter.
        glbSQL = glbSQL & "                    CASE WHEN (SELECT COUNT(*) from MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                                      MovimentoInContabil.CdItem = MOVIMENTO.cdItem AND "
        ' The Boolean True is concatenated into the SQL as its text form, while the nested lookups
        ' below compare inContabil with the literal -1.
        glbSQL = glbSQL & "                                      MovimentoInContabil.InContabil = " & True & " AND "
        glbSQL = glbSQL & "                                      MovimentoInContabil.DtMovimento Between " & supRetornaDataSQL(glfDtInicio) & " AND "
        glbSQL = glbSQL & "                                                                              " & supRetornaDataSQL(glfDtFim) & ") > 0 "
        glbSQL = glbSQL & "                         THEN "
        glbSQL = glbSQL & "                         (SELECT DtMovimento FROM MovimentoInContabil "
        glbSQL = glbSQL & "                          WHERE MovimentoInContabil.CdItem = MOVIMENTO.cdItem AND "
        glbSQL = glbSQL & "                                MovimentoInContabil.InContabil = " & True & " AND "
        glbSQL = glbSQL & "                                MovimentoInContabil.ChMovimento = "
        ' The MV2 and MV3 aliases tie the nested MAX lookups to the outer MovimentoInContabil
        ' row's item rather than to Movimento.
        glbSQL = glbSQL & "                                  (SELECT MAX(ChMovimento) FROM MovimentoInContabil MV2 "
        glbSQL = glbSQL & "                                   WHERE MV2.CdItem = MovimentoInContabil.cdItem AND MV2.inContabil = -1 AND "
        glbSQL = glbSQL & "                                         MV2.DtMovimento = "
        glbSQL = glbSQL & "                                            (SELECT MAX(DtMovimento) FROM MovimentoInContabil MV3 "
        glbSQL = glbSQL & "                                             WHERE MV3.CdItem = MV2.cdItem AND MV3.inContabil = -1 AND "
        glbSQL = glbSQL & "                                                   MV3.DtMovimento Between " & supRetornaDataSQL(glfDtInicio) & " AND "
        glbSQL = glbSQL & "                                                                           " & supRetornaDataSQL(glfDtFim) & ")))"
        glbSQL = glbSQL & "                         ELSE "
        ' Otherwise the movement's own DtMovimento is kept.
        glbSQL = glbSQL & "                              Movimento.DtMovimento "
        glbSQL = glbSQL & "                         END"
        glbSQL = glbSQL & "               END) as DtMovimento, "
        glbSQL = glbSQL & "         Movimento.VlAReavaliar "
        ' Reversed 'I' movements are not filtered out here. The second statement adds their
        ' negative rows when the reversal date falls in the period.
        glbSQL = glbSQL & "         FROM Movimento WHERE Movimento.InTipoMovimento = 'I') as Movto "

        glbSQL = glbSQL & " WHERE "
        ' Only ingresses whose effective date is in the period, both bounds included by BETWEEN,
        ' are written.
        glbSQL = glbSQL & " Movto.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND "
        glbSQL = glbSQL & "                           " & supRetornaDataSQL(glfDtFim)

        ' The item's latest MovimentoInContabil row up to glfDtFim (latest date, then highest key)
        ' must be accounted. An item whose newest row before the end is not True is left out, even
        ' if an earlier row was True.
        glbSQL = glbSQL & " AND (SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = "
        glbSQL = glbSQL & "             (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                     MovimentoInContabil.CdItem = Movto.cdItem AND "
        glbSQL = glbSQL & "                     MovimentoInContabil.DtMovimento = "
        glbSQL = glbSQL & "                     (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                             MovimentoInContabil.CdItem = Movto.cdItem AND "
        glbSQL = glbSQL & "                             MovimentoInContabil.DtMovimento <= " & supRetornaDataSQL(glfDtFim) & "))"
        glbSQL = glbSQL & "      ) = " & True

        glbSQL = glbSQL & " AND "

        ' Both alternatives require that the item is not marked InEmProcessoAquisicaoConstrucao =
        ' -1. The first also admits items with an operation-1 acquisition history whose definitive
        ' ingress is on or before glfDtFim.
        glbSQL = glbSQL & "("
        glbSQL = glbSQL & "("
        glbSQL = glbSQL & "( SELECT COUNT(*) FROM ITEM WHERE"
        glbSQL = glbSQL & "         ITEM.CDITEM = MOVTO.CDITEM AND"
        glbSQL = glbSQL & "         ITEM.InEmProcessoAquisicaoConstrucao = -1) = 0  AND"
        glbSQL = glbSQL & "( SELECT COUNT (*) FROM HistoricoItemProcessoAquisicao WHERE"
        glbSQL = glbSQL & "         HistoricoItemProcessoAquisicao.CdItem = MOVTO.cdItem AND"
        glbSQL = glbSQL & "         HistoricoItemProcessoAquisicao.CdTpOperacao = 1 AND"
        glbSQL = glbSQL & "         HistoricoItemProcessoAquisicao.DtIngressoDefinitivo <= " & supRetornaDataSQL(glfDtFim) & " ) > 0 )"
        ' The second alternative admits items with no operation-1 history at all. Example: an
        ' unflagged item whose only operation-1 row has DtIngressoDefinitivo after glfDtFim fails
        ' the first test (count 0) and the second (count 1), so it is excluded. An item with no
        ' Item row passes the count = 0 tests.
        glbSQL = glbSQL & "or"
        glbSQL = glbSQL & "(( SELECT COUNT(*) FROM ITEM WHERE"
        glbSQL = glbSQL & "         ITEM.CDITEM = MOVTO.CDITEM AND"
        glbSQL = glbSQL & "         Item.InEmProcessoAquisicaoConstrucao = -1) = 0 AND"
        glbSQL = glbSQL & "      ( SELECT COUNT (*) FROM HistoricoItemProcessoAquisicao WHERE"
        glbSQL = glbSQL & "            HistoricoItemProcessoAquisicao.CdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "            historicoitemprocessoaquisicao.cdtpoperacao = 1) = 0 ) )"

        ' The next statement is built and run only when Not applied to supCreateRecordset's result
        ' gives 0, which happens when the call returns True. The same test guards each later step.
        If (Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma)) = 0 Then

            ' Second statement: reversals of regular ingress movements whose DtEstorno is in the
            ' period, written as negative ingress rows.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & "SELECT Movimento.cdItem "
            glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE MovimentoClassificacao.ChMovimento = "
            glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
            glbSQL = glbSQL & "                 MovimentoClassificacao.cdItem = Movimento.CdItem AND "
            glbSQL = glbSQL & "                 MovimentoClassificacao.DtMovimento = "
            glbSQL = glbSQL & "                 (SELECT MAX(DtMovimento) FROM MovimentoClassificacao WHERE "
            glbSQL = glbSQL & "                         MovimentoClassificacao.cdItem = Movimento.CdItem AND "
            ' Class and location are resolved as of the reversal date DtEstorno, not the movement
            ' date, using the same latest-date-then-highest-key rule.
            glbSQL = glbSQL & "                         MovimentoClassificacao.dtMovimento <= Movimento.DtEstorno)) "
            glbSQL = glbSQL & ") as CdClasseReduzido "
            ' The alias M keeps these lookups apart from the outer Movimento row they are
            ' correlated with.
            glbSQL = glbSQL & ",(SELECT M.CdLocalAtual FROM Movimento M WHERE M.ChMovimento = "
            glbSQL = glbSQL & "         (SELECT MAX(M.ChMovimento) FROM Movimento M WHERE "
            glbSQL = glbSQL & "                 M.CdItem = Movimento.CdItem AND "
            glbSQL = glbSQL & "                 M.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                 M.DtMovimento = "
            glbSQL = glbSQL & "                (SELECT MAX(M.DtMovimento) FROM Movimento M WHERE M.cdItem = Movimento.CdItem AND "
            glbSQL = glbSQL & "                        M.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                        M.dtMovimento <= Movimento.DtEstorno )) "
            glbSQL = glbSQL & " ) as CdLocalReduzido "
            ' The row keeps the original movement date, even though the filter selects by
            ' DtEstorno.
            glbSQL = glbSQL & ",Movimento.dtMovimento "
            ' Negating the value offsets the earlier ingress. Example: VlAReavaliar 1500 is
            ' written as VlIngresso -1500.
            glbSQL = glbSQL & ",(VlAReavaliar * -1) as VlIngresso "
            glbSQL = glbSQL & ",0 as VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 as VlItem "
            glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
            ' Unlike the first statement, no classification movement key is carried; the column is
            ' 0.
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            glbSQL = glbSQL & "," & 1 & " as TpOperacao "
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "
            glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
            glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "

            glbSQL = glbSQL & " FROM "
            ' The inner join drops movements with no matching Item row and lets the construction
            ' flag be tested directly on Item.
            glbSQL = glbSQL & "Movimento INNER JOIN ITEM ON "
            glbSQL = glbSQL & "Movimento.cdItem = Item.cdItem"

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "Movimento.InTipoMovimento = 'I' AND "
            ' Only movements marked as reversed, with the reversal date in the period, are taken.
            ' Items flagged as in acquisition or construction are excluded.
            glbSQL = glbSQL & "Movimento.DtEstorno between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
            glbSQL = glbSQL & " AND Movimento.InEstorno = " & True
            glbSQL = glbSQL & " AND ITEM.InEmProcessoAquisicaoConstrucao = " & False

            ' The item's latest MovimentoInContabil row up to the reversal date must be accounted.
            ' The InTipoMovimento test inside refers to the outer row and repeats the outer
            ' filter, so it does not narrow the lookup.
            glbSQL = glbSQL & " AND (SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = "
            glbSQL = glbSQL & "             (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                     MovimentoInContabil.CdItem = Movimento.cdItem AND "
            glbSQL = glbSQL & "                     Movimento.InTipoMovimento = 'I' AND "
            glbSQL = glbSQL & "                     MovimentoInContabil.DtMovimento = "
            glbSQL = glbSQL & "                     (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                             MovimentoInContabil.CdItem = Movimento.cdItem AND "
            glbSQL = glbSQL & "                             Movimento.InTipoMovimento = 'I' AND "
            glbSQL = glbSQL & "                             MovimentoInContabil.DtMovimento <= Movimento.DtEstorno))"
            glbSQL = glbSQL & ") = " & True

            If (Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma)) = 0 Then

                ' Third statement: ingresses of comodato items. Each accounted MovimentoInContabil
                ' row dated in the period gives one row, so two such rows for one item give two
                ' ingress rows.
                glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
                glbSQL = glbSQL & "SELECT MovimentoInContabil.CdItem"
                glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE MovimentoClassificacao.ChMovimento = "
                glbSQL = glbSQL & "        (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
                glbSQL = glbSQL & "                MovimentoClassificacao.cdItem = MovimentoInContabil.CdItem AND "
                ' Only classification rows with InMovimentoAlteracao False count here, so rows
                ' flagged as alterations never set the class of a comodato ingress.
                glbSQL = glbSQL & "                MovimentoClassificacao.InMovimentoAlteracao = " & False & " AND "
                glbSQL = glbSQL & "                MovimentoClassificacao.DtMovimento = "
                glbSQL = glbSQL & "                (SELECT MAX(DtMovimento) FROM MovimentoClassificacao WHERE "
                glbSQL = glbSQL & "                        MovimentoClassificacao.cdItem = MovimentoInContabil.CdItem AND "
                glbSQL = glbSQL & "                        MovimentoClassificacao.InMovimentoAlteracao = " & False & " AND "
                glbSQL = glbSQL & "                        MovimentoClassificacao.dtMovimento <= MovimentoInContabil.DtMovimento))"
                glbSQL = glbSQL & ") as CdClasseReduzido"
                ' Location comes from the latest MovimentoComodato row of type 'I' or 'T' on or
                ' before the accounting row's date.
                glbSQL = glbSQL & ",(SELECT CdLocalAtual FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento = "
                glbSQL = glbSQL & "        (SELECT MAX(ChMovimento) FROM MovimentoComodato WHERE "
                glbSQL = glbSQL & "                MovimentoComodato.CdItem = MovimentoInContabil.CdItem AND "
                glbSQL = glbSQL & "                MovimentoComodato.InTipoMovimento IN ('I','T') AND "
                glbSQL = glbSQL & "                MovimentoComodato.DtMovimento = "
                glbSQL = glbSQL & "               (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE "
                glbSQL = glbSQL & "                       MovimentoComodato.cdItem = MovimentoInContabil.CdItem AND "
                glbSQL = glbSQL & "                       MovimentoComodato.InTipoMovimento IN ('I','T') AND "
                glbSQL = glbSQL & "                       MovimentoComodato.dtMovimento <= MovimentoInContabil.DtMovimento))"
                glbSQL = glbSQL & ") as CdLocalReduzido"
                glbSQL = glbSQL & ",MovimentoInContabil.DtMovimento"
                ' The value is VlAReavaliar from the latest MovimentoComodato ingress up to the
                ' accounting row's date. With no such ingress, VlIngresso is NULL.
                glbSQL = glbSQL & ",(SELECT VlAReavaliar FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento = "
                glbSQL = glbSQL & "        (SELECT MAX(ChMovimento) FROM MovimentoComodato WHERE MovimentoComodato.cdItem = MovimentoInContabil.CdItem AND "
                glbSQL = glbSQL & "                MovimentoComodato.InTipoMovimento = 'I' AND "
                glbSQL = glbSQL & "                MovimentoComodato.DtMovimento = "
                glbSQL = glbSQL & "               (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE MovimentoComodato.cdItem = MovimentoInContabil.CdItem AND "
                glbSQL = glbSQL & "                       MovimentoComodato.dtMovimento <= MovimentoInContabil.DtMovimento AND "
                glbSQL = glbSQL & "                       MovimentoComodato.InTipoMovimento = 'I'))"
                glbSQL = glbSQL & ") as VlIngresso"
                glbSQL = glbSQL & ",0 as VLBaixa "
                glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
                glbSQL = glbSQL & ",0 as VlDepreciacao "
                glbSQL = glbSQL & ",0 as VlItem "
                glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
                glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
                glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
                glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
                glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
                glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
                glbSQL = glbSQL & "," & 1 & " as TpOperacao"
                glbSQL = glbSQL & ",-1 as CdUG "
                glbSQL = glbSQL & ",0 as CdTpBaixa "
                ' CdTpIngresso 3 marks these comodato ingress rows; the other three statements
                ' write 0.
                glbSQL = glbSQL & "," & 3 & " as CdTpIngresso "
                glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
                glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "

                glbSQL = glbSQL & " FROM "
                ' The join to ItemComodato limits this step to comodato items, and each accounting
                ' row is taken as it is, not through a latest-row lookup.
                glbSQL = glbSQL & "MovimentoInContabil INNER JOIN ItemComodato ON MovimentoInContabil.CdItem = ItemComodato.CDItem"

                glbSQL = glbSQL & " WHERE "
                ' Both the date window and the accounted flag are tested on the
                ' MovimentoInContabil row itself.
                glbSQL = glbSQL & "MovimentoInContabil.DtMovimento between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
                glbSQL = glbSQL & " and MovimentoInContabil.InContabil= " & True

                If (Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma)) = 0 Then

                    ' Fourth statement: reversed comodato ingresses, negated as in the second
                    ' statement. Class and location are resolved as of DtEstorno from
                    ' MovimentoClassificacao and MovimentoComodato, and no construction flag is
                    ' tested.
                    glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
                    glbSQL = glbSQL & "SELECT MovimentoComodato.cdItem"
                    glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE MovimentoClassificacao.ChMovimento = "
                    glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE MovimentoClassificacao.cdItem = MovimentoComodato.CdItem AND "
                    glbSQL = glbSQL & "                 MovimentoClassificacao.DtMovimento = "
                    glbSQL = glbSQL & "                 (SELECT MAX(DtMovimento) FROM MovimentoClassificacao WHERE MovimentoClassificacao.cdItem = MovimentoComodato.CdItem AND "
                    glbSQL = glbSQL & "                         MovimentoClassificacao.dtMovimento <= MovimentoComodato.DtEstorno))"
                    glbSQL = glbSQL & ") as CdClasseReduzido"
                    ' The alias MC keeps the location lookups apart from the outer
                    ' MovimentoComodato row.
                    glbSQL = glbSQL & ",(SELECT MC.CdLocalAtual FROM MovimentoComodato MC WHERE MC.ChMovimento = "
                    glbSQL = glbSQL & "        (SELECT MAX(MC.ChMovimento) FROM MovimentoComodato MC WHERE MC.CdItem = MovimentoComodato.CdItem AND "
                    glbSQL = glbSQL & "                MC.InTipoMovimento  IN ('I','T') AND "
                    glbSQL = glbSQL & "                MC.DtMovimento = (SELECT MAX(MC.DtMovimento) FROM MovimentoComodato MC WHERE "
                    glbSQL = glbSQL & "                                         MC.cdItem = MovimentoComodato.CdItem AND "
                    glbSQL = glbSQL & "                                         MC.InTipoMovimento IN ('I','T') AND "
                    glbSQL = glbSQL & "                                         MC.dtMovimento <= MovimentoComodato.DtEstorno )) "
                    glbSQL = glbSQL & ") as CdLocalReduzido "
                    glbSQL = glbSQL & ",MovimentoComodato.dtMovimento "
                    ' Same sign flip as for regular reversals, offsetting the comodato ingress
                    ' value.
                    glbSQL = glbSQL & ",(VlAReavaliar * -1) as VlIngresso "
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
                    glbSQL = glbSQL & "," & 1 & " as TpOperacao "
                    glbSQL = glbSQL & ",-1 as CdUG "
                    glbSQL = glbSQL & ",0 as CdTpBaixa "
                    glbSQL = glbSQL & ",0 as CdTpIngresso "
                    glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
                    glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "

                    glbSQL = glbSQL & " FROM "
                    glbSQL = glbSQL & "MovimentoComodato INNER JOIN ItemComodato ON MovimentoComodato.cdItem = ItemComodato.cdItem "

                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "MovimentoComodato.InTipoMovimento = 'I' AND "
                    glbSQL = glbSQL & "MovimentoComodato.DtEstorno between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
                    ' Only reversed ingress movements whose reversal date is in the period are
                    ' taken.
                    glbSQL = glbSQL & " AND MovimentoComodato.InEstorno = " & True
                    ' As with regular reversals, the item's latest MovimentoInContabil row up to
                    ' DtEstorno must be accounted. The InTipoMovimento test inside repeats the
                    ' outer filter.
                    glbSQL = glbSQL & " AND (SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = "
                    glbSQL = glbSQL & "             (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE MovimentoInContabil.CdItem = MovimentoComodato.cdItem AND "
                    glbSQL = glbSQL & "                     MovimentoComodato.InTipoMovimento = 'I' AND "
                    glbSQL = glbSQL & "                     MovimentoInContabil.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
                    glbSQL = glbSQL & "                                                               MovimentoInContabil.CdItem = MovimentoComodato.cdItem AND "
                    glbSQL = glbSQL & "                                                               MovimentoComodato.InTipoMovimento = 'I' AND "
                    glbSQL = glbSQL & "                                                               MovimentoInContabil.DtMovimento <= MovimentoComodato.DtEstorno)) "
                    glbSQL = glbSQL & ") = " & True

                    If (Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma)) = 0 Then
                        ' Reached only after all four inserts succeed; every other path leaves the
                        ' result False.
                        FunInsereRegistrosIngresso = True
                    End If
                End If
            End If
        End If
    End Function

End Module
