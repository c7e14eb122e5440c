' Writes the four-row column header of the FUNDEB expense table into the Excel export, using the
' module's shared cursor locLinhaXLS and font locFonteXLS. The header has three groups: initial
' and updated appropriation, committed expenses with their percentage, and liquidated expenses
' with their percentage. A year-end column for unprocessed restos a pagar is added only when the
' final month is 12. Callers must set locLinhaXLS to the first header row; the routine leaves it
' on the row after the header.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio.Relatorios
Imports GARMETIX.Financeira.Utils

Partial Public Module modAnexo8_RREO

#Region "Exportar para o Excel"

    ''' <summary>
    ''' Works row by row, moving locLinhaXLS down with subXLSPulaLinha after each of the four header
    ''' rows. The closing border counts back four rows from there. Example: if it starts at row 10,
    ''' it fills rows 10–13, ends at 14, and outlines rows 10–13.
    ''' </summary>
    Private Sub ImprimeCabecalhoDespesa(ByVal parTitulo As String)

        'Cabeçalho
        Call subXLSImprimeCelula("DESPESAS DO FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, , , , , "C")
        Call subXLSImprimeCelula(parTitulo, locLinhaXLS, 1, "C", locFonteXLS, , , , , "C")

        ' Merges columns 1–3 across all four header rows, so the description cell spans the whole
        ' header height.
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 3, 3)

        Call subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 4, "C", locFonteXLS)
        Call subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 5, "C", locFonteXLS)

        Call subXLSImprimeCelula("DESPESAS EMPENHADAS", locLinhaXLS, 6, "C", locFonteXLS)
        ' Committed and liquidated headings each span two columns, the amount and its percentage.
        ' A bottom border under the merged cell separates the heading from the subheadings below.
        Call subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Call subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaInferior, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
        Call subXLSImprimeCelula("DESPESAS LIQUIDADAS", locLinhaXLS, 8, "C", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPoeBordas(locLinhaXLS, 8, locLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaInferior, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)

        ' Val turns glfMesFinal into a number, so "12" and 12 both match. Only the last period of
        ' the year gets column 10.
        If Val(glfMesFinal) = 12 Then
            Call subXLSImprimeCelula("INSCRITAS EM", locLinhaXLS, 10, "C", locFonteXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaSuperiorLaterais, -4138, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)
        End If

        ' Second header row, with the appropriation subtitles. Blank cells in columns 6–9 are
        ' still written so they get the same centring and font.
        Call subXLSPulaLinha(1, locLinhaXLS)

        Call subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
        Call subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
        Call subXLSImprimeCelula("", locLinhaXLS, 6, "C", locFonteXLS)
        Call subXLSImprimeCelula("", locLinhaXLS, 7, "C", locFonteXLS)
        Call subXLSImprimeCelula("", locLinhaXLS, 8, "C", locFonteXLS)
        Call subXLSImprimeCelula("", locLinhaXLS, 9, "C", locFonteXLS)

        If Val(glfMesFinal) = 12 Then
            Call subXLSImprimeCelula("RESTOS A PAGAR", locLinhaXLS, 10, "C", locFonteXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaLaterais, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
        End If

        Call subXLSPulaLinha(1, locLinhaXLS)

        Call subXLSImprimeCelula("", locLinhaXLS, 4, "C", locFonteXLS)
        Call subXLSImprimeCelula("", locLinhaXLS, 5, "C", locFonteXLS)
        Call subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
        If glfTipoPlanilha = 2 Then
            Call subXLSImprimeCelula("%", locLinhaXLS, 7, "C", locFonteXLS)
        Else
            Call subXLSImprimeCelula("%", locLinhaXLS, 7, "C", locFonteXLS)
        End If

        Call subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 8, "C", locFonteXLS)
        If glfTipoPlanilha = 2 Then
            Call subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
        Else
            Call subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
        End If

        If Val(glfMesFinal) = 12 Then
            Call subXLSImprimeCelula("NÃO PROCESSADOS", locLinhaXLS, 10, "C", locFonteXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaLaterais, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
        End If

        Call subXLSPulaLinha(1, locLinhaXLS)

        Call subXLSImprimeCelula("", locLinhaXLS, 4, "C", locFonteXLS)
        ' Letters label the columns for the formulas in columns 7 and 9. Percentages are committed
        ' (e) or liquidated (g) over updated appropriation (d).
        Call subXLSImprimeCelula("(d)", locLinhaXLS, 5, "C", locFonteXLS)
        Call subXLSImprimeCelula("(e)", locLinhaXLS, 6, "C", locFonteXLS)
        If glfTipoPlanilha = 2 Then
            Call subXLSImprimeCelula("(f)=(e/d)x100", locLinhaXLS, 7, "C", locFonteXLS)
        Else
            Call subXLSImprimeCelula("(f)=(e/d)x100", locLinhaXLS, 7, "C", locFonteXLS)
        End If

        Call subXLSImprimeCelula("(g)", locLinhaXLS, 8, "C", locFonteXLS)
        If glfTipoPlanilha = 2 Then
            Call subXLSImprimeCelula("(h)=(g/d)x100", locLinhaXLS, 9, "C", locFonteXLS)
        Else
            Call subXLSImprimeCelula("(h)=(g/d)x100", locLinhaXLS, 9, "C", locFonteXLS)
        End If

        If Val(glfMesFinal) = 12 Then
            ' Column 10 is outside the final outline, which covers columns 1–9. Its four rows are
            ' boxed piece by piece instead: top and sides, then sides, sides, and finally bottom
            ' and sides.
            Call subXLSImprimeCelula("(i)" & funNumeroSobrescrito(7), locLinhaXLS, 10, "C", locFonteXLS)
            Call subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaInferiorLaterais, -4138, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)
        End If

        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Outlines the four rows just written, columns 1–9, and draws vertical lines between their
        ' columns.
        Call subXLSPoeBordas(locLinhaXLS - 4, 1, locLinhaXLS - 1, 9, XL_BORDAEXTERNA.xlBordaContorno, -4138, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)

    End Sub

#End Region

End Module
