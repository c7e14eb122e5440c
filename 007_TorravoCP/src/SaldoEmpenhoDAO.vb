' Builds and runs a single aggregate query that totals the movements of one empenho. The source
' view and column expressions depend on whether the document is an empenho of the current year, an
' empenho from an earlier year, or another document type. All three SELECT builders produce the
' same six column aliases, so SaldoEmpenhoSRV can read the result the same way in every case.
' CarregaValores appends the WHERE filters after whichever FROM clause was chosen, runs the query,
' and copies the recordset into the caller's container.
Imports SULibrary
Imports VBLibrary

Public Class SaldoEmpenhoDAO

    ''' <summary>
    ''' A sub-empenho (sequence &gt; 0) reports its liquidated amount as empenhado and its
    ''' liquidation reversals as anulado, with em liquidação fixed at 0. Otherwise the gross
    ''' empenhado, net annulments and pending liquidation are summed.
    ''' </summary>
    Private Function ObterSQL_EmpenhoOrcamentario(ByVal parnrSequenciaSubEmpenho As Short) As String

        Dim strSQL As String = ""

        'Calcular valores do empenho
        If parnrSequenciaSubEmpenho > 0 Then
            strSQL = "SELECT" & "    SUM(vlLiquidado)                  ValorEmpenhado, "
            strSQL = strSQL & "         SUM(vlEstornoLiquidado)           ValorAnulado, "
            strSQL = strSQL & "         0                                 ValorEmLiquidacao,"
        Else
            strSQL = "SELECT" & "    SUM(vlEmpenhadoBruto)             ValorEmpenhado, "
            strSQL = strSQL & "         SUM(vlAnulado-vlEstornoAnulado)   ValorAnulado, "
            strSQL = strSQL & "         SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado)   ValorEmLiquidacao,"
        End If

        ' The last column has no trailing comma, because the FROM clause follows it directly and
        ' CarregaValores then appends WHERE.
        strSQL = strSQL & " SUM(vlLiquidadoMenosEstorno)                  ValorLiquidado,"
        strSQL = strSQL & " SUM(vlPago-vlEstornoPago)                     ValorPagoFinanceiro,"
        strSQL = strSQL & " SUM(vlRetencao-vlEstornoRetencao)             ValorRetido"
        strSQL = strSQL & "  FROM DATAVIEW_MOVIMENTO"

        Return strSQL

    End Function

    ''' <summary>
    ''' Reversals and retentions are counted only for movements whose dtAnoMovimento equals
    ''' glbExercicio. The retention is subtracted from the paid amount and also returned on its own.
    ''' For example, vlPagoPosicaoEmpenho 100 with a current-year retention of 10 gives
    ''' ValorPagoFinanceiro 90 and ValorRetido 10, which SaldoEmpenhoSRV adds back to ValorPago 100.
    ''' </summary>
    Private Function ObterSQL_EmpenhoRestos(ByVal parnrSequenciaSubEmpenho As Short) As String
        '############################################################################
        'O Retido e todo tratado como sendo Pago !!!!!
        '############################################################################
        Dim strSQL As String = ""

        'Calcular valores do empenho
        If parnrSequenciaSubEmpenho > 0 Then
            strSQL = "SELECT" & "    SUM(vlLiquidadoPosicaoEmpenho + (CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlEstornoLiquidado ELSE 0 END)) ValorEmpenhado, "
            strSQL = strSQL & "         SUM(CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlEstornoLiquidado ELSE 0 END)      ValorAnulado, "
        Else
            strSQL = "SELECT" & "    SUM(vlEmpenhadoPosicaoEmpenho)    ValorEmpenhado, "
            strSQL = strSQL & "         SUM(vlAnuladoPosicaoEmpenho)      ValorAnulado, "
        End If

        strSQL = strSQL & " SUM(vlLiquidadoPosicaoEmpenho)                ValorLiquidado,"
        strSQL = strSQL & " SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado)   ValorEmLiquidacao,"
        strSQL = strSQL & " SUM(vlPagoPosicaoEmpenho - "
        strSQL = strSQL & "     CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlRetencaoMenosEstorno ELSE 0 END) ValorPagoFinanceiro,"
        strSQL = strSQL & " SUM(CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlRetencaoMenosEstorno ELSE 0 END)       ValorRetido"
        strSQL = strSQL & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS"

        Return strSQL

    End Function
    ''' <summary>
    ''' Any document that is not an empenho is totalled from its own view. Em liquidação is fixed at
    ''' 0, and the paid and retained amounts come from columns that already have reversals netted.
    ''' </summary>
    Private Function ObterSQL_DocumentoExtra() As String

        Dim strSQL As String

        strSQL = ""
        strSQL = strSQL & " SELECT SUM(vlEmpenhadoBruto)                ValorEmpenhado,"
        strSQL = strSQL & "       SUM(vlAnulado)                       ValorAnulado,"
        strSQL = strSQL & "       SUM(vlLiquidadoMenosEstorno)         ValorLiquidado,"
        strSQL = strSQL & "       0                                    ValorEmLiquidacao,"
        strSQL = strSQL & "       SUM(vlPagoMenosEstornoFinanceiro)    ValorPagoFinanceiro,"
        strSQL = strSQL & "       SUM(vlRetencaoMenosEstorno)          ValorRetido"
        strSQL = strSQL & " FROM DATAVIEW_SALDO_DOCUMENTO_EXTRA"

        Return strSQL

    End Function

    Public Function CarregaValores(ByVal parEmpenho As EmpenhoDTO, ByVal parValores As clsContainer) As Boolean

        Dim strSQL As String = ""

        'Obter Sql Empenho
        If parEmpenho.idEmpenho = enuTipoDocumEmpenho.Empenho Then
            'Empenho é do exercicio corrente
            If parEmpenho.dtAnoEmissao = glbExercicio Then
                ' Only an empenho issued in the current exercise uses the plain movement view. An
                ' earlier issue year selects the restos a pagar view.
                strSQL = ObterSQL_EmpenhoOrcamentario(parEmpenho.nrSequenciaSubEmpenho)

            Else
                'Restos a pagar
                strSQL = ObterSQL_EmpenhoRestos(parEmpenho.nrSequenciaSubEmpenho)
            End If
        Else
            ' Any idEmpenho other than Empenho falls through to the extra-document SQL, whatever
            ' its year.
            strSQL = ObterSQL_DocumentoExtra()
        End If

        'Calcular valores do empenho
        strSQL = strSQL & " WHERE nrEmpenho = " & funSQLAjustaString(parEmpenho.nrEmpenho)
        ' nrEmpenho is quoted through funSQLAjustaString, while the numeric keys are concatenated
        ' as plain text.
        strSQL = strSQL & "   AND cdUnidadeGestora = " & CStr(parEmpenho.cdUnidadeGestora)
        strSQL = strSQL & "   AND dtAnoEmissao = " & CStr(parEmpenho.dtAnoEmissao)
        strSQL = strSQL & "   AND idEmpenho = " & parEmpenho.idEmpenho

        'Calcula valores do empenho
        If parEmpenho.dtPosicaoAteData > #12/30/1899# Then
            ' A position date at or before the literal adds no date filter. A later date limits
            ' the totals to movements up to that day.
            strSQL = strSQL & "   AND dtMovimento <= " & funSQLAjustaData(parEmpenho.dtPosicaoAteData)
        End If

        If parEmpenho.nrSequenciaSubEmpenho > 0 Then
            ' This filter uses the same sequence > 0 test that chose the sub-empenho columns, so
            ' the columns and the filter always match.
            strSQL = strSQL & " AND nrSequenciaSubEmpenho = " & CStr(parEmpenho.nrSequenciaSubEmpenho)
        End If

        'Executar SQL
        Dim rst As DAORecordset
        ' Returns False without touching parValores when the query fails.
        If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rst) Then Return False

        ' The field definitions are loaded before the rows, so the container has its columns when
        ' the single aggregate row is copied in.
        parValores.LoadFieldsFromRecordset(rst)
        parValores.LoadFromRecordset(rst, False)

        rst.Close()
        Return True

    End Function
End Class
