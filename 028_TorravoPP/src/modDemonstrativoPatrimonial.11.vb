' Adds the classification-change rows and the nature-of-asset rows of the asset statement to the
' temporary table named by glfNmTabelaTMP. Both functions run a fixed sequence of steps: first the
' outgoing movements for revaluation, write-off and, only when glfConsideraDepreciacao is set,
' reduction, then the matching reversal steps. Each function stops at the first step that fails.
' The SQL travels through the shared glbSQL string, so each builder call must be followed by its
' supCreateRecordset execution before the next builder overwrites it. Period bounds come from
' glfDtInicio and glfDtFim.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' Returns True only when every statement ran. A failing supCreateRecordset leaves through Exit
    ''' Function with the default False, and rows inserted by earlier statements are not removed
    ''' here. parListarContaContabil is only forwarded to the builders; the two inline INSERTs below
    ''' do not use it.
    ''' </summary>
    Private Function FunInsereRegistrosSaidaClassificacao(parListarContaContabil As Boolean) As Boolean

        Dim flOK = False

        'Sídas do tipo Classificacao Geradas por Movimento de Alteracao'
        subMontaSQLSaidaClassificacaoPatrimonial(expTpOperacao.REVALORIZACAO, parListarContaContabil)
        ' The builder only writes glbSQL and this call runs it, so each builder and its execution
        ' must stay paired in this order.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.clsOpenStatic, glbPlataforma) Then Exit Function

        subMontaSQLSaidaClassificacaoPatrimonial(expTpOperacao.BAIXA, parListarContaContabil)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.clsOpenStatic, glbPlataforma) Then Exit Function

        ' Reduction rows are produced only when depreciation is considered, matching the
        ' depreciation subtraction in the inline INSERTs below.
        If glfConsideraDepreciacao Then 'Se for Depreciação'
            subMontaSQLSaidaClassificacaoPatrimonial(expTpOperacao.REDUCAO, parListarContaContabil)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.clsOpenStatic, glbPlataforma) Then Exit Function
        End If

        ' The reversal builders run after all forward builders, in the same operation order.
        subMontaSQLSaidaClassificacaoPatrimonial_Estorno(expTpOperacao.REVALORIZACAO, parListarContaContabil)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.clsOpenStatic, glbPlataforma) Then Exit Function

        subMontaSQLSaidaClassificacaoPatrimonial_Estorno(expTpOperacao.BAIXA, parListarContaContabil)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.clsOpenStatic, glbPlataforma) Then Exit Function

        If glfConsideraDepreciacao Then 'Se for Depreciação'
            subMontaSQLSaidaClassificacaoPatrimonial_Estorno(expTpOperacao.REDUCAO, parListarContaContabil)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.clsOpenStatic, glbPlataforma) Then Exit Function

        End If

        'INSERT derivado da reavaliação do item com a informação de classificação'
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        ' No column list is given, so the SELECT columns must keep the exact order and count of
        ' the temporary table's columns. Adding or moving a column here also means changing the
        ' second INSERT and the table.
        glbSQL &= "SELECT MovimentoClassificacao.CdItem "
        ' The class reported is the item's previous classification: the latest other non-reversed
        ' classification dated on or before this movement, with MAX(ChMovimento) breaking ties on
        ' the same date. For example, two earlier rows on the same day with keys 40 and 42 yield
        ' the class of 42. With no earlier row the column is NULL.
        glbSQL &= ",(SELECT CdClasseReduzido FROM MovimentoClassificacao MC WHERE "
        glbSQL &= "    MC.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
        glbSQL &= "                             MOVC.CdItem = MovimentoClassificacao.CdItem AND "
        glbSQL &= "                             MOVC.inEstorno = 0 AND "
        glbSQL &= "                             MOVC.ChMovimento <> MovimentoClassificacao.ChMovimento AND "
        glbSQL &= "                             MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
        glbSQL &= "                             MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
        glbSQL &= "                             MOVTOC.inEstorno = 0 AND "
        glbSQL &= "                             MOVTOC.DtMovimento <= MovimentoClassificacao.DtMovimento AND "
        glbSQL &= "                             MOVTOC.ChMovimento <> MovimentoClassificacao.ChMovimento "
        glbSQL &= " ))) AS CdClasseReduzido "
        glbSQL &= ",(SELECT CdLocalAtual FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento = "
        glbSQL &= "    (SELECT MAX(ChMovimento) FROM MovimentoComodato "
        glbSQL &= "       WHERE MovimentoComodato.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "        AND MovimentoComodato.InTipoMovimento  IN ('I','T')"
        glbSQL &= "        AND MovimentoComodato.DtMovimento = "
        glbSQL &= "    (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE MovimentoComodato.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "        AND MovimentoComodato.InTipoMovimento  IN ('I','T') "
        glbSQL &= "        And MovimentoComodato.DtMovimento <= MovimentoClassificacao.DtMovimento "
        glbSQL &= "        AND MovimentoComodato.chMovimento <> MovimentoClassificacao.ChMovimento)) "
        glbSQL &= " ) as CdLocalReduzido "
        glbSQL &= ",MovimentoClassificacao.DtMovimento "
        glbSQL &= ",0 as VlIngresso "
        glbSQL &= ",0 as VlBaixa "
        glbSQL &= ",0 as VlResultadoAvaliacao "
        glbSQL &= ",0 as VlDepreciacao "
        glbSQL &= ",0 AS VlItem "
        glbSQL &= ",0 as VlEntradaClassificacao "
        ' Outgoing value is VlAReavaliar of the referenced movement plus qualifying complementary
        ' values, minus accumulated depreciation when it is considered. For example, 1000 + 200 -
        ' 300 gives 900, or 1200 without depreciation. If the referenced movement has no row, the
        ' subquery yields NULL and so does the whole value.
        glbSQL &= ",(((SELECT MovimentoComodato.VlAReavaliar FROM MovimentoComodato "
        glbSQL &= "  WHERE MovimentoComodato.chMovimento = MovimentoClassificacao.chMovimentoreferencia ) +"
        glbSQL &= " (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE Movimentovlcomplementar.DtMovimento <= MovimentoClassificacao.DtMovimento "
        glbSQL &= "     AND MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia "
        ' A complementary value counts only if it was not reversed by the classification's
        ' reversal date. When this classification has no DtEstorno the comparison is unknown, so
        ' only complementary values that were never reversed count.
        glbSQL &= "  AND (MovimentoVlComplementar.DtEstorno IS NULL or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) "
        ' Complementary values are included only when their sequence number under operation code 7
        ' is lower than this classification's sequence number under operation code 5, so only
        ' those recorded earlier in the item's operation order are added.
        glbSQL &= "  AND (SELECT SQOPERACAO FROM SEQUENCIAOPERACAO "
        glbSQL &= "       WHERE cdItem = MovimentoVlComplementar.cdItem "
        glbSQL &= "       AND ChMovimento = MovimentoVlComplementar.ChMovimento "
        glbSQL &= "       AND CdTpOperacao = " & 7 & ") "
        glbSQL &= "    < (SELECT SQOPERACAO FROM SEQUENCIAOPERACAO "
        glbSQL &= "       WHERE cdItem = MovimentoClassificacao.cdItem "
        glbSQL &= "       AND CHMOVIMENTO = MovimentoClassificacao.CHMOVIMENTO "
        glbSQL &= "       AND CDTPOPERACAO = " & 5 & "))) "
        ' Depreciation dated up to the classification and tied to the same referenced movement is
        ' subtracted. This text is appended before the parenthesis that closes the
        ' VlSaidaClassificacao expression.
        If glfConsideraDepreciacao Then
            glbSQL &= " - (SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento "
            glbSQL &= "     AND MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia) "
        End If
        glbSQL &= ") as VlSaidaClassificacao "
        glbSQL &= ",0 as VlEntradaLocalizacao "
        glbSQL &= ",0 as VlSaidaLocalizacao "
        glbSQL &= ",0 as VlProcessoAquisicao "
        glbSQL &= ",0 as ChMovimentoClassificacao "
        ' Every row is tagged with operation code 5 and CdUG -1, the same values the reversal
        ' INSERT uses.
        glbSQL &= "," & 5 & " as TpOperacao "
        glbSQL &= ",-1 as CdUG "
        glbSQL &= ",0 as CdTpBaixa "
        glbSQL &= ",0 as CdTpIngresso "
        glbSQL &= ",0 as VlEntradaNaturezaBem "
        glbSQL &= ",0 as VlSaidaNaturezaBem "

        glbSQL &= " FROM MovimentoClassificacao "
        glbSQL &= " INNER JOIN ItemComodato ON MovimentoClassificacao.CdItem = ItemComodato.CdItem "
        ' Concatenating the Boolean puts the text True into the SQL, so the database must accept
        ' that literal for the flag columns.
        glbSQL &= " WHERE MovimentoClassificacao.InMovimentoAlteracao = " & True
        ' Forward rows are selected by movement date within the report period.
        glbSQL &= " AND MovimentoClassificacao.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        ' Only items whose latest accounting-flag movement on or before the classification date
        ' has InContabil true are included. Items with no such movement give NULL and are
        ' excluded.
        glbSQL &= " AND (SELECT InContabil FROM MovimentoInContabil "
        glbSQL &= "     WHERE MovimentoInContabil.ChMovimento = "
        glbSQL &= "      (SELECT MAX(ChMovimento) FROM MovimentoInContabil "
        glbSQL &= "      WHERE MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "     AND MovimentoInContabil.DtMovimento = "
        glbSQL &= "       (SELECT MAX(DtMovimento) FROM MovimentoInContabil "
        glbSQL &= "       WHERE MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "             And MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtMovimento)) "
        glbSQL &= "   ) = " & True

        'INSERI ADIÇÃO'
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.clsOpenStatic, glbPlataforma) Then Exit Function

        'INSERT derivado do estorno da reavaliação e da depreciação ou estorno da baixa com a informação de classificação'
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        ' Mirrors the first INSERT for reversed classification changes. The reversal date replaces
        ' the movement date in the period filter and lookups, and the amount goes to
        ' VlEntradaClassificacao instead of VlSaidaClassificacao, bringing it back in.
        glbSQL &= "SELECT MovimentoClassificacao.CdItem "
        glbSQL &= " , (SELECT CdClasseReduzido FROM MovimentoClassificacao MC WHERE "
        glbSQL &= "  MC.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao MOVC WHERE "
        glbSQL &= "       MOVC.CdItem = MovimentoClassificacao.CdItem AND "
        ' Unlike the forward query, this lookup does not skip reversed rows, and it considers
        ' classifications up to the reversal date.
        glbSQL &= "       MOVC.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao MOVTOC WHERE "
        glbSQL &= "            MOVTOC.CdItem = MovimentoClassificacao.CdItem AND "
        glbSQL &= "            MOVTOC.DtMovimento <= MovimentoClassificacao.DtEstorno AND "
        glbSQL &= "            MOVTOC.ChMovimento <> MovimentoClassificacao.ChMovimento "
        glbSQL &= "            ))) AS CdClasseReduzido "
        glbSQL &= " ,(SELECT CdLocalAtual FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento = "
        glbSQL &= "  (SELECT MAX(ChMovimento) FROM MovimentoComodato "
        glbSQL &= "    WHERE MovimentoComodato.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "      AND MovimentoComodato.InTipoMovimento  IN ('I','T') "
        glbSQL &= "      AND MovimentoComodato.DtMovimento = "
        glbSQL &= "         (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE MovimentoComodato.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "             AND MovimentoComodato.InTipoMovimento  IN ('I','T') "
        glbSQL &= "             And MovimentoComodato.DtMovimento <= MovimentoClassificacao.DtEstorno "
        glbSQL &= "             AND MovimentoComodato.chMovimento <> MovimentoClassificacao.ChMovimento )) "
        glbSQL &= " ) as CdLocalReduzido "
        glbSQL &= ",MovimentoClassificacao.DtMovimento "
        glbSQL &= ",0 as VlIngresso "
        glbSQL &= ",0 as VlBaixa "
        glbSQL &= ",0 as VlResultadoAvaliacao "
        glbSQL &= ",0 as VlDepreciacao "
        glbSQL &= ",0 as VlItem "
        glbSQL &= ",((((SELECT MovimentoComodato.VlAReavaliar FROM MovimentoComodato "
        glbSQL &= "  WHERE MovimentoComodato.chMovimento = MovimentoClassificacao.chMovimentoreferencia ) + "
        glbSQL &= " (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE Movimentovlcomplementar.DtMovimento <= MovimentoClassificacao.DtMovimento "
        glbSQL &= "     AND MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia "
        glbSQL &= "  AND (MovimentoVlComplementar.DtEstorno IS NULL or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) "
        glbSQL &= "  AND (SELECT SQOPERACAO FROM SEQUENCIAOPERACAO "
        glbSQL &= "       WHERE cdItem = MovimentoVlComplementar.cdItem "
        glbSQL &= "       AND ChMovimento = MovimentoVlComplementar.ChMovimento "
        glbSQL &= "       AND CdTpOperacao = " & 7 & ")"
        glbSQL &= "    < (SELECT SQOPERACAO FROM SEQUENCIAOPERACAO "
        glbSQL &= "       WHERE cdItem = MovimentoClassificacao.cdItem "
        glbSQL &= "       AND CHMOVIMENTO = MovimentoClassificacao.CHMOVIMENTO "
        ' Here the classification's sequence number is taken under operation code 11 rather than
        ' 5, while the output row is still tagged 5.
        glbSQL &= "       AND CDTPOPERACAO = " & 11 & "))) "
        If glfConsideraDepreciacao Then
            glbSQL &= " - (SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento "
            glbSQL &= "    AND MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia) "
        End If
        glbSQL &= ")) as VlEntradaClassificacao "
        glbSQL &= ",0 as VlSaidaClassificacao "
        glbSQL &= ",0 as VlEntradaLocalizacao "
        glbSQL &= ",0 as VlSaidaLocalizacao "
        glbSQL &= ",0 as VlProcessoAquisicao "
        glbSQL &= ",0 as ChMovimentoClassificacao "
        glbSQL &= "," & 5 & " as TpOperacao "
        glbSQL &= ",-1 as CdUG "
        glbSQL &= ",0 as CdTpBaixa "
        glbSQL &= ",0 as CdTpIngresso "
        glbSQL &= ",0 as VlEntradaNaturezaBem "
        glbSQL &= ",0 as VlSaidaNaturezaBem "

        glbSQL &= " FROM MovimentoClassificacao "
        glbSQL &= " INNER JOIN ItemComodato ON MovimentoClassificacao.CdItem = ItemComodato.CdItem "
        glbSQL &= " WHERE MovimentoClassificacao.InMovimentoAlteracao = " & True
        ' Rows qualify by reversal date within the period and must also be marked as reversed.
        glbSQL &= " AND MovimentoClassificacao.DtEstorno BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        glbSQL &= " AND MovimentoClassificacao.InEstorno = " & True
        ' The accounting flag is evaluated as of the reversal date rather than the movement date.
        glbSQL &= " AND (SELECT InContabil FROM MovimentoInContabil "
        glbSQL &= "     WHERE MovimentoInContabil.ChMovimento = "
        glbSQL &= "      (SELECT MAX(ChMovimento) FROM MovimentoInContabil "
        glbSQL &= "      WHERE MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "     AND MovimentoInContabil.DtMovimento = "
        glbSQL &= "       (SELECT MAX(DtMovimento) FROM MovimentoInContabil"
        glbSQL &= "       WHERE MovimentoInContabil.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "             And MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtEstorno)) "
        glbSQL &= "   ) = " & True

        'INSERT ESTORNO '
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.clsOpenStatic, glbPlataforma) Then Exit Function

        ' Reached only when all statements succeeded.
        flOK = True

        Return flOK

    End Function
    ''' <summary>
    ''' Follows the same sequence as the classification function for nature-of-asset rows, but each
    ''' step is a function that both builds and runs its statement and reports success. AndAlso
    ''' short-circuits, so a failed revaluation step skips the write-off step. The first failure
    ''' returns False, and earlier steps are not undone here.
    ''' </summary>
    Private Function FunInsereRegistrosSaidaNaturezaBem() As Boolean

        Dim flOK = False

        'Sídas do tipo Natureza do Bem Geradas por Movimento de Alteracao'
        If FunSaidaNaturezaBem(expTpOperacao.REVALORIZACAO) AndAlso FunSaidaNaturezaBem(expTpOperacao.BAIXA) Then 'Remove Tb o patrimonio'
            If glfConsideraDepreciacao Then
                ' Reduction runs only when depreciation is considered.
                If FunSaidaNaturezaBem(expTpOperacao.REDUCAO) Then
                Else
                    Return False
                End If
            End If
        Else
            Return False
        End If

        ' Reversal steps run only after all forward steps succeeded, in the same operation order.
        If FunEntradaNaturezaBem_Estorno(expTpOperacao.REVALORIZACAO) AndAlso FunEntradaNaturezaBem_Estorno(expTpOperacao.BAIXA) Then 'Remove Tb o patrimonio'
            If glfConsideraDepreciacao Then
                If FunEntradaNaturezaBem_Estorno(expTpOperacao.REDUCAO) Then
                Else
                    Return False
                End If
            End If
        Else
            Return False
        End If

        flOK = True

        Return flOK

    End Function

End Module
