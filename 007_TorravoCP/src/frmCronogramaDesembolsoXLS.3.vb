' Writes the three-row column header of the monthly disbursement schedule sheet through the
' SULibrary Excel helpers, starting at the row held in locLinhaXLS. The optListar buttons choose
' between two layouts: a two-column label block with the months in columns 3 to 8, or a "Grupo de
' Despesa" column with everything shifted one column right. The optOpcao buttons choose the title
' text and whether the Total column is merged or split into captions. Each supXLSPulaLinha call
' must move locLinhaXLS down one row, because the final border ranges are computed backwards from
' it.
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports VBLibrary
Imports SUControls

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

#Region "Planilha Excel"

    ''' <summary>
    ''' Writes the header at the current row cursor; fields locPosicao, locMes and locContador are
    ''' overwritten here, so their prior values do not matter.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        ' Layout with the row label in columns 1 and 2; optListar(1) is handled by the Else
        ' branch, and if no optListar is set nothing is written.
        If optListar(0).Value Or optListar(2).Value Or optListar(3).Value Or optListar(4).Value Then

            If optListar(0).Value Then
                supXLSImprimeCelula("DESPESAS", locLinhaXLS, 1, "C", 8, , "", , , "C", , "", False, 0)
            ElseIf optListar(2).Value And glbidUtilizaAplicacao Then
                supXLSImprimeCelula(UCase(fraAplicacao.Caption), locLinhaXLS, 2, "C", 8, , "", , , "C", , "", False, 0)
            ElseIf optListar(3).Value Then
                supXLSImprimeCelula("FONTE DE RECURSOS", locLinhaXLS, 1, "C", 8, , "", , , "C", , "", False, 0)
            ElseIf optListar(4).Value And chkClassifInstitucional.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                supXLSImprimeCelula("UNIDADE GESTORA", locLinhaXLS, 1, "C", 8, , "", , , "C", , "", False, 0)
            End If

            ' Merges columns 1 and 2 across all three header rows, so the label spans the title
            ' row and both month rows.
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 2, 0, False)

            ' Only the first selected optOpcao supplies the title; if none is selected, the title
            ' row is left blank but still merged and bordered.
            If optOpcao(0).Value Then
                supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Fixação Inicial", locLinhaXLS, 3, "C", locFonte, , "", , , "C", , "", False, 0)
            ElseIf optOpcao(1).Value Then
                supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Fixação Atualizada", locLinhaXLS, 3, "C", locFonte, , "", , , "C", , "", False, 0)
            ElseIf optOpcao(2).Value Then
                supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Saldo Disponível (Acumulado até o Mês)", locLinhaXLS, 3, "C", locFonte, , "", , , "C", , "", False, 0)
            ElseIf optOpcao(3).Value Then
                supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Saldo Indisponível (Bloqueado)(Acumulado até o Mês)", locLinhaXLS, 3, "C", locFonte, , "", , , "C", , "", False, 0)
            ElseIf optOpcao(4).Value Then
                supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Reservado", locLinhaXLS, 3, "C", locFonte, , "", , , "C", , "", False, 0)
            ElseIf optOpcao(5).Value Then
                supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Empenhado", locLinhaXLS, 3, "C", locFonte, , "", , , "C", , "", False, 0)
            ElseIf optOpcao(6).Value Then
                supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Limitação da Despesa", locLinhaXLS, 3, "C", locFonte, , "", , , "C", , "", False, 0)
            ElseIf optOpcao(7).Value Then
                supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Recomposição da Despesa", locLinhaXLS, 3, "C", locFonte, , "", , , "C", , "", False, 0)
            End If

            ' The title spans columns 3 to 8, exactly the six month columns written on the next
            ' two rows.
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8, 0, False)

            ' For options 0, 1, 6 and 7 the Total column is not merged, because the two rows below
            ' fill column 9 with "Cronograma" and "Desembolso" and column 10 with a qualifier.
            If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
                supXLSImprimeCelula("Total", locLinhaXLS, 9, "C", locFonte, , "", , , "", , "", False, 0)
            Else
                supXLSImprimeCelula("Total", locLinhaXLS, 9, "C", locFonte, , "", , , "C", , "", False, 0)
                ' For the other options "Total" is merged down over the three header rows of
                ' column 9.
                supXLSAgrupaCelulas(locLinhaXLS, 9, locLinhaXLS + 2, 9, 0, False)
            End If

            ' Frames only the title cells of columns 3 to 8 on this row, with no inner lines.
            supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, , -4138, 0, XL_BORDAINTERNA.xlNenhum, 0, 0)

            supXLSPulaLinha(1, locLinhaXLS)

            ' The months run from column 3; locMes starts at 1 so the first row shows January to
            ' June.
            locPosicao = 3
            locMes = 1

            ' locContador only counts iterations; locMes drives the text. After this loop locMes
            ' is 7, which the second loop relies on.
            For locContador = 1 To 6
                supXLSImprimeCelula(funMesExtenso(locMes), locLinhaXLS, locPosicao, "C", locFonte, , "", , , "", , "", False, 0)
                ' The wrap to 1 never fires in this loop; it fires after December in the second
                ' loop, leaving locMes at 1.
                If locMes = 12 Then
                    locMes = 1
                Else
                    locMes += 1
                End If
                locPosicao += 1
            Next

            ' Second line of the split Total caption; "Fixação" covers both initial and updated
            ' fixing.
            If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
                supXLSImprimeCelula("Cronograma", locLinhaXLS, 9, "C", locFonte, , "", , , "", , "", False, 0)
                If optOpcao(0).Value Or optOpcao(1).Value Then
                    supXLSImprimeCelula("Fixação", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                ElseIf optOpcao(6).Value Then
                    supXLSImprimeCelula("Limitação", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                ElseIf optOpcao(7).Value Then
                    supXLSImprimeCelula("Recomposição", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                End If
            End If

            supXLSPulaLinha(1, locLinhaXLS)

            ' locPosicao is reset to 3 but locMes is not, so this row continues from July: columns
            ' 3 to 8 get July to December.
            locPosicao = 3
            For locContador = 7 To 12
                supXLSImprimeCelula(funMesExtenso(locMes), locLinhaXLS, locPosicao, "C", locFonte, , "", , , "", , "", False, 0)
                If locMes = 12 Then
                    locMes = 1
                Else
                    locMes += 1
                End If
                locPosicao += 1
            Next

            ' Third caption line; options 6 and 7 leave column 10 empty on this row.
            If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
                supXLSImprimeCelula("Desembolso", locLinhaXLS, 9, "C", locFonte, , "", , , "", , "", False, 0)
                If optOpcao(0).Value Then
                    supXLSImprimeCelula("Inicial", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                ElseIf optOpcao(1).Value Then
                    supXLSImprimeCelula("Atualizada", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                End If
            End If

            ' After this skip locLinhaXLS points one row past the header, so locLinhaXLS - 3 to
            ' locLinhaXLS - 1 are the title row and both month rows.
            supXLSPulaLinha(1, locLinhaXLS)
            ' Outer frame over columns 1 to locTotalCelulas with dashed inner lines below each
            ' header row.
            supXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlTudo, -4138, 0, XL_BORDAINTERNA.xlTracejadoInferior, -4138, 0)
        Else
            ' Layout with the expense group in column 3, so every later column is one to the right
            ' of the first layout.
            If optListar(1).Value Then
                supXLSImprimeCelula("Grupo de Despesa", locLinhaXLS, 3, "E", locFonte, , "", , , "C", , "", False, 0)
                ' Merges column 3 down the three header rows; columns 1 and 2 get no text in this
                ' layout.
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS + 2, 3, 0, False)

                If optOpcao(0).Value Then
                    supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Fixação Inicial", locLinhaXLS, 4, "C", locFonte, , "", , , "C", , "", False, 0)
                ElseIf optOpcao(1).Value Then
                    supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Fixação Atualizada", locLinhaXLS, 4, "C", locFonte, , "", , , "C", , "", False, 0)
                ElseIf optOpcao(2).Value Then
                    supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Saldo Disponível(Acumulado até o Mês)", locLinhaXLS, 4, "C", locFonte, , "", , , "C", , "", False, 0)
                ElseIf optOpcao(3).Value Then
                    supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Saldo Indisponível (Bloqueado)(Acumulado até o Mês)", locLinhaXLS, 4, "C", locFonte, , "", , , "C", , "", False, 0)
                ElseIf optOpcao(4).Value Then
                    supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Reservado", locLinhaXLS, 4, "C", locFonte, , "", , , "C", , "", False, 0)
                ElseIf optOpcao(5).Value Then
                    supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Empenhado", locLinhaXLS, 4, "C", locFonte, , "", , , "C", , "", False, 0)
                ElseIf optOpcao(6).Value Then
                    supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Limitação da Despesa", locLinhaXLS, 4, "C", locFonte, , "", , , "C", , "", False, 0)
                ElseIf optOpcao(7).Value Then
                    supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso - Recomposição da Despesa", locLinhaXLS, 4, "C", locFonte, , "", , , "C", , "", False, 0)
                End If

                ' Title spans columns 4 to 9, matching the month columns below.
                supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9, 0, False)

                ' Column 10 carries the Total caption here, and column 11 the qualifier.
                If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
                    supXLSImprimeCelula("Total", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                Else
                    supXLSImprimeCelula("Total", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                    supXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS + 2, 10, 0, False)
                End If

                supXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, 9, , -4138, 0, XL_BORDAINTERNA.xlNenhum, 0, 0)

                supXLSPulaLinha(1, locLinhaXLS)

                ' Month columns start at 4; locMes restarts at 1 and finishes this loop at 7.
                locPosicao = 4
                locMes = 1

                For locContador = 1 To 6
                    supXLSImprimeCelula(funMesExtenso(locMes), locLinhaXLS, locPosicao, "C", locFonte, , "", , , "", , "", False, 0)
                    If locMes = 12 Then
                        locMes = 1
                    Else
                        locMes += 1
                    End If
                    locPosicao += 1
                Next

                If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
                    supXLSImprimeCelula("Cronograma", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                    If optOpcao(0).Value Or optOpcao(1).Value Then
                        supXLSImprimeCelula("Fixação", locLinhaXLS, 11, "C", locFonte, , "", , , "", , "", False, 0)
                    ElseIf optOpcao(6).Value Then
                        supXLSImprimeCelula("Limitação", locLinhaXLS, 11, "C", locFonte, , "", , , "", , "", False, 0)
                    ElseIf optOpcao(7).Value Then
                        supXLSImprimeCelula("Recomposição", locLinhaXLS, 11, "C", locFonte, , "", , , "", , "", False, 0)
                    End If
                End If

                supXLSPulaLinha(1, locLinhaXLS)

                ' As in the first layout, locMes carries over from the previous loop so this row
                ' shows July to December in columns 4 to 9.
                locPosicao = 4
                For locContador = 7 To 12
                    supXLSImprimeCelula(funMesExtenso(locMes), locLinhaXLS, locPosicao, "C", locFonte, , "", , , "", , "", False, 0)
                    If locMes = 12 Then
                        locMes = 1
                    Else
                        locMes += 1
                    End If
                    locPosicao += 1
                Next

                If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
                    supXLSImprimeCelula("Desembolso", locLinhaXLS, 10, "C", locFonte, , "", , , "", , "", False, 0)
                    If optOpcao(0).Value Then
                        supXLSImprimeCelula("Inicial", locLinhaXLS, 11, "C", locFonte, , "", , , "", , "", False, 0)
                    ElseIf optOpcao(1).Value Then
                        supXLSImprimeCelula("Atualizada", locLinhaXLS, 11, "C", locFonte, , "", , , "", , "", False, 0)
                    End If
                End If

                supXLSPulaLinha(1, locLinhaXLS)
                ' First pass draws only the outer frame of the three header rows across all
                ' columns.
                supXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlTudo, -4138, 0, XL_BORDAINTERNA.xlNenhum, 0, 0)
                ' Second pass adds the dashed lines between header rows from column 3 onward,
                ' leaving columns 1 and 2 without them.
                supXLSPoeBordas(locLinhaXLS - 3, 3, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlNenhum, 0, 0, XL_BORDAINTERNA.xlTracejadoInferior, -4138, 0)
                ' This layout leaves one extra blank row after the header, so the next write
                ' starts a row lower than in the first layout.
                supXLSPulaLinha(1, locLinhaXLS)
            End If

        End If

    End Sub

#End Region

End Class
