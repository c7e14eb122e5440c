' Writes the column-header block of a spreadsheet report of primary revenues or primary expenses,
' using the subXLS cell, merge, border and line-advance helpers. Every helper call takes the
' shared row cursor glfLinhaXLS. The border offsets assume that each subXLSPulaLinha(1,
' glfLinhaXLS) moves it down one row, so each row's cells are written before that call and the
' closing border ranges are counted back from where the cursor ends. glfReceitaDespesa picks the
' layout, and for expenses so does whether the final month is 12. On return the cursor sits on the
' first row below the header.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO06

#Region "Variaveis Globais"
    'Este conjunto de variáveis é utilizadas por várias áreas na Classe Relatório de Execução obrigatório pela legislação

    'Parâmetros gerais do sistema
#End Region

#Region "Cabecalho"

    ''' <summary>
    ''' Nothing is written unless glfGeracaoRelatorio is True. When glfReceitaDespesa is neither 1
    ''' nor 2, at most the unit line is written.
    ''' </summary>
    Private Sub ImprimeCabecalhoXLS2015()
        If glfGeracaoRelatorio Then
            ' Val turns a non-numeric code into 0, so the unit line appears for any code other
            ' than 9999. It is merged across columns 1 to 7 and takes a row of its own above the
            ' header.
            If Val(glfCdUG) <> 9999 Then
                Call subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, "E", glfFonteXLS)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                Call subXLSPulaLinha(1, glfLinhaXLS)
            End If

            ' Revenue layout, three rows: the label spans columns 1-3 down all three rows, column
            ' 4 holds the forecast, and columns 5-6 hold realized values for the current and
            ' previous year.
            If glfReceitaDespesa = 1 Then
                Call subXLSImprimeCelula("RECEITAS PRIMÁRIAS", glfLinhaXLS, 1, "C", glfFonteXLS, , , , , "C")
                ' The merge reaches glfLinhaXLS + 2 so that it covers the two rows written after
                ' the next two line advances.
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 3)
                Call subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "C")
                Call subXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 5, "C", glfFonteXLS)
                Call subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 6, , -4138)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6)

                Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDA_FINA, -4138)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "S")
                ' ATUALIZADA is merged with the row below, so column 4 stays a single cell beside
                ' the two sub-heading rows of columns 5-6.
                Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS + 1, 4)
                Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 5, "C", glfFonteXLS)
                Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 6, "C", glfFonteXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' The years come from the movement date: for a date in 2015, column 5 shows 2015
                ' and column 6 shows 2014.
                Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 5, "C", glfFonteXLS)
                Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, glfLinhaXLS, 6, "C", glfFonteXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' Three rows were written and the cursor advanced three times, so glfLinhaXLS - 3
                ' to glfLinhaXLS - 1 is exactly the header block that receives the inner borders.
                Call subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 6, , -4138, 0, XL_BORDAINTERNA.XL_BORDA_FINA, -4138)
            ElseIf glfReceitaDespesa = 2 Then
                Call subXLSImprimeCelula("DESPESAS PRIMÁRIAS", glfLinhaXLS, 1, "C", glfFonteXLS, , , , , "C")
                ' With a final month of 12, the expense header gains a fourth row and the columns
                ' from 9 up to glfIdPessoalEncargosSociais for restos a pagar. Otherwise it has
                ' three rows and ends at column 8.
                If Val(glfDtMesFinal) = 12 Then
                    ' Here the label spans four rows, glfLinhaXLS to glfLinhaXLS + 3, matching the
                    ' four line advances made in this branch.
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 3, 3)
                    Call subXLSImprimeCelula("INSCRITAS EM", glfLinhaXLS, 9, "C", glfFonteXLS)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 8)
                    ' The right edge of this merge and of the borders in this branch is
                    ' glfIdPessoalEncargosSociais, while the cells written in this branch reach
                    ' column 10.
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, glfIdPessoalEncargosSociais)

                    Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, glfIdPessoalEncargosSociais, XL_BORDAEXTERNA.XL_BORDA_FINA, -4138)
                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "C")
                    Call subXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 5, "C", glfFonteXLS)
                    Call subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 6, , -4138)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6)
                    Call subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 8, , -4138)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 8)
                    Call subXLSImprimeCelula("RESTOS A PAGAR", glfLinhaXLS, 9, "C", glfFonteXLS)
                    Call subXLSPoeBordas(glfLinhaXLS, 9, glfLinhaXLS, glfIdPessoalEncargosSociais, , -4138)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, glfIdPessoalEncargosSociais)
                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "S")
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS + 1, 4)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 5, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 6, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Em", glfLinhaXLS, 9, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Em", glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    ' As for revenues, odd columns 5, 7 and 9 get the movement year and even
                    ' columns 6, 8 and 10 get the year before.
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 5, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, glfLinhaXLS, 6, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 9, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    ' Four line advances were made in this branch, so the bordered block starts at
                    ' glfLinhaXLS - 4.
                    Call subXLSPoeBordas(glfLinhaXLS - 4, 1, glfLinhaXLS - 1, glfIdPessoalEncargosSociais, , -4138, 0, XL_BORDAINTERNA.XL_BORDA_FINA, -4138)
                Else
                    ' In this three-row variant, the label merge height and the final border
                    ' offset of 3 must change together if a row is added.
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 3)
                    Call subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "C")
                    Call subXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 5, "C", glfFonteXLS)
                    Call subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 6, , -4138)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6)
                    Call subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 8, , -4138)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 8)

                    Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_FINA, -4138)

                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "S")
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS + 1, 4)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 5, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 6, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 5, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, glfLinhaXLS, 6, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    ' Closes the three-row expense header with inner borders over columns 1 to 8.
                    Call subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 8, , -4138, 0, XL_BORDAINTERNA.XL_BORDA_FINA, -4138)
                End If

            End If
        End If
    End Sub

#End Region

End Class
