' Fills the temporary patrimonial statement table named by glfNmTabelaTMP with
' classification-entry and nature-of-asset-entry rows. Each step puts a statement in the shared
' glbSQL, either through a builder routine or inline, and runs it at once with supCreateRecordset.
' A builder must run right before each execution because the next builder call overwrites glbSQL.
' Both functions return False at the first failed step and True only when every step ran. The
' module fields glfConsideraDepreciacao, glfDtInicio and glfDtFim decide which steps run and which
' movements fall in the period.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modDemonstrativoPatrimonial

#Region "Feições"

#Region "Entrada Classificação"

    ''' <summary>
    ''' Runs up to eight inserts in a fixed order. First come the builder with codes 1, 7 and, when
    ''' depreciation is considered, 4, then the reversal builder with the same codes. Last come two
    ''' inline INSERT ... SELECT statements for altered classifications: one for movements dated in
    ''' the period and one for those reversed in the period. parListarContaContabil is only passed
    ''' through to the builders.
    ''' </summary>
    Private Function FunInsereRegistrosEntradaClassificacao(ByVal parListarContaContabil As Boolean) As Boolean

        'INSERE EM TEMPORÁRIA DEMONSTRATIVO PATRIMONIAL - FEIÇÃO ENTRADA CLASSIFICAÇÃO

        FunInsereRegistrosEntradaClassificacao = False

        ' Each builder call only sets glbSQL; the following supCreateRecordset executes it, so
        ' each pair must stay together and in this order.
        Call subMontaSQLEntradaClassificacaoPatrimonial(1, parListarContaContabil)

        ' A False result ends the function with its return value still False, so the later inserts
        ' are skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            Exit Function
        End If
        Call subMontaSQLEntradaClassificacaoPatrimonial(7, parListarContaContabil)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            Exit Function
        End If
        ' Code 4 is requested only under glfConsideraDepreciacao, the same flag that adds the
        ' depreciation subtraction to the inline statements below.
        If glfConsideraDepreciacao Then
            Call subMontaSQLEntradaClassificacaoPatrimonial(4, parListarContaContabil)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                Exit Function
            End If
        End If

        'Inserindo tb os estornos de alterações
        Call subMontaSQLEntradaClassificacaoPatrimonial_Estorno(1, parListarContaContabil)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            Exit Function
        End If
        Call subMontaSQLEntradaClassificacaoPatrimonial_Estorno(7, parListarContaContabil)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            Exit Function
        End If
        If glfConsideraDepreciacao Then
            Call subMontaSQLEntradaClassificacaoPatrimonial_Estorno(4, parListarContaContabil)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                Exit Function
            End If
        End If

        ' No column list is given, so the 21 selected expressions must match the temporary table's
        ' column order by position. Both inline statements use the same order and fill only one
        ' value column each.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL &= "SELECT MovimentoClassificacao.CdItem "
        glbSQL &= " , MovimentoClassificacao.CdClasseReduzido "
        ' Takes the location as of the classification date: the latest date of an 'I' or 'T'
        ' comodato movement on or before DtMovimento, then the highest ChMovimento on that date.
        ' Example: movements dated the 3rd (key 10) and the 5th (keys 12 and 14), with a
        ' classification on the 6th, give the CdLocalAtual of key 14.
        glbSQL &= " ,(SELECT CdLocalAtual FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento = "
        glbSQL &= "  (SELECT MAX(ChMovimento) FROM MovimentoComodato "
        glbSQL &= "    WHERE MovimentoComodato.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "      AND MovimentoComodato.InTipoMovimento  IN ('I','T') "
        glbSQL &= "      AND MovimentoComodato.DtMovimento = "
        glbSQL &= "         (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE MovimentoComodato.cdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "             AND MovimentoComodato.InTipoMovimento  IN ('I','T') "
        glbSQL &= "             And MovimentoComodato.dtMovimento <= MovimentoClassificacao.DtMovimento )) "
        glbSQL &= " ) as CdLocalReduzido "
        glbSQL &= " , MovimentoClassificacao.DtMovimento "
        glbSQL &= " , 0 as VlIngresso "
        glbSQL &= " , 0 AS VlBaixa "
        glbSQL &= " , 0 as VlResultadoAvaliacao "
        glbSQL &= " , 0 as VlDepreciacao "
        glbSQL &= " , 0 AS VLItem "
        ' The value entering the class is VlAReavaliar of the referenced movement plus the
        ' qualifying complementary values, minus accumulated depreciation when enabled. Example:
        ' 1000 + 200 - 150 = 1050.
        glbSQL &= ", (((SELECT MovimentoComodato.VlAReavaliar FROM MovimentoComodato WHERE MovimentoComodato.chMovimento = MovimentoClassificacao.chMovimentoreferencia ) + "
        glbSQL &= " (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE Movimentovlcomplementar.DtMovimento <= MovimentoClassificacao.DtMovimento "
        glbSQL &= "     AND MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia "
        ' Under SQL comparison rules, when the classification's DtEstorno is NULL the second test
        ' is unknown, so only complements that were never reversed count here.
        glbSQL &= "  AND (MovimentoVlComplementar.DtEstorno IS NULL or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) "
        ' A complement counts only if its SequenciaOperacao number for operation type 7 is lower
        ' than the classification's number for operation type 5, so only complements earlier in
        ' the item's sequence are added.
        glbSQL &= "  AND (SELECT SQOPERACAO FROM SEQUENCIAOPERACAO "
        glbSQL &= "       WHERE cdItem = MovimentoVlComplementar.cdItem "
        glbSQL &= "       AND ChMovimento = MovimentoVlComplementar.ChMovimento "
        glbSQL = glbSQL & "       AND CdTpOperacao = " & 7 & ") "
        glbSQL &= "    < (SELECT SQOPERACAO FROM SEQUENCIAOPERACAO "
        glbSQL &= "       WHERE cdItem = MovimentoClassificacao.cdItem "
        glbSQL &= "       AND CHMOVIMENTO = MovimentoClassificacao.CHMOVIMENTO "
        glbSQL = glbSQL & "       AND CDTPOPERACAO = " & 5 & "))) "
        ' Depreciation is summed up to the classification date for the same referenced movement,
        ' with no sequence or reversal filter.
        If glfConsideraDepreciacao Then
            glbSQL &= " - (SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento "
            glbSQL &= "     AND MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia) "
        End If
        glbSQL &= ") as VlEntradaClassificacao "
        glbSQL &= ", 0 as VlSaidaClassificacao "
        glbSQL &= ", 0 as VlEntradaLocalizacao "
        glbSQL &= ", 0 as VlSaidaLocalizacao "
        glbSQL &= ", 0 as VLProcessoAquisicao "
        glbSQL &= ", 0 as ChMovimentoClassificacao "
        ' Rows are tagged with operation 5 and CdUG -1; every other value and code column is zero.
        glbSQL = glbSQL & "," & 5 & " as TpOperacao "
        glbSQL &= ",-1 as CdUG "
        glbSQL &= ", 0 as CdTpBaixa "
        glbSQL &= ", 0 as CdTpIngresso "
        glbSQL &= ", 0 as VlEntradaNaturezaBem "
        glbSQL &= ", 0 as VlSaidaNaturezaBem "
        glbSQL &= " FROM MovimentoClassificacao "
        glbSQL &= " INNER JOIN ItemComodato ON MovimentoClassificacao.CdItem = ItemComodato.cdItem "
        ' Only movements flagged as alterations whose DtMovimento lies in the period are taken;
        ' BETWEEN includes both ends.
        glbSQL = glbSQL & " WHERE MovimentoClassificacao.InMovimentoAlteracao = " & True
        glbSQL = glbSQL & " AND MovimentoClassificacao.DtMovimento between " & supRetornaDataSQL(CStr(glfDtInicio)) & " AND " & supRetornaDataSQL(CStr(glfDtFim))
        ' The item must be accounting-relevant as of the movement date. The InContabil of its
        ' latest MovimentoInContabil row on or before DtMovimento (latest date, then highest key)
        ' must be True. An item with no such row yields NULL and is excluded.
        glbSQL &= " AND (SELECT InContabil FROM MovimentoInContabil "
        glbSQL &= "     WHERE MovimentoInContabil.ChMovimento = "
        glbSQL &= "      (SELECT MAX(ChMovimento) FROM MovimentoInContabil "
        glbSQL &= "      WHERE MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem "
        glbSQL &= "     AND MovimentoInContabil.DtMovimento = "
        glbSQL &= "       (SELECT MAX(DtMovimento) FROM MovimentoInContabil "
        glbSQL &= "       WHERE MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem "
        glbSQL &= "             And MovimentoInContabil.DtMovimento <= MovimentoClassificacao.dtMovimento)) "
        glbSQL = glbSQL & "   ) = " & True

        ' Executes the entry statement; a failure returns False before the reversal rows are
        ' inserted.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        ' Mirror statement for classifications reversed in the period. The value goes to
        ' VlSaidaClassificacao, and location and accounting state are read as of DtEstorno instead
        ' of DtMovimento.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL &= "SELECT MovimentoClassificacao.CdItem "
        glbSQL &= " , MovimentoClassificacao.CdClasseReduzido "
        glbSQL &= " ,(SELECT CdLocalAtual FROM MovimentoComodato WHERE MovimentoComodato.ChMovimento = "
        glbSQL &= "  (SELECT MAX(ChMovimento) FROM MovimentoComodato "
        glbSQL &= "    WHERE MovimentoComodato.CdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "      AND MovimentoComodato.InTipoMovimento  IN ('I','T') "
        glbSQL &= "      AND MovimentoComodato.DtMovimento = "
        glbSQL &= "         (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE MovimentoComodato.cdItem = MovimentoClassificacao.CdItem "
        glbSQL &= "             AND MovimentoComodato.InTipoMovimento  IN ('I','T') "
        glbSQL &= "             And MovimentoComodato.dtMovimento <= MovimentoClassificacao.DtEstorno )) "
        glbSQL &= " ) as CdLocalReduzido "
        glbSQL &= " , MovimentoClassificacao.DtMovimento "
        glbSQL &= " ,0 as VlIngresso "
        glbSQL &= " ,0 AS VlBaixa "
        glbSQL &= " ,0 as VlResultadoAvaliacao "
        glbSQL &= " ,0 as VlDepreciacao "
        glbSQL &= " ,0 AS VLItem "
        glbSQL &= ", 0 as VlEntradaClassificacao "
        ' Uses the same formula as the entry, with complements and depreciation still cut off at
        ' DtMovimento, so both rows are computed from the same referenced movement and dates.
        glbSQL &= " ,((((SELECT MovimentoComodato.VlAReavaliar FROM MovimentoComodato WHERE MovimentoComodato.chMovimento = MovimentoClassificacao.chMovimentoreferencia ) + "
        glbSQL &= " (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE Movimentovlcomplementar.DtMovimento <= MovimentoClassificacao.DtMovimento "
        glbSQL &= "     AND MovimentoVlComplementar.ChMovimentoReferencia = MovimentoClassificacao.chMovimentoreferencia "
        glbSQL &= "  AND (MovimentoVlComplementar.DtEstorno IS NULL or MovimentoVlComplementar.DtEstorno > MovimentoClassificacao.DtEstorno) "
        glbSQL &= "  AND (SELECT SQOPERACAO FROM SEQUENCIAOPERACAO "
        glbSQL &= "       WHERE cdItem = MovimentoVlComplementar.CdItem "
        glbSQL &= "       AND ChMovimento = MovimentoVlComplementar.ChMovimento "
        glbSQL = glbSQL & "       AND CdTpOperacao = " & 7 & ") "
        glbSQL &= "    < (SELECT SQOPERACAO FROM SEQUENCIAOPERACAO "
        glbSQL &= "       WHERE cdItem = MovimentoClassificacao.cdItem "
        glbSQL &= "       AND CHMOVIMENTO = MovimentoClassificacao.CHMOVIMENTO "
        ' Here the complement's type-7 sequence number is compared with the classification's
        ' number for operation type 11 rather than 5.
        glbSQL = glbSQL & "       AND CDTPOPERACAO = " & 11 & "))) "
        If glfConsideraDepreciacao Then
            glbSQL &= " - (SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE MovimentoDepreciacao.DtMovimento <= MovimentoClassificacao.DtMovimento "
            glbSQL &= "    AND MovimentoDepreciacao.ChMovimentoReferencia = MovimentoClassificacao.ChMovimentoReferencia) "
        End If
        glbSQL &= ")) as VlSaidaClassificacao "
        glbSQL &= ", 0 as VlEntradaLocalizacao "
        glbSQL &= ", 0 as VlSaidaLocalizacao "
        glbSQL &= ", 0 as VlProcessoAquisicao "
        glbSQL &= ", 0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & "," & 5 & " as TpOperacao "
        glbSQL &= ",-1 as CdUG "
        glbSQL &= ", 0 as CdTpBaixa "
        glbSQL &= ", 0 as CdTpIngresso "
        glbSQL &= ", 0 as VlEntradaNaturezaBem "
        glbSQL &= ", 0 as VlSaidaNaturezaBem "
        ' The output row keeps DtMovimento, not DtEstorno, in its date column, even though rows
        ' are selected by DtEstorno.
        glbSQL &= " FROM MovimentoClassificacao"
        glbSQL &= " INNER JOIN ItemComodato ON MovimentoClassificacao.CdItem = ItemComodato.cdItem"
        glbSQL = glbSQL & " WHERE MovimentoClassificacao.InMovimentoAlteracao = " & True
        ' Rows are selected by DtEstorno in the period together with InEstorno True. A
        ' classification made and reversed within the same period can therefore produce both an
        ' entry row and an exit row.
        glbSQL = glbSQL & " AND MovimentoClassificacao.DtEstorno between " & supRetornaDataSQL(CStr(glfDtInicio)) & " AND " & supRetornaDataSQL(CStr(glfDtFim))
        glbSQL = glbSQL & " AND MovimentoClassificacao.InEstorno = " & True
        glbSQL &= " AND (SELECT InContabil FROM MovimentoInContabil"
        glbSQL &= "     WHERE MovimentoInContabil.ChMovimento = "
        glbSQL &= "      (SELECT MAX(ChMovimento) FROM MovimentoInContabil"
        glbSQL &= "      WHERE MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem "
        glbSQL &= "     AND MovimentoInContabil.DtMovimento = "
        glbSQL &= "       (SELECT MAX(DtMovimento) FROM MovimentoInContabil"
        glbSQL &= "       WHERE MovimentoInContabil.CdItem = MovimentoClassificacao.cdItem      "
        ' The accounting state is taken from the latest MovimentoInContabil row on or before the
        ' reversal date, so an item can qualify here but not for the entry row, or the other way
        ' round.
        glbSQL &= "             And MovimentoInContabil.DtMovimento <= MovimentoClassificacao.DtEstorno))"
        glbSQL = glbSQL & "   ) = " & True

        ' Last step; reaching the success assignment below means every statement executed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        'Sucesso
        FunInsereRegistrosEntradaClassificacao = True

    End Function
#End Region

#Region "Entrada Natureza Bem"

    ''' <summary>
    ''' Follows the same order as the classification feature, but each step is a helper that returns
    ''' its own success flag. The entry helper runs with codes 1, 7 and, under
    ''' glfConsideraDepreciacao, 4, then the reversal helper runs with the same codes.
    ''' </summary>
    Private Function FunInsereRegistrosEntradaNaturezaBem() As Boolean

        'INSERE EM TEMPORÁRIA DEMONSTRATIVO PATRIMONIAL - FEIÇÃO ENTRADA NATUREZA DO BEM

        FunInsereRegistrosEntradaNaturezaBem = False

        ' Any helper returning False stops the sequence and leaves the result False.
        If Not FunEntradaNaturezaBem(1) Then Exit Function
        If Not FunEntradaNaturezaBem(7) Then Exit Function
        If glfConsideraDepreciacao Then
            If Not FunEntradaNaturezaBem(4) Then Exit Function
        End If

        'Inserindo tb os estornos de alterações
        If Not FunSaidaNaturezaBem_Estorno(1) Then Exit Function
        If Not FunSaidaNaturezaBem_Estorno(7) Then Exit Function
        ' Code 4 for reversals follows the same depreciation flag as for entries, so both halves
        ' request the same set of codes.
        If glfConsideraDepreciacao Then
            If Not FunSaidaNaturezaBem_Estorno(4) Then Exit Function
        End If

        'Sucesso
        FunInsereRegistrosEntradaNaturezaBem = True

    End Function
#End Region

#End Region

End Module
