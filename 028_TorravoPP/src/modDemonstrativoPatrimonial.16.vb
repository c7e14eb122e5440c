' Fills the temporary table named by glfNmTabelaTMP with depreciation rows for the period from
' glfDtInicio to glfDtFim. It runs four INSERT ... SELECT statements, one after another, through
' supCreateRecordset, reusing the shared glbSQL string for each. Two statements take depreciations
' dated in the period, one for Item and one for ItemComodato. The other two take depreciations
' reversed in the period, for the same two tables, with the value negated. Every row gets the
' item's class and location as they stood on the relevant date, and all four statements must yield
' the same 21 columns in the same order.
Imports SULibrary

Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' Returns True only after all four inserts succeed. The first failing call leaves through Exit
    ''' Function without assigning a result, so the function returns the Boolean default, False.
    ''' Inserts that already ran stay in the table, because nothing here undoes them. The INSERT has
    ''' no column list, so the temporary table's columns must match this SELECT's column order by
    ''' position.
    ''' </summary>
    Private Function FunInsereRegistrosDepreciacao() As Boolean

        ' Depreciation movements of items present in Item, dated inside the period.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT MovimentoDepreciacao.CdItem "
        ' Class as of the depreciation. The innermost query finds the latest date of a
        ' non-reversed classification movement that is linked to a SequenciaOperacao row of type
        ' 5, dated on or before the depreciation, and sequenced before it. Among the non-reversed
        ' classifications on that date, the highest ChMovimento is chosen. If none qualifies, MAX
        ' yields NULL and the column is NULL.
        glbSQL = glbSQL & " ,(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE  "
        glbSQL = glbSQL & "     MovimentoClassificacao.ChMovimento = "
        glbSQL = glbSQL & "     (SELECT MAX(ChMovimento) FROM MovimentoClassificacao "
        glbSQL = glbSQL & "     WHERE MovimentoClassificacao.CdItem = MovimentoDepreciacao.CdItem "
        ' The Boolean is joined to the SQL through VB's string conversion of False, so the text
        ' the database receives depends on that conversion.
        glbSQL = glbSQL & "     AND MovimentoClassificacao.InEstorno = " & False
        glbSQL = glbSQL & "     AND MovimentoClassificacao.DtMovimento = "
        glbSQL = glbSQL & "      (SELECT MAX(DtMovimento) FROM MovimentoClassificacao Inner Join SequenciaOperacao ON "
        glbSQL = glbSQL & "              MovimentoClassificacao.CdItem = SequenciaOperacao.CdItem AND "
        glbSQL = glbSQL & "              SequenciaOperacao.CdTpOperacao = " & 5 & " AND "
        glbSQL = glbSQL & "              MovimentoClassificacao.ChMovimento = SequenciaOperacao.ChMovimento "
        glbSQL = glbSQL & "      WHERE MovimentoClassificacao.CdItem = MovimentoDepreciacao.CdItem "
        glbSQL = glbSQL & "      And MovimentoClassificacao.InEstorno = " & False
        glbSQL = glbSQL & "      And MovimentoClassificacao.DtMovimento <= MovimentoDepreciacao.DtMovimento "
        ' This breaks ties on the same day. For example, a reclassification dated the same day as
        ' the depreciation but with SqOperacao 7, against the depreciation's 5, is excluded, so
        ' the earlier class is kept.
        glbSQL = glbSQL & "      And SequenciaOperacao.SqOperacao < SqOperacao_MovimentoDepreciacao.SqOperacao)) "
        glbSQL = glbSQL & "    ) AS CdClasseReduzido "
        ' Location is the CdLocalAtual of the latest Movimento of kind 'I' or 'T' on or before the
        ' depreciation date, with the highest ChMovimento winning when several share that date.
        ' Unlike the class lookup, no operation sequence is compared here.
        glbSQL = glbSQL & " ,(SELECT CdLocalAtual FROM Movimento WHERE Movimento.ChMovimento = "
        glbSQL = glbSQL & "  (SELECT MAX(ChMovimento) FROM Movimento "
        glbSQL = glbSQL & "    WHERE Movimento.CdItem = MovimentoDepreciacao.CdItem "
        glbSQL = glbSQL & "      AND Movimento.InTipoMovimento  IN ('I','T') "
        glbSQL = glbSQL & "      AND Movimento.DtMovimento = "
        glbSQL = glbSQL & "         (SELECT MAX(DtMovimento) FROM Movimento WHERE Movimento.CdItem = MovimentoDepreciacao.CdItem "
        glbSQL = glbSQL & "             AND Movimento.InTipoMovimento  IN ('I','T') "
        glbSQL = glbSQL & "             And Movimento.DtMovimento <= MovimentoDepreciacao.DtMovimento )) "
        glbSQL = glbSQL & " ) AS CdLocalReduzido"
        ' Every amount column except VlDepreciacao is zero, so these rows add only depreciation to
        ' any totals built from the shared table.
        glbSQL = glbSQL & ", MovimentoDepreciacao.DtMovimento, 0 AS VlIngresso, 0 AS VlBaixa, 0 AS VlResultadoAvaliacao "
        glbSQL = glbSQL & ", MovimentoDepreciacao.VlDepreciacao AS VlDepreciacao "
        glbSQL = glbSQL & ", 0 AS VlItem, 0 as VlEntradaClassificacao,0 as VlSaidaClassificacao "
        glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ", 0 as VLProcessoAquisicao "
        glbSQL = glbSQL & ", 0 as ChMovimentoClassificacao "
        ' TpOperacao 4 is the same code that the join below requires in
        ' SequenciaOperacao.CdTpOperacao, and cdUG is fixed at -1 for all depreciation rows.
        glbSQL = glbSQL & "," & 4 & " as TpOperacao"
        glbSQL = glbSQL & ", -1 as cdUG "
        glbSQL = glbSQL & ", 0 as cdTpBaixa "
        glbSQL = glbSQL & ", 0 as cdTpIngresso "
        glbSQL = glbSQL & ", 0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & ", 0 as VlSaidaNaturezaBem "
        ' The inner join drops any depreciation movement that has no type-4 sequence row. The
        ' alias SqOperacao_MovimentoDepreciacao is the one the class subquery compares against.
        glbSQL = glbSQL & " FROM MovimentoDepreciacao Inner Join SequenciaOperacao SqOperacao_MovimentoDepreciacao ON "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.CdItem = MovimentoDepreciacao.CdItem and "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.CdTpOperacao = " & 4 & " and "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.ChMovimento = MovimentoDepreciacao.ChMovimento "
        ' The inner join with Item limits this statement to items in that table. The second
        ' statement uses ItemComodato instead.
        glbSQL = glbSQL & " INNER JOIN Item ON Item.CdItem = MovimentoDepreciacao.CdItem "
        ' BETWEEN includes both ends, so depreciations on glfDtInicio and on glfDtFim are taken.
        ' supRetornaDataSQL formats each date for the SQL text.
        glbSQL = glbSQL & " WHERE MovimentoDepreciacao.DtMovimento between " & supRetornaDataSQL(glfDtInicio)
        glbSQL = glbSQL & " AND " & supRetornaDataSQL(glfDtFim)

        ' The statement is executed through supCreateRecordset with recordset type 4, on the
        ' connection and platform held in the shared globals.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Function


        ' Same selection as the first statement, for ItemComodato items. The class still comes
        ' from MovimentoClassificacao, while the location comes from MovimentoComodato.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT MovimentoDepreciacao.CdItem"
        glbSQL = glbSQL & " ,(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE"
        glbSQL = glbSQL & "     MovimentoClassificacao.ChMovimento ="
        glbSQL = glbSQL & "     (SELECT MAX(ChMovimento) FROM MovimentoClassificacao"
        glbSQL = glbSQL & "       WHERE MovimentoClassificacao.CdItem = MovimentoDepreciacao.CdItem"
        glbSQL = glbSQL & "         AND MovimentoClassificacao.InEstorno = " & False
        glbSQL = glbSQL & "         AND MovimentoClassificacao.DtMovimento ="
        glbSQL = glbSQL & "              (SELECT MAX(DtMovimento) FROM MovimentoClassificacao Inner Join SequenciaOperacao ON "
        glbSQL = glbSQL & "                      MovimentoClassificacao.CdItem = SequenciaOperacao.CdItem AND "
        glbSQL = glbSQL & "                      SequenciaOperacao.CdTpOperacao = " & 5 & " AND "
        glbSQL = glbSQL & "                      MovimentoClassificacao.ChMovimento = SequenciaOperacao.ChMovimento "
        glbSQL = glbSQL & "               WHERE MovimentoClassificacao.CdItem = MovimentoDepreciacao.CdItem"
        glbSQL = glbSQL & "                 And MovimentoClassificacao.InEstorno = " & False
        glbSQL = glbSQL & "                 And MovimentoClassificacao.DtMovimento <= MovimentoDepreciacao.DtMovimento "
        glbSQL = glbSQL & "                 And SequenciaOperacao.SqOperacao < SqOperacao_MovimentoDepreciacao.SqOperacao)) "
        glbSQL = glbSQL & " ) AS CdClasseReduzido"
        ' Same rule as the Movimento lookup: latest 'I' or 'T' movement on or before the
        ' depreciation date, with ties on date broken by the highest ChMovimento.
        glbSQL = glbSQL & " ,(SELECT CdLocalAtual FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento ="
        glbSQL = glbSQL & "     (SELECT MAX(ChMovimento) FROM MovimentoComodato"
        glbSQL = glbSQL & "       WHERE MovimentoComodato.CdItem = MovimentoDepreciacao.CdItem"
        glbSQL = glbSQL & "         AND MovimentoComodato.InTipoMovimento  IN ('I','T')"
        glbSQL = glbSQL & "         AND MovimentoComodato.DtMovimento ="
        glbSQL = glbSQL & "             (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE MovimentoComodato.CdItem = MovimentoDepreciacao.CdItem"
        glbSQL = glbSQL & "              AND MovimentoComodato.InTipoMovimento  IN ('I','T')"
        glbSQL = glbSQL & "              And MovimentoComodato.DtMovimento <= MovimentoDepreciacao.DtMovimento))"
        glbSQL = glbSQL & "   ) AS CdLocalReduzido "
        glbSQL = glbSQL & ", MovimentoDepreciacao.DtMovimento, 0 AS VlIngresso, 0 AS VlBaixa, 0 AS VlResultadoAvaliacao "
        glbSQL = glbSQL & ", MovimentoDepreciacao.VlDepreciacao AS VlDepreciacao "
        glbSQL = glbSQL & ", 0 AS VlItem, 0 as VlEntradaClassificacao,0 as VlSaidaClassificacao "
        glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ", 0 as VLProcessoAquisicao "
        glbSQL = glbSQL & ", 0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & "," & 4 & " as TpOperacao"
        glbSQL = glbSQL & ", -1 as cdUG "
        glbSQL = glbSQL & ", 0 as cdTpBaixa "
        glbSQL = glbSQL & ", 0 as cdTpIngresso "
        glbSQL = glbSQL & ", 0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & ", 0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & " FROM MovimentoDepreciacao Inner Join SequenciaOperacao SqOperacao_MovimentoDepreciacao ON "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.CdItem = MovimentoDepreciacao.CdItem and "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.CdTpOperacao = " & 4 & " and "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.ChMovimento = MovimentoDepreciacao.ChMovimento "
        ' This join is the only thing that separates these rows from the Item rows inserted
        ' before.
        glbSQL = glbSQL & " INNER JOIN ItemComodato ON ItemComodato.CdItem = MovimentoDepreciacao.CdItem "
        glbSQL = glbSQL & " WHERE MovimentoDepreciacao.DtMovimento between " & supRetornaDataSQL(glfDtInicio)
        glbSQL = glbSQL & " AND " & supRetornaDataSQL(glfDtFim)

        ' A failure here returns False with the Item depreciation rows already in the table.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Function

        '------------------------------------
        ' Depreciacao Estornada
        '------------------------------------
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        ' The class and location of a reversal are resolved as of DtEstorno rather than
        ' DtMovimento, so a move between the depreciation and its reversal shows up in these rows.
        glbSQL = glbSQL & "SELECT MovimentoDepreciacao.CdItem"
        glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE  "
        glbSQL = glbSQL & "         MovimentoClassificacao.ChMovimento = "
        glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                 MovimentoClassificacao.CdItem = MovimentoDepreciacao.CdItem AND "
        glbSQL = glbSQL & "                 MovimentoClassificacao.InEstorno = " & False & " AND "
        glbSQL = glbSQL & "                 MovimentoClassificacao.DtMovimento = "
        glbSQL = glbSQL & "                 (SELECT MAX(DtMovimento) FROM MovimentoClassificacao Inner Join SequenciaOperacao ON "
        glbSQL = glbSQL & "                         MovimentoClassificacao.CdItem = SequenciaOperacao.CdItem AND "
        glbSQL = glbSQL & "                         SequenciaOperacao.CdTpOperacao = " & 5 & " AND "
        glbSQL = glbSQL & "                         MovimentoClassificacao.ChMovimento = SequenciaOperacao.ChMovimento "
        glbSQL = glbSQL & "                   WHERE MovimentoClassificacao.CdItem = MovimentoDepreciacao.CdItem AND "
        glbSQL = glbSQL & "                        MovimentoClassificacao.InEstorno = " & False & " AND "
        ' Even here, a classification only counts if its sequence comes before the original
        ' depreciation's sequence row, and not before the reversal's.
        glbSQL = glbSQL & "                         MovimentoClassificacao.DtMovimento <= MovimentoDepreciacao.DtEstorno And "
        glbSQL = glbSQL & "                         SequenciaOperacao.SqOperacao < SqOperacao_MovimentoDepreciacao.SqOperacao)) "
        glbSQL = glbSQL & ") AS CdClasseReduzido"
        glbSQL = glbSQL & ", (SELECT CdLocalAtual FROM Movimento WHERE Movimento.ChMovimento = "
        glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM Movimento WHERE "
        glbSQL = glbSQL & "                 Movimento.CdItem = MovimentoDepreciacao.CdItem AND "
        glbSQL = glbSQL & "                 Movimento.InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "                 Movimento.DtMovimento = "
        glbSQL = glbSQL & "                 (SELECT MAX(DtMovimento) FROM Movimento WHERE "
        glbSQL = glbSQL & "                         Movimento.CdItem = MovimentoDepreciacao.CdItem AND "
        glbSQL = glbSQL & "                         Movimento.InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "                         Movimento.DtMovimento <= MovimentoDepreciacao.DtEstorno ))"
        glbSQL = glbSQL & ") AS CdLocalReduzido"
        ' The row carries the original DtMovimento even though it was chosen by DtEstorno. For
        ' example, a depreciation dated before the period and reversed inside it gets a date
        ' outside glfDtInicio to glfDtFim.
        glbSQL = glbSQL & ", MovimentoDepreciacao.DtMovimento"
        ' The negated value offsets the original. A depreciation of 150 reversed in the period
        ' adds -150. The first statement does not filter on InEstorno, so if both dates fall in
        ' the period, the rows 150 and -150 net to zero.
        glbSQL = glbSQL & ", 0 AS VlIngresso,0 AS VlBaixa,0 AS VlResultadoAvaliacao,(VlDepreciacao * -1) AS VlDepreciacao"
        glbSQL = glbSQL & ", 0 AS VlItem, 0 as VlEntradaClassificacao,0 as VlSaidaClassificacao"
        glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ", 0 as VLProcessoAquisicao "
        glbSQL = glbSQL & ", 0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & "," & 4 & " as TpOperacao"
        glbSQL = glbSQL & " , -1 as cdUG "
        glbSQL = glbSQL & " , 0 as cdTpBaixa "
        glbSQL = glbSQL & " , 0 as cdTpIngresso "
        glbSQL = glbSQL & " , 0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & " , 0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & " FROM MovimentoDepreciacao Inner Join SequenciaOperacao SqOperacao_MovimentoDepreciacao ON "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.CdItem = MovimentoDepreciacao.CdItem and "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.CdTpOperacao = " & 4 & " and "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.ChMovimento = MovimentoDepreciacao.ChMovimento "
        glbSQL = glbSQL & " INNER JOIN Item ON Item.CdItem = MovimentoDepreciacao.CdItem "
        glbSQL = glbSQL & " WHERE "
        ' Selection is by reversal date and reversal flag, and DtMovimento plays no part in it.
        glbSQL = glbSQL & " MovimentoDepreciacao.DtEstorno between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        glbSQL = glbSQL & " AND MovimentoDepreciacao.InEstorno = " & True

        ' The SQL string is built fresh for each step, so glbSQL holds only the last statement
        ' after this point.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Function

        ' Reversals of ItemComodato depreciations, combining the ItemComodato join with the
        ' MovimentoComodato location lookup.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT MovimentoDepreciacao.CdItem"
        glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE  "
        glbSQL = glbSQL & "         MovimentoClassificacao.ChMovimento = "
        glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "                 MovimentoClassificacao.CdItem = MovimentoDepreciacao.CdItem AND "
        glbSQL = glbSQL & "                 MovimentoClassificacao.InEstorno = " & False & " AND "
        glbSQL = glbSQL & "                 MovimentoClassificacao.DtMovimento = "
        glbSQL = glbSQL & "                 (SELECT MAX(DtMovimento) FROM MovimentoClassificacao Inner Join SequenciaOperacao ON "
        glbSQL = glbSQL & "                         MovimentoClassificacao.CdItem = SequenciaOperacao.CdItem AND "
        glbSQL = glbSQL & "                         SequenciaOperacao.CdTpOperacao = " & 5 & " AND "
        glbSQL = glbSQL & "                         MovimentoClassificacao.ChMovimento = SequenciaOperacao.ChMovimento "
        glbSQL = glbSQL & "                   WHERE MovimentoClassificacao.CdItem = MovimentoDepreciacao.CdItem AND "
        glbSQL = glbSQL & "                        MovimentoClassificacao.InEstorno = " & False & " AND "
        glbSQL = glbSQL & "                         MovimentoClassificacao.DtMovimento <= MovimentoDepreciacao.DtEstorno And "
        glbSQL = glbSQL & "                         SequenciaOperacao.SqOperacao < SqOperacao_MovimentoDepreciacao.SqOperacao)) "
        glbSQL = glbSQL & ") AS CdClasseReduzido"
        ' These column names are unqualified, so under SQL scoping they resolve to
        ' MovimentoComodato, the nearest table that has them. The outer MovimentoDepreciacao is
        ' reached only through its explicit prefix.
        glbSQL = glbSQL & ", (SELECT CdLocalAtual FROM MovimentoComodato WHERE ChMovimento = "
        glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM MovimentoComodato WHERE "
        glbSQL = glbSQL & "                 CdItem = MovimentoDepreciacao.CdItem AND "
        glbSQL = glbSQL & "                 InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "                 DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE "
        glbSQL = glbSQL & "                                CdItem = MovimentoDepreciacao.CdItem AND "
        glbSQL = glbSQL & "                                InTipoMovimento  IN ('I','T') AND "
        ' The cutoff here is the reversal date, matching the class lookup in this statement.
        glbSQL = glbSQL & "                                DtMovimento <= MovimentoDepreciacao.DtEstorno ))"
        glbSQL = glbSQL & ") AS CdLocalReduzido"
        glbSQL = glbSQL & ", MovimentoDepreciacao.DtMovimento"
        glbSQL = glbSQL & ", 0 AS VlIngresso,0 AS VlBaixa,0 AS VlResultadoAvaliacao,(VlDepreciacao * -1) AS VlDepreciacao"
        glbSQL = glbSQL & ", 0 AS VlItem, 0 as VlEntradaClassificacao,0 as VlSaidaClassificacao"
        glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ", 0 as VLProcessoAquisicao "
        glbSQL = glbSQL & ", 0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & "," & 4 & " as TpOperacao"
        glbSQL = glbSQL & " , -1 as cdUG "
        glbSQL = glbSQL & " , 0 as cdTpBaixa "
        glbSQL = glbSQL & " , 0 as cdTpIngresso "
        glbSQL = glbSQL & " , 0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & " , 0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & " FROM MovimentoDepreciacao Inner Join SequenciaOperacao SqOperacao_MovimentoDepreciacao ON "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.CdItem = MovimentoDepreciacao.CdItem and "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.CdTpOperacao = " & 4 & " and "
        glbSQL = glbSQL & "      SqOperacao_MovimentoDepreciacao.ChMovimento = MovimentoDepreciacao.ChMovimento "
        glbSQL = glbSQL & " INNER JOIN ItemComodato ON ItemComodato.CdItem = MovimentoDepreciacao.CdItem "
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & " MovimentoDepreciacao.DtEstorno between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        glbSQL = glbSQL & " AND MovimentoDepreciacao.InEstorno = " & True

        ' A failure at this last step still returns False, with the three earlier sets of rows
        ' already inserted.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then Exit Function


        ' True is reached only after all four inserts have run without failing.
        Return True


    End Function
End Module
