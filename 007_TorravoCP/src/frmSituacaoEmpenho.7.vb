' Prints the subtotal lines and item rows of a commitment report, and checks the expense and organ
' code fields when the user leaves them. Every printed line is built in locLinha, a 150-space
' buffer: supMontaLinha places text at a start column with a width and alignment, and
' supImprimeLinha emits it. ImprimeTotalDia prints the day values and then adds them into three
' running buckets: month, the "des" group and the grand totals. ImprimeTotalMes and
' ImprimeTotalDes print their own bucket and zero it, so the day total must be printed first for
' the last day to be counted. The Leave handlers query the database and fill the description
' labels and dependent fields.
Imports SULibrary
Imports VB6 = VBLibrary.VB6Methods

Partial Public Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the "des" group bucket only for the "Situação Empenho" report with optTotal(1)
    ''' selected. Otherwise nothing is printed or cleared, and the bucket keeps growing with each
    ''' day rolled in by ImprimeTotalDia.
    ''' </summary>
    Private Sub ImprimeTotalDes()

        ' Starts from a blank buffer so text placed for an earlier line cannot show through in
        ' unused columns.
        locLinha = VB6.String6(150, " ")

        If txtTipoOpcao.Text = "Situação Empenho" And optTotal(1).Value Then
            ' The buffer is still all spaces here, so this prints an empty separator line above
            ' the total.
            Call modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VB6.String6(150, " ")
            ' Layout shared by the three total lines: the label is left-aligned in 28 columns from
            ' column 20, and each value is right-aligned in 17 columns starting at 48, 65, 82, 99,
            ' 116 and 133. Each start is the previous one plus 17, so the columns sit side by
            ' side.
            Call modSUPRINT.supMontaLinha(locLinha, "Total da Despesa.........:  ", 28, "E", 20)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlEmpenhadodes, "######,###,##0.00", 0, 0), 17, "D", 48)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlLiquidadodes, "######,###,##0.00", 0, 0), 17, "D", 65)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlAnuladodes, "######,###,##0.00", 0, 0), 17, "D", 82)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlPagodes, "######,###,##0.00", 0, 0), 17, "D", 99)
            ' Amount still to pay is liquidated minus paid. For example, 1,000.00 liquidated and
            ' 400.00 paid prints 600.00.
            locVlAPagar = locvlLiquidadodes - locvlPagodes
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlAPagar, "######,###,##0.00", 0, 0), 17, "D", 116)
            ' Printed as last computed in ImprimeTotalDia, from the accumulated group sums.
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlAliquides, "######,###,##0.00", 0, 0), 17, "D", 133)
            Call modSUPRINT.supImprimeLinha(locLinha, "")
            ' Clears the bucket after printing so the next group starts from zero.
            locvlEmpenhadodes = 0
            locvlLiquidadodes = 0
            locvlAliquides = 0
            locvlAnuladodes = 0
            locvlPagodes = 0
        End If


    End Sub

    ''' <summary>
    ''' After printing, the day values are added into the month, group and grand-total buckets and
    ''' then zeroed. The additions must come before the reset, or the day would be lost from every
    ''' higher total.
    ''' </summary>
    Private Sub ImprimeTotalDia()

        locLinha = VB6.String6(150, " ")

        If txtTipoOpcao.Text = "Situação Empenho" Then
            Call modSUPRINT.supMontaLinha(locLinha, "Total do dia.............:  ", 28, "E", 20)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlEmpenhado, "######,###,##0.00", 0, 0), 17, "D", 48)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlLiquidado, "######,###,##0.00", 0, 0), 17, "D", 65)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlAnulado, "######,###,##0.00", 0, 0), 17, "D", 82)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlPago, "######,###,##0.00", 0, 0), 17, "D", 99)
            locVlAPagar = locVlLiquidado - locvlPago
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlAPagar, "######,###,##0.00", 0, 0), 17, "D", 116)
            ' Amount left to liquidate is committed minus annulled minus liquidated. For example,
            ' 5,000.00 − 500.00 − 3,000.00 = 1,500.00.
            locVlALiquidar = locvlEmpenhado - locVlAnulado - locVlLiquidado
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlALiquidar, "######,###,##0.00", 0, 0), 17, "D", 133)
            Call modSUPRINT.supImprimeLinha(locLinha, "")
            locvlEmpenhadoMes = locvlEmpenhadoMes + locvlEmpenhado
            locVlLiquidadoMes = locVlLiquidadoMes + locVlLiquidado
            locVlAnuladoMes = locVlAnuladoMes + locVlAnulado
            locvlPagoMes = locvlPagoMes + locvlPago
            ' Recomputed from the cumulative sums, so it equals the sum of the daily remainders.
            locvlAliquimes = locvlEmpenhadoMes - locVlAnuladoMes - locVlLiquidadoMes

            locvlEmpenhadodes = locvlEmpenhadodes + locvlEmpenhado
            locvlLiquidadodes = locvlLiquidadodes + locVlLiquidado
            locvlAnuladodes = locvlAnuladodes + locVlAnulado
            locvlPagodes = locvlPagodes + locvlPago
            locvlAliquides = locvlEmpenhadodes - locvlAnuladodes - locvlLiquidadodes

            ' The grand totals are only ever added to in this file; nothing here resets them.
            locTotalEmpenhado = locTotalEmpenhado + locvlEmpenhado
            locTotalLiquidado = locTotalLiquidado + locVlLiquidado
            locTotalAnulado = locTotalAnulado + locVlAnulado
            locTotalPago = locTotalPago + locvlPago
            locTotalALiquidar = locTotalEmpenhado - locTotalAnulado - locTotalLiquidado

            locvlEmpenhado = 0
            locVlLiquidado = 0
            locVlAnulado = 0
            locvlPago = 0
            locVlALiquidar = 0
        Else
            ' For the other report type, only one value is kept. The label takes 15 columns from
            ' column 99, and the value is right-aligned in 19 columns from column 114 (99 + 15),
            ' with a wider mask.
            Call modSUPRINT.supMontaLinha(locLinha, "Total do Dia : ", 15, "E", 99)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            Call modSUPRINT.supImprimeLinha(locLinha, "")
            locvlEmpenhado = 0
        End If

        ' Leaves the buffer blank for whatever prints next.
        locLinha = VB6.String6(150, " ")

    End Sub

    ''' <summary>
    ''' Prints the month bucket filled by ImprimeTotalDia and then zeroes it, so the next month
    ''' starts clean.
    ''' </summary>
    Private Sub ImprimeTotalMes()

        locLinha = VB6.String6(150, " ")

        If txtTipoOpcao.Text = "Situação Empenho" Then
            Call modSUPRINT.supMontaLinha(locLinha, "Total do mês.............:  ", 28, "E", 20)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlEmpenhadoMes, "######,###,##0.00", 0, 0), 17, "D", 48)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlLiquidadoMes, "######,###,##0.00", 0, 0), 17, "D", 65)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlAnuladoMes, "######,###,##0.00", 0, 0), 17, "D", 82)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlPagoMes, "######,###,##0.00", 0, 0), 17, "D", 99)
            ' Same rule as the day line: liquidated minus paid, here taken from the month sums.
            locVlAPagar = locVlLiquidadoMes - locvlPagoMes
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlAPagar, "######,###,##0.00", 0, 0), 17, "D", 116)
            ' Recomputed from the month sums just before printing, so it reflects every day rolled
            ' in.
            locvlAliquimes = locvlEmpenhadoMes - locVlAnuladoMes - locVlLiquidadoMes
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locvlAliquimes, "######,###,##0.00", 0, 0), 17, "D", 133)
            Call modSUPRINT.supImprimeLinha(locLinha, "")

            locvlEmpenhadoMes = 0
            locVlLiquidadoMes = 0
            locVlAnuladoMes = 0
            locvlPagoMes = 0
            locvlAliquimes = 0
            ' Returns early, so the buffer reset at the end of the method runs only for the other
            ' report type.
            Exit Sub
        Else
            ' For the other report type, prints and then zeroes locVlAPagar as the month amount,
            ' using the same column layout as the single-value day line.
            Call modSUPRINT.supMontaLinha(locLinha, "Total do Mês : ", 15, "E", 99)
            Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(locVlAPagar, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            Call modSUPRINT.supImprimeLinha(locLinha, "")
            locVlAPagar = 0
        End If

        locLinha = VB6.String6(150, " ")

    End Sub

    ''' <summary>
    ''' Prints each remaining row of snpItensEmpenho until EOF, stopping early if the report is
    ''' cancelled. The header is reprinted whenever a page break has been flagged.
    ''' locnrEspecificacao sets both the layout and the width of each description chunk.
    ''' </summary>
    Private Sub ListaItensEmpenho()

        Dim vlUnitarioTotalItem As Decimal
        Dim vlQtItem As Decimal
        Dim qtCarac As Short

        ' In the narrow layout, a nonzero quantity is held here until a row with a positive unit
        ' price consumes it for the line total.
        vlQtItem = 0

        Do While Not snpItensEmpenho.EOF

            If modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If glbSaltouPagina Then
                Call ImprimeCabecalho()
            End If

            qtCarac = 0

            ' Widths under 46 use the layout shifted right (item at column 14, description at 35).
            ' Wider widths move everything left (item at 4, description at 25) to make room.
            If locnrEspecificacao < 46 Then
                If snpItensEmpenho("nrItem").Value > 0 Then
                    Call modSUPRINT.supMontaLinha(locLinha, snpItensEmpenho("nrItem").Value, 3, "D", 14)
                End If

                If snpItensEmpenho("qtItem").Value > 0 Then
                    Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(snpItensEmpenho("qtItem").Value, "###,##0.0000", 0, 0), 12, "D", 18)
                End If

                Call modSUPRINT.supMontaLinha(locLinha, snpItensEmpenho("unItem").Value, 3, "E", 31)
                If snpItensEmpenho("qtItem").Value <> 0 Then
                    vlQtItem = snpItensEmpenho("qtItem").Value
                End If

                If snpItensEmpenho("vlUnitarioItem").Value > 0 Then

                    vlUnitarioTotalItem = snpItensEmpenho("vlUnitarioItem").Value

                    ' idItem = 2 flips the sign, so both the unit and the total print negative.
                    ' For example, 12.50 prints as -12.50.
                    If snpItensEmpenho("idItem").Value = 2 Then
                        vlUnitarioTotalItem = snpItensEmpenho("vlUnitarioItem").Value * -1
                    End If
                    Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(vlUnitarioTotalItem, "###,###,###,##0.00", 0, 0), 18, "D", 81)

                    ' Total is the unit value times the held quantity, e.g. -12.50 × 4 = -50.00.
                    ' The quantity is then cleared so it is not applied again.
                    If vlQtItem <> 0 Then
                        vlUnitarioTotalItem = vlUnitarioTotalItem * vlQtItem
                        vlQtItem = 0
                    End If
                    Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(vlUnitarioTotalItem, "###,###,###,##0.00", 0, 0), 18, "D", 100)
                End If

                ' First line of the description: characters 1 through locnrEspecificacao, printed
                ' with the row's other columns.
                Call modSUPRINT.supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", 35)
                Call modSUPRINT.supImprimeLinha(locLinha, "")
                If VB6.Len6(snpItensEmpenho("dsItem").Value) > locnrEspecificacao Then
                    ' Step 0 means Next adds nothing; qtCarac moves only through the assignments
                    ' in the body, and the loop ends once it passes the description length. Trace
                    ' with width 40 and length 95: 40 becomes 41, characters 41–80 print, 81–95
                    ' print, then qtCarac is 121 and the loop stops.
                    For qtCarac = locnrEspecificacao To VB6.Len6(snpItensEmpenho("dsItem").Value) Step 0
                        ' On the first pass, moves from the width to the character just after the
                        ' first chunk.
                        If qtCarac = locnrEspecificacao Then
                            qtCarac = qtCarac + 1
                        End If

                        ' Mid returns an empty string past the end, so no blank continuation line
                        ' is printed.
                        If Mid(snpItensEmpenho("dsItem").Value, qtCarac, locnrEspecificacao) <> "" Then
                            ' A long description can cross a page, so the header is checked before
                            ' each continuation line.
                            If glbSaltouPagina Then
                                Call ImprimeCabecalho()
                            End If

                            Call modSUPRINT.supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, qtCarac, locnrEspecificacao), locnrEspecificacao, "E", 35)
                            Call modSUPRINT.supImprimeLinha(locLinha, "")
                        End If

                        qtCarac = qtCarac + locnrEspecificacao
                    Next
                End If
            Else
                ' Wide layout: same fields as above, shifted left, with values at columns 96 and
                ' 115.
                If snpItensEmpenho("nrItem").Value > 0 Then
                    Call modSUPRINT.supMontaLinha(locLinha, snpItensEmpenho("nrItem").Value, 2, "D", 4)
                End If

                If snpItensEmpenho("qtItem").Value > 0 Then
                    Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(snpItensEmpenho("qtItem").Value, "###,##0.0000", 0, 0), 12, "D", 8)
                End If

                Call modSUPRINT.supMontaLinha(locLinha, snpItensEmpenho("unItem").Value, 3, "E", 21)
                If snpItensEmpenho("vlUnitarioItem").Value > 0 Then

                    vlUnitarioTotalItem = snpItensEmpenho("vlUnitarioItem").Value


                    If snpItensEmpenho("idItem").Value = 2 Then
                        vlUnitarioTotalItem = snpItensEmpenho("vlUnitarioItem").Value * -1
                    End If


                    Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(vlUnitarioTotalItem, "###,###,###,##0.00", 0, 0), 18, "D", 96)

                    ' Unlike the narrow layout, this one multiplies by the row's own qtItem, and
                    ' only when it exceeds 1. A quantity of 1 or less prints the unit value as the
                    ' total, e.g. 0.5 × 10.00 still prints 10.00.
                    If snpItensEmpenho("qtItem").Value > 1 Then
                        vlUnitarioTotalItem = vlUnitarioTotalItem * snpItensEmpenho("qtItem").Value

                    End If

                    Call modSUPRINT.supMontaLinha(locLinha, VB6.Format6(vlUnitarioTotalItem, "###,###,###,##0.00", 0, 0), 18, "D", 115)

                End If
                Call modSUPRINT.supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", 25)
                Call modSUPRINT.supImprimeLinha(locLinha, "")
                If VB6.Len6(snpItensEmpenho("dsItem").Value) > locnrEspecificacao Then
                    For qtCarac = locnrEspecificacao To VB6.Len6(snpItensEmpenho("dsItem").Value) Step 0
                        If qtCarac = locnrEspecificacao Then
                            qtCarac = qtCarac + 1
                        End If

                        If Mid(snpItensEmpenho("dsItem").Value, qtCarac, locnrEspecificacao) <> "" Then
                            If glbSaltouPagina Then
                                Call ImprimeCabecalho()
                            End If

                            Call modSUPRINT.supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, qtCarac, locnrEspecificacao), locnrEspecificacao, "E", 25)
                            Call modSUPRINT.supImprimeLinha(locLinha, "")
                        End If

                        qtCarac = qtCarac + locnrEspecificacao
                    Next
                End If

            End If


            ' Clears the buffer before moving to the next row.
            locLinha = VB6.String6(150, " ")
            snpItensEmpenho.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Validates the expense code when the user leaves the field. 999999 selects all expenses. Any
    ''' other code is looked up in Despesa and then in DespesaSecundaria; the match must pass the
    ''' organ access check and have a nature description before its organ, unit and department are
    ''' copied into the form.
    ''' </summary>
    Private Sub mskcdDespesa_Leave() Handles mskCdDespesa.Leave

        Dim snpNaturezaDespesa As VBLibrary.DAORecordset

        If supValidaCampo(mskCdDespesa) Then
            If supCampoPreenchido(mskCdDespesa) Then
                If Val(mskCdDespesa.Text) = 999999 Then
                    lblProgramaTrabalho.Caption = "Todas"
                    lbldsContaDespesa.Caption = ""
                Else
                    ' Val turns the field text into a number before it goes into the WHERE clause.
                    ' The nature description is resolved as of December 31 of glbExercicio.
                    glbSQL = "SELECT *,"
                    glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
                    glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa"
                    glbSQL = glbSQL & " FROM Despesa"
                    glbSQL = glbSQL & " WHERE cdDespesa = " & Val(mskCdDespesa.Text)
                    'Tratamento para acesso do grupo de usuário
                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    ' If this query fails, the handler ends with no message and the fields are
                    ' left as they were.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpNaturezaDespesa) Then
                        'erro
                    Else
                        ' No row in Despesa, so the same code is tried as a secondary expense.
                        ' This query does not return cdNaturezaDespesa.
                        If snpNaturezaDespesa.EOF Then
                            snpNaturezaDespesa.Close()
                            glbSQL = "SELECT *,"
                            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa"
                            glbSQL = glbSQL & " FROM DespesaSecundaria "
                            glbSQL = glbSQL & " WHERE cdDespesaSecundaria = " & Val(mskCdDespesa.Text)
                            'Tratamento para acesso do grupo de usuário
                            If Not clsGrupoUnidadeGestora.Consolidado Then
                                glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpNaturezaDespesa) Then
                                Exit Sub
                            End If

                            If snpNaturezaDespesa.EOF Then
                                supSMsgBox("M1100 - Despesa não cadastrada!", vbExclamation)
                                snpNaturezaDespesa.Close()
                                supVoltaCampo(mskCdDespesa)
                                Exit Sub
                            End If

                            ' Marks that the match came from DespesaSecundaria. Only this path
                            ' sets it in this handler.
                            locTipoDespesa = 1

                        End If


                        ' Applies to a row from either table, using that row's organ and unit.
                        If Not funVerificaAcessoOrgao(snpNaturezaDespesa("cdOrgao").Value, snpNaturezaDespesa("cdUnidade").Value) Then
                            supSMsgBox("M1114 - Usuário sem permissão de acesso à Despesa!", vbExclamation)
                            snpNaturezaDespesa.Close()
                            supVoltaCampo(mskCdDespesa)
                            Exit Sub
                        End If

                        lbldsContaDespesa.Caption = snpNaturezaDespesa("dsNaturezaDespesa").Value
                        ' An empty description means the nature lookup found nothing, and the
                        ' entry is rejected.
                        If lbldsContaDespesa.Caption = "" Then
                            supSMsgBox("M1031 - Natureza da Despesa não cadastrada.", vbExclamation)
                            snpNaturezaDespesa.Close()
                            supVoltaCampo(mskCdDespesa)
                            Exit Sub
                        End If

                        If funMascaraDespesa(mskCdDespesa.Text) Then

                            ' The work-program label joins four trimmed mask parts with dots.
                            lblProgramaTrabalho.Caption = Trim(glbMascDespesaOU) & "." & Trim(glbMascDespesaFun.Value) & "." & Trim(glbMascDespesaPA.Value) & "." & Trim(glbMascDespesaCat.Value)

                            mskcdOrgao.Text = snpNaturezaDespesa("cdOrgao").Value

                            lbldsOrgao.Caption = modConsultas.funBuscaOrgaoUnidade(snpNaturezaDespesa("cdOrgao").Value, 0, 9999, False)
                            mskcdUnidade.Text = snpNaturezaDespesa("cdUnidade").Value
                            lbldsUnidade.Caption = modConsultas.funBuscaOrgaoUnidade(snpNaturezaDespesa("cdOrgao").Value, snpNaturezaDespesa("cdUnidade").Value, mskcdUG.Text, False)

                            ' The department is copied only when departments are in use and the
                            ' row has a positive department code.
                            If glbUsaDepartamento And snpNaturezaDespesa("cdDepartamento").Value > 0 Then
                                mskcdDepartamento.Text = snpNaturezaDespesa("cdDepartamento").Value
                                lbldsDepartamento.Caption = funBuscaDepartamento(snpNaturezaDespesa("cdOrgao").Value, snpNaturezaDespesa("cdUnidade").Value, snpNaturezaDespesa("cdDepartamento").Value, Val(mskcdUG.Text), False)
                            End If

                            snpNaturezaDespesa.Close()
                            ' Locks the organ, unit and department fields because their values now
                            ' come from the chosen expense.
                            mskcdOrgao.Enabled = False
                            mskcdUnidade.Enabled = False
                            mskcdDepartamento.Enabled = False

                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates the organ code on leave, rejecting organs the user may not access. "99" selects
    ''' all organs and fills in the matching "all" codes; any other code must have a description or
    ''' the field is cleared and refocused.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
                    supVoltaCampo(mskcdOrgao)
                Else
                    If mskcdOrgao.Text = "99" Then
                        lbldsOrgao.Caption = "Todos"
                        ' The "all" unit code follows the mask width: 99 for a 2-digit mask,
                        ' otherwise 999.
                        mskcdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
                        lbldsUnidade.Caption = "Todas"
                        Call sugDesabilitaDepois(mskcdUnidade)
                        If glbUsaDepartamento Then
                            ' The "all" department code follows the mask width: 2 digits gives 99,
                            ' 3 gives 999, and any other width gives 9999.
                            mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                            lbldsDepartamento.Caption = "Todas"
                            mskcdDepartamento.Enabled = False
                        End If
                    Else
                        lbldsOrgao.Caption = modConsultas.funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), 0, 9999, False)
                        If lbldsOrgao.Caption = "" Then
                            supSMsgBox("M1312 - Órgão inexistente!", vbExclamation)
                            mskcdOrgao.Text = ""
                            supVoltaCampo(mskcdOrgao)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Class
