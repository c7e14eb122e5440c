' Builds, without running it, an INSERT ... SELECT statement in glbSQL that copies classification
' movements of items into the temporary table named by glfNmTabelaTMP, as rows tagged with
' operation 5. Each row carries the item's previous classification, its location at the movement
' date, and one value column, VlSaidaClassificacao, whose source depends on the requested
' operation: a revaluation amount, summed complementary values or negated summed depreciation. The
' period comes from glfDtInicio and glfDtFim, and only items counted in accounting on the movement
' date are kept. For every operation except 4, the statement reads rows already in the same
' temporary table, so those rows must be inserted before it runs.
Imports System.Data.SqlClient
Imports [AS].Comum.Componentes
Imports [AS].Comum.Core
Imports [AS].Comum.Repositorio
Imports Torravo.PP.Modelo
Imports Torravo.PP.Repositorio
Imports System.Linq
Imports [AS].GridPaginada
Imports SULibrary

Imports Core.AppException
Imports Core.Repositorio
Partial Public Module modDemonstrativoPatrimonial


    ''' <summary>
    ''' parTpOperacao chooses the value expression and the temp-table filter, and
    ''' parListarContaContabil adds the account join and the changed-account filter; the SQL only
    ''' exists once the sub completes.
    ''' </summary>
    Public Sub subMontaSQLSaidaClassificacaoPatrimonial(ByVal parTpOperacao As Short, ByVal parListarContaContabil As Boolean)
        Try

            ' The INSERT names no columns, so the selected columns fill the temporary table by
            ' position; their order must match that table's column order, and the aliases below
            ' are not used for matching.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL &= "SELECT MovimentoClassificacao.CdItem "
            ' Previous classification: the latest non-reversed earlier movement of the item, found
            ' by first taking the latest day on or before this movement and then the highest key
            ' on that day. With keys 10 and 12 on one day, key 15 reversed on a later day, and
            ' current key 20, key 15 is excluded, the day of 10 and 12 wins, and key 12's class is
            ' returned.
            glbSQL &= ",(SELECT CdClasseReduzido FROM MovimentoClassificacao MC WHERE "
            glbSQL &= "         MC.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
            glbSQL &= "                                  MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                  MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            ' Concatenating a Boolean puts its text form (False or True) into the SQL string.
            glbSQL &= "                                  MOVC.InEstorno = " & False & " And "
            glbSQL &= "                                  MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL &= "                                                             MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                                             MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL &= "                                                             MOVTOC.InEstorno = " & False & " AND "
            glbSQL &= "                                                             MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento "
            glbSQL &= " ))) AS CdClasseReduzido "

            glbSQL &= ",(SELECT CdLocalAtual FROM Movimento WHERE Movimento.ChMovimento = "
            glbSQL &= "         (SELECT MAX(ChMovimento) FROM Movimento WHERE "
            glbSQL &= "                 Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                 Movimento.InTipoMovimento  IN ('I','T') AND "
            glbSQL &= "                 Movimento.DtMovimento = "
            glbSQL &= "                 (SELECT MAX(DtMovimento) FROM Movimento WHERE "
            glbSQL &= "                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                         Movimento.InTipoMovimento IN ('I','T') AND "
            glbSQL &= "                         Movimento.DtMovimento <= MovimentoClassificacao.DtMovimento))"
            glbSQL &= ") as CdLocalReduzido "

            glbSQL &= ",MovimentoClassificacao.DtMovimento "

            ' Zero columns hold the positions of values that other insert statements into the same
            ' table fill; here only VlSaidaClassificacao carries a value.
            glbSQL &= ",0 AS VlIngresso "
            glbSQL &= ",0 as VlBaixa "
            glbSQL &= ",0 as VlResultadoAvaliacao "
            glbSQL &= ",0 as VlDepreciacao "

            glbSQL &= ",0 AS VlItem "
            glbSQL &= ",0 as VlEntradaClassificacao "

            ' Only operations 1, 7 and 4 add an expression in front of the VlSaidaClassificacao
            ' alias.
            Select Case parTpOperacao
                Case 1
                    ' Operation 1 takes VlAReavaliar from the referenced movement, provided that
                    ' movement was not reversed on or before the classification date.
                    glbSQL &= ", (SELECT Movimento.VlAReavaliar FROM Movimento WHERE "
                    glbSQL &= "         (Movimento.DtEstorno is null or Movimento.DtEstorno > MovimentoClassificacao.DtMovimento) AND "
                    glbSQL &= "          Movimento.chMovimento = MovimentoClassificacao.chMovimentoreferencia) "

                Case 7
                    ' Operation 7 sums complementary values of the referenced movement dated up to
                    ' the classification, and keeps those not reversed or reversed after the
                    ' classification's reversal date. Each value's operation-7 sequence number
                    ' must also be lower than the classification's operation-5 sequence number, so
                    ' only values recorded before the reclassification count; when nothing
                    ' matches, COALESCE gives 0.
                    glbSQL &= ", (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL &= "          Movimentovlcomplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL &= "          MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia AND "
                    glbSQL &= "         (MovimentoVlComplementar.DtEstorno is null or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) "
                    glbSQL &= "           AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                WHERE SO.cdItem = MovimentoVlComplementar.cdItem "
                    glbSQL &= "                AND SO.ChMovimento = MovimentoVlComplementar.ChMovimento "
                    glbSQL &= "                AND SO.CdTpOperacao = " & 7 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                                                         Where SO.cdItem = movimentoclassificacao.cdItem "
                    glbSQL &= "                                                         AND SO.ChMovimento = movimentoclassificacao.ChMovimento "
                    glbSQL &= "                                                         AND SO.CdTpOperacao = " & 5 & ") "
                    glbSQL &= ") "
                Case 4
                    ' Operation 4 uses the same date, reversal and sequence rules as operation 7,
                    ' applied to depreciation entries.
                    glbSQL &= ", (SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL &= "          MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL &= "          MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL &= "         (MovimentoDepreciacao.DtEstorno is null or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) "
                    glbSQL &= "           AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                WHERE SO.cdItem = movimentodepreciacao.cdItem "
                    glbSQL &= "                AND SO.ChMovimento = MovimentoDepreciacao.ChMovimento "
                    glbSQL &= "                AND SO.CdTpOperacao = " & 4 & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL &= "                                                         Where SO.cdItem = movimentoclassificacao.cdItem "
                    glbSQL &= "                                                         AND SO.ChMovimento = movimentoclassificacao.ChMovimento "
                    glbSQL &= "                                                         AND SO.CdTpOperacao = " & 5 & ") "
                    ' The depreciation sum is negated, so entries of 30 and 20 give -50.
                    glbSQL &= ") * -1 "
            End Select

            glbSQL &= " as VlSaidaClassificacao "


            glbSQL &= ",0 as VlEntradaLocalizacao "
            glbSQL &= ",0 as VlSaidaLocalizacao "
            glbSQL &= ",0 as VlProcessoAquisicao "


            glbSQL &= ",0 as ChMovimentoClassificacao "
            ' Every inserted row is tagged with operation 5 and UG -1, whatever parTpOperacao is.
            glbSQL &= "," & 5 & " as TpOperacao "
            glbSQL &= ",-1 as CdUG "
            glbSQL &= ",0 as CdTpBaixa "

            glbSQL &= ",0 as CdTpIngresso "
            glbSQL &= ",0 as VlEntradaNaturezaBem "
            glbSQL &= ",0 as VlSaidaNaturezaBem "

            glbSQL &= " FROM "

            glbSQL &= "MovimentoClassificacao "
            glbSQL &= " INNER JOIN Item ON MovimentoClassificacao.CdItem = ITEM.CdItem "

            ' Account mappings are taken for the fiscal year of glfDtFim, so a class with no
            ' mapping in that year drops its rows.
            If parListarContaContabil = True Then
                glbSQL &= " INNER JOIN ClassificacaoXContaContabil ON ClassificacaoXContaContabil.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido "
                glbSQL &= "        AND ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtFim)
            End If

            glbSQL &= " WHERE "

            If parListarContaContabil = True Then
                ' Keeps only classification changes whose account differs from the account of the
                ' previous classification, found with the same latest-day-then-highest-key rule
                ' used for the class column.
                glbSQL &= " ClassificacaoXContaContabil.CdContaContabil <> (SELECT ClassificacaoXContaContabil.CdContaContabil FROM MovimentoClassificacao MC "
                glbSQL &= "                                                        INNER JOIN ClassificacaoXContaContabil ON ClassificacaoXContaContabil.CdClasseReduzido = MC.CdClasseReduzido "
                glbSQL &= "                                                               AND ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtFim)
                glbSQL &= "                                                        WHERE MC.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
                glbSQL &= "                                                                                       MOVC.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                                                       MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
                glbSQL &= "                                                                                       MOVC.InEstorno = " & False & " AND "
                glbSQL &= "                                                                                       MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
                glbSQL &= "                                                                                                                  MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                                                                                  MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
                glbSQL &= "                                                                                                                  MOVTOC.InEstorno = " & False & " AND "
                glbSQL &= "                                                                                                                  MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento))) "
                glbSQL &= " AND "
            End If

            ' For operations other than 4, the movement's key must be higher than the newest temp
            ' row of the same operation dated on or before it, or higher than the item's row with
            ' operation 99. Keys are compared as a sequence, so only reclassifications after those
            ' rows count.
            If parTpOperacao <> 4 Then
                glbSQL &= " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL &= "                                                 WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                       Tab.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL &= "                                                       Tab.CdOperacao = " & parTpOperacao & ")"

                glbSQL &= "    OR (MovimentoClassificacao.ChMovimento > (SELECT ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL &= "                                                     WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                                                           Tab.CdOperacao = " & 99 & "))) "

                ' The item must already have at least one temp row for this operation or for 99;
                ' otherwise none of its movements are inserted.
                glbSQL &= "    AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL &= "                WHERE Tab.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL &= "                      Tab.CdOperacao IN (" & parTpOperacao & "," & 99 & ")) > 0)) "
                glbSQL &= " AND "
            End If

            ' The period limits are inclusive and formatted for SQL by supRetornaDataSQL.
            glbSQL &= " MovimentoClassificacao.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND "
            glbSQL &= supRetornaDataSQL(glfDtFim)

            ' Keeps a movement only if the item's latest MovimentoInContabil entry on or before
            ' its date, chosen by latest day and then highest key, is flagged True.
            glbSQL &= " AND (SELECT InContabil FROM MovimentoInContabil WHERE "
            glbSQL &= "             MovimentoInContabil.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL &= "                                                       MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                                       MovimentoInContabil.DtMovimento = "
            glbSQL &= "                                                       (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL &= "                                                               MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL &= "                                                               MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtMovimento)) "
            glbSQL &= "     ) = " & True

        Catch ex As Exception
            ' On any error the translated message is shown and glbSQL keeps whatever was built up
            ' to that point.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
