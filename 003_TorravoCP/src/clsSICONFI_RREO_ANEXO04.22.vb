' Writes parts of this annex report into a spreadsheet through shared helpers that write cells,
' merge ranges, draw borders and move the shared row cursor glfLinhaXLS. The assets block prints a
' two-row header holding the movement year and the year before, then three value rows. Each value
' row is read from the container with the codes 120, 121 and 122, and each value is scaled by
' glfValor. The closing routine appends up to three non-blank footer texts after a configurable
' gap. The deduction routines subtract 2014 reduction totals from the glfValor5 accumulators, at
' most once per group, guarded by the flags in glfValor5jaBuscadoDeducoes.
Option Strict Off
Option Explicit On

#Region "Importacoes"

Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Constantes

#End Region

Partial Public Class clsSICONFI_RREO_ANEXO04

#Region "Declaração de variáveis"
    #Region "VARIAVEIS GLOBAIS NA IMPRESSAO DO RELATORIO"
            
    #End Region
#End Region

#Region "Bens"        


        ''' <summary>
        ''' Expects glfLinhaXLS to point at the first free row, and leaves it one or two rows below
        ''' the block so the next section can start there.
        ''' </summary>
        Private Sub sub2017_PP_ImprimeQuadroBens(ByVal cDadosBens As SULibrary.clsContainer)

            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, CType(4, XL_BORDAEXTERNA), -4138, , , 0, 0)

            subXLSImprimeCelula("BENS E DIREITOS DO RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, , , , CType(15, enuIndiceCores), "C")
            ' The title is merged over two rows in columns 1 to 9, so it sits beside both the
            ' period row and the year row below it.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 1, 9)

            subXLSImprimeCelula("PERÍODO DE REFERÊNCIA", glfLinhaXLS, 10, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, CType(8, XL_BORDAEXTERNA), -4138, , , 0, 0)
            subXLSPulaLinha(, glfLinhaXLS)


            ' The current-year column (10 to 11) and the previous-year column (12 to 13) come from
            ' the movement date, so a movement date in 2023 prints 2023 and 2022.
            subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 10, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)

            subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, glfLinhaXLS, 12, "C", glfFonteXLS, , , , CType(15, enuIndiceCores))
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, CType(8, XL_BORDAEXTERNA), -4138, , , 0, 0)
            subXLSPulaLinha(, glfLinhaXLS)

            'CAIXA E EQUIVALENTES
            subXLSImprimeCelula("Caixa e Equivalentes de Caixa", glfLinhaXLS, 1, "E", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
            ' Each amount is divided by glfValor before printing, so values come out in the unit
            ' glfValor sets; for example, 1500000 with glfValor 1000 prints 1500.
            glfVlCalculo = funRetornaValorCalculado(cDadosBens, "vlBensDireitosAtual", "120")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            glfVlCalculo = funRetornaValorCalculado(cDadosBens, "vlBensDireitosAnterior", "120")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)
            subXLSPulaLinha(, glfLinhaXLS)

            ' Uses the same layout as the cash row, with code 121 for both periods.
            subXLSImprimeCelula("Investimentos e Aplicações", glfLinhaXLS, 1, "E", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
            glfVlCalculo = funRetornaValorCalculado(cDadosBens, "vlBensDireitosAtual", "121")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            glfVlCalculo = funRetornaValorCalculado(cDadosBens, "vlBensDireitosAnterior", "121")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)
            subXLSPulaLinha(, glfLinhaXLS)


            ' This is the last value row. The cursor is not advanced after it, so the border steps
            ' below still address this row.
            subXLSImprimeCelula("Outros Bens e Direitos", glfLinhaXLS, 1, "E", glfFonteXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
            glfVlCalculo = funRetornaValorCalculado(cDadosBens, "vlBensDireitosAtual", "122")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            glfVlCalculo = funRetornaValorCalculado(cDadosBens, "vlBensDireitosAnterior", "122")
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)



            ' The cursor is still on the last value row, so four rows up is the title row. The
            ' thin inner grid therefore covers columns 9 to 13 of the whole block.
            subXLSPoeBordas(glfLinhaXLS - 4, 9, glfLinhaXLS, 13, , , , XL_BORDAINTERNA.XL_BORDA_FINA, -4138, , 0, 0)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, CType(8, XL_BORDAEXTERNA), -4138, , , 0, 0)

            ' Skips one row when glfcdUGRPPSFinanceira is -1, and two rows otherwise.
            subXLSPulaLinha(If(glfcdUGRPPSFinanceira = -1, 1, 2), glfLinhaXLS)

        End Sub
#End Region

        ''' <summary>
        ''' Does nothing when the footer flag is "N" or when all three comment texts are blank after
        ''' trimming.
        ''' </summary>
        Private Sub ImprimeComentarioFinal()

            If glfIdImprimeRodape = "N" Then Exit Sub


            If Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "" Then Exit Sub

            'ImprimeComentario
            If glbnrLinhasPorPagina = 0 Then glbnrLinhasPorPagina = 40
            ' Adds glfNrSaltoLinhas blank rows before the texts. A value of zero or less adds
            ' none.
            Dim I As Int16
            For I = 1 To glfNrSaltoLinhas
                subXLSPulaLinha(, glfLinhaXLS)
            Next

            ' Each non-blank comment gets its own row, merged over columns 1 to 10, in font size
            ' 8. Blank comments take no row.
            If Trim(glfDsComentario1) <> "" Then
                subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", 8)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10)
                subXLSPulaLinha(, glfLinhaXLS)
            End If
            If Trim(glfDsComentario2) <> "" Then
                subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", 8)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10)
                subXLSPulaLinha(, glfLinhaXLS)
            End If
            If Trim(glfDsComentario3) <> "" Then
                subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", 8)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10)
                subXLSPulaLinha(, glfLinhaXLS)
            End If

        End Sub

