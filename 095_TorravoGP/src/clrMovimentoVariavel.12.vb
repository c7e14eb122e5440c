' Prints per-level verba totals for the report, grows the in-memory movement and verba grids one
' row at a time, and resets the form to suit the selected entry mode. Level data lives in
' glfTabNiveis and glfArrayValorVerbas. Inicializar_Array_De_Niveis fills or clears a level and
' zeroes its accumulators, and Imprimir_Totais_Por_Nivel later reads them back to print.
' IncluiNovaLinha relies on Limpa_form having reset glfMovimento to an empty second dimension, so
' new row indices start at 1 and equal the grid's row count.
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports GP.Dominio
Imports GP.Comum
Imports GP.Dominio.Funcionario
Imports Torravo.GP.GPW
Imports Torravo.GP.GPW.Globalization
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrMovimentoVariavel
	Inherits SULibrary.SUControlador

	''' <summary>
	''' These controls are declared WithEvents so handlers in the partial class can bind to them.
	''' Limpa_form re-enables them or clears them on every reset.
	''' </summary>
	Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
	Public WithEvents lblSeq As SUControls.ISULabel
	Public WithEvents Label6 As SUControls.ISULabel
	Public WithEvents Label2 As SUControls.ISULabel
	Public WithEvents txtIntervaloDe As SUControls.ISUMask
	Public WithEvents txtIntervaloAte As SUControls.ISUMask
	Public WithEvents Label4 As SUControls.ISULabel
	Public WithEvents Label1 As SUControls.ISULabel

	'** Variável de trabalho usada para guardar as verbas referentes ao ao controle dos niveis. Utiliza-se uma variável para
	'** não precisar estar lendo a estrutura snfControleBreak várias vezes, o que prejudica a performance.

	Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)
		' Verba code, used as the second index of glfArrayValorVerbas and printed as four digits.
		Dim a As Short
		' A fixed 43-column field for the level name. After the level's first printed line it is
		' blanked to spaces, so later lines keep the same alignment without repeating the name.
		Dim DescNivel As VB6FixedString = New VB6FixedString(43)
		'---------------------------------------------------------------------------------------------------------------
		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			' This method only sets the flags. A page break is requested when the current break
			' level is within nrNivelSaltoPagina and glbSaltouPagina shows no jump has already
			' happened.
			If snfControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
				glfSaltarDePagina = True
			End If
			glfImprimeCabecalho = True
			DescNivel.Value = glfTabNiveis(Nivel).nome
			'**************************************
			'** Imprimindo os totais por nivel ***
			'***********************************
			For a = 1 To VB6ArrayMethods.UBound6(glfArrayValorVerbas, 2)
				' A verba is printed only when one of campo1 to campo4 is positive. Zero or
				' negative amounts are skipped, and campo5 alone never produces a line.
				If glfArrayValorVerbas(Nivel, a).campo1 > 0 Or glfArrayValorVerbas(Nivel, a).campo2 > 0 Or glfArrayValorVerbas(Nivel, a).campo3 > 0 Or glfArrayValorVerbas(Nivel, a).campo4 > 0 Then
					' The name is still present only on the level's first printed verba. That case
					' prints a blank separator line and starts with the name. Otherwise the Else
					' branch indents with 43 literal spaces.
					If DescNivel.Value <> Space(43) Then
						supImprimeLinha("", "")
						' Each positive field gets its own line, with the suffix blank, C, D or I.
						' campo5 is appended only to the line of the last positive field. Example:
						' campo1=100, campo3=50 and the others 0 gives two lines, and only the D
						' line carries campo5.
						If glfArrayValorVerbas(Nivel, a).campo1 > 0 Then
							If glfArrayValorVerbas(Nivel, a).campo2 = 0 And glfArrayValorVerbas(Nivel, a).campo3 = 0 And glfArrayValorVerbas(Nivel, a).campo4 = 0 Then
								' Layout: the code is padded to four digits, so 7 becomes 0007.
								' The description is padded to 21 columns, so it must not be
								' longer than that. The amount is formatted, for example 1234.5
								' becomes 1,234.50, then right-justified in 16 columns by the @
								' mask.
								supImprimeLinha(DescNivel.Value & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo1, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "     " & Space(25) & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
							Else
								supImprimeLinha(DescNivel.Value & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo1, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "     ", "")
							End If
							DescNivel.Value = Space(43)
						End If
						If glfArrayValorVerbas(Nivel, a).campo2 > 0 Then
							If glfArrayValorVerbas(Nivel, a).campo3 = 0 And glfArrayValorVerbas(Nivel, a).campo4 = 0 Then
								supImprimeLinha(DescNivel.Value & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo2, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    C" & Space(25) & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
							Else
								supImprimeLinha(DescNivel.Value & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo2, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    C", "")
							End If
							DescNivel.Value = Space(43)
						End If
						If glfArrayValorVerbas(Nivel, a).campo3 > 0 Then
							If glfArrayValorVerbas(Nivel, a).campo4 = 0 Then
								supImprimeLinha(DescNivel.Value & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo3, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    D" & Space(25) & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
							Else
								supImprimeLinha(DescNivel.Value & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo3, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    D", "")
							End If
							DescNivel.Value = Space(43)
						End If
						If glfArrayValorVerbas(Nivel, a).campo4 > 0 Then
							supImprimeLinha(DescNivel.Value & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo4, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    I" & Space(25) & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
						End If
						DescNivel.Value = ""
					Else
						' The same four-field layout as above, for every later verba of this
						' level.
						If glfArrayValorVerbas(Nivel, a).campo1 > 0 Then
							If glfArrayValorVerbas(Nivel, a).campo2 = 0 And glfArrayValorVerbas(Nivel, a).campo3 = 0 And glfArrayValorVerbas(Nivel, a).campo4 = 0 Then
								supImprimeLinha(String6(43, " ") & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo1, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "     " & Space(25) & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
							Else
								supImprimeLinha(String6(43, " ") & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo1, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "     ", "")
							End If
						End If
						If glfArrayValorVerbas(Nivel, a).campo2 > 0 Then
							If glfArrayValorVerbas(Nivel, a).campo3 = 0 And glfArrayValorVerbas(Nivel, a).campo4 = 0 Then
								supImprimeLinha(String6(43, " ") & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo2, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    C" & Space(25) & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
							Else
								supImprimeLinha(String6(43, " ") & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo2, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    C", "")
							End If
						End If
						If glfArrayValorVerbas(Nivel, a).campo3 > 0 Then
							If glfArrayValorVerbas(Nivel, a).campo4 = 0 Then
								supImprimeLinha(String6(43, " ") & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo3, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    D" & Space(25) & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
							Else
								supImprimeLinha(String6(43, " ") & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo3, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    D", "")
							End If
						End If
						If glfArrayValorVerbas(Nivel, a).campo4 > 0 Then
							supImprimeLinha(String6(43, " ") & Format6(a, "0000", 0, 0) & "-" & glfArrayDescricaoVerbas(a).Value & Space(21 - Len6(glfArrayDescricaoVerbas(a).Value)) & "    " & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo4, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "    I" & Space(25) & Format6(Format6(glfArrayValorVerbas(Nivel, a).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
						End If
					End If
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' Adds one empty movement row, except in value mode. It prefills the new row from the header
	''' fields for the current mode.
	''' </summary>
	Private Sub IncluiNovaLinha()
		If Not optValor.Value = True Then
			' Preserve can only grow the last dimension, so rows live in the second dimension.
			' Example: after Limpa_form the upper bound is 0, and the first call makes it 1.
			ReDim Preserve glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2) + 1)
			' Row count equals the upper bound, so index 0 is never shown and grid row n maps to
			' index n.
			trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 2)
			' Employee-based modes copy the registration and contract into columns 1 and 2 and put
			' the grid on column 4. Verba mode instead fixes the verba code in column 4.
			If optMatricula.Value = True Or optRendimentos.Value = True Then
				glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2)) = txtCdMatricula.Text
				glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2)) = mskSqContrato.Text
				glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2)) = ""
				trgMovimento.ColumnIndex = 4
			Else
				'**MV_27
				glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2)) = mskcdVerba.Text
			End If
		End If
	End Sub
	''' <summary>
	''' Same growth rule as IncluiNovaLinha, for the two-field verba list.
	''' </summary>
	Private Sub IncluiNovaLinhaVerba()
		ReDim Preserve glfVerbas(2, VB6ArrayMethods.UBound6(glfVerbas, 2) + 1)
		trgVerbas.Rows = VB6ArrayMethods.UBound6(glfVerbas, 2)
		trgVerbas.Refresh(0)
	End Sub
	''' <summary>
	''' Prepares the level entry used by the totals printout. It then zeroes that level's verba
	''' accumulators.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
		Dim i As Short

		'** Verifica se irá zerar o Nivel
		If ZeraNivel Then
			glfTabNiveis(Nivel).Nivel = 0
			glfTabNiveis(Nivel).cdLotacao = ""
			glfTabNiveis(Nivel).nome = ""
		Else
			glfTabNiveis(Nivel).Nivel = Nivel
			' Code and name are read from the current record of snfControleQuebra, so that
			' recordset must already be on this level's row.
			glfTabNiveis(Nivel).cdLotacao = snfControleQuebra("cdLotacao").Value
			' Tem alguns clientes que não utilizam quebra de niveis, o campo cdLotacao fica em branco mas sempre existe um nome associado, sendo assim, foi
			' retirada a crítica por se achar desnecessária.
			glfTabNiveis(Nivel).nome = supEditaMascara(snfControleQuebra("cdLotacao").Value, glfMascara.Value) & "-" & snfControleQuebra("nmLotacao").Value
		End If

		' ***************************
		' ** Zerando arraytotaisnivel
		' *** *********************
		' *** *********************
		If Nivel Then
			' Level 0 is never zeroed. The loop has a fixed upper limit of 9999 rather than the
			' array bound, so the second dimension must reach at least 9999. The string "0" is
			' converted to the field type on assignment.
			For i = 1 To 9999
				glfArrayValorVerbas(Nivel, i).campo1 = "0"
				glfArrayValorVerbas(Nivel, i).campo2 = "0"
				glfArrayValorVerbas(Nivel, i).campo3 = "0"
				glfArrayValorVerbas(Nivel, i).campo4 = "0"
				glfArrayValorVerbas(Nivel, i).campo5 = "0"
			Next i
		End If
	End Sub
	''' <summary>
	''' Returns the form to its initial state for the current mode. It resets controls, buttons, the
	''' grids and the recordsets, then decides where input resumes.
	''' </summary>
	Private Sub Limpa_form()
		txtValor.Enabled = True
		cboInRetificacao.Enabled = True
		lblRetificacao.Enabled = True
		glfMantemFormAberto = False
		glfCancelaProcesso = False
		' Employee modes hide the value and rectification inputs and use the movement grid. Verba
		' mode shows them. Value mode uses the data-control grid instead.
		If optMatricula.Value = True Or optRendimentos.Value Then
			txtValor.Visible = False
			lblRetificacao.Visible = False
			cboInRetificacao.Visible = False
			chkGera.Value = 0
			chkSubstitui.Value = 0
			chkGera.Enabled = False
			chkSubstitui.Enabled = False
			fraGera.Enabled = False
			trgMovimento.Visible = True
			trgDataControl.Visible = False
		ElseIf optVerba.Value = True Then    '**MV_27
			txtValor.Visible = True
			lblRetificacao.Visible = True
			cboInRetificacao.Visible = True
			chkGera.Value = 0
			chkSubstitui.Value = 0
			chkGera.Enabled = False
			fraGera.Enabled = False
			chkSubstitui.Enabled = False
			' Only verba mode sets the style of grid columns 1 and 2. The other branches leave
			' whatever style was last set.
			trgMovimento.ColumnStyle(1) = 34
			trgMovimento.ColumnStyle(2) = 34
			trgMovimento.Visible = True
			trgDataControl.Visible = False
		ElseIf optValor.Value Then
			' The checkbox values are 0 or 1, so Or is nonzero when either box is checked.
			If chkGera.Value Or chkSubstitui.Value Then
				txtValor.Visible = True
			Else
				txtValor.Visible = False
			End If
			lblRetificacao.Visible = True
			cboInRetificacao.Visible = True
			chkGera.Enabled = True
			fraGera.Enabled = True
			chkSubstitui.Enabled = True
			trgMovimento.Visible = False
			trgDataControl.Visible = True
		End If
		' Selects the first rectification option if none is selected.
		If cboInRetificacao.ListIndex = -1 Then
			cboInRetificacao.ListIndex = 0
		End If
		cboTpCalculo.Enabled = True
		Label4.Enabled = True
		Label1.Enabled = True
		lblNmFuncionario.Caption = ""
		glbCdMatricula = ""
		' Save and delete stay off until a new selection enables them.
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		sbbButtonBar.Buttons("Imprime").Enabled = True
		sbbButtonBar.Buttons("Seleciona").Enabled = True
		optMatricula.Enabled = True
		optValor.Enabled = True
		optVerba.Enabled = True '**MV_27
		optRendimentos.Enabled = True
		mskcdVerba.Enabled = True
		fraInformar.Enabled = True
		lblNmFuncionario.Enabled = True
		mskcdVerba.Clear()
		txtValor.Clear()
		lblNmFuncionario.Caption = ""
		txtIntervaloDe.Clear()
		txtIntervaloAte.Clear()
		txtValorDe.Clear()
		txtValorAte.Clear()
		txtValorDe.Enabled = True
		txtValorAte.Enabled = True
		' Drops every movement row. IncluiNovaLinha's numbering restarts at 1.
		ReDim glfMovimento(16, 0)
		trgMovimento.Rows = 0
		trgMovimento.Refresh(0)
		'*********************************
		'** Fechando os recordset de data
		'*******************************
		On Error Resume Next
		' From the On Error Resume Next above to the end of the procedure, a failing statement is
		' skipped. This lets closing recordsets that are not open, and the rest of the reset,
		' finish.
		If optValor.Value = True Then
			snfDataControl.Close()
			snfVerbaMVFixo.Close()
			trgDataControl.Clear()
			' RowIndex is set only when rows remain, because an empty grid has no row 0.
			If trgDataControl.Rows > 0 Then
				trgDataControl.RowIndex = 0
			End If
			trgDataControl.Refresh(0)
		Else
			snfMovimento.Close()
		End If
		snfMovimento.Close()
		If optMatricula.Value = True Or optRendimentos.Value Then
			' If both employee fields are already enabled, they are cleared and input restarts at
			' the name. Otherwise they are re-enabled with their lookup controls, keeping their
			' contents, and input restarts at the registration.
			If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
				txtNmFuncionario.Clear()
				txtCdMatricula.Clear()
				mskSqContrato.Clear()
				txtNmFuncionario.Enabled = True
				cboSqCalculo2.Clear()
				Call supVoltaCampo(txtNmFuncionario)
			Else
				txtNmFuncionario.Enabled = True
				txtCdMatricula.Enabled = True
				CmdBotaoConsultaEspecifica.Enabled = True
				cboSqCalculo2.Enabled = True
				lblSeq.Enabled = True

				Call supVoltaCampo(txtCdMatricula)
			End If
		End If
		cboTpCalculo.Enabled = True
		Label4.Enabled = True
		Label1.Enabled = True
		cboSqCalculo.Enabled = True
		Label2.Enabled = True
		Label6.Enabled = True
		' With the print panel hidden, the target is chosen as follows. With no calculation
		' sequence it is the calculation type. In verba or value mode it is the verba code.
		' Employee modes keep the target chosen above, through the empty branch. With the print
		' panel shown, input resumes at its calculation type.
		If Not pnlImprime.Visible Then
			If cboSqCalculo.Text = "" Then
				Call supVoltaCampo(cboTpCalculo)
			ElseIf optVerba.Value = True Or optValor.Value = True Then '**MV_27
				Call supVoltaCampo(mskcdVerba)
			ElseIf optMatricula.Value = True Or optRendimentos.Value = True Then
			Else
				Call supVoltaCampo(cboTpCalculo)
			End If
		Else
			Call supVoltaCampo(cboTpCalculoImprime)
		End If
		' Clears the active-record code and the reject flag, and hides the legal-act button until
		' a record sets them again.
		glbCdAtivo = 0
		glfRejeitarFuncMovFixo = False
		cmdAtoLegal.Visible = False
		cmdAtoLegal.Enabled = False
	End Sub
	''' <summary>
	''' Entering the verba field re-enables the calculation type and its labels. Any error is passed
	''' to supTrataErro.
	''' </summary>
	Public Sub mskCdVerba_Enter()
		Try
			cboTpCalculo.Enabled = True
			Label4.Enabled = True
			Label1.Enabled = True
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
