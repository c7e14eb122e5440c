' Builds the credit-operations block of the sheet: a three-column table with the item label, its
' value and its share of the RCL. Both routines follow the same path. They load report data
' through clsSICONFI_RGF_ANEXO04, read the RCL from row 46 of that data, and then print each row
' at the shared cursor locLinhaXLS. After each row they advance the cursor and draw a border on
' the row just filled. Values are divided by the class-level locValor and formatted with
' locMascaraXLS. The 2018 routine also forwards a SICONFI flag to the loader and prints the rows
' in a different order.
Partial Public Class clsSICONFI_RGF_ANEXO06

#Region "2017"
    ''' <summary>
    ''' Imprime as operações de crédito no excel
    ''' </summary>
    Public Sub ImprimeOperacoesCredito_2017()
        Dim locClsRel04 As clsSICONFI_RGF_ANEXO04
        Dim locDados As New SULibrary.clsContainer
        Dim locVlPercResult() As Decimal
        Dim locRCL As Decimal
        ' Bounds 0 to 2 are allocated, but only indexes 1 and 2 are used: 1 holds the external and
        ' internal limit percentage, 2 holds the revenue-anticipation limit percentage.
        ReDim locVlPercResult(2)

        locClsRel04 = New clsSICONFI_RGF_ANEXO04

        ' The data comes from the 2017 loader of clsSICONFI_RGF_ANEXO04 for the same month range
        ' used by the rest of the report, and is copied into a local container so later lookups
        ' can query it by row code and value column.
        locDados.LoadFromContainer(locClsRel04.funCarregaDados_2017(9999, glfDtMesInicial, glfDtMesFinal), , False)

        ' The RCL is the current-period value of row 46. It is the denominator for every
        ' percentage in this block and the base for both limit amounts.
        locRCL = modFuncoes.funRetornaValorCalculado(locDados, "vlNoPeriodo", "46")

        'Cabeçalho
        Call subXLSImprimeCelula("OPERAÇÕES DE CRÉDITO", locLinhaXLS, 1, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_CABEC_GRUPO1, , 0, 15, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO)
        Call subXLSImprimeCelula("VALOR", locLinhaXLS, 2, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_CABEC_GRUPO1, , 0, 15, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO)
        Call subXLSImprimeCelula("% SOBRE A RCL", locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_CABEC_GRUPO1, , 0, 15, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO)

        ' The border call that follows targets locLinhaXLS - 1, because the cursor has already
        ' moved past the header. The header gets the top outer border style.
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, SULibrary.XL_BORDAEXTERNA.BDR_SUPER)

        'Operações de Crédito Internas e Externas
        Call subXLSImprimeCelula("Operações de Crédito Internas e Externas", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO, , , , "90")
        ' The operations total uses the up-to-period column over the listed rows, while the
        ' revenue-anticipation figure further down uses the in-period column of a single row.
        locVlCalculo1 = modFuncoes.funRetornaValorCalculado(locDados, "vlAtePeriodo", "22,23,26,27,28,29,30,32,33,34,35,36")
        ' Column 2 shows the amount scaled by locValor. For example, 2,500,000 with a locValor of
        ' 1000 is printed as 2,500.
        Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , locMascaraXLS, , , , )
        ' The limit percentage is read here but printed only in the limit row below.
        locVlPercResult(1) = FunRetornaPercentual(6)

        ' When the RCL is zero, the cell shows "-" instead of dividing by zero. Otherwise the
        ' share is a percentage, e.g. 200,000 / 1,000,000 * 100 = 20.
        If locRCL <> 0 Then
            Call subXLSImprimeCelula(locVlCalculo1 / locRCL * 100, locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_PERCENTUAL, , , , )
        Else
            Call subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO, , , , )
        End If

        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        'Operações de Crédito por Antecipação da Receita Orçamentária
        Call subXLSImprimeCelula("Operações de Crédito por Antecipação da Receita", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO, , , , "100")
        ' The revenue-anticipation amount comes from the in-period value of row 51.
        locVlCalculo1 = modFuncoes.funRetornaValorCalculado(locDados, "vlNoPeriodo", "51")
        Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , locMascaraXLS, , , , )
        locVlPercResult(2) = FunRetornaPercentual(7)

        If locRCL <> 0 Then
            Call subXLSImprimeCelula(locVlCalculo1 / locRCL * 100, locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_PERCENTUAL, , , , )
        Else
            Call subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO, , , , )
        End If

        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        'Limite Definido pelo Senado Federal para Operações de Crédito Externas e Internas
        Call subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL)
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        Call subXLSImprimeCelula("Crédito Externas e Internas", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , 0, , , , "110")
        ' The limit is reset first so that a zero RCL or a zero percentage prints 0. For example,
        ' an RCL of 1,000,000 at 16 percent gives 160,000, printed as 160 when locValor is 1000.
        locVlCalculo1 = 0
        If locRCL <> 0 Then
            If locVlPercResult(1) <> 0 Then
                locVlCalculo1 = (locRCL * locVlPercResult(1)) / 100
            End If
        End If
        Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , locMascaraXLS, , , , )
        ' Column 3 shows the configured limit percentage itself, not a ratio computed from the
        ' data.
        Call subXLSImprimeCelula(locVlPercResult(1), locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_PERCENTUAL, , , , )

        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        'Limite Definido pelo Senado Federal para Operações de Crédito por Antecipação da Receita
        Call subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL)
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        Call subXLSImprimeCelula("Crédito por Antecipação da Receita", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , 0, , , , "120")
        locVlCalculo1 = 0
        If locRCL <> 0 Then
            If locVlPercResult(2) <> 0 Then
                ' This is the same rule as the external and internal limit, applied with the
                ' revenue-anticipation percentage.
                locVlCalculo1 = (locRCL * locVlPercResult(2)) / 100
            End If
        End If
        Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , locMascaraXLS, , , , )
        Call subXLSImprimeCelula(locVlPercResult(2), locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_PERCENTUAL, , , , )

        Call subXLSPulaLinha(1, locLinhaXLS)
        ' The last row gets the bottom outer border, which closes the table that the header
        ' opened.
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, SULibrary.XL_BORDAEXTERNA.BDR_ROD)

        ' This drops the local reference to the loaded data once the block is printed.
        locDados = Nothing

    End Sub

#End Region

#Region "2018"
    ''' <summary>
    ''' Imprime as operações de crédito no excel
    ''' </summary>
    Public Sub ImprimeOperacoesCredito_2018(Optional parSICONFI As Boolean = False)
        Dim locClsRel04 As clsSICONFI_RGF_ANEXO04
        Dim locDados As New SULibrary.clsContainer
        Dim locVlPercResult() As Decimal
        Dim locRCL As Decimal
        ReDim locVlPercResult(2)

        locClsRel04 = New clsSICONFI_RGF_ANEXO04

        ' The 2018 loader also receives parSICONFI, so the same data source can be loaded in its
        ' SICONFI variant. Everything else in this routine works like the 2017 version.
        locDados.LoadFromContainer(locClsRel04.funCarregaDados_2018(9999, glfDtMesInicial, glfDtMesFinal, parSICONFI), , False)

        locRCL = modFuncoes.funRetornaValorCalculado(locDados, "vlNoPeriodo", "46")

        'Cabeçalho
        Call subXLSImprimeCelula("OPERAÇÕES DE CRÉDITO", locLinhaXLS, 1, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_CABEC_GRUPO1, , 0, 15, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO)
        Call subXLSImprimeCelula("VALOR", locLinhaXLS, 2, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_CABEC_GRUPO1, , 0, 15, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO)
        Call subXLSImprimeCelula("% SOBRE A RCL", locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_CABEC_GRUPO1, , 0, 15, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO)

        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, SULibrary.XL_BORDAEXTERNA.BDR_SUPER)

        'Operações de Crédito Internas e Externas
        Call subXLSImprimeCelula("Operações de Crédito Internas e Externas", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO, , , , "90")
        locVlCalculo1 = modFuncoes.funRetornaValorCalculado(locDados, "vlAtePeriodo", "22,23,26,27,28,29,30,32,33,34,35,36")
        Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , locMascaraXLS, , , , )
        locVlPercResult(1) = FunRetornaPercentual(6)

        If locRCL <> 0 Then
            Call subXLSImprimeCelula(locVlCalculo1 / locRCL * 100, locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_PERCENTUAL, , , , )
        Else
            Call subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO, , , , )
        End If


        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        'Limite Definido pelo Senado Federal para Operações de Crédito Externas e Internas
        Call subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL)

        ' Unlike 2017, the external and internal limit is printed right after its own operations
        ' row, before the revenue-anticipation row. A row order change must keep each percentage
        ' read ahead of its limit row.
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        Call subXLSImprimeCelula("Crédito Externas e Internas", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , 0, , , , "110")
        locVlCalculo1 = 0
        If locRCL <> 0 Then
            If locVlPercResult(1) <> 0 Then
                locVlCalculo1 = (locRCL * locVlPercResult(1)) / 100
            End If
        End If
        Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , locMascaraXLS, , , , )
        Call subXLSImprimeCelula(locVlPercResult(1), locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_PERCENTUAL, , , , )

        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        'Operações de Crédito por Antecipação da Receita Orçamentária
        Call subXLSImprimeCelula("Operações de Crédito por Antecipação da Receita", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO, , , , "100")
        locVlCalculo1 = modFuncoes.funRetornaValorCalculado(locDados, "vlNoPeriodo", "51")
        Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , locMascaraXLS, , , , )
        ' Index 2 is filled only here, so the revenue-anticipation limit below depends on this
        ' line running first.
        locVlPercResult(2) = FunRetornaPercentual(7)

        If locRCL <> 0 Then
            Call subXLSImprimeCelula(locVlCalculo1 / locRCL * 100, locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_PERCENTUAL, , , , )
        Else
            Call subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_TEXTO, , , , )
        End If

        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        'Limite Definido pelo Senado Federal para Operações de Crédito
        Call subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL)

        Call subXLSPulaLinha(1, locLinhaXLS)
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3)

        Call subXLSImprimeCelula("Crédito por Antecipação da Receita", locLinhaXLS, 1, "E", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , 0, , , , "120")
        locVlCalculo1 = 0
        ' If the RCL or the percentage is zero, the limit stays at 0, just as in the external and
        ' internal limit above.
        If locRCL <> 0 Then
            If locVlPercResult(2) <> 0 Then
                locVlCalculo1 = (locRCL * locVlPercResult(2)) / 100
            End If
        End If
        Call subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , locMascaraXLS, , , , )
        Call subXLSImprimeCelula(locVlPercResult(2), locLinhaXLS, 3, "D", 8, SULibrary.XL_ESTILO.XL_ESTILO_NORMAL, , 0, 0, , SULibrary.XL_FORMATO.XL_FORMATO_PERCENTUAL, , , , )

        Call subXLSPulaLinha(1, locLinhaXLS)
        ' The bottom outer border closes the table on its last row.
        Call SULibrary.modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, SULibrary.XL_BORDAEXTERNA.BDR_ROD)

        ' This releases the local data reference before the routine returns.
        locDados = Nothing

    End Sub

#End Region

End Class
