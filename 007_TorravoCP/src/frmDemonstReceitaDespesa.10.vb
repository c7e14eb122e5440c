' Resets the revenue-and-expense statement form, routes extra toolbar events, keeps the initial
' and final month spinners consistent, and writes the closing capital block of the report. The
' report's running amounts live in form-level loc* fields shared with other code on the form.
' TotalCapital expects locVlReceita, locVlDespesa, locVlCalculo, locVlCalculo1, locvlReservaCont
' and locTotalReceita to have been filled before it runs. It writes at row locLinhaXLS, moving
' down with supXLSPulaLinha after each finished row, and sets locImprimiuTotal when done. Limpa
' zeroes these fields so a later run does not inherit totals.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VBRUN

Partial Public Class frmDemonstReceitaDespesa
	Inherits SUControls.SUForm

	' Objetos do tipo DAOs................................................................................
	
	' Objetos do Sistema de Controle de Programação Financeira

	'Variáveis para receber os dados da Procedure

	
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		' Every accumulator goes back to zero here; a value left from the previous run would be
		' added into the next report's sums and percentages.
		Try
			locvlReservaCont = CDec(0)
			locVlReceita = CDec(0)
			locVlDespesa = CDec(0)
			locVlCalculo = CDec(0)
			locVlCalculo1 = CDec(0)
			locTotalRecCorrente = CDec(0)
			locTotalRecCapital = CDec(0)
			locTotalDespCorrente = CDec(0)
			locTotalDespCapital = CDec(0)
			locTotalReceita = CDec(0)
			locnrMargemSuperior = 0
			locnrMargemEsquerda = 0
			mskNrPaginaInicial.Text = "1"
			' A permission value of 9999 defaults the unit to the creation unit; any other value
			' locks it to the permitted unit. "0000" pads the code, so 12 shows as "0012".
			If (glbPermissaoUG = 9999) Then
				mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
				mskcdUG.Description = glbdsUGCriacao
			Else
				mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
				mskcdUG.Description = glbdsPermissaoUG
			End If
			' The group lookup reads the code just put in mskcdUG, so it must come after the If
			' block above. CInt fails on a field that is not numeric, which lands in the Catch.
			clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
			clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, GARMETIX.Financeira.FM.Dominio.enuTipoGrupoUnidadeGestora.Todas)
			chkPercentual.Value = CheckBoxConstants.vbUnchecked
			chkIntra.Value = CheckBoxConstants.vbUnchecked
			chkIntra.Visible = False
			locImprimiuTotal = False
			' Report code and title are restored for the default statement.
			loccdRelatorio = 101
			locdsTitulo1 = "Anexo 1 - Demonstração da Receita e Despesa"
			locdsTitulo2 = ""
			locnrSaltoLinhas = 0
			locdsComentario1 = ""
			locdsComentario2 = ""
			locdsComentario3 = ""
			locidImprimeRodape = "S"

			locSnpDespesa = False

			sbbButtonBar.ButtonEnabled("Imprime") = True
			mskdtMesInicial.Text = ""
			mskdtMesFinal.Text = ""
			lblDsMesExtenso.Caption = ""
			' The period frame starts hidden with the first option selected, and the month fields
			' are left empty.
			fraPeriodo.Visible = False
			optOpcao(0).Value = True
			locSemCapital = 0
			locImprimeTotCapital = 0
			' Focus goes back to the unit field as the last step of the reset.
			supVoltaCampo(mskcdUG)
		Catch excecao As System.Exception
			supSMsgBox("O seguinte erro aconteceu na Sub: sbbButtonBar_Limpa" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
		End Try
	End Sub

	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

		On Error GoTo L1

		' This handler replaces the one set just above, so an error in the Select jumps to L0 and
		' shows only the translated message.
		On Error GoTo L0

		' Only "Configura" is acted on; any other event name falls through and does nothing.
		Select Case parEvento
			
			Case "Configura"
				cmdConfigura_Click()
		End Select

		' Exit Sub keeps normal flow from running into the error labels below.
		Exit Sub
L0: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		Exit Sub
L1: 
		supSMsgBox("O seguinte erro aconteceu na Sub: sbbButtonBar_OutrosEventos" & vbNewLine & vbNewLine & "Parâmetro(s) da Sub:" & vbNewLine & "parEvento = " & parEvento & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
	End Sub

	''' <summary>
	''' Moves the final month down one, never below 1; a value over 12 snaps to 12. If the final
	''' month drops below the initial month, the initial month follows it: initial 5 and final 5
	''' become 4 and 4. An empty field reads as 0 through Val, so nothing changes.
	''' </summary>
	Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick
		Try
			If Val(mskdtMesFinal.Text) > 12 Then
				mskdtMesFinal.Text = "12"
			Else
				If Val(mskdtMesFinal.Text) > 1 Then
					mskdtMesFinal.Text = CStr(Val(mskdtMesFinal.Text) - 1)
					If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
						mskdtMesInicial.Text = mskdtMesFinal.Text
					End If
				End If
			End If
			' The period text is refreshed after every click, even when no value changed.
			PeriodoPorExtenso()
		Catch excecao As System.Exception
			supSMsgBox("O seguinte erro aconteceu na Sub: SpndtMesFinal_DownClick" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
		End Try
	End Sub
	''' <summary>
	''' Moves the final month up one, never past 12. An empty field counts as 0 and becomes "1".
	''' With initial 5, the final month is then below it, so the initial month is pulled down to 1.
	''' </summary>
	Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick
		Try
			If Val(mskdtMesFinal.Text) < 12 Then
				mskdtMesFinal.Text = CStr(Val(mskdtMesFinal.Text) + 1)
				If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
					mskdtMesInicial.Text = mskdtMesFinal.Text
				End If
			End If
			PeriodoPorExtenso()
		Catch excecao As System.Exception
			supSMsgBox("O seguinte erro aconteceu na Sub: SpndtMesFinal_UpClick" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
		End Try
	End Sub
	''' <summary>
	''' Moves the initial month down one, never below 1, and clamps values over 12 to 12. If the
	''' initial month ends up above the final month, the final month is raised to match. With the
	''' final month empty (Val 0), initial 3 becomes 2 and the final month also becomes 2.
	''' </summary>
	Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick
		Try
			If Val(mskdtMesInicial.Text) > 12 Then
				mskdtMesInicial.Text = "12"
			Else
				If Val(mskdtMesInicial.Text) > 1 Then
					mskdtMesInicial.Text = CStr(Val(mskdtMesInicial.Text) - 1)
					If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
						mskdtMesFinal.Text = mskdtMesInicial.Text
					End If
				End If
			End If
			PeriodoPorExtenso()
		Catch excecao As System.Exception
			supSMsgBox("O seguinte erro aconteceu na Sub: SpndtMesInicial_DownClick" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
		End Try
	End Sub
    ''' <summary>
    ''' Moves the initial month up one, never past 12. An empty field counts as 0 and becomes 1. The
    ''' final month is raised whenever it would be smaller than the initial month.
    ''' </summary>
    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick
        Try
            If Val(mskdtMesInicial.Text) < 12 Then
                mskdtMesInicial.Text = CStr(Val(mskdtMesInicial.Text) + 1)
                If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
                    mskdtMesFinal.Text = mskdtMesInicial.Text
                End If
            End If
            PeriodoPorExtenso()
        Catch excecao As System.Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: SpndtMesInicial_UpClick" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the capital section's sum row, a balancing surplus or deficit row, optional
    ''' intra-budget capital headings and the totals row. Receipts go in columns 1 and 3 and
    ''' expenses in columns 5 and 7. Columns 4 and 8 carry percentages only when chkPercentual is
    ''' checked; otherwise they are merged with 3 and 7.
    ''' </summary>
    Private Sub TotalCapital()
        Try

			' Without percentages, the value cells are merged with the empty percentage cells so
			' the bordered row spans evenly.
			If chkPercentual.Value = CheckBoxConstants.vbUnchecked Then
				supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
				
				supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
			End If
			supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
			supXLSPulaLinha(1, locLinhaXLS)
			' In percentage mode a sum row is printed, with intra-budget capital revenue added to
			' receipts and the reserve added to expenses. Each side is also shown as a share of
			' locTotalReceita, for example 200 + 50 over 1000 gives 25. A zero on either side
			' prints 0 instead of dividing.
			If chkPercentual.Value = CheckBoxConstants.vbChecked Then
				supXLSImprimeCelula("Soma ...................", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
				supXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locVlReceita + locTotalRecCapIntra, "####,###,###,##0.00", 0, 0), locLinhaXLS, 3, "D", 0, 0, "", 0, 0, "", 0, "", False, 0)
				supXLSImprimeCelula("Soma ...................", locLinhaXLS, 5, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
				supXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locVlDespesa + locvlReservaCont, "####,###,###,##0.00", 0, 0), locLinhaXLS, 7, "D", 0, 0, "", 0, 0, "", 0, "", False, 0)
				' The expense sum is added to locTotalDespesa, which feeds the grand-total
				' percentage further down.
				locTotalDespesa = locTotalDespesa + (locVlDespesa + locvlReservaCont)
				If (locVlReceita + locTotalRecCapIntra) <> 0 And locTotalReceita <> 0 Then
					Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, (locVlReceita + locTotalRecCapIntra) / locTotalReceita * 100)
				Else
					Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
				End If
				If (locVlDespesa + locvlReservaCont) <> 0 And locTotalReceita <> 0 Then
					Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, (locVlDespesa + locvlReservaCont) / locTotalReceita * 100)
				Else
					Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                End If

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, locLinhaXLS)
            End If
            ' Capital revenue is saved before the intra-budget amount is added. The balancing
            ' amounts locVlCalculo and locVlCalculo1 and the reserve are then folded into each
            ' side.
            locTotalRecCapital = locVlReceita
            locVlReceita = locVlReceita + locTotalRecCapIntra
            locTotalDespCapital = locVlDespesa
            locVlReceita = locVlReceita + locVlCalculo
            locVlDespesa = locVlDespesa + (locVlCalculo1 + locvlReservaCont)

            ' A surplus is shown on the expense side and added to expenses, so both totals match.
            ' With receipts 1200 and expenses 1000, a 200 surplus is printed and expenses become
            ' 1200. The value is reset to 0 so it is not carried forward again.
            If locVlReceita > locVlDespesa Then
                locVlCalculo = locVlReceita - locVlDespesa
                supXLSImprimeCelula(" Superávit", locLinhaXLS, 5, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlCalculo)
                If chkPercentual.Value = CheckBoxConstants.vbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                locVlDespesa = locVlDespesa + locVlCalculo
                locVlCalculo = 0
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, locLinhaXLS)
            ElseIf locVlReceita < locVlDespesa Then
                locVlCalculo1 = locVlDespesa - locVlReceita
                supXLSImprimeCelula(" Déficit", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlCalculo1)
                If chkPercentual.Value = CheckBoxConstants.vbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                locVlReceita = locVlReceita + locVlCalculo1
                locVlCalculo1 = 0
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, locLinhaXLS)
            End If
            ' The intra-budget capital headings need all of these: a movement year of 2007 or
            ' later, a unit below 9000 or the intra box checked, revenue category "3", and the
            ' recordset at its end. Because AndAlso is used, EOF is read only when the first three
            ' tests are true. Only headings and blank bordered rows are written, and
            ' locImpCapIntra records that they were printed.
            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And _
            (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = CheckBoxConstants.vbChecked) And locCatReceita = "3" AndAlso snpRelatorio.EOF Then
                locImpCapIntra = True
                supXLSImprimeCelula("Receitas de Capital Intraorçamentária", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("Despesas de Capital Intraorçamentária", locLinhaXLS, 5, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
                If chkPercentual.Value = CheckBoxConstants.vbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, locLinhaXLS)
                If chkPercentual.Value = CheckBoxConstants.vbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, locLinhaXLS)
            End If
            ' A blank bordered row separates the body from the totals.
            If chkPercentual.Value = CheckBoxConstants.vbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
            End If
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
            supXLSPulaLinha(1, locLinhaXLS)
            ' After the balancing step both sides hold the same amount, so the two "Totais" cells
            ' show equal values.
            supXLSImprimeCelula("Totais ..................", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlReceita)
            supXLSImprimeCelula("Totais ..................", locLinhaXLS, 5, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)
            If chkPercentual.Value = CheckBoxConstants.vbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
            End If
            ' In percentage mode, the grand totals follow two blank rows. Receipts are shown as
            ' 100 and expenses as a share of total receipts. If either total is zero, both
            ' percentages print as 0.
            If chkPercentual.Value = CheckBoxConstants.vbChecked Then
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSImprimeCelula("Total das Receitas .....", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
                Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locTotalReceita)
                supXLSImprimeCelula("Total das Despesas .....", locLinhaXLS, 5, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
                Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDespesa)
                If locTotalDespesa <> 0 AndAlso locTotalReceita <> 0 Then
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 100)
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, locTotalDespesa / locTotalReceita * 100)
                Else
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                End If
            End If
            ' The closing row gets a different border style from the body rows. locImprimiuTotal
            ' then records that the totals were written, and Limpa clears that flag again.
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 11, -4138, 0, 1, -4138, 0, 0, 0)
            supXLSPulaLinha(1, locLinhaXLS)
            locImprimiuTotal = True
        Catch excecao As System.Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: TotalCapital" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
