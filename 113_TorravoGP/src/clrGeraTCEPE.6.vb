' Computes a net payroll total for one registration and contract in the competence month shown in
' mskdtCompetencia. A join table decides how each financial record counts: it is added or
' subtracted, using either its full or its monthly value. The function builds an SQL query, opens
' it read-only into the snpVerba recordset, which is not declared in this method, then walks
' through the rows and closes the recordset.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrGeraTCEPE
    Inherits SUControlador

    ''' <summary>
    ''' xTipoDado picks a group of tpCalculo codes: 0 for payments, discounts and earnings, 1 for
    ''' benefits, charges and taxes, 2 for provisions. Any other value adds no tpCalculo filter.
    ''' </summary>
    Private Function LeValorRemuneracaoTotal(ByVal xTipoDado As Object, ByVal xCdMatricula As Object, ByVal xSqContrato As Short) As Double

        Dim xLeValorRemuneracaoTotal As Double = 0

        Dim xComandoSQL As String

        ' Busca o Evento 
        '   --- Identificação das Fichas Financeiras
        xComandoSQL = "SELECT FichaFinanceira.VlIntegral, FichaFinanceira.VlMensal, "
        xComandoSQL = xComandoSQL & " SOLLERIO_VerbaRemunFolhaRescisao_GP.inOperacao, SOLLERIO_VerbaRemunFolhaRescisao_GP.InValor "
        xComandoSQL = xComandoSQL & " from FichaFinanceira "
        xComandoSQL = xComandoSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
        xComandoSQL = xComandoSQL & " INNER JOIN SOLLERIO_VerbaRemunFolhaRescisao_GP ON FichaFinanceira.cdVerba = SOLLERIO_VerbaRemunFolhaRescisao_GP.CdVerbagp"
        xComandoSQL = xComandoSQL & " where cdMatricula = " & xCdMatricula
        xComandoSQL = xComandoSQL & " and sqContrato = " & xSqContrato
        ' The competence date is reformatted as MM/DD/YYYY between # delimiters, the date literal
        ' form for Access/Jet.
        xComandoSQL = xComandoSQL & " and dtCompetencia = #" & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        '              2 - Pagamentos
        '              9 - Descontos
        '              1 - Vencimentos
        '              5 - Benefícios
        '              6 - Encargos
        '              7 - Impostos
        '             10 - Provisões
        If xTipoDado = 0 Then
            xComandoSQL = xComandoSQL & " and (tpCalculo = 9 or tpCalculo = 1 or tpCalculo = 2)"
        ElseIf xTipoDado = 1 Then
            xComandoSQL = xComandoSQL & " and (tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7)"
        ElseIf xTipoDado = 2 Then
            xComandoSQL = xComandoSQL & " and (tpCalculo = 10)"
        End If
        xComandoSQL = xComandoSQL & " and sqHabilitacao > 0"

        ' If the recordset cannot be opened, Exit Function returns the Double default, 0.
        If Not supCreateRecordset(xComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecordsetRO, glbPlataforma, snpVerba) Then
            Exit Function
        End If

        While Not snpVerba.EOF
            ' Example: rows "+","I" with VlIntegral 1000 and "-","M" with VlMensal 200 give 800.
            ' Any InValor other than "I" uses VlMensal, and any other inOperacao is skipped.
            If (snpVerba("inOperacao").Value = "+") Then
                If (snpVerba("InValor").Value = "I") Then
                    xLeValorRemuneracaoTotal = xLeValorRemuneracaoTotal + snpVerba("VlIntegral").Value
                Else
                    xLeValorRemuneracaoTotal = xLeValorRemuneracaoTotal + snpVerba("VlMensal").Value
                End If
            ElseIf (snpVerba("inOperacao").Value = "-") Then
                If (snpVerba("InValor").Value = "I") Then
                    xLeValorRemuneracaoTotal = xLeValorRemuneracaoTotal - snpVerba("VlIntegral").Value
                Else
                    xLeValorRemuneracaoTotal = xLeValorRemuneracaoTotal - snpVerba("VlMensal").Value
                End If
            End If
            snpVerba.MoveNext()
        End While
        snpVerba.Close()

        Return xLeValorRemuneracaoTotal

    End Function

End Class
