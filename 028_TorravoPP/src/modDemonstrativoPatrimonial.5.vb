' Builds the rows for the acquisition or construction process column of the asset statement,
' inserting them into the temporary table named by glfNmTabelaTMP through three INSERT ... SELECT
' statements. Each statement is assembled in the shared glbSQL string and run through
' supCreateRecordset. The first statement adds the value of items that are still in process at
' glfDtFim, the second adds complementary values, and the third adds negative values for
' write-offs. Every row gets TpOperacao 6 and zeros in the other value columns. The function stops
' at the first statement that fails and returns False.
Imports SULibrary.modSULIB
Imports VBLibrary.modVBLIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUMsg
Imports SULibrary.modMensagem

Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' Returns True only when all three inserts succeed. Rows already inserted by an earlier
    ''' statement are left in the temporary table when a later one fails, because nothing here
    ''' removes them.
    ''' </summary>
    Private Function FunInsereRegistrosProcessoAquisicao() As Boolean

        ' Starts as False, so each Exit Function below reports failure without needing an explicit
        ' assignment.
        FunInsereRegistrosProcessoAquisicao = False

        ' Assigning with = instead of & throws away whatever glbSQL held from earlier use. The
        ' INSERT gives no column list, so the SELECT columns fill the temporary table by position.
        ' The order of columns must stay the same in all three statements.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT Movto.CdItem "
        ' The class is read as of the row's DtMovimento. The query takes the latest
        ' MovimentoClassificacao date on or before that date, then the highest ChMovimento on that
        ' date. For example, classification rows dated 01/03 (keys 10 and 12) and 01/05 (key 15),
        ' with DtMovimento 01/04, resolve to key 12. If the item has no classification on or
        ' before the date, the column is null.
        glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE MovimentoClassificacao.ChMovimento = "
        glbSQL = glbSQL & "        (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                MovimentoClassificacao.cdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "                MovimentoClassificacao.DtMovimento = "
        glbSQL = glbSQL & "                (SELECT MAX(DtMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                        MovimentoClassificacao.cdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "                        MovimentoClassificacao.dtMovimento <= Movto.DtMovimento )) "
        glbSQL = glbSQL & ") as CdClasseReduzido "
        ' The location uses the same latest-date, then highest-key rule. It only considers
        ' movements of type 'I' or 'T', so later movements of other types do not change the
        ' location reported.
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
        ' This function fills only VlProcessoAquisicao. The other value columns are zero so that
        ' the rows can be added to rows of other operation types in the same table without
        ' changing their totals.
        glbSQL = glbSQL & ",0 as VlIngresso "
        glbSQL = glbSQL & ",0 as VLBaixa "
        glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
        glbSQL = glbSQL & ",0 as VlDepreciacao "
        glbSQL = glbSQL & ",0 as VlItem "
        glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
        glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
        glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
        glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
        ' The value is VlAReavaliar taken from the item's latest type 'I' movement on or before
        ' DtMovimento. It is null when the item has no such movement by that date.
        glbSQL = glbSQL & ",(SELECT VlAReavaliar FROM Movimento WHERE Movimento.ChMovimento = "
        glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM Movimento WHERE "
        glbSQL = glbSQL & "                 Movimento.cdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "                 Movimento.InTipoMovimento = 'I' AND "
        glbSQL = glbSQL & "                 Movimento.DtMovimento = "
        glbSQL = glbSQL & "                 (SELECT MAX(DtMovimento) FROM Movimento WHERE "
        glbSQL = glbSQL & "                         Movimento.cdItem = Movto.CdItem AND "
        glbSQL = glbSQL & "                         Movimento.dtMovimento <= Movto.DtMovimento AND "
        glbSQL = glbSQL & "                         Movimento.InTipoMovimento = 'I')) "
        glbSQL = glbSQL & " ) as VlProcessoAquisicao "
        glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
        ' TpOperacao 6 marks every row inserted by this function, in all three statements. CdUG is
        ' -1 and both type codes are 0 in each row.
        glbSQL = glbSQL & "," & 6 & " as TpOperacao "
        glbSQL = glbSQL & ",-1 as CdUG "
        glbSQL = glbSQL & ",0 as CdTpBaixa "
        glbSQL = glbSQL & ",0 as CdTpIngresso "
        glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & " FROM "
        ' Both branches of the derived table set DtMovimento to glfDtFim. As a result, class,
        ' location, value and accounting status are all judged as of the end of the period.
        glbSQL = glbSQL & "(SELECT Item.CdItem, "
        glbSQL = glbSQL & "        " & supRetornaDataSQL(glfDtFim) & " as DtMovimento "
        glbSQL = glbSQL & "        FROM "
        ' The first branch takes items still flagged as in process that have no
        ' HistoricoItemProcessoAquisicao record of operation 1.
        glbSQL = glbSQL & "        Item WHERE Item.InEmProcessoAquisicaoConstrucao = " & True & " AND "
        glbSQL = glbSQL & "        (Select Count(*) from HistoricoItemProcessoAquisicao Where "
        glbSQL = glbSQL & "                HistoricoItemProcessoAquisicao.CdItem = Item.CdITEM AND "
        glbSQL = glbSQL & "                HistoricoItemProcessoAquisicao.CdTpOperacao = " & 1 & ") = 0"
        ' UNION removes duplicate rows. The two branches require opposite flag values, so they
        ' cannot produce the same row as each other.
        glbSQL = glbSQL & " Union "
        glbSQL = glbSQL & " SELECT ITEM.cdItem, "
        glbSQL = glbSQL & "        " & supRetornaDataSQL(glfDtFim) & " as DtMovimento "
        glbSQL = glbSQL & "        FROM"
        ' The second branch takes items no longer flagged as in process whose operation 1 history
        ' has dtIngressoDefinitivo after glfDtFim. These items were still in process at the end of
        ' the period. An item whose definitive entry falls on or before glfDtFim is left out.
        glbSQL = glbSQL & "        Item WHERE Item.InEmProcessoAquisicaoConstrucao = " & False & " AND "
        glbSQL = glbSQL & "        (SELECT Count(*) from HistoricoItemProcessoAquisicao Where "
        glbSQL = glbSQL & "                HistoricoItemProcessoAquisicao.CdItem = Item.CdItem AND "
        glbSQL = glbSQL & "                HistoricoItemProcessoAquisicao.CdTpOperacao = " & 1 & " AND "
        glbSQL = glbSQL & "                HistoricoItemProcessoAquisicao.dtIngressoDefinitivo > " & supRetornaDataSQL(glfDtFim) & ") > 0 "
        glbSQL = glbSQL & ") as MOVTO "
        glbSQL = glbSQL & " WHERE "
        ' Keeps only items whose latest MovimentoInContabil record on or before DtMovimento,
        ' picked by latest date and then highest key, equals True. An item with no such record
        ' gives null here and is therefore left out.
        glbSQL = glbSQL & "(SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = "
        glbSQL = glbSQL & "        (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                MovimentoInContabil.CdItem = MOVTO.cdItem AND "
        glbSQL = glbSQL & "                MovimentoInContabil.DtMovimento = "
        glbSQL = glbSQL & "               (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                       MovimentoInContabil.CdItem = MOVTO.cdItem AND "
        glbSQL = glbSQL & "                       MovimentoInContabil.DtMovimento <= MOVTO.DtMovimento))) = " & True
        ' Any return value other than -1 is treated as failure. The function then stops before
        ' running the next statement.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) <> -1 Then
            Exit Function
        End If

        '----------
        '-Seleciona os itens que tiveram um complemento de valor
        '----------
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        ' The second statement adds the complementary values recorded in MovimentoVlComplementar.
        ' It resolves class, location and accounting status as of glfDtFim, using the same
        ' latest-date, then highest-key rule as the first statement.
        glbSQL = glbSQL & "SELECT MovtoComplementar.CdItem "
        glbSQL = glbSQL & "  ,(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE  "
        glbSQL = glbSQL & "           MovimentoClassificacao.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                                                        MovimentoClassificacao.CdItem = MovtoComplementar.CdItem AND "
        glbSQL = glbSQL & "                                                        MovimentoClassificacao.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                                                                                                     MovimentoClassificacao.CdItem = MovtoComplementar.CdItem AND "
        glbSQL = glbSQL & "                                                                                                     MovimentoClassificacao.DtMovimento <= MovtoComplementar.DtMovimento)) "
        glbSQL = glbSQL & "   ) as CdClasseReduzido "
        glbSQL = glbSQL & " ,(SELECT CdLocalAtual FROM Movimento WHERE "
        glbSQL = glbSQL & "          Movimento.ChMovimento = (SELECT MAX(ChMovimento) FROM Movimento WHERE "
        glbSQL = glbSQL & "                                          MOVIMENTO.CdItem = MovtoComplementar.CdItem AND "
        glbSQL = glbSQL & "                                          Movimento.InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "                                          Movimento.DtMovimento = (SELECT MAX(DtMovimento) FROM Movimento WHERE "
        glbSQL = glbSQL & "                                                                          MOVIMENTO.cdItem = MovtoComplementar.CdItem AND "
        glbSQL = glbSQL & "                                                                          Movimento.inTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "                                                                          MOVIMENTO.dtMovimento <= MovtoComplementar.DtMovimento)) "
        glbSQL = glbSQL & "  ) as CdLocalReduzido "
        glbSQL = glbSQL & ",MovtoComplementar.DtMovimento "
        glbSQL = glbSQL & ",0 as VlIngresso "
        glbSQL = glbSQL & ",0 as VlBaixa "
        glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
        glbSQL = glbSQL & ",0 as VlDepreciacao "
        glbSQL = glbSQL & ",0 as VlItem "
        glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
        glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
        glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
        glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
        ' Each row carries its own VlComplementar, so one item can contribute several rows in
        ' addition to the row from the first statement.
        glbSQL = glbSQL & ",MovtoComplementar.VlComplementar as VlProcessoAquisicao "
        glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & "," & 6 & " as TpOperacao "
        glbSQL = glbSQL & ",-1 as CdUG "
        glbSQL = glbSQL & ",0 as CdTpBaixa "
        glbSQL = glbSQL & ",0 as CdTpIngresso "
        glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & " FROM "
        ' DtEstorno is carried through the derived table only so that the outer WHERE can filter
        ' on it.
        glbSQL = glbSQL & " (Select MovimentoVlComplementar.CdItem "
        glbSQL = glbSQL & "         ," & supRetornaDataSQL(glfDtFim) & " as DtMovimento "
        glbSQL = glbSQL & "         ,MovimentoVlComplementar.VlComplementar "
        glbSQL = glbSQL & "         ,MovimentoVlComplementar.DtEstorno "
        glbSQL = glbSQL & "         FROM MovimentoVlComplementar Where "
        ' The first branch takes complements flagged -1 that have no operation 7 history tied to
        ' the same ChMovimento. The match is made per movement, not per item.
        glbSQL = glbSQL & "         MovimentoVlComplementar.InEmProcessoAquisicaoConstrucao = -1 and "
        glbSQL = glbSQL & "         (Select COUNT(*) from HistoricoItemProcessoAquisicao Where "
        glbSQL = glbSQL & "                 HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem and"
        glbSQL = glbSQL & "                 HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " and "
        glbSQL = glbSQL & "                 HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento) = 0"
        ' UNION also removes duplicates within one branch. For example, two complements of 100 for
        ' the same item, both with a null DtEstorno, collapse into a single row of 100.
        glbSQL = glbSQL & "  Union "
        glbSQL = glbSQL & "  Select MovimentoVlComplementar.CdItem "
        glbSQL = glbSQL & "         ," & supRetornaDataSQL(glfDtFim) & " as DtMovimento "
        glbSQL = glbSQL & "         ,MovimentoVlComplementar.VlComplementar "
        glbSQL = glbSQL & "         ,MovimentoVlComplementar.DtEstorno"
        glbSQL = glbSQL & "         FROM MovimentoVlComplementar Where "
        ' The second branch takes complements flagged 0 whose operation 7 history for the same
        ' movement has dtIngressoDefinitivo after glfDtFim. These complements were still in
        ' process at the end of the period.
        glbSQL = glbSQL & "         MovimentoVlComplementar.InEmProcessoAquisicaoConstrucao = 0 and "
        glbSQL = glbSQL & "         (Select COUNT(*) from HistoricoItemProcessoAquisicao Where "
        glbSQL = glbSQL & "                 HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem and "
        glbSQL = glbSQL & "                 HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " and "
        glbSQL = glbSQL & "                 HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento and "
        glbSQL = glbSQL & "                 HistoricoItemProcessoAquisicao.dtIngressoDefinitivo > " & supRetornaDataSQL(glfDtFim) & ") > 0) as MovtoComplementar"
        glbSQL = glbSQL & " WHERE "
        ' A complement counts only if it was never reversed, or was reversed after glfDtFim. For
        ' example, with glfDtFim 31/12, a reversal dated 15/01 of the next year still counts,
        ' while one dated 10/12 does not.
        glbSQL = glbSQL & " (MovtoComplementar.DtEstorno is null or MovtoComplementar.DtEstorno > " & supRetornaDataSQL(glfDtFim) & ") and "
        glbSQL = glbSQL & " (SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = "
        glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                 MovimentoInContabil.CdItem = MovtoComplementar.cdItem AND "
        glbSQL = glbSQL & "                 MovimentoInContabil.DtMovimento = "
        glbSQL = glbSQL & "                (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                        MovimentoInContabil.CdItem = MovtoComplementar.cdItem AND "
        glbSQL = glbSQL & "                        MovimentoInContabil.DtMovimento <= MovtoComplementar.DtMovimento))) = " & True
        ' Same failure rule as the first statement. On failure, the rows from the first statement
        ' stay in the temporary table.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) <> -1 Then
            Exit Function
        End If


        '---------
        '-Parte referente a bens baixados que tiveram registrado indevidamente
        'valor de processo de aquisicao e foi feito o estorno na breve 
        '---------
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        ' The third statement subtracts values for items that are still flagged as in process but
        ' have a write-off movement. It takes each write-off's VlAReavaliar and negates it.
        glbSQL = glbSQL & "SELECT MOVTO.CdItem "
        glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE  "
        glbSQL = glbSQL & "         MovimentoClassificacao.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                                                      MovimentoClassificacao.CdItem = MOVTO.CdItem AND "
        glbSQL = glbSQL & "                                                      MovimentoClassificacao.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                                                                                                   MovimentoClassificacao.CdItem = MOVTO.CdItem AND "
        glbSQL = glbSQL & "                                                                                                   MovimentoClassificacao.DtMovimento <= MOVTO.DtMovimento)) "
        glbSQL = glbSQL & " ) as CdClasseReduzido "
        ' Alias M is reused at each nesting level, so each unqualified M reference binds to the
        ' innermost query that declares it. Here DtMovimento is the movement's own date, not
        ' glfDtFim, so the location is the one in effect on the write-off date.
        glbSQL = glbSQL & ",(SELECT M.CdLocalAtual FROM Movimento M WHERE M.ChMovimento = (SELECT MAX(M.ChMovimento) FROM Movimento M WHERE "
        glbSQL = glbSQL & "         M.CdItem = MOVTO.CdItem AND "
        glbSQL = glbSQL & "         M.InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "         M.DtMovimento = (SELECT MAX(M.DtMovimento) FROM Movimento M WHERE M.CdItem = MOVTO.CdItem AND "
        glbSQL = glbSQL & "                                 M.InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "                                 M.DtMovimento <= MOVTO.DtMovimento)) "
        glbSQL = glbSQL & " ) as CdLocalReduzido "
        glbSQL = glbSQL & ",MOVTO.DtMovimento "
        glbSQL = glbSQL & ",0 as VlIngresso "
        glbSQL = glbSQL & ",0 AS VlBaixa "
        glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
        glbSQL = glbSQL & ",0 as VlDepreciacao "
        glbSQL = glbSQL & ",0 AS VlItem "
        glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
        glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
        glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
        glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
        ' The value is negated. For example, a write-off with VlAReavaliar 500 inserts -500, which
        ' offsets a matching positive value in the column.
        glbSQL = glbSQL & ",(MOVTO.VlAReavaliar * -1) as VlProcessoAquisicao "
        glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & "," & 6 & " as TpOperacao "
        glbSQL = glbSQL & ",-1 as cdUG "
        glbSQL = glbSQL & ",0 as cdTpBaixa "
        glbSQL = glbSQL & ",0 as cdTpIngresso "
        glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "
        ' For each movement M1, the inner MAX over dates no later than M1's date is M1's own date.
        ' M1 is therefore kept only when it has the highest ChMovimento on its date. A write-off
        ' that is not the last movement of its day is not picked up.
        glbSQL = glbSQL & " FROM (SELECT INTIPOMOVIMENTO,DTMOVIMENTO,CDITEM, VLAREAVALIAR, INESTORNO "
        glbSQL = glbSQL & "       FROM MOVIMENTO M1 "
        glbSQL = glbSQL & "       WHERE M1.ChMovimento = (SELECT MAX(M2.CHMOVIMENTO) "
        glbSQL = glbSQL & "                               FROM MOVIMENTO M2 WHERE M2.cdItem = M1.cdItem "
        glbSQL = glbSQL & "                               AND M2.dtmovimento = (SELECT MAX(M3.dtMovimento) "
        glbSQL = glbSQL & "                                                     FROM MOVIMENTO M3 "
        glbSQL = glbSQL & "                                                     WHERE M3.cdItem = M1.cdItem "
        glbSQL = glbSQL & "                                                     AND M3.dtMovimento <= M1.dtMovimento)))AS MOVTO "
        glbSQL = glbSQL & " ,Item "
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & "MOVTO.CdItem = Item.CdItem and "
        ' The item must still be flagged as in process, and the movement must be dated on or
        ' before glfDtFim.
        glbSQL = glbSQL & "Item.InEmProcessoAquisicaoConstrucao = " & True & " AND "
        glbSQL = glbSQL & "MOVTO.DtMovimento <= " & supRetornaDataSQL(glfDtFim) & " AND "
        ' Only write-off movements ('B') that are not marked as reversed count.
        glbSQL = glbSQL & "MOVTO.InTipoMovimento = 'B' AND "
        glbSQL = glbSQL & "MOVTO.InEstorno = 0 AND "
        ' Same accounting check as the other statements, but evaluated as of the write-off date
        ' rather than glfDtFim.
        glbSQL = glbSQL & "(SELECT InContabil FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "        MovimentoInContabil.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                                                  MovimentoInContabil.CdItem = MOVTO.CdItem AND "
        glbSQL = glbSQL & "                                                  MovimentoInContabil.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                                                                                            MovimentoInContabil.CdItem = MOVTO.CdItem AND "
        glbSQL = glbSQL & "                                                                                            MovimentoInContabil.DtMovimento <= MOVTO.DtMovimento)) "
        glbSQL = glbSQL & "     ) = " & True
        ' Same failure rule. Rows from the first two statements remain in the temporary table when
        ' this statement fails.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) <> -1 Then
            Exit Function
        End If

        ' This line is reached only after all three inserts have been accepted.
        Return True

    End Function

End Module
