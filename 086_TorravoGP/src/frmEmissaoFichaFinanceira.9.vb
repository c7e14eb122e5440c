' Builds two parts of the financial record report for this form. One routine finds the functional
' indicator linked to an organization unit code of 1000 or more, then the employee's sequence in
' it as of a date and that sequence's description, leaving them in the shared glbParametro and
' glbParametro1. The other prints the summary lines of one four-month block: totals of Proventos,
' Vantagens, Descontos and net for each month. Each of those also adds into slot 5 of its total
' array, so the last block can print the running total in column 24.
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports VBLibrary
Imports SULibrary

Partial Public Class frmEmissaoFichaFinanceira
    Inherits frmBase

    ' indicador funcional
    Private Sub zzzIndicadorFuncional(ByVal ParOrganograma As Short, ByVal parData As String, ByVal parMatricula As Integer, ByVal parContrato As Short)
        ' rscIndFunc stays open through the later queries because its indicator code is read again
        ' in both of them, so every exit after it opens closes it first.
        Dim rscIndFunc As DAORecordset
        Dim rsc As DAORecordset
        ' indicador funcional
        If ParOrganograma >= 1000 Then
            If Not supConsultaSQL("Select cdIndicadorFuncional " & _
                "from Organograma " & _
                "Where cdOrganograma = " & CStr(ParOrganograma), 0, glbDatabaseEmpresaODBC, rscIndFunc) Then
                Exit Sub
            End If
            ' An organization unit with no row, a null indicator or indicator 0 has no functional
            ' indicator, and the routine returns without changing the globals.
            If rscIndFunc.EOF Then
                rscIndFunc.Close()
                Exit Sub
            End If
            If IsNull(rscIndFunc("cdIndicadorFuncional").Value) Then
                rscIndFunc.Close()
                Exit Sub
            End If
            If Val(rscIndFunc("cdIndicadorFuncional").Value) = 0 Then
                rscIndFunc.Close()
                Exit Sub
            End If
            ' Reads the history rows of this employee and contract that started on or before
            ' parData and takes the first row in dtInicio order. The date is rewritten as
            ' mm/dd/yyyy between # signs.
            If Not supConsultaSQL("Select top 1 nrSequencia from HISTORICOINDICADORFUNCIONAL" & _
                " Where cdIndicador = " & CStr(rscIndFunc("cdIndicadorFuncional").Value) & _
                " and cdMatricula = " & CStr(parMatricula) & _
                " and sqcontrato = " & CStr(parContrato) & _
                " and dtInicio <= " & "#" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#" & _
                " order by dtInicio", 0, glbDatabaseEmpresaODBC, rsc) Then
                rscIndFunc.Close()
                Exit Sub
            End If
            ' If no history row matches, glbParametro keeps whatever it held before, and that
            ' value is still used in the next query.
            If Not rsc.EOF Then
                glbParametro = rsc("nrSequencia").Value
            End If
            rsc.Close()
            ' glbParametro is concatenated into the SQL text as it stands.
            If Not supConsultaSQL("Select dsSequencia from INDICADORFUNCIONALSEQUENCIA" & _
                " Where cdIndicador = " & CStr(rscIndFunc("cdIndicadorFuncional").Value) & _
                " And nrSequencia = " & glbParametro, 0, glbDatabaseEmpresaODBC, rsc) Then
                rscIndFunc.Close()
                Exit Sub
            End If
            If Not rsc.EOF Then
                ' The description is the routine's result, read by callers through glbParametro1.
                glbParametro1 = rsc("dsSequencia").Value
            End If
            rsc.Close()
            rscIndFunc.Close()
        End If
    End Sub
    ''' <summary>
    ''' Prints the Proventos, Vantagens, Descontos and net lines for the four months at indices
    ''' parQuadroTotal to parQuadroTotal + 3 of the per-month arrays. parAno and parQuadro are only
    ''' passed to the month header. Each line is built in glbColunas, with month values in columns
    ''' 8, 12, 16 and 20, and is printed by supMontaImprimeLinhaDetalhe.
    ''' </summary>
    Private Sub subImprimeTotalSintetico(ByVal parAno As Short, ByVal parQuadro As Short, ByVal parQuadroTotal As Short)
        ' When all twelve values are zero, nothing prints, the pending header is not used, and the
        ' slot 5 totals are not increased.
        If locTotalProventos_Quadrimestre(parQuadroTotal) = 0 And _
            locTotalProventos_Quadrimestre(parQuadroTotal + 1) = 0 And _
            locTotalProventos_Quadrimestre(parQuadroTotal + 2) = 0 And _
            locTotalProventos_Quadrimestre(parQuadroTotal + 3) = 0 And _
            locTotalVantagens_Quadrimestre(parQuadroTotal) = 0 And _
            locTotalVantagens_Quadrimestre(parQuadroTotal + 1) = 0 And _
            locTotalVantagens_Quadrimestre(parQuadroTotal + 2) = 0 And _
            locTotalVantagens_Quadrimestre(parQuadroTotal + 3) = 0 And _
            locTotalDescontos_Quadrimestre(parQuadroTotal) = 0 And _
            locTotalDescontos_Quadrimestre(parQuadroTotal + 1) = 0 And _
            locTotalDescontos_Quadrimestre(parQuadroTotal + 2) = 0 And _
            locTotalDescontos_Quadrimestre(parQuadroTotal + 3) = 0 Then
            Exit Sub
        End If
        ' The header prints only once, before the first block that has values, because the flag is
        ' cleared here. The third argument is true when this block is the last one.
        If locImprimirCabecMes Then
            ImprimeCabecalhoMes(parAno, parQuadro, glfMaiorQuadrimestre = parQuadroTotal)
            locImprimirCabecMes = 0
        End If
        ' totaliza os proventos
        glbColunas(1).dsTexto = "Total de Proventos:"
        ' The zero section of the format is "#", so a zero month prints as blank rather than 0.00.
        glbColunas(8).dsTexto = VB6Methods.Format6(locTotalProventos_Quadrimestre(parQuadroTotal), "0.00;0.00;#", 0, 0)
        glbColunas(12).dsTexto = VB6Methods.Format6(locTotalProventos_Quadrimestre(parQuadroTotal + 1), "0.00;0.00;#", 0, 0)
        glbColunas(16).dsTexto = VB6Methods.Format6(locTotalProventos_Quadrimestre(parQuadroTotal + 2), "0.00;0.00;#", 0, 0)
        glbColunas(20).dsTexto = VB6Methods.Format6(locTotalProventos_Quadrimestre(parQuadroTotal + 3), "0.00;0.00;#", 0, 0)
        ' Slot 5 keeps adding up across calls, so the caller must reset it before a new employee
        ' or year.
        locTotalProventos(5) = locTotalProventos(5) + (locTotalProventos_Quadrimestre(parQuadroTotal) + locTotalProventos_Quadrimestre(parQuadroTotal + 1) + locTotalProventos_Quadrimestre(parQuadroTotal + 2) + locTotalProventos_Quadrimestre(parQuadroTotal + 3))
        ' The running total goes into column 24 only on the last block. For example, blocks whose
        ' Proventos add to 3000, 3200 and 3100 print 9300 there on the third call.
        If glfMaiorQuadrimestre = parQuadroTotal Then
            glbColunas(24).dsTexto = VB6Methods.Format6(locTotalProventos(5), "0.00;0.00;#", 0, 0)
        End If
        supMontaImprimeLinhaDetalhe()
        ' totaliza as vantagens
        glbColunas(1).dsTexto = "Total de Vantagens:"
        glbColunas(8).dsTexto = VB6Methods.Format6(locTotalVantagens_Quadrimestre(parQuadroTotal), "0.00;0.00;#", 0, 0)
        glbColunas(12).dsTexto = VB6Methods.Format6(locTotalVantagens_Quadrimestre(parQuadroTotal + 1), "0.00;0.00;#", 0, 0)
        glbColunas(16).dsTexto = VB6Methods.Format6(locTotalVantagens_Quadrimestre(parQuadroTotal + 2), "0.00;0.00;#", 0, 0)
        glbColunas(20).dsTexto = VB6Methods.Format6(locTotalVantagens_Quadrimestre(parQuadroTotal + 3), "0.00;0.00;#", 0, 0)
        locTotalVantagens(5) = locTotalVantagens(5) + (locTotalVantagens_Quadrimestre(parQuadroTotal) + locTotalVantagens_Quadrimestre(parQuadroTotal + 1) + locTotalVantagens_Quadrimestre(parQuadroTotal + 2) + locTotalVantagens_Quadrimestre(parQuadroTotal + 3))
        If glfMaiorQuadrimestre = parQuadroTotal Then
            glbColunas(24).dsTexto = VB6Methods.Format6(locTotalVantagens(5), "0.00;0.00;#", 0, 0)
        End If
        supMontaImprimeLinhaDetalhe()
        ' totaliza os descontos
        glbColunas(1).dsTexto = "Total de Descontos:"
        glbColunas(8).dsTexto = VB6Methods.Format6(locTotalDescontos_Quadrimestre(parQuadroTotal), "0.00;0.00;#", 0, 0)
        glbColunas(12).dsTexto = VB6Methods.Format6(locTotalDescontos_Quadrimestre(parQuadroTotal + 1), "0.00;0.00;#", 0, 0)
        glbColunas(16).dsTexto = VB6Methods.Format6(locTotalDescontos_Quadrimestre(parQuadroTotal + 2), "0.00;0.00;#", 0, 0)
        glbColunas(20).dsTexto = VB6Methods.Format6(locTotalDescontos_Quadrimestre(parQuadroTotal + 3), "0.00;0.00;#", 0, 0)
        locTotalDescontos(5) = locTotalDescontos(5) + (locTotalDescontos_Quadrimestre(parQuadroTotal) + locTotalDescontos_Quadrimestre(parQuadroTotal + 1) + locTotalDescontos_Quadrimestre(parQuadroTotal + 2) + locTotalDescontos_Quadrimestre(parQuadroTotal + 3))
        If glfMaiorQuadrimestre = parQuadroTotal Then
            glbColunas(24).dsTexto = VB6Methods.Format6(locTotalDescontos(5), "0.00;0.00;#", 0, 0)
        End If
        supMontaImprimeLinhaDetalhe()
        ' totaliza o liquido
        locTotalLiquido(1) = locTotalProventos_Quadrimestre(parQuadroTotal) + _
            locTotalVantagens_Quadrimestre(parQuadroTotal) - _
            locTotalDescontos_Quadrimestre(parQuadroTotal)
        locTotalLiquido(2) = locTotalProventos_Quadrimestre(parQuadroTotal + 1) + _
            locTotalVantagens_Quadrimestre(parQuadroTotal + 1) - _
            locTotalDescontos_Quadrimestre(parQuadroTotal + 1)
        locTotalLiquido(3) = locTotalProventos_Quadrimestre(parQuadroTotal + 2) + _
            locTotalVantagens_Quadrimestre(parQuadroTotal + 2) - _
            locTotalDescontos_Quadrimestre(parQuadroTotal + 2)
        locTotalLiquido(4) = locTotalProventos_Quadrimestre(parQuadroTotal + 3) + _
            locTotalVantagens_Quadrimestre(parQuadroTotal + 3) - _
            locTotalDescontos_Quadrimestre(parQuadroTotal + 3)
        ' Slots 1 to 4 of locTotalLiquido were just set to each month's Proventos plus Vantagens
        ' minus Descontos, for example 1000 + 200 - 150 = 1050. They are overwritten on every
        ' call.
        glbColunas(1).dsTexto = "Total Liquido:"
        glbColunas(8).dsTexto = VB6Methods.Format6(locTotalLiquido(1), "0.00;0.00;#", 0, 0)
        glbColunas(12).dsTexto = VB6Methods.Format6(locTotalLiquido(2), "0.00;0.00;#", 0, 0)
        glbColunas(16).dsTexto = VB6Methods.Format6(locTotalLiquido(3), "0.00;0.00;#", 0, 0)
        glbColunas(20).dsTexto = VB6Methods.Format6(locTotalLiquido(4), "0.00;0.00;#", 0, 0)
        ' The net total adds up in slot 5 the same way as the other three totals. It matches the
        ' sum of those totals because each month's net is derived from them.
        locTotalLiquido(5) = locTotalLiquido(5) + (locTotalLiquido(1) + locTotalLiquido(2) + locTotalLiquido(3) + locTotalLiquido(4))
        If glfMaiorQuadrimestre = parQuadroTotal Then
            glbColunas(24).dsTexto = VB6Methods.Format6(locTotalLiquido(5), "0.00;0.00;#", 0, 0)
        End If
        ' Printing the net line last keeps the four lines in the same order in every block.
        supMontaImprimeLinhaDetalhe()
    End Sub
End Class
