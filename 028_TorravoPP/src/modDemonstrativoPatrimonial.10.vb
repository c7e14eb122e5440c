' Builds, but does not run, an INSERT ... SELECT into the temporary table named by glfNmTabelaTMP
' and leaves it in the shared glbSQL. Each row is a classification movement whose reversal date
' falls between glfDtInicio and glfDtFim. For each one it fills in the item's previous
' classification, its location at the reversal date and a single value column chosen by the
' operation type. Every other amount is written as zero. Except for depreciation, the WHERE clause
' reads rows already in that temporary table, so this statement has to run after the earlier
' inserts for the same period.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports MelroNex
Imports System.Windows.Forms


Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' parTpOperacao picks which value column is computed and whether the temporary-table filter
    ''' applies. parListarContaContabil adds the accounting-account join and keeps only reversals
    ''' whose account differs from the previous classification's account.
    ''' </summary>
    Public Sub subMontaSQLSaidaClassificacaoPatrimonial_Estorno(ByVal parTpOperacao As Short, ByVal parListarContaContabil As Boolean)
        Try
            ' The INSERT has no column list, so the SELECT columns map to the temporary table by
            ' position. Any column added here must keep the same order as that table.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            'Pegar o os ultimos estornos no periodo 
            glbSQL = glbSQL & "SELECT MovimentoClassificacao.CdItem "
            'Pegar Classificação de estorno 
            glbSQL = glbSQL & ",(Select MC.CdClasseReduzido from MovimentoClassificacao MC "
            ' Looks up the previous classification that was not reversed. It takes the latest
            ' DtMovimento on or before this movement's date among non-reversed movements with a
            ' lower ChMovimento, then the highest ChMovimento on that date. Example: earlier
            ' movements 10 on 01/03 and 12 on 05/03, with 12 reversed, give 10's class.
            glbSQL = glbSQL & "         WHERE MC.chmovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao MOVC "
            glbSQL = glbSQL & "                                        WHERE MOVC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                              MOVC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                              MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
            glbSQL = glbSQL & "                                              MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
            glbSQL = glbSQL & "                                                                         MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.InEstorno = " & False & " AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
            glbSQL = glbSQL & "                                                                         MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento))) as CdClasseReduzido "
            'Pegar local de estorno
            glbSQL = glbSQL & ",(SELECT CdLocalAtual FROM Movimento WHERE Movimento.ChMovimento = "
            ' Location is the CdLocalAtual of the last 'I' or 'T' movement on the latest date not
            ' after the reversal date. When several movements share that date, the highest
            ' ChMovimento wins.
            glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                 Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                 Movimento.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                 Movimento.DtMovimento = "
            glbSQL = glbSQL & "                 (SELECT MAX(DtMovimento) FROM Movimento WHERE "
            glbSQL = glbSQL & "                         Movimento.CdItem = MovimentoClassificacao.CdItem AND "
            glbSQL = glbSQL & "                         Movimento.InTipoMovimento IN ('I','T') AND "
            glbSQL = glbSQL & "                         Movimento.DtMovimento <= MovimentoClassificacao.DtEstorno "
            glbSQL = glbSQL & "))) as CdLocalReduzido "
            'Data do estorno
            glbSQL = glbSQL & ",MovimentoClassificacao.DtEstorno as DtMovimento "
            'totalizadores em zero
            glbSQL = glbSQL & ",0 AS VlIngresso "
            ' These zeros fill the totals columns so the row fits the table layout. Only
            ' VlEntradaClassificacao carries a computed value.
            glbSQL = glbSQL & ",0 As VlBaixa "
            glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao "
            glbSQL = glbSQL & ",0 AS VlItem "
            'Selecionar os valores no período
            Select Case parTpOperacao
                ' For valuation, the value is the referenced movement's VlAReavaliar. It counts
                ' only if that movement was not reversed, or was reversed after this reversal
                ' date.
                Case egfTpOperacao.Avaliação
                    glbSQL = glbSQL & ",(SELECT Movimento.VlAReavaliar FROM Movimento WHERE "
                    glbSQL = glbSQL & "         Movimento.ChMovimento = MovimentoClassificacao.ChMovimentoreferencia AND "
                    glbSQL = glbSQL & "        (Movimento.DtEstorno IS NULL or Movimento.DtEstorno > MovimentoClassificacao.DtEstorno)) "
                ' Sums the complementary values of the same reference movement up to the
                ' classification date that were still active at the reversal date.
                ' SequenciaOperacao then keeps only those whose sequence number comes before the
                ' classification's own. A complementary value recorded on the same day but after
                ' the classification is left out. COALESCE turns an empty set into 0.
                Case egfTpOperacao.VlComplementar
                    glbSQL = glbSQL & ",(SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "         MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia AND "
                    glbSQL = glbSQL & "         (MovimentoVlComplementar.DtEstorno IS NULL or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) "
                    glbSQL = glbSQL & "          AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                      WHERE SO.cdItem = MovimentoVlComplementar.cdItem "
                    glbSQL = glbSQL & "                        AND SO.ChMovimento = MovimentoVlComplementar.ChMovimento "
                    glbSQL = glbSQL & "                        AND SO.CdTpOperacao = " & egfTpOperacao.VlComplementar & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                         Where SO.cdItem = movimentoclassificacao.cdItem "
                    glbSQL = glbSQL & "                                                         AND SO.ChMovimento = movimentoclassificacao.ChMovimento "
                    glbSQL = glbSQL & "                                                         AND SO.CdTpOperacao = " & egfTpOperacao.Classificação & ") "
                    glbSQL = glbSQL & ") "
                ' Same rule as the complementary case, applied to depreciation rows. The sum is
                ' multiplied by -1, so accumulated depreciation reduces the value carried into the
                ' classification.
                Case egfTpOperacao.Depreciação
                    glbSQL = glbSQL & ", (SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "          MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                    glbSQL = glbSQL & "          MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia AND "
                    glbSQL = glbSQL & "         (MovimentoDepreciacao.DtEstorno IS NULL or MovimentoDepreciacao.DtEstorno > MovimentoClassificacao.DtEstorno) "
                    glbSQL = glbSQL & "           AND (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                WHERE SO.cdItem = movimentodepreciacao.cdItem "
                    glbSQL = glbSQL & "                AND SO.ChMovimento = MovimentoDepreciacao.ChMovimento "
                    glbSQL = glbSQL & "                AND SO.CdTpOperacao = " & egfTpOperacao.Depreciação & ") < (SELECT SO.SqOperacao FROM SequenciaOperacao SO "
                    glbSQL = glbSQL & "                                                         Where SO.cdItem = movimentoclassificacao.cdItem "
                    glbSQL = glbSQL & "                                                         AND SO.ChMovimento = movimentoclassificacao.ChMovimento "
                    glbSQL = glbSQL & "                                                         AND SO.CdTpOperacao = " & egfTpOperacao.Classificação & ") "
                    glbSQL = glbSQL & ") * -1 "
                Case Else
            End Select
            ' This alias closes whichever value subquery the Select Case appended above.
            glbSQL = glbSQL & " as VlEntradaClassificacao "
            'valores de saída
            glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
            glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
            ' Rows are tagged with the classification operation code. CdUG is fixed at -1 and the
            ' movement key at 0, so these rows are told apart from the regular classification rows
            ' by those values.
            glbSQL = glbSQL & "," & egfTpOperacao.Classificação & " as TpOperacao "
            glbSQL = glbSQL & ",-1 as CdUG "
            glbSQL = glbSQL & ",0 as CdTpBaixa "
            glbSQL = glbSQL & ",0 as CdTpIngresso "
            glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
            glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "
            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & "MovimentoClassificacao"
            glbSQL = glbSQL & " INNER JOIN Item ON MovimentoClassificacao.CdItem = ITEM.CdItem "
            ' The account mapping is read for the calendar year of glfDtFim, not the year of each
            ' movement.
            If parListarContaContabil Then
                glbSQL = glbSQL & " INNER JOIN ClassificacaoXContaContabil ON ClassificacaoXContaContabil.CdClasseReduzido = MovimentoClassificacao.CdClasseReduzido "
                glbSQL = glbSQL & "        AND ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtFim)
            End If
            glbSQL = glbSQL & " WHERE "
            ' BETWEEN is inclusive, so reversals dated exactly on glfDtInicio or glfDtFim are
            ' included. Dates are formatted by supRetornaDataSQL.
            glbSQL = glbSQL & " MovimentoClassificacao.DtEstorno BETWEEN " & supRetornaDataSQL(glfDtInicio) & " And "
            glbSQL = glbSQL & "                                          " & supRetornaDataSQL(glfDtFim) & " And "
            If parListarContaContabil Then
                ' Compares the current row's account with the account of the previous non-reversed
                ' classification, found by the same lookup as CdClasseReduzido. Reversals that
                ' stay within one account are dropped.
                glbSQL = glbSQL & " ClassificacaoXContaContabil.CdContaContabil <> (SELECT ClassificacaoXContaContabil.CdContaContabil FROM MovimentoClassificacao MC "
                glbSQL = glbSQL & "                                                        INNER JOIN ClassificacaoXContaContabil ON ClassificacaoXContaContabil.CdClasseReduzido = MC.CdClasseReduzido "
                glbSQL = glbSQL & "                                                               AND ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtFim)
                glbSQL = glbSQL & "                                                        WHERE MC.chmovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
                glbSQL = glbSQL & "                                                                                       MOVC.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                                                       MOVC.InEstorno = " & False & " AND "
                glbSQL = glbSQL & "                                                                                       MOVC.ChMovimento < MovimentoClassificacao.ChMovimento AND "
                glbSQL = glbSQL & "                                                                                       MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
                glbSQL = glbSQL & "                                                                                                                  MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
                glbSQL = glbSQL & "                                                                                                                  MOVTOC.InEstorno = " & False & " AND "
                glbSQL = glbSQL & "                                                                                                                  MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
                glbSQL = glbSQL & "                                                                                                                  MOVTOC.ChMovimento < MovimentoClassificacao.ChMovimento))) "
                glbSQL = glbSQL & " AND "
            End If
            If parTpOperacao <> egfTpOperacao.Depreciação Then
                ' Keeps the reversal only if its ChMovimento is above the item's highest
                ' ChMovimentoclassificacao already stored for this operation up to its date, or
                ' above the item's stored Estorno row. Example: stored keys 40 and 55 mean 60
                ' passes and 50 does not. If no row is stored, MAX yields NULL and that comparison
                ' fails.
                glbSQL = glbSQL & " (((MovimentoClassificacao.ChMovimento > (SELECT MAX(ChMovimentoclassificacao) FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                 WHERE Tab.CdItem = MovimentoClassificacao.CdItem "
                glbSQL = glbSQL & "                                                   AND Tab.DtMovimento <= MovimentoClassificacao.DtMovimento"
                glbSQL = glbSQL & "                                                   AND Tab.CdOperacao = " & parTpOperacao & ")"
                ' This comparison reads a single value, so it relies on the item having at most
                ' one Estorno row in the temporary table.
                glbSQL = glbSQL & "      OR (MovimentoClassificacao.ChMovimento > (SELECT ChMovimentoclassificacao FROM " & glfNmTabelaTMP & " AS Tab "
                glbSQL = glbSQL & "                                                       WHERE Tab.CdItem = MovimentoClassificacao.CdItem "
                glbSQL = glbSQL & "                                                         AND Tab.CdOperacao = " & egfTpOperacao.Estorno & ")))"
                ' Also requires the item to have at least one stored row for this operation or for
                ' Estorno.
                glbSQL = glbSQL & "    AND (SELECT COUNT(*) FROM " & glfNmTabelaTMP & " AS tab"
                glbSQL = glbSQL & "                WHERE Tab.CdItem = movimentoclassificacao.cditem"
                glbSQL = glbSQL & "                  AND Tab.CdOperacao IN(" & parTpOperacao & "," & egfTpOperacao.Estorno & ")) > 0)) "
                glbSQL = glbSQL & " AND "
            End If
            ' Keeps the item only if its latest MovimentoInContabil on or before the
            ' classification date has InContabil true. Ties on that date go to the highest
            ' ChMovimento. The Boolean is concatenated as Visual Basic's text for True.
            glbSQL = glbSQL & " (Select InContabil from MovimentoInContabil WHERE "
            glbSQL = glbSQL & "         MovimentoInContabil.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                   MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem AND "
            glbSQL = glbSQL & "                                                   MovimentoInContabil.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                                                             MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem AND "
            glbSQL = glbSQL & "                                                                                             MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtMovimento)) "
            glbSQL = glbSQL & " ) = " & True

        Catch ex As Exception
            ' On any error the message is translated and shown. glbSQL may then hold a partly
            ' built statement, so callers should not run it.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub 'subMontaSQLSaidaClassificacaoPatrimonial_Estorno

End Module
