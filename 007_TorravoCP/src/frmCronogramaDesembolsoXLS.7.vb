' Writes a spreadsheet report of monthly schedule values from the recordset snpRelatorio through
' the supXLS helpers. ImprimeModeloIV reads the records once and lays each group's months over two
' worksheet rows. It prints a title when the UG or fonte de recurso changes, and also when the
' órgão, unidade or departamento changes if institutional classification is on, and it calls the
' Totaliza routines to close each finished group. Per-month sums build up in form-level arrays.
' locMesAnterior and locMesControle hold the month range set before each call to
' CompletaValorAteMes. At each group change the recordset steps back one record to finish the
' current row, then steps forward again; the grand total row and ImprimeComentarioFinal come last.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop.Excel.XlBordersIndex
Imports Microsoft.Office.Interop.Excel.XlHAlign
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports Microsoft.Office.Interop.Excel.Constants
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports System.Windows.Forms
Imports VBLibrary

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Expects snpRelatorio to be open on its first record, with each group's records next to each
    ''' other in month order, because changes are found only by comparing with the previous record.
    ''' The recordset must also allow MovePrevious, since the loop steps back one record at each
    ''' group change.
    ''' </summary>
    Private Sub ImprimeModeloIV()
        ' Declared outside the loop, so once a unit change sets it, it stays True until the unit
        ' header block prints it and clears it.
        Dim bolImprimeCabecalho As Boolean

        ' The arrays are indexed by dtMesCronograma and index 0 is never used. Index 13 collects
        ' month-13 records plus the vlFixado of every record from months 1 to 12. Index 14 is the
        ' last month slot in the option 0, 1, 6 and 7 layouts.
        ReDim locVlTotalDespesa(14)
        ReDim locvlTotalUG(14)
        ReDim locvlTotalUE(14)
        ReDim locVlTotalUnidade(14)
        ReDim locVlTotalOrgao(14)

        ' Options 2, 3 and 5 end the table at column 9. The others also reach column 10, which is
        ' where month 14 lands (14 − 4 = 10).
        If optOpcao(2).Value Or optOpcao(3).Value Or optOpcao(5).Value Then
            locColunaFinal = 9
        Else
            locColunaFinal = 10
        End If

        locPulouLinha = False

        ' 999999 means no UG or fonte has been read yet, so the first record prints a title
        ' without first closing a previous group.
        locCdUG = 999999
        loccdFonteRecurso = 999999
        ' locVlCalculo is the running value used by options 2 and 3. locMesAnterior is the last
        ' month placed in the current group's rows.
        locVlCalculo = 0
        locMesAnterior = 0

        'zera array
        For locContador = 1 To 14
            locVlTotalDespesa(locContador) = 0
            locvlTotalUG(locContador) = 0
            locvlTotalUE(locContador) = 0
            locVlTotalUnidade(locContador) = 0
            locVlTotalOrgao(locContador) = 0
        Next locContador

        ' Column 1 stays narrow and column 2 holds the labels. Layouts 0, 1, 6 and 7 get eight
        ' month columns (3–10) of width 12; the others get seven (3–9) of width 13.
        If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
            supXLSAjustaColuna(1, 1)
            supXLSAjustaColuna(2, 30)
            supXLSAjustaColuna(3, 12)
            supXLSAjustaColuna(4, 12)
            supXLSAjustaColuna(5, 12)
            supXLSAjustaColuna(6, 12)
            supXLSAjustaColuna(7, 12)
            supXLSAjustaColuna(8, 12)
            supXLSAjustaColuna(9, 12)
            supXLSAjustaColuna(10, 12)
        Else
            supXLSAjustaColuna(1, 1)
            supXLSAjustaColuna(2, 30)
            supXLSAjustaColuna(3, 13)
            supXLSAjustaColuna(4, 13)
            supXLSAjustaColuna(5, 13)
            supXLSAjustaColuna(6, 13)
            supXLSAjustaColuna(7, 13)
            supXLSAjustaColuna(8, 13)
            supXLSAjustaColuna(9, 13)

        End If

        ImprimeCabecalho()


        ' locUG starts from the typed UG. With chkPorUG checked it is replaced by the first
        ' record's UG, which is read before the loop checks EOF.
        locUG = Val(mskcdUG.Text)

        ' Imprimir nome das UGS
        If chkPorUG.Value = vbChecked Then
            locUG = snpRelatorio("cdUG").Value
        End If

        ' Prints the complete header once from the first record and primes the current órgão,
        ' unidade and departamento codes from it, so the first loop pass sees no change. Unidade
        ' and departamento are tracked only when glbidUtilizaCronograma includes those levels.
        If chkClassifInstitucional.Value = vbChecked Then
            ImprimeCabecalhoUE("COMPLETO", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
            locOrgao = snpRelatorio("cdOrgao").Value


            If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locUnidade = snpRelatorio("cdUnidade").Value

            End If

            If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
            End If

        End If

        ' Each pass places one record's value in its group's rows, then looks at the next record
        ' to decide whether those rows must be closed first.
        While Not snpRelatorio.EOF
            ' Reset for each record. It stops the unit header from printing again when the órgão
            ' header was already printed for the same record.
            Dim bolImprimiuCabecalhoOrgao As Boolean = False
            ' Applies only when listing by fonte with chkPorUG. A new UG first closes the previous
            ' UG's departamento, unidade and órgão totals (with institutional classification),
            ' then its UG total, in that order.
            If optListar(3).Value And chkPorUG.Value = vbChecked Then
                If locCdUG <> snpRelatorio("cdUG").Value Then
                    If locCdUG <> 999999 Then
                        If chkClassifInstitucional.Value = vbChecked Then
                            ' imprime total da unidade

                            'totaliza a última executora 
                            TotalizaUnidadeExecutora(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)

                            'totaliza a última unidade
                            TotalizaUnidade(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)

                            TotalizaOrgao(4, locUG, locOrgao)
                        End If

                        ' imprime total da ug

                        TotalizaUG()

                        ' Re-primes the codes from the new record so the órgão, unidade and
                        ' departamento checks below do not fire again for the same change. The
                        ' line counter is set to 42 before VerificaSaltoPagina, where the plain
                        ' layout calls supXLSNovaPagina instead.
                        If chkClassifInstitucional.Value = vbChecked Then
                            locOrgao = snpRelatorio("cdOrgao").Value
                            locUnidade = snpRelatorio("cdUnidade").Value
                            locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                            locUG = snpRelatorio("cdUG").Value
                            locTotalLinhas = 42
                            VerificaSaltoPagina()
                        Else
                            supXLSNovaPagina(locLinhaXLS)
                        End If
                    End If

                    ' Without institutional classification, the UG title is one bold row merged
                    ' from column 1 to locTotalCelulas.
                    If chkClassifInstitucional.Value = vbUnchecked Then
                        supXLSImprimeCelula("Unidade Gestora: " & snpRelatorio("cdUG").Value & " - " & funBuscaUG(snpRelatorio("cdUG").Value), locLinhaXLS, 1, "E", locFonte, XL_ESTILO.ESTILO_NEGRITO, "", 0, 0, "C", XL_FORMATO.Automatico,)
                        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas, 0)
                        supXLSPulaLinha(1, locLinhaXLS)
                    End If

                    ' imprime cabeçalho da unidade
                    locCdUG = snpRelatorio("cdUG").Value
                    locvlTotal = 0
                    locVlCalculo = 0
                    locMesAnterior = 0
                End If

            End If

            If chkClassifInstitucional.Value = vbChecked Then

                ' Imprimir nome das UGS
                If optListar(4).Value Then
                    locUG = snpRelatorio("cdUG").Value
                End If
                ' On an órgão change, remaining months are filled first when listing by fonte, a
                ' fonte has been seen and the last month placed is before 12. For example, last
                ' month 9 puts 10 in locMesAnterior and 13 in locMesControle before
                ' CompletaValorAteMes. The executora, unidade and órgão totals are then closed in
                ' that order.
                If locOrgao <> snpRelatorio("cdOrgao").Value Then
                    ' se mudou a fonte de recurso imprime o total,ou se não utiliza fonte de recurso imrpime os totais feitos até então
                    If Not loccdFonteRecurso = 999999 And locMesControle < 12 And optListar(3).Value Then


                        locMesAnterior = locMesControle + 1
                        locMesControle = 13
                        ' completa o "mes anterior" até o final.
                        CompletaValorAteMes()
                    End If


                    TotalizaUnidadeExecutora(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                    TotalizaUnidade(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                    TotalizaOrgao(4, locUG, locOrgao)


                    'imprime cabeçalho da unidade
                    locOrgao = snpRelatorio("cdOrgao").Value

                    ' Setting the code to 8888 makes the fonte check below see a change, so the
                    ' fonte title prints again under the new órgão unless the record's fonte code
                    ' is 8888 itself. Unlike 999999, this value also lets the completion step at
                    ' that fonte change run.
                    loccdFonteRecurso = 8888

                    If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locUnidade = snpRelatorio("cdUnidade").Value

                    End If

                    If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locUnidadeExecutora = snpRelatorio("cdDepartamento").Value

                    End If

                    ' After the órgão header, the UG label goes into column 1, merged into a block
                    ' two rows by two columns.
                    ImprimeCabecalhoUE("ORGAO", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    supXLSImprimeCelula(locUG & " - " & funBuscaUG(locUG), locLinhaXLS, 1, "E", locFonte)
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2, 0)

                    bolImprimiuCabecalhoOrgao = True
                End If

                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then

                    ' A unidade change does the same month completion, but closes only the
                    ' executora and unidade totals.
                    If locUnidade <> snpRelatorio("cdUnidade").Value Then

                        ' se mudou a fonte de recurso imprime o total,ou se não utiliza fonte de recurso imrpime os totais feitos até então
                        If Not loccdFonteRecurso = 999999 And locMesControle < 12 And optListar(3).Value Then

                            locMesAnterior = locMesControle + 1
                            locMesControle = 13
                            ' completa o "mes anterior" até o final.
                            CompletaValorAteMes()
                        End If


                        TotalizaUnidadeExecutora(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                        TotalizaUnidade(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)


                        loccdFonteRecurso = 8888


                        If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locUnidade = snpRelatorio("cdUnidade").Value

                        End If

                        If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locUnidadeExecutora = snpRelatorio("cdDepartamento").Value

                        End If

                        'imprime cabeçalho da unidade

                        If Not bolImprimiuCabecalhoOrgao Then
                            bolImprimeCabecalho = True
                        End If
                    End If
                End If

                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    ' A departamento change closes only the executora total.
                    If locUnidadeExecutora <> snpRelatorio("cdDepartamento").Value Then

                        ' se mudou a fonte de recurso imprime o total,ou se não utiliza fonte de recurso imrpime os totais feitos até então
                        If Not loccdFonteRecurso = 999999 And locMesControle < 12 And optListar(3).Value Then

                            locMesAnterior = locMesControle + 1
                            locMesControle = 13
                            ' completa o "mes anterior" até o final.
                            CompletaValorAteMes()
                        End If


                        TotalizaUnidadeExecutora(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)


                        loccdFonteRecurso = 8888


                        locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                    End If
                End If

                ' Prints the deferred unit header; in UG listing it also repeats the UG label
                ' block.
                If bolImprimeCabecalho Then

                    ImprimeCabecalhoUE("UNIDADE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)

                    If optListar(4).Value Then
                        supXLSImprimeCelula(locUG & " - " & funBuscaUG(locUG), locLinhaXLS, 1, "E", locFonte)
                        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2, 0)
                    End If
                    bolImprimeCabecalho = False
                End If

                ' locImprimeCabecalhoUE is set outside this method. When 38 or more lines are
                ' counted, the counter is raised by 10 and VerificaSaltoPagina is called in place
                ' of printing the UE header here. In both cases the flag is then cleared.
                If locImprimeCabecalhoUE = True Then
                    If locTotalLinhas >= 38 Then
                        locTotalLinhas += 10
                        VerificaSaltoPagina()
                    Else
                        ImprimeCabecalhoUE("UE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                        If optListar(4).Value Then
                            supXLSImprimeCelula(locUG & " - " & funBuscaUG(locUG), locLinhaXLS, 1, "E", locFonte)
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2, 0)
                        End If
                    End If
                    'imprime cabeçalho da UE

                    locImprimeCabecalhoUE = False

                End If

                ' These flags are cleared on every record under institutional classification,
                ' after this record's group changes have been handled.
                locTotalizouOrgao = False
                locTotalizouUnidade = False
                locTotalizouExecutora = False
            End If

            ' Listing by fonte: a new fonte first fills the previous fonte's remaining months
            ' (when one existed and the last month is before 12), then starts a new title and
            ' resets the row counters.
            If optListar(3).Value Then
                If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                    ' se mudou a fonte de recurso imprime o total,ou se não utiliza fonte de recurso imrpime os totais feitos até então
                    If Not loccdFonteRecurso = 999999 And locMesControle < 12 Then

                        locMesAnterior = locMesControle + 1
                        locMesControle = 13
                        ' completa o "mes anterior" até o final.
                        CompletaValorAteMes()
                    End If
                    loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value

                    ' Under institutional classification, once 38 lines are counted the counter is
                    ' raised by 10 before VerificaSaltoPagina, ahead of the new block.
                    If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 38 Then
                        locTotalLinhas += 10
                        VerificaSaltoPagina()
                    End If

                    ' The fonte title goes in column 2, merged with the row below it, which is the
                    ' second of the two month rows.
                    supXLSImprimeCelula(snpRelatorio("cdFonteRecurso").Value & " - " & funBuscaFonteRecurso(snpRelatorio("cdFonteRecurso").Value), locLinhaXLS, 2, "J", locFonte)
                    supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS + 1, 2, 0)

                    'imprime cabeçalho da fte de recurso
                    LocControle = 0
                    locvlTotal = 0
                    locVlCalculo = 0
                    locMesAnterior = 0
                End If

            ElseIf optListar(4).Value Then
                ' Listing by UG: the UG code and name go in column 1 as a two-row, two-column
                ' block, with the same counter resets.
                If locCdUG <> snpRelatorio("cdUG").Value Then
                    ' imprime cabeçalho da unidade
                    locCdUG = snpRelatorio("cdUG").Value
                    If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 38 Then
                        locTotalLinhas += 10
                        VerificaSaltoPagina()
                    End If

                    supXLSImprimeCelula(snpRelatorio("cdUG").Value & " - " & funBuscaUG(snpRelatorio("cdUG").Value), locLinhaXLS, 1, "E", locFonte)
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2, 0)
                    LocControle = 0
                    locvlTotal = 0
                    locVlCalculo = 0
                    locMesAnterior = 0
                End If
            End If

            ' Months 1–6 go on the first row at month + 2 (1→3, 6→8). Later months go on the
            ' second row at month − 4 (7→3, 12→8, 13→9, 14→10). LocControle records which row was
            ' used.
            Select Case snpRelatorio("dtMesCronograma").Value

                Case Is = 1, 2, 3, 4, 5, 6
                    LocControle = 1
                    locPosicao = snpRelatorio("dtMesCronograma").Value + 2
                    locMesControle = snpRelatorio("dtMesCronograma").Value

                Case Else

                    ' Skips to the second row when a month past 6 arrives and the previous month
                    ' plus one is below 6, because the month-6 line break never ran. For example,
                    ' last month 3 and next month 8 skips a line. With last month 5 or later, no
                    ' line is skipped here.
                    If snpRelatorio("dtMesCronograma").Value > locMesAnterior + 1 And snpRelatorio("dtMesCronograma").Value > 6 And locMesAnterior + 1 < 6 Then
                        'vai pra próxima linha
                        supXLSPulaLinha(1, locLinhaXLS)
                        If chkClassifInstitucional.Value = vbChecked Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                    End If

                    LocControle = 2
                    locPosicao = snpRelatorio("dtMesCronograma").Value - 4
                    locMesControle = snpRelatorio("dtMesCronograma").Value
            End Select

            ' Options 4 and 5 set locMesAnterior straight to the current month.
            If optOpcao(4).Value Or optOpcao(5).Value Then
                locMesAnterior = snpRelatorio("dtMesCronograma").Value
            End If

            ' Options 2 and 3 print a running value: locVlCalculo adds Cred − Deb for each record,
            ' so credits of 100 and 50 in months 1 and 2 print 100 and 150. After a gap,
            ' CompletaValorAteMes is called with locMesAnterior one month ahead, and locPosicao
            ' then moves one column right.
            If optOpcao(2).Value Or optOpcao(3).Value Then

                If snpRelatorio("dtMesCronograma").Value > locMesAnterior + 1 Then

                    locMesAnterior += 1
                    CompletaValorAteMes()
                    locPosicao += 1

                End If

                locVlCalculo += snpRelatorio("Cred").Value - snpRelatorio("Deb").Value
                supXLSImprimeCelula(locVlCalculo, locLinhaXLS, locPosicao, "D", locFonte, , , , , , XL_FORMATO.Numero)
                ' In these options the per-month arrays receive the running value, while index 13
                ' and the UG array below receive vlFixado.
                locVlTotalDespesa(snpRelatorio("dtMesCronograma").Value) += locVlCalculo

                locvlTotalUE(snpRelatorio("dtMesCronograma").Value) += locVlCalculo
                locVlTotalUnidade(snpRelatorio("dtMesCronograma").Value) += locVlCalculo
                locVlTotalOrgao(snpRelatorio("dtMesCronograma").Value) += locVlCalculo

                locMesAnterior = snpRelatorio("dtMesCronograma").Value
            Else
                ' Other options print vlFixado as it is and add it to the four per-month arrays.
                ' Outside options 4 and 5, locMesAnterior moves ahead by one instead of jumping to
                ' this month.
                supXLSImprimeCelula(snpRelatorio("vlFixado"), locLinhaXLS, locPosicao, "D", locFonte, , , , , "", XL_FORMATO.Numero)
                locVlTotalDespesa(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                locvlTotalUE(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                locVlTotalUnidade(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                locVlTotalOrgao(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value

                If (Not optOpcao(4).Value) And (Not optOpcao(5).Value) Then
                    locMesAnterior += 1
                End If
            End If

            ' locvlTotal is the row's yearly sum of months 1–12. Month 13 and 14 records go to
            ' their own slots only, not into it or into index 13.
            If snpRelatorio("dtMesCronograma").Value < 13 Then
                ' totaliza
                locvlTotal += snpRelatorio("vlFixado").Value
            End If

            If snpRelatorio("dtMesCronograma").Value < 13 Then
                locVlTotalDespesa(13) += snpRelatorio("vlFixado").Value
                locvlTotalUE(13) += snpRelatorio("vlFixado").Value
                locVlTotalUnidade(13) += snpRelatorio("vlFixado").Value
                locVlTotalOrgao(13) += snpRelatorio("vlFixado").Value

            End If

            ' The UG array always gets vlFixado for the record's month, and also index 13 for
            ' months 1–12.
            locvlTotalUG(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
            If snpRelatorio("dtMesCronograma").Value < 13 Then
                locvlTotalUG(13) += snpRelatorio("vlFixado").Value
            End If

            ' After month 6 the next value starts the second row. On the layout's last month (14
            ' for options 0, 1, 6 and 7, otherwise 12), the yearly sum goes to column 9, the row
            ' is closed, and borders are drawn over the two rows just written (locLinhaXLS − 2 to
            ' − 1).
            Select Case snpRelatorio("dtMesCronograma").Value
                Case 6
                    supXLSPulaLinha(1, locLinhaXLS)
                    If chkClassifInstitucional.Value = vbChecked Then
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    End If

                Case Is = IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 12)
                    supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , "", XL_FORMATO.Numero)
                    supXLSPulaLinha(1, locLinhaXLS)
                    If chkClassifInstitucional.Value = vbChecked Then
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    End If

                    ' Borda ao redor
                    supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDA_NORMAL, Excel.XlBorderWeight.xlMedium, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_ESQUERDA + XL_BORDAEXTERNA.BORDA_DIREITA, Excel.XlBorderWeight.xlMedium, 0, XL_BORDAINTERNA.BORDA_NENHUMA, 0, 0, 0, 0)

            End Select
            ' proximo
            snpRelatorio.MoveNext()
            ' Looks at the next record; if it starts a new group, the current group's rows are
            ' finished before the next pass prints anything for it.
            If Not snpRelatorio.EOF Then

                If optListar(3).Value Then
                    ' When the next record has another fonte, the recordset steps back to read the
                    ' current record's month, completes the row, then steps forward again. This
                    ' leaves it on the new fonte's first record for the next pass.
                    If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then


                        ' pega o mes anterior, para preencher do mês seguinte ao ultimo listado até o final do ano
                        snpRelatorio.MovePrevious()
                        'termina a fonte de recurso vigente, imprime os totais e retorna pro livro de origem


                        ' Complementando...

                        If snpRelatorio("dtMesCronograma").Value < 6 Then
                            If optOpcao(2).Value Or optOpcao(3).Value Then
                                ' 7 como o mês controle 
                                locMesAnterior = locMesControle + 1
                                locMesControle = 7
                                CompletaValorAteMes()
                            Else
                                'vai pra próxima linha
                                supXLSPulaLinha(1, locLinhaXLS)
                                If chkClassifInstitucional.Value = vbChecked Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If

                            End If
                        End If

                        ' If the group ended before the layout's last month, options 2 and 3 fill
                        ' through 13. The start is one past locMesControle when locMesAnterior is
                        ' 6 or less, or equals locMesControle and is not 7. Other options print
                        ' the yearly sum in column 9 and close the row with borders, as at month
                        ' end.
                        If snpRelatorio("dtMesCronograma").Value < IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 12) Then
                            If optOpcao(2).Value Or optOpcao(3).Value Then
                                If locMesAnterior <= 6 Then
                                    ' o próximo 
                                    locMesAnterior = locMesControle + 1

                                    'dezembro como o mês controle 
                                ElseIf locMesAnterior <> 7 AndAlso locMesAnterior = locMesControle Then
                                    locMesAnterior = locMesControle + 1
                                End If

                                locMesControle = 13
                                CompletaValorAteMes()
                            Else
                                ' Here the page check uses a threshold of 39 rather than 38.
                                If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                                    locTotalLinhas += 10
                                    VerificaSaltoPagina()
                                End If

                                supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , "", XL_FORMATO.Numero)
                                supXLSPulaLinha(1, locLinhaXLS)
                                If chkClassifInstitucional.Value = vbChecked Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If

                                ' Borda ao redor
                                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDA_NORMAL, Excel.XlBorderWeight.xlMedium, 0, 0, 0)
                                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_ESQUERDA + XL_BORDAEXTERNA.BORDA_DIREITA, Excel.XlBorderWeight.xlMedium, 0, XL_BORDAINTERNA.BORDA_NENHUMA, 0, 0, 0, 0)

                            End If
                        End If
                        ' The running value and last month restart for the new group before
                        ' stepping forward again.
                        locVlCalculo = 0
                        locMesAnterior = 0
                        snpRelatorio.MoveNext()

                    End If
                ElseIf optListar(4).Value Then
                    ' Listing by UG uses the same step-back and completion when the next record
                    ' has another UG.
                    If locCdUG <> snpRelatorio("cdUG").Value Then

                        snpRelatorio.MovePrevious()

                        ' Complementando...

                        If snpRelatorio("dtMesCronograma").Value < 6 Then
                            If optOpcao(2).Value Or optOpcao(3).Value Then
                                ' 7 como o mês controle 
                                locMesAnterior = locMesControle + 1
                                locMesControle = 7
                                CompletaValorAteMes()
                            Else
                                'vai pra próxima linha
                                supXLSPulaLinha(1, locLinhaXLS)
                                If chkClassifInstitucional.Value = vbChecked Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If

                            End If
                        End If

                        If snpRelatorio("dtMesCronograma").Value < IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 12) Then
                            If optOpcao(2).Value Or optOpcao(3).Value Then
                                If locMesAnterior <= 6 Then
                                    ' o próximo 
                                    locMesAnterior = locMesControle + 1

                                    'dezembro como o mês controle 
                                ElseIf locMesAnterior <> 7 AndAlso locMesAnterior = locMesControle Then
                                    locMesAnterior = locMesControle + 1
                                End If

                                locMesControle = 13
                                CompletaValorAteMes()
                            Else
                                If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                                    locTotalLinhas += 10
                                    VerificaSaltoPagina()
                                End If

                                supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , "", XL_FORMATO.Numero)
                                supXLSPulaLinha(1, locLinhaXLS)
                                If chkClassifInstitucional.Value = vbChecked Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If

                                ' Borda ao redor
                                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDA_NORMAL, Excel.XlBorderWeight.xlMedium, 0, 0, 0)
                                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_ESQUERDA + XL_BORDAEXTERNA.BORDA_DIREITA, Excel.XlBorderWeight.xlMedium, 0, XL_BORDAINTERNA.BORDA_NENHUMA, 0, 0, 0, 0)

                            End If
                        End If
                        locVlCalculo = 0
                        locMesAnterior = 0
                        snpRelatorio.MoveNext()

                    End If
                End If

            Else
                ' At EOF there is no record to step back to, so the completion reads
                ' locMesControle, the last month placed, instead of the record's month.
                If locMesControle < 6 Then
                    If optOpcao(2).Value Or optOpcao(3).Value Then
                        ' 7 como o mês controle 
                        locMesAnterior = locMesControle + 1
                        locMesControle = 7
                        CompletaValorAteMes()
                    Else
                        'vai pra próxima linha
                        supXLSPulaLinha(1, locLinhaXLS)
                        If chkClassifInstitucional.Value = vbChecked Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If

                    End If
                End If
                If locMesControle < 12 Then
                    If optOpcao(2).Value Or optOpcao(3).Value Then
                        If locMesAnterior <= 6 Then
                            ' o próximo 
                            locMesAnterior = locMesControle + 1

                            'dezembro como o mês controle 
                        ElseIf locMesAnterior <> 7 AndAlso locMesAnterior = locMesControle Then
                            locMesAnterior = locMesControle + 1
                        End If

                        locMesControle = 13
                        CompletaValorAteMes()
                    Else
                        If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                            locTotalLinhas += 10
                            VerificaSaltoPagina()
                        End If

                        supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , "", XL_FORMATO.Numero)
                        supXLSPulaLinha(1, locLinhaXLS)
                        If chkClassifInstitucional.Value = vbChecked Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If

                        ' Borda ao redor
                        supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDA_NORMAL, Excel.XlBorderWeight.xlMedium, 0, 0, 0)
                        supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_ESQUERDA + XL_BORDAEXTERNA.BORDA_DIREITA, Excel.XlBorderWeight.xlMedium, 0, XL_BORDAINTERNA.BORDA_NENHUMA, 0, 0, 0, 0)
                    End If
                End If

            End If

        End While

        ' Closes the last open groups in the same order as a group change: executora, unidade,
        ' órgão, then the UG total when chkPorUG is checked while listing by fonte.
        If chkClassifInstitucional.Value = vbChecked Then

            TotalizaUnidadeExecutora(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)

            'totaliza a última unidade
            TotalizaUnidade(4, locUG, locOrgao, locUnidade, locUnidadeExecutora)

            TotalizaOrgao(4, locUG, locOrgao)

        End If

        If optListar(3).Value And chkPorUG.Value = vbChecked Then
            TotalizaUG()
        End If
        'imprime o total
        supXLSPulaLinha(1, locLinhaXLS)
        If chkClassifInstitucional.Value = vbChecked Then
            locTotalLinhas += 1
            VerificaSaltoPagina()
            If locTotalLinhas >= 39 Then
                locTotalLinhas += 10
                VerificaSaltoPagina()

            End If
        End If
        ' The grand total row lays out locVlTotalDespesa with the same column mapping. Options 0,
        ' 1, 6 and 7 run to 14, putting index 13 in column 9 and 14 in column 10; the others stop
        ' at 13, so index 13 lands in column 9.
        supXLSImprimeCelula("TOTAL GERAL", locLinhaXLS, 1, "E", locFonte, XL_ESTILO.ESTILO_NEGRITO, , , , "")

        For locContador = 1 To IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13)
            Select Case locContador

                Case 1 To 6
                    locPosicao = locContador + 2
                Case Else
                    locPosicao = locContador - 4
            End Select

            supXLSImprimeCelula(locVlTotalDespesa(locContador), locLinhaXLS, locPosicao, "D", locFonte, , , , , "", XL_FORMATO.Numero)

            ' Breaks the line after slot 6. After the last slot it closes the row and draws the
            ' same borders as a group row.
            If locContador = 6 Then
                supXLSPulaLinha(1, locLinhaXLS)
                If chkClassifInstitucional.Value = vbChecked Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If
            ElseIf locContador = IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13) Then
                supXLSPulaLinha(1, locLinhaXLS)
                If chkClassifInstitucional.Value = vbChecked Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

                ' Borda ao redor
                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_NENHUMA, 0, 0, XL_BORDAINTERNA.BORDA_NORMAL, Excel.XlBorderWeight.xlMedium, 0, 0, 0)
                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.BORDA_ESQUERDA + XL_BORDAEXTERNA.BORDA_DIREITA, Excel.XlBorderWeight.xlMedium, 0, XL_BORDAINTERNA.BORDA_NENHUMA, 0, 0, 0, 0)

            End If
        Next locContador

        'Ajusta colunas
        For locLinhaXLS = 1 To 1
            supXLSAjustaColuna(locLinhaXLS, 1)
        Next locLinhaXLS


        ' Called only after the grand total and the column width have been written.
        ImprimeComentarioFinal()
    End Sub

End Class
