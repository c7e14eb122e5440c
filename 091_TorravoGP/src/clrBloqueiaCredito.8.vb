' Maintains a credit-block history from a form with three modes (optMatricula, optBloqueio,
' optSeleciona). GravaSeleciona walks the rows of snpDataControl inside one transaction and
' replaces each affected HistoricoCreditoBloqueado record with a DELETE followed by an INSERT,
' both built as text in glbSQL, then resets the screen through Limpa_form. Limpa_form and
' optMatricula_Click decide which frames, grids and buttons are live for the selected mode, and
' mskdtCompetencia_Leave checks the reference month as focus leaves it. The print helpers share
' locTabNiveis and ArrayValorVerbas: a level is filled or cleared and its amounts zeroed first,
' and its names and nonzero totals are printed from those arrays afterwards.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Partial Public Class clrBloqueiaCredito

    Inherits SULibrary.SUControlador

	''' <summary>
	''' Only copies the ODBC connect string of glbDataBaseWorkODBC into glbConnect.
	''' </summary>
	Private Sub funParametrosConsulta()

		glbConnect = glbDataBaseWorkODBC.Connect

	End Sub

	Private Sub GravaSeleciona(ByVal parButtonName As String)

		DoEvents6()

		' An empty selection leaves before the per-row state is reset and before any transaction
		' is opened.
		If snpDataControl.RecordCount = 0 Then Exit Sub

		LocmatriculaAnt = 0
		LocLog = ""
		PrimeiraVez = True

		' The permission check comes before supBeginTrans, so a refused user never leaves a
		' transaction open.
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, parButtonName) Then Exit Sub

		supBeginTrans()

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		snpDataControl.MoveFirst()

		Do While Not snpDataControl.EOF()

			' Rows marked "Sim" or "Mov" in dsCor are skipped, and every other row is rewritten;
			' the match is against these exact texts.
			If snpDataControl.Fields("dsCor").Value = "Sim" Or snpDataControl.Fields("dsCor").Value = "Mov" Then
			Else
				' The DELETE key is registration, contract and competence month, plus the start
				' date only when it holds a date; without a start date, every start date for that
				' contract and month matches.
				glbSQL = "DELETE FROM HistoricoCreditoBloqueado"
				'Deleta Credito Bloqueado
				glbSQL = glbSQL & " WHERE (cdMatricula = " & CInt(snpDataControl.Fields("cdMatricula").Value)
				glbSQL = glbSQL & " AND sqContrato = " & CStr(CShort(snpDataControl.Fields("sqContrato").Value)) & ")"
				' Dates are written as #mm/dd/yyyy# literals, month first, whatever the display
				' format of the field.
				glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(snpDataControl.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
				If IsDate6(snpDataControl.Fields("dtInicioBloqueio").Value) Then
					glbSQL = glbSQL & " AND dtInicioBloqueio = #" & Format6(snpDataControl.Fields("dtInicioBloqueio").Value, "mm/dd/yyyy", 0, 0) & "#"
				End If

				' A False return jumps straight to Erro, with the transaction opened above still
				' pending.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Erro

				glbSQL = "INSERT INTO HistoricoCreditoBloqueado ("
				glbSQL = glbSQL & "CdMatricula, "
				glbSQL = glbSQL & "SqContrato, "
				glbSQL = glbSQL & "DtCompetencia, "
				glbSQL = glbSQL & "dtInicioBloqueio, "
				glbSQL = glbSQL & "dtFimBloqueio, "
				glbSQL = glbSQL & "NrDias, "
				glbSQL = glbSQL & "DsMotivo, "
				glbSQL = glbSQL & "dtEnvio, "
				glbSQL = glbSQL & "inBloqueado, "
				glbSQL = glbSQL & "inCancelado, "
				glbSQL = glbSQL & "DtGravacao "
				glbSQL = glbSQL & ") VALUES ("
				glbSQL = glbSQL & CInt(snpDataControl.Fields("cdMatricula").Value)
				glbSQL = glbSQL & ", " & CStr(CShort(snpDataControl.Fields("sqContrato").Value))
				glbSQL = glbSQL & ", #" & Format6(snpDataControl.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
				' A block date that is not a valid date is written as SQL Null instead of a
				' literal.
				glbSQL = glbSQL & ", " & If(IsDate6(snpDataControl.Fields("dtInicioBloqueio").Value), "#" & Format6(snpDataControl.Fields("dtInicioBloqueio").Value, "mm/dd/yyyy", 0, 0) & "#", "Null")
				glbSQL = glbSQL & ", " & If(IsDate6(snpDataControl.Fields("dtFimBloqueio").Value), "#" & Format6(snpDataControl.Fields("dtFimBloqueio").Value, "mm/dd/yyyy", 0, 0) & "#", "Null")
				If IsDate6(snpDataControl.Fields("dtInicioBloqueio").Value) And IsDate6(snpDataControl.Fields("dtFimBloqueio").Value) Then
					' NrDias counts both ends: a block from day 1 to day 10 gives DateDiff 9, plus
					' 1, so 10. If either date is missing, 0 is stored.
					locContador = DateDiff6("d", snpDataControl.Fields("dtInicioBloqueio").Value, snpDataControl.Fields("dtFimBloqueio").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
					glbSQL = glbSQL & ", " & locContador
				Else
					glbSQL = glbSQL & ", 0"
				End If

				' The motive is trimmed and wrapped in double quotes, with each inner quote
				' doubled, so He said "no" is stored from "He said ""no""".
				glbSQL = glbSQL & ", " & Chr(34) & Replace(Trim(snpDataControl.Fields("dsMotivo").Value), Chr(34), Chr(34) & Chr(34)) & Chr(34)
				glbSQL = glbSQL & ", " & If(IsDate6(snpDataControl.Fields("dtEnvio").Value), "#" & Format6(snpDataControl.Fields("dtEnvio").Value, "mm/dd/yyyy", 0, 0) & "#", "Null")
				' inBloqueado is 1 while there is no end date and 0 once dtFimBloqueio holds a
				' date.
				If IsDate6(snpDataControl.Fields("dtFimBloqueio").Value) Then
					glbSQL = glbSQL & ", 0"
				Else
					glbSQL = glbSQL & ", 1"
				End If

				' inCancelado is 1 only when the trimmed text is SIM in any letter case; blank or
				' any other text gives 0.
				If (Trim(snpDataControl.Fields("inCancelado").Value) <> "") Then
					If Trim(UCase(snpDataControl.Fields("inCancelado").Value)) = "SIM" Then
						glbSQL = glbSQL & ", 1"
					Else
						glbSQL = glbSQL & ", 0"
					End If
				Else
					glbSQL = glbSQL & ", 0"
				End If
				' DtGravacao takes today's date in mm/dd/yyyy form, so the time of day is dropped.
				glbSQL = glbSQL & ", #" & Format6(VB.Now, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & ")"
				'InsereHistoricoCredito
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Erro
			End If
			' The cursor advances for skipped and rewritten rows alike.
			snpDataControl.MoveNext()

		Loop

		' The commit is reached only after every row's statements succeeded; Limpa_form then
		' closes snpDataControl and clears the grids.
		supCommitTrans()

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Limpa_form()

		Exit Sub

Erro:

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		' A result of 1 leads to Resume, 2 clears the form through supLimpaForm, and any other
		' value simply leaves the method.
		Select Case supVerificaErro(Err())
			Case 1
				Resume
			Case 2
				supLimpaForm(Form)
		End Select

	End Sub

	''' <summary>
	''' Prints "code - description" with the "&lt;N&gt;" tag and a blank line, then clears
	''' locQuebrouCargo.
	''' </summary>
	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

		glbSQL = CStr(parcdCargo) & " - " & parDsCargo
		supImprimeLinha(glbSQL, "<N>")
		supImprimeLinha("", "")

		locQuebrouCargo = 0

	End Sub

	''' <summary>
	''' Prints levels 1 to parNivel, each indented by as many spaces as its stored Nivel, e.g. level
	''' 3 starts with three spaces; a level cleared by Inicializar_Array_De_Niveis prints with no
	''' indent and no name. A parNivel of 0 prints only the blank line.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

		Dim locLaco As Short

		For locLaco = 1 To parNivel

			glbSQL = String6(locTabNiveis(locLaco).Nivel, " ") & locTabNiveis(locLaco).nome
			supImprimeLinha(glbSQL, "<N>")

		Next

		supImprimeLinha("", "")

	End Sub

	'Verifica se nas colunas de valores há algum valor diferente de zero
	'Havendo valores, serão impressos os totais
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

		Dim I As Short
		' The fixed 43-character string pads the level name so the amount columns line up on the
		' first printed line.
		Dim locNivel As New VB6FixedString(43)

		' Levels deeper than nrNivelTotalizacao print nothing.
		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

			' A page break is requested only when the current break level is at or above the
			' page-break level and no page was skipped yet.
			If snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
				locSaltarDePagina = True
			End If

			locImprimeCabecalho = True

			locNivel.Value = locTabNiveis(Nivel).nome

			'Verifica se existe alguma verba com valores <> de zero
			For I = 1 To UBound6(ArrayValorVerbas, 2)

				' An amount line qualifies when any of campo1 to campo4, read with CDbl, is above
				' zero; negative values never qualify.
				If CDbl(ArrayValorVerbas(Nivel, I).campo1) > 0 Or CDbl(ArrayValorVerbas(Nivel, I).campo2) > 0 Or CDbl(ArrayValorVerbas(Nivel, I).campo3) > 0 Or CDbl(ArrayValorVerbas(Nivel, I).campo4) > 0 Then
					If locNivel.Value <> Space(43) Then

						supImprimeLinha("", "")

						If CDbl(ArrayValorVerbas(Nivel, I).campo1) > 0 Then
							' When campo1 is the only positive column, the line also carries
							' campo5 after 25 spaces; otherwise only campo1 is printed.
							' Descriptions are padded to 21 characters (a 15-character one gets 6
							' spaces), and "@" masks right-align each amount in 16 characters.
							If CDbl(ArrayValorVerbas(Nivel, I).campo2) = 0 And CDbl(ArrayValorVerbas(Nivel, I).campo3) = 0 And CDbl(ArrayValorVerbas(Nivel, I).campo4) = 0 Then
								supImprimeLinha(locNivel.Value & Format6(I, "0000", 0, 0) & "-" & ArrayDescricaoVerbas(I).Value & Space(21 - Len6(ArrayDescricaoVerbas(I).Value)) & "    " & Format6(Format6(ArrayValorVerbas(Nivel, I).campo1, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "     " & Space(25) & Format6(Format6(ArrayValorVerbas(Nivel, I).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
							Else
								supImprimeLinha(locNivel.Value & Format6(I, "0000", 0, 0) & "-" & ArrayDescricaoVerbas(I).Value & Space(21 - Len6(ArrayDescricaoVerbas(I).Value)) & "    " & Format6(Format6(ArrayValorVerbas(Nivel, I).campo1, "###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & "     ", "")
							End If
							locNivel.Value = Space(43)
						End If
					End If
				End If
			Next
		End If

	End Sub

	''' <summary>
	''' Outside Seleciona mode, grows the second dimension of LocMovimento by one and keeps rows 0
	''' to 19 of the first. After Limpa_form's ReDim (19, 0) the first call gives upper bound 1 and
	''' one grid row, so grid row n maps to column n. In Matricula mode the new entry is prefilled
	''' with registration and contract.
	''' </summary>
	Private Sub IncluiNovaLinha()
		If Not optSeleciona.Value Then
			ReDim Preserve LocMovimento(19, UBound6(LocMovimento, 2) + 1)
			trgMovimento.Rows = UBound6(LocMovimento, 2)

			If optMatricula.Value Then
				LocMovimento(1, UBound6(LocMovimento, 2)) = txtCdMatricula.Text
				LocMovimento(2, UBound6(LocMovimento, 2)) = mskSqContrato.Text
			End If

		End If
	End Sub

	''' <summary>
	''' A nonzero ZeraNivel clears the level entry; otherwise it is filled from the current
	''' snpControleQuebra row as masked lotação code, "-" and name. Amounts are reset only when
	''' Nivel is nonzero, for all 9999 entries and as the text "0", which CDbl in the totals reads
	''' as zero.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

		Dim locVerba As Short

		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra.Fields("cdLotacao").Value
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra.Fields("cdLotacao").Value, locMascara.Value) & "-" & snpControleQuebra.Fields("nmLotacao").Value
		End If

		If Nivel Then
			For locVerba = 1 To 9999
				ArrayValorVerbas(Nivel, locVerba).campo1 = "0"
				ArrayValorVerbas(Nivel, locVerba).campo2 = "0"
				ArrayValorVerbas(Nivel, locVerba).campo3 = "0"
				ArrayValorVerbas(Nivel, locVerba).campo4 = "0"
				ArrayValorVerbas(Nivel, locVerba).campo5 = "0"
			Next
		End If

	End Sub

	''' <summary>
	''' Returns the form to a fresh state for whichever mode option is selected. Grava and Exclui
	''' always end disabled, and Imprime and Seleciona enabled.
	''' </summary>
	Private Sub Limpa_form()
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		mskdtCompetencia.Enabled = True
		CmdBotaoConsultaEspecificaData_000.Enabled = True
		mskDtInicio.Enabled = True
		mskDtFim.Enabled = True
        msknrOcorrencia.Enabled = True
		txtDsMotivo_000.Enabled = True
		chkCancela_000.Value = 0
		chkCancela_000.Enabled = False
		LocMantemFormAberto = False
		locCancelaProcesso = 0
		If optMatricula.Value Then
			FraMatricula.Visible = True
			fraDados.Visible = False
			frmDe.Enabled = False
			chkgera.Value = 0
			chkSubstitui.Value = 0
			chkgera.Enabled = False
			chkSubstitui.Enabled = False
			fraGera.Enabled = False
			trgMovimento.Visible = True
			trgDataControl.Visible = False
		ElseIf optBloqueio.Value Then
			FraMatricula.Visible = False
			fraDados.Visible = True
			frmDe.Enabled = False
			chkgera.Value = 0
			chkSubstitui.Value = 0
			chkgera.Enabled = False
			chkSubstitui.Enabled = False
			fraGera.Enabled = False
			' In Bloqueio mode grid columns 1 to 3 are shown, and columns 1 and 2 get style 34.
			trgMovimento.ColumnVisible(1) = True
			trgMovimento.ColumnVisible(2) = True
			trgMovimento.ColumnVisible(3) = True
			trgMovimento.ColumnStyle(1) = 34
			trgMovimento.ColumnStyle(2) = 34
			trgMovimento.Visible = True
			trgDataControl.Visible = False
		ElseIf optSeleciona.Value Then
			FraMatricula.Visible = False
			fraDados.Visible = True
			frmDe.Enabled = True
			fraGera.Enabled = True
			chkgera.Enabled = True
			chkSubstitui.Enabled = True
			chkgera.Value = 0
			chkSubstitui.Value = 0
			trgMovimento.Visible = False
			trgDataControl.Visible = True
		End If

		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		sbbButtonBar.Buttons("Imprime").Enabled = True
		sbbButtonBar.Buttons("Seleciona").Enabled = True
		optMatricula.Enabled = True
		optSeleciona.Enabled = True
		optBloqueio.Enabled = True
		mskdtCompetencia.Enabled = True
		CmdBotaoConsultaEspecificaData_000.Enabled = True
		mskdtCompetencia.Clear()
		mskDtInicio.Clear()
		mskDtFim.Clear()
        msknrOcorrencia.Clear()
		mskDtpagamento2.Clear()
		mskDtInicioDe.Clear()
		mskDtFimAte.Clear()
		chkCancela_001.Value = 0
		chkEnviado.Value = 0
		chkBloqueado.Value = 0
		txtDsMotivo_000.Clear()
		txtDsMotivo_001.Clear()
		mskDtDe.Clear()
		mskDtAte.Clear()
		chkData_000.Value = 0
		chkData_001.Value = 0
		chkData_002.Value = 0
		chkData_003.Value = 0
		mskDtInicio.Clear()
		mskDtFim.Clear()
		mskDtInicio.Enabled = True
		mskDtFim.Enabled = True

		glbSqContrato = 0
		glbCdMatricula = ""
		' Resets the grid's backing array to no data rows, matching Rows = 0; IncluiNovaLinha
		' grows it from here.
		ReDim LocMovimento(19, 0)
		trgMovimento.Clear()
		trgMovimento.Rows = 0
		trgMovimento.Refresh(0)

		' From here any error, such as closing a recordset that is not open, is passed over.
		On Error Resume Next

		If optSeleciona.Value Then
			snpDataControl.Close()
			trgDataControl.Clear()

			If trgDataControl.Rows > 0 Then
				trgDataControl.RowIndex = 0
			End If

			trgDataControl.Refresh(0)
		Else
			snpMovimento.Close()

		End If

		' snpMovimento is closed again in every mode.
		snpMovimento.Close()

		If optMatricula.Value Then
			' When both fields are enabled they are cleared and focus goes to the name; otherwise
			' they are re-enabled and focus goes to the registration without clearing.
			If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
				txtNmFuncionario.Clear()
				txtCdMatricula.Clear()
				mskSqContrato.Clear()
				txtNmFuncionario.Enabled = True
				supVoltaCampo(txtNmFuncionario)
			Else
				txtNmFuncionario.Enabled = True
				txtCdMatricula.Enabled = True
				supVoltaCampo(txtCdMatricula)
			End If
		End If

        ' Focus moves to the mode's first field only while the print panel is hidden.
        If Not pnlImprime.Visible Then

            If optBloqueio.Value Then
                frmPara.Enabled = True
                mskdtCompetencia.Enabled = True
                CmdBotaoConsultaEspecificaData_000.Enabled = True
                supVoltaCampo(mskdtCompetencia)
            End If

            If optSeleciona.Value Then
                frmDe.Enabled = True
                supVoltaCampo(mskDtDe)
            End If

        End If


        glbCdAtivo = 0


    End Sub

    Public Sub mskdtCompetencia_Leave()

		Try

			' Leaving for any of the three mode options skips every check below.
			If Form.ActiveControl6 Is optMatricula Then
				Exit Sub
			End If

			If Form.ActiveControl6 Is optSeleciona Then
				Exit Sub
			End If

			If Form.ActiveControl6 Is optBloqueio Then
				Exit Sub
			End If

			If Not supValidaCampo(mskdtCompetencia) Then Exit Sub

			' The field holds month/year, so "01/" is prefixed to test the first day of that
			' month.
			If IsDate6("01/" & mskdtCompetencia.FormattedText) Then

				LocDtInicio = "01/" & mskdtCompetencia.FormattedText

				If IsDate6(LocDtInicio) Then

					If Not ValidaData(mskdtCompetencia) Then
						supVoltaCampo(mskdtCompetencia)
						Exit Sub
					End If

					' A True result means the month is not found in the Ficha Financeira, so focus
					' is sent back.
					If CriticaDtReferencia(LocDtInicio, 0, 0) Then
						Call supSMsgBox("Data Referência não existe na Ficha Financeira.", vbExclamation + vbOKOnly)
						supVoltaCampo(mskdtCompetencia)
						Exit Sub
					End If

				End If

			End If

			' When Gera or Substitui is checked, the month is required, and a checked chkData_000
			' with a valid mskDtDe must fall in the same month.
			If chkSubstitui.Value = 1 Or chkgera.Value = 1 Then

				If Not IsDate6("01/" & mskdtCompetencia.FormattedText) Then

					Call supSMsgBox("Informe a Data Referência.", vbExclamation + vbOKOnly)
					supVoltaCampo(mskdtCompetencia)
					Exit Sub

				Else

					If chkData_000.Value = 1 Then

						If IsDate6(mskDtDe.FormattedText) Then

							' Both sides are cut to mm/yyyy before CDate6, so only month and year
							' are compared.
							If CDate6(Format6(mskDtDe.Text, "mm/yyyy", 0, 0)) <> CDate6(Format6("01/" & mskdtCompetencia.FormattedText, "mm/yyyy", 0, 0)) Then
								Call supSMsgBox("Data Referência não permite troca.", vbExclamation + vbOKOnly)
								supVoltaCampo(mskdtCompetencia)
							End If

						End If

					End If

				End If

			End If

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Hides grid columns 1 to 3, shows 4 to 9 and sets the column styles. It then calls
	''' Limpa_form, which, with optMatricula now selected, shows FraMatricula and moves focus to the
	''' registration fields. Errors go to supTrataErro.
	''' </summary>
	Public Sub optMatricula_Click()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            fraGera.Enabled = False
            chkgera.Value = 0
            chkSubstitui.Value = 0
            chkgera.Enabled = False
            chkSubstitui.Enabled = False

            sbbButtonBar.Buttons("Seleciona").Enabled = True

            FraMatricula.Visible = True
            fraDados.Visible = False

            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = True
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226
            trgMovimento.ColumnStyle(4) = 34

            Limpa_form()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err(), Nothing)

        End Try

	End Sub

End Class