#Region "Deduções de Receita"

        ''' <summary>
        ''' Acts only when the movement year is after 2014, the balance record's year is 2014, and
        ''' the account is 6, 7 or 8. The record's Nivel1 to Nivel3 pick a category prefix: 131 for
        ''' account 6, 132 for account 7, and 130 or 133 to 139 for account 8. For example, account
        ''' 7 with levels 1, 3, 2 and flag 2 unset subtracts the summed 132 reductions.
        ''' </summary>
        Private Sub subCarregarDadosDeducao2014(ByVal parCdConta As Int16, ByVal parsnpSaldoReceita As DAORecordset)

            Dim prNivel As String = ""

            ' VB's And does not short-circuit, so every field in the condition is read even when
            ' an earlier test is false.
            If Year(VariaveisGlobais.glbDtMovimento) > 2014 And parsnpSaldoReceita("dtAno").Value = 2014 And (parCdConta = 6 Or parCdConta = 7 Or parCdConta = 8) Then
                ' Flags 1 to 3 make sure each group's deduction is subtracted only once, no matter
                ' how many matching records come through, until something else clears them.
                If parCdConta = 6 And parsnpSaldoReceita("Nivel1").Value = 1 And parsnpSaldoReceita("Nivel2").Value = 3 And parsnpSaldoReceita("Nivel3").Value = 1 And Not glfValor5jaBuscadoDeducoes(1) Then
                    prNivel = " cdCategoriaEconomica LIKE  '131%'"
                    glfValor5jaBuscadoDeducoes(1) = True
                    glfValor5(parCdConta) -= funCarregarDeducao2014(prNivel, glfDtMesInicial, glfDtMesFinal)
                    Exit Sub
                ElseIf parCdConta = 7 And parsnpSaldoReceita("Nivel1").Value = 1 And parsnpSaldoReceita("Nivel2").Value = 3 And parsnpSaldoReceita("Nivel3").Value = 2 And Not glfValor5jaBuscadoDeducoes(2) Then
                    glfValor5jaBuscadoDeducoes(2) = True
                    prNivel = " cdCategoriaEconomica LIKE  '132%'"
                    glfValor5(parCdConta) -= funCarregarDeducao2014(prNivel, glfDtMesInicial, glfDtMesFinal)
                    Exit Sub
                ElseIf parCdConta = 8 And parsnpSaldoReceita("Nivel1").Value = 1 And parsnpSaldoReceita("Nivel2").Value = 3 And parsnpSaldoReceita("Nivel3").Value <> 1 And parsnpSaldoReceita("Nivel3").Value <> 2 And Not glfValor5jaBuscadoDeducoes(3) Then
                    glfValor5jaBuscadoDeducoes(3) = True
                    ' The OR list is wrapped in parentheses because it is inserted between the AND
                    ' conditions of the query; without them, the later filters would bind only to
                    ' the last LIKE.
                    prNivel = " (cdCategoriaEconomica LIKE  '130%' OR"
                    prNivel += " cdCategoriaEconomica LIKE  '133%' OR"
                    prNivel += " cdCategoriaEconomica LIKE  '134%' OR"
                    prNivel += " cdCategoriaEconomica LIKE  '135%' OR"
                    prNivel += " cdCategoriaEconomica LIKE  '136%' OR"
                    prNivel += " cdCategoriaEconomica LIKE  '137%' OR"
                    prNivel += " cdCategoriaEconomica LIKE  '138%' OR"
                    prNivel += " cdCategoriaEconomica LIKE  '139%')"
                    glfValor5(parCdConta) -= funCarregarDeducao2014(prNivel, glfDtMesInicial, glfDtMesFinal)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Sums VLREDUCAO for 2014, entity 300 and months up to parMesFim. parNivel is inserted
        ''' verbatim, so it must be a complete boolean expression. Returns 0 when the query fails,
        ''' when no row comes back, or when the sum is null.
        ''' </summary>
        Private Function funCarregarDeducao2014(ByVal parNivel As String, ByVal parMesIni As Int16, ByVal parMesFim As Int16) As Decimal

            glbSQL = "select SUM(VLREDUCAO) VLREDUCAO from RELLRFBALANCOORCAMENTARIO"
            glbSQL += " where dtAno = 2014"
            glbSQL += " and " & parNivel
            glbSQL += " and cdEntidade = 300"
            glbSQL += " and dtMes <= " & parMesFim

            Dim dsDeducao As DAORecordset

            funCarregarDeducao2014 = 0

            ' The recordset is closed only on the path where it was opened.
            If supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, dsDeducao) Then
                If Not dsDeducao.EOF Then
                    funCarregarDeducao2014 = If(IsNull(dsDeducao("vlReducao").Value), 0, dsDeducao("vlReducao").Value)
                Else
                    funCarregarDeducao2014 = 0
                End If
                dsDeducao.Close()
            End If

        End Function

#End Region

    End Class
