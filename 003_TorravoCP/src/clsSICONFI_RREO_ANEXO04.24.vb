' Writes the expense half of an RPPS social-security report section into a spreadsheet, one row at
' a time, and then closes it with the total-expense and result rows. ImprimeMes12XLS reads seven
' parallel value arrays indexed by line item, plus their Intra counterparts. It divides each value
' by glfValor, prints it into columns 6 to 12, and advances the shared row cursor glfLinhaXLS
' through subXLSPulaLinha after every row. While printing it adds each line to glfTotalParcial and
' subtracts it from glfTotalGeral, so the arrays must be loaded before the call and the printed
' totals depend on what those totals held on entry. Captions and roman numerals switch on the year
' of glbDtMovimento, with 2008 and 2009 as the boundaries.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Gerais
Imports DAOFactory = GARMETIX.Financeira.Aplicacao.DAOFactory
Imports System.Data.OleDb
Imports GARMETIX.Financeira.Utils

Partial Public Class clsSICONFI_RREO_ANEXO04

#Region " Imprime Mês 12 XLS "

    ''' <summary>
    ''' Walks line indices 1 to lintLimite. Each pass first writes whatever heading or subtotal rows
    ''' belong above that index, then a common tail prints the index's own values on the current
    ''' row. Group headings either carry no values or carry a sum over a range of indices, computed
    ''' inline from the arrays rather than taken from the running totals.
    ''' </summary>
    Private Sub ImprimeMes12XLS()
        ' Last line index printed as its own row: 7 from 2008 on, and 8 before that, when pensions
        ' compensation and other expenses were separate lines.
        Dim lintLimite As Short
        Dim lintI As Short

        ' Example: a glbDtMovimento in 2010 gives lintLimite 7, so index 8 never gets a row of its
        ' own, yet it still enters the Outras Despesas and intra sums below.
        If Year(glbDtMovimento) >= 2008 Then
            lintLimite = 7
        Else
            lintLimite = 8
        End If

        ' glfContador is not a local, so the counter is shared state and is left at lintLimite + 1
        ' when the loop ends. Each branch leaves glfLinhaXLS on the row where the tail will print
        ' that index's values, so the label written last in a branch is the one that receives
        ' them.
        For glfContador = 1 To lintLimite
            ' Index 1 opens the whole block with three rows: the section total (indices 1 to 7),
            ' the ADMINISTRAÇÃO subtotal (indices 1 and 2), and the label that takes index 1's own
            ' values.
            If glfContador = 1 Then
                If Year(glbDtMovimento) >= 2009 Then
                    ' Labels use glfFonteXLS only when glfDtMesFinal is 12; any other final month
                    ' gives size 6. Numeric cells always use glfFonteXLS.
                    subXLSImprimeCelula("DESPESAS PREVIDENCIÁRIAS-RPPS(EXCETO INTRA-ORÇAMENTÁRIAS) (IV)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                ElseIf (Year(glbDtMovimento) >= 2008) Then
                    subXLSImprimeCelula("DESPESAS PREVIDENCIÁRIAS-RPPS(EXCETO INTRA-ORÇAMENTÁRIAS) (VII)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                Else
                    subXLSImprimeCelula("DESPESAS PREVIDENCIÁRIAS - RPPS(EXCETO INTRA-ORÇAMENTÁRIAS) (VI)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                End If

                ' Columns 6 to 9 take arrays 1D to 4D, but column 10 takes 6D, column 11 takes 5D
                ' and column 12 takes 7D. Every row in this method keeps that column order, while
                ' glfTotalParcial is indexed by array number, not by column.
                subXLSImprimeCelula((glfValor1D(1) + glfValor1D(2) + glfValor1D(3) + glfValor1D(4) + glfValor1D(5) + glfValor1D(6) + glfValor1D(7)) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor2D(1) + glfValor2D(2) + glfValor2D(3) + glfValor2D(4) + glfValor2D(5) + glfValor2D(6) + glfValor2D(7)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor3D(1) + glfValor3D(2) + glfValor3D(3) + glfValor3D(4) + glfValor3D(5) + glfValor3D(6) + glfValor3D(7)) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor4D(1) + glfValor4D(2) + glfValor4D(3) + glfValor4D(4) + glfValor4D(5) + glfValor4D(6) + glfValor4D(7)) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor6D(1) + glfValor6D(2) + glfValor6D(3) + glfValor6D(4) + glfValor6D(5) + glfValor6D(6) + glfValor6D(7)) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor5D(1) + glfValor5D(2) + glfValor5D(3) + glfValor5D(4) + glfValor5D(5) + glfValor5D(6) + glfValor5D(7)) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor7D(1) + glfValor7D(2) + glfValor7D(3) + glfValor7D(4) + glfValor7D(5) + glfValor7D(6) + glfValor7D(7)) / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , glfMascaraXLS)
                ' Heading depth is shown by the starting column: 1 for section rows, 2 for groups,
                ' 3 for subgroups and 4 for items. Each caption is grouped through column 5, so
                ' values always start at column 6.
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
                ' subXLSPulaLinha moves glfLinhaXLS forward, so the row just written is
                ' glfLinhaXLS - 1. That is why borders go on that row, across the value area from
                ' column 5 to column 12.
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                subXLSImprimeCelula("ADMINISTRAÇÃO", glfLinhaXLS, 2, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

                ' ADMINISTRAÇÃO covers indices 1 and 2, which are the Despesas Correntes and
                ' Despesas de Capital rows printed next.
                subXLSImprimeCelula((glfValor1D(1) + glfValor1D(2)) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor2D(1) + glfValor2D(2)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor3D(1) + glfValor3D(2)) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor4D(1) + glfValor4D(2)) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor6D(1) + glfValor6D(2)) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor5D(1) + glfValor5D(2)) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor7D(1) + glfValor7D(2)) / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                ' No values and no line advance here: the loop tail prints index 1's values on
                ' this same row and then advances.
                subXLSImprimeCelula("Despesas Correntes", glfLinhaXLS, 3, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)
            ElseIf glfContador = 2 Then
                ' Index 2 needs only its label; its values come from the tail.
                subXLSImprimeCelula("Despesas de Capital", glfLinhaXLS, 3, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)
            ElseIf glfContador = 3 Then
                ' Index 3 opens the PREVIDÊNCIA SOCIAL group, whose subtotal covers indices 3 to
                ' 7. It is followed by the Pessoal Civil subtotal over indices 3 to 5 and then by
                ' the Aposentadorias label, which takes index 3's own values.
                subXLSImprimeCelula("PREVIDÊNCIA SOCIAL", glfLinhaXLS, 2, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

                subXLSImprimeCelula((glfValor1D(3) + glfValor1D(4) + glfValor1D(5) + glfValor1D(6) + glfValor1D(7)) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor2D(3) + glfValor2D(4) + glfValor2D(5) + glfValor2D(6) + glfValor2D(7)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor3D(3) + glfValor3D(4) + glfValor3D(5) + glfValor3D(6) + glfValor3D(7)) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor4D(3) + glfValor4D(4) + glfValor4D(5) + glfValor4D(6) + glfValor4D(7)) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor6D(3) + glfValor6D(4) + glfValor6D(5) + glfValor6D(6) + glfValor6D(7)) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor5D(3) + glfValor5D(4) + glfValor5D(5) + glfValor5D(6) + glfValor5D(7)) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor7D(3) + glfValor7D(4) + glfValor7D(5) + glfValor7D(6) + glfValor7D(7)) / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                subXLSImprimeCelula("Pessoal Civil", glfLinhaXLS, 3, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

                ' Pessoal Civil sums indices 3, 4 and 5, which are the Aposentadorias, Pensões and
                ' Outros Benefícios rows printed under it in this pass and the next two.
                subXLSImprimeCelula((glfValor1D(3) + glfValor1D(4) + glfValor1D(5)) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor2D(3) + glfValor2D(4) + glfValor2D(5)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor3D(3) + glfValor3D(4) + glfValor3D(5)) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor4D(3) + glfValor4D(4) + glfValor4D(5)) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor6D(3) + glfValor6D(4) + glfValor6D(5)) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor5D(3) + glfValor5D(4) + glfValor5D(5)) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor7D(3) + glfValor7D(4) + glfValor7D(5)) / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                subXLSImprimeCelula("Aposentadorias", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
            ElseIf glfContador = 4 Then
                ' Indices 4 and 5 are single item rows under Pessoal Civil, each needing only a
                ' label before the tail.
                subXLSImprimeCelula("Pensões", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
            ElseIf glfContador = 5 Then
                subXLSImprimeCelula("Outros Benefícios Previdenciários", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
            ElseIf glfContador = 6 Then
                ' The Pessoal Militar block (Reformas, Pensões, Outros Benefícios) is written as
                ' label-only rows. Each one advances the line and draws borders without printing
                ' any value, so no array index feeds these rows.
                subXLSImprimeCelula("Pessoal Militar", glfLinhaXLS, 3, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                subXLSImprimeCelula("Reformas", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                subXLSImprimeCelula("Pensões", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                subXLSImprimeCelula("Outros Benefícios Previdenciários", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                ' Outras Despesas Previdenciárias sums indices 6, 7 and 8; the label written after
                ' it then receives index 6's values from the tail.
                subXLSImprimeCelula("Outras Despesas Previdenciárias", glfLinhaXLS, 3, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

                ' Example: with glfValor 1000 and glfValor1D(6), (7) and (8) equal to 4000, 1000
                ' and 0, column 6 shows 5.
                subXLSImprimeCelula((glfValor1D(6) + glfValor1D(7) + glfValor1D(8)) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor2D(6) + glfValor2D(7) + glfValor2D(8)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor3D(6) + glfValor3D(7) + glfValor3D(8)) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor4D(6) + glfValor4D(7) + glfValor4D(8)) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor6D(6) + glfValor6D(7) + glfValor6D(8)) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor5D(6) + glfValor5D(7) + glfValor5D(8)) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfValor7D(6) + glfValor7D(7) + glfValor7D(8)) / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , glfMascaraXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

                ' Index 6 is the RPPS-to-RGPS compensation line from 2008 on, and the retirements
                ' compensation line before that.
                If Year(glbDtMovimento) >= 2008 Then
                    subXLSImprimeCelula("Compensação Previdenciária do RPPS para o RGPS", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                Else
                    subXLSImprimeCelula("Compensação Previdenciária de Aposentadorias entre o RPPS e o RGPS", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                End If
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
            ElseIf glfContador = 7 Then
                ' Index 7 reads as Demais Despesas from 2008 on. Earlier it is the pensions
                ' compensation line, and Demais Despesas moves to index 8.
                If Year(glbDtMovimento) >= 2008 Then
                    subXLSImprimeCelula("Demais Despesas Previdenciárias", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                Else
                    subXLSImprimeCelula("Compensação Previdenciária de Pensões entre o RPPS e o RGPS", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                End If
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
            ElseIf glfContador = 8 Then
                subXLSImprimeCelula("Demais Despesas Previdenciárias", glfLinhaXLS, 4, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5)
            End If

            ' Common tail: prints the current index's own values on the row left by the branch
            ' above, in the same column order as the subtotals (6D in column 10, 5D in column 11).
            subXLSImprimeCelula(glfValor1D(glfContador) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfValor2D(glfContador) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfValor3D(glfContador) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfValor4D(glfContador) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfValor6D(glfContador) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfValor5D(glfContador) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfValor7D(glfContador) / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

            ' glfTotalParcial accumulates raw, undivided values. Division by glfValor happens only
            ' when a total is printed, so the scaling is applied once.
            glfTotalParcial(1) = glfTotalParcial(1) + glfValor1D(glfContador)
            glfTotalParcial(2) = glfTotalParcial(2) + glfValor2D(glfContador)
            glfTotalParcial(3) = glfTotalParcial(3) + glfValor3D(glfContador)
            glfTotalParcial(4) = glfTotalParcial(4) + glfValor4D(glfContador)
            glfTotalParcial(5) = glfTotalParcial(5) + glfValor5D(glfContador)
            glfTotalParcial(6) = glfTotalParcial(6) + glfValor6D(glfContador)
            glfTotalParcial(7) = glfTotalParcial(7) + glfValor7D(glfContador)

            ' glfTotalGeral is reduced by each expense line, so the result row at the end shows
            ' whatever it held on entry minus every expense added here.
            glfTotalGeral(1) = glfTotalGeral(1) - glfValor1D(glfContador)
            glfTotalGeral(2) = glfTotalGeral(2) - glfValor2D(glfContador)
            glfTotalGeral(3) = glfTotalGeral(3) - glfValor3D(glfContador)
            glfTotalGeral(4) = glfTotalGeral(4) - glfValor4D(glfContador)
            glfTotalGeral(5) = glfTotalGeral(5) - glfValor5D(glfContador)
            glfTotalGeral(6) = glfTotalGeral(6) - glfValor6D(glfContador)
            glfTotalGeral(7) = glfTotalGeral(7) - glfValor7D(glfContador)
        Next

        ' The intra-budget block is a single row that collapses indices 1 to 8 of the Intra
        ' arrays, with no breakdown, in the same column order as above.
        If Year(glbDtMovimento) >= 2009 Then
            subXLSImprimeCelula("DESPESAS PREVIDENCIÁRIAS - RPPS (INTRA-ORÇAMENTÁRIAS) (V)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        ElseIf (Year(glbDtMovimento) >= 2008) Then
            subXLSImprimeCelula("DESPESAS PREV.- RPPS (INTRA-ORÇAM) (VIII)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        Else
            subXLSImprimeCelula("DESPESAS PREV.- RPPS (INTRA-ORÇAM) (VII)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        End If

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        ' Index 8 is included here in every year, unlike the detail loop, which stops at
        ' lintLimite.
        subXLSImprimeCelula((glfValor1DIntra(1) + glfValor1DIntra(2) + glfValor1DIntra(3) + glfValor1DIntra(4) + glfValor1DIntra(5) + glfValor1DIntra(6) + glfValor1DIntra(7) + glfValor1DIntra(8)) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfValor2DIntra(1) + glfValor2DIntra(2) + glfValor2DIntra(3) + glfValor2DIntra(4) + glfValor2DIntra(5) + glfValor2DIntra(6) + glfValor2DIntra(7) + glfValor2DIntra(8)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfValor3DIntra(1) + glfValor3DIntra(2) + glfValor3DIntra(3) + glfValor3DIntra(4) + glfValor3DIntra(5) + glfValor3DIntra(6) + glfValor3DIntra(7) + glfValor3DIntra(8)) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfValor4DIntra(1) + glfValor4DIntra(2) + glfValor4DIntra(3) + glfValor4DIntra(4) + glfValor4DIntra(5) + glfValor4DIntra(6) + glfValor4DIntra(7) + glfValor4DIntra(8)) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfValor6DIntra(1) + glfValor6DIntra(2) + glfValor6DIntra(3) + glfValor6DIntra(4) + glfValor6DIntra(5) + glfValor6DIntra(6) + glfValor6DIntra(7) + glfValor6DIntra(8)) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfValor5DIntra(1) + glfValor5DIntra(2) + glfValor5DIntra(3) + glfValor5DIntra(4) + glfValor5DIntra(5) + glfValor5DIntra(6) + glfValor5DIntra(7) + glfValor5DIntra(8)) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfValor7DIntra(1) + glfValor7DIntra(2) + glfValor7DIntra(3) + glfValor7DIntra(4) + glfValor7DIntra(5) + glfValor7DIntra(6) + glfValor7DIntra(7) + glfValor7DIntra(8)) / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , glfMascaraXLS)

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 12, , , , 1)

        ' Intra amounts join the same running totals as the detail lines: they are added to
        ' glfTotalParcial and subtracted from glfTotalGeral, so both the total row and the result
        ' row include them.
        glfTotalParcial(1) = glfTotalParcial(1) + (glfValor1DIntra(1) + glfValor1DIntra(2) + glfValor1DIntra(3) + glfValor1DIntra(4) + glfValor1DIntra(5) + glfValor1DIntra(6) + glfValor1DIntra(7) + glfValor1DIntra(8))
        glfTotalParcial(2) = glfTotalParcial(2) + (glfValor2DIntra(1) + glfValor2DIntra(2) + glfValor2DIntra(3) + glfValor2DIntra(4) + glfValor2DIntra(5) + glfValor2DIntra(6) + glfValor2DIntra(7) + glfValor2DIntra(8))
        glfTotalParcial(3) = glfTotalParcial(3) + (glfValor3DIntra(1) + glfValor3DIntra(2) + glfValor3DIntra(3) + glfValor3DIntra(4) + glfValor3DIntra(5) + glfValor3DIntra(6) + glfValor3DIntra(7) + glfValor3DIntra(8))
        glfTotalParcial(4) = glfTotalParcial(4) + (glfValor4DIntra(1) + glfValor4DIntra(2) + glfValor4DIntra(3) + glfValor4DIntra(4) + glfValor4DIntra(5) + glfValor4DIntra(6) + glfValor4DIntra(7) + glfValor4DIntra(8))
        glfTotalParcial(5) = glfTotalParcial(5) + (glfValor5DIntra(1) + glfValor5DIntra(2) + glfValor5DIntra(3) + glfValor5DIntra(4) + glfValor5DIntra(5) + glfValor5DIntra(6) + glfValor5DIntra(7) + glfValor5DIntra(8))
        glfTotalParcial(6) = glfTotalParcial(6) + (glfValor6DIntra(1) + glfValor6DIntra(2) + glfValor6DIntra(3) + glfValor6DIntra(4) + glfValor6DIntra(5) + glfValor6DIntra(6) + glfValor6DIntra(7) + glfValor6DIntra(8))
        glfTotalParcial(7) = glfTotalParcial(7) + (glfValor7DIntra(1) + glfValor7DIntra(2) + glfValor7DIntra(3) + glfValor7DIntra(4) + glfValor7DIntra(5) + glfValor7DIntra(6) + glfValor7DIntra(7) + glfValor7DIntra(8))

        glfTotalGeral(1) = glfTotalGeral(1) - (glfValor1DIntra(1) + glfValor1DIntra(2) + glfValor1DIntra(3) + glfValor1DIntra(4) + glfValor1DIntra(5) + glfValor1DIntra(6) + glfValor1DIntra(7) + glfValor1DIntra(8))
        glfTotalGeral(2) = glfTotalGeral(2) - (glfValor2DIntra(1) + glfValor2DIntra(2) + glfValor2DIntra(3) + glfValor2DIntra(4) + glfValor2DIntra(5) + glfValor2DIntra(6) + glfValor2DIntra(7) + glfValor2DIntra(8))
        glfTotalGeral(3) = glfTotalGeral(3) - (glfValor3DIntra(1) + glfValor3DIntra(2) + glfValor3DIntra(3) + glfValor3DIntra(4) + glfValor3DIntra(5) + glfValor3DIntra(6) + glfValor3DIntra(7) + glfValor3DIntra(8))
        glfTotalGeral(4) = glfTotalGeral(4) - (glfValor4DIntra(1) + glfValor4DIntra(2) + glfValor4DIntra(3) + glfValor4DIntra(4) + glfValor4DIntra(5) + glfValor4DIntra(6) + glfValor4DIntra(7) + glfValor4DIntra(8))
        glfTotalGeral(5) = glfTotalGeral(5) - (glfValor5DIntra(1) + glfValor5DIntra(2) + glfValor5DIntra(3) + glfValor5DIntra(4) + glfValor5DIntra(5) + glfValor5DIntra(6) + glfValor5DIntra(7) + glfValor5DIntra(8))
        glfTotalGeral(6) = glfTotalGeral(6) - (glfValor6DIntra(1) + glfValor6DIntra(2) + glfValor6DIntra(3) + glfValor6DIntra(4) + glfValor6DIntra(5) + glfValor6DIntra(6) + glfValor6DIntra(7) + glfValor6DIntra(8))
        glfTotalGeral(7) = glfTotalGeral(7) - (glfValor7DIntra(1) + glfValor7DIntra(2) + glfValor7DIntra(3) + glfValor7DIntra(4) + glfValor7DIntra(5) + glfValor7DIntra(6) + glfValor7DIntra(7) + glfValor7DIntra(8))


        ' The total row prints glfTotalParcial, which is everything accumulated in this method
        ' plus whatever it held on entry.
        If Year(glbDtMovimento) >= 2009 Then
            subXLSImprimeCelula("TOTAL DAS DESPESAS PREVIDENCIÁRIAS-RPPS (VI)=(IV+V)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        ElseIf (Year(glbDtMovimento) >= 2008) Then
            subXLSImprimeCelula("TOTAL DAS DESPESAS PREVIDENCIÁRIAS-RPPS (X)=(VII+VIII+IX)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        Else
            subXLSImprimeCelula("TOTAL DAS DESPESAS PREVIDENCIÁRIAS-RPPS (IX)=(VI+VII+VIII)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        End If

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        subXLSImprimeCelula(glfTotalParcial(1) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalParcial(2) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalParcial(3) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
        ' From 2008 on, columns 9 and 10 collapse into one grouped cell holding arrays 4 and 6,
        ' and columns 11 and 12 into one holding arrays 5 and 7. Example: glfTotalParcial(4) of
        ' 300, (6) of 200 and glfValor of 1 give 500 in column 9, with column 10 grouped into it.
        ' Before 2008 each column keeps its own total.
        If (Year(glbDtMovimento) >= 2008) Then
            subXLSImprimeCelula((glfTotalParcial(4) + glfTotalParcial(6)) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 10)
            subXLSImprimeCelula((glfTotalParcial(5) + glfTotalParcial(7)) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 11, glfLinhaXLS, 12)
        Else
            subXLSImprimeCelula(glfTotalParcial(4) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalParcial(6) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalParcial(5) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalParcial(7) / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        ' Total and result rows put borders across all of columns 1 to 12 and pass extra style
        ' arguments that the detail rows leave out.
        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 12, 12, -4138, , 1)

        ' The result caption names the subtraction in the numbering used for each year.
        If Year(glbDtMovimento) >= 2009 Then
            subXLSImprimeCelula("RESULTADO PREVIDENCIÁRIO-RPPS (VII)=(III-VI)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        ElseIf (Year(glbDtMovimento) >= 2008) Then
            subXLSImprimeCelula("RESULTADO PREVIDENCIÁRIO-RPPS (XI)=(VI-X)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        Else
            subXLSImprimeCelula("RESULTADO PREVIDENCIÁRIO-RPPS (X)=(V-IX)", glfLinhaXLS, 1, "E", If(glfDtMesFinal = 12, glfFonteXLS, 6))
        End If

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        ' Prints glfTotalGeral after the subtractions above. Columns 9 and 11 receive the combined
        ' pairs (4 plus 6, 5 plus 7) in every year, but they are grouped with columns 10 and 12
        ' only from 2008 on, so before 2008 columns 10 and 12 stay empty on this row.
        subXLSImprimeCelula(glfTotalGeral(1) / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalGeral(2) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalGeral(3) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfTotalGeral(4) + glfTotalGeral(6)) / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , glfMascaraXLS)
        subXLSImprimeCelula((glfTotalGeral(5) + glfTotalGeral(7)) / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, , , , , glfMascaraXLS)

        If (Year(glbDtMovimento) >= 2008) Then
            subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 10)
            subXLSAgrupaCelulas(glfLinhaXLS, 11, glfLinhaXLS, 12)
        End If

        ' Advancing two lines leaves a blank row after the result, so the border goes on
        ' glfLinhaXLS - 2, the result row itself.
        subXLSPulaLinha(2, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS - 2, 12, 12, -4138, , 1)
    End Sub

#End Region

End Class
