' Loads vacation acquisition-period balances for the dismissal date and drives the collective
' termination form: field events, form reset and the grid. LePeriodoAquisicao fills parallel
' two-slot arrays: slot 0 holds the latest completed period (expired vacation) and slot 1 the
' period running at the dismissal date (proportional vacation). Both of its queries filter on
' mskDtDesligamento, so that field must hold a valid date first. The leave handlers check the
' dismissal, emission and payment dates and fill in defaults. trgRescisao reads its cells from
' LocMovimento through the fetch events, and its row colours come from the flag in column 8.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Partial Public Class clrRescisaoColetiva
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Clears both slots, then fills them from PeriodoAquisicao for the given matricula and
	''' contract sequence. Slot 0 is filled only when locinFeriasVencidas is not "N"; slot 1 only
	''' when locInFeriasProporcionais is not "N".
	''' </summary>
	Private Sub LePeriodoAquisicao(ByVal PMat As Object, ByVal pseq As Object)
		
		' Zeroing first means an early exit (employee without vacation, failed query, no rows)
		' leaves these counters at zero rather than holding another employee's values.
		LocNrPeriodo(0) = 0
		LocSaldoFerias(0) = 0
		locDiasFerias(0) = 0
		LoccdTipoFerias(0) = 0
		locMesesAquisicao(0) = 0
		locMesesTrabalhados(0) = 0
		locDiasAusencia(0) = 0
		locDiasPerdidosAus(0) = 0
		locDiasAfastamento(0) = 0
		locDiasPerdidosAfa(0) = 0
		locDiasConcedidos(0) = 0
		
		LocNrPeriodo(1) = 0
		LocSaldoFerias(1) = 0
		locDiasFerias(1) = 0
		locMesesAquisicao(1) = 0
		locMesesTrabalhados(1) = 0
		locDiasAusencia(1) = 0
		locDiasPerdidosAus(1) = 0
		locDiasAfastamento(1) = 0
		locDiasPerdidosAfa(1) = 0
		locDiasConcedidos(1) = 0
		
		locMesesApurados = 0
		locMesesIndenizadosFerias = 0
		locAusenciaMes = 0
		locPerdidosAusenciaMes = 0
		locAfastamentoMes = 0
		locPerdidosAfastamentoMes = 0
		locInicioIndenizado = ""
		locFinalIndenizado = ""
		locInicioPeriodoApurado = ""
		locFinalPeriodoApurado = ""
		
		' An employee whose inFerias is "N" gets no period data, and every counter above stays
		' zero.
		If sncFuncionario("inFerias").Value = "N" Then Exit Sub
		
		glbSQL = "select * from PeriodoAquisicao "
		
		glbSQL = glbSQL & " where cdMatricula = " & PMat
		glbSQL = glbSQL & " and SqContrato = " & pseq
		' The date goes in month-first inside # delimiters, so the database reads it as a date
		' literal. Periods ending on or before the dismissal date are the completed ones.
		glbSQL = glbSQL & " and DtFimPeriodo <= #" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " order by PeriodoAquisicao.NrPeriodo"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSForwardOnly, glbPlataforma, snpPeriodoAquisicao) Then Exit Sub
		
		' Rows are ordered by NrPeriodo, so MoveLast lands on the highest-numbered completed
		' period. Only that period is used for expired vacation.
		If Not snpPeriodoAquisicao.EOF Then snpPeriodoAquisicao.MoveLast()
		If locinFeriasVencidas.Value <> "N" Then
			If Not snpPeriodoAquisicao.EOF Then
				' Slot 0 is loaded only when that period still has a positive remaining balance;
				' otherwise it stays zero.
				If snpPeriodoAquisicao("NrDiasSaldoFeriasPeriodo").Value > 0 Then
					LocNrPeriodo(0) = snpPeriodoAquisicao("NrPeriodo").Value
					locDtInicioPeriodo(0) = snpPeriodoAquisicao("dtInicioPeriodo").Value
					' The required acquisition months come from the installation settings for the
					' period's vacation type. Val turns a non-numeric setting into 0.
					locMesesTrabalhados(0) = Val(BuscaInstalacaoFerias(snpPeriodoAquisicao("cdTipoFerias").Value, "qtMesesAquisicao"))
					locDiasFerias(0) = snpPeriodoAquisicao("NrDiasFeriasDireito").Value
					locDiasAusencia(0) = snpPeriodoAquisicao("NrDiasAusencia").Value
					locDiasPerdidosAus(0) = snpPeriodoAquisicao("nrDiasPerdeAusencia").Value
					locDiasAfastamento(0) = snpPeriodoAquisicao("NrDiasAfastamento").Value
					locDiasPerdidosAfa(0) = snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value
					locDiasConcedidos(0) = snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value
					' Balance = days acquired plus absence and leave allowances, minus days lost
					' to absence and leave and days already granted. Example: 30 + 2 + 0 − (6 + 0
					' + 15) = 11, where 15 is 10 vacation days plus 5 allowance days calculated.
					LocSaldoFerias(0) = (snpPeriodoAquisicao("NrDiasAdquiridos").Value + snpPeriodoAquisicao("NrDiasAbonoAusencia").Value + snpPeriodoAquisicao("NrDiasAbonoAfastamento").Value) - (snpPeriodoAquisicao("nrDiasPerdeAusencia").Value + snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value + locDiasConcedidos(0))
					LoccdTipoFerias(0) = snpPeriodoAquisicao("cdTipoFerias").Value
					If LocSaldoFerias(0) < 0 Then LocSaldoFerias(0) = 0
				End If
			End If
		End If
		snpPeriodoAquisicao.Close()
		' The second query picks the period that straddles the dismissal date (it starts before
		' and ends after it). This is the basis for proportional vacation.
		If locInFeriasProporcionais.Value <> "N" Then
			
			glbSQL = "select * from PeriodoAquisicao "
			
			glbSQL = glbSQL & " where cdMatricula = " & PMat
			glbSQL = glbSQL & " and SqContrato = " & pseq
			glbSQL = glbSQL & " and DtFimPeriodo > #" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and DtInicioPeriodo < #" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " order by NrPeriodo"
			
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSForwardOnly, glbPlataforma, snpPeriodoAquisicao) Then Exit Sub
			
			' With no period in progress, slot 1 keeps its zeroed values.
			If snpPeriodoAquisicao.EOF Then
				snpPeriodoAquisicao.Close()
				Exit Sub
			End If
			
			' Only the first row, the lowest NrPeriodo among matching periods, is read.
			LocNrPeriodo(1) = snpPeriodoAquisicao("NrPeriodo").Value
			locDtInicioPeriodo(1) = snpPeriodoAquisicao("dtInicioPeriodo").Value
			locMesesTrabalhados(1) = BuscaInstalacaoFerias(snpPeriodoAquisicao("cdTipoFerias").Value, "qtMesesAquisicao")
			locDiasFerias(1) = snpPeriodoAquisicao("NrDiasFeriasDireito").Value
			locDiasAusencia(1) = snpPeriodoAquisicao("NrDiasAusencia").Value
			locDiasPerdidosAus(1) = snpPeriodoAquisicao("nrDiasPerdeAusencia").Value
			locDiasAfastamento(1) = snpPeriodoAquisicao("NrDiasAfastamento").Value
			locDiasPerdidosAfa(1) = snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value
			locDiasConcedidos(1) = snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value
			' Same formula as slot 0, with the same clamp to zero just below.
			LocSaldoFerias(1) = (snpPeriodoAquisicao("NrDiasAdquiridos").Value + snpPeriodoAquisicao("NrDiasAbonoAusencia").Value + snpPeriodoAquisicao("NrDiasAbonoAfastamento").Value) - (snpPeriodoAquisicao("nrDiasPerdeAusencia").Value + snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value + locDiasConcedidos(1))
			If LocSaldoFerias(1) < 0 Then LocSaldoFerias(1) = 0
			
			' Both dates are formatted year-first and zero-padded, so the string comparison
			' follows calendar order. When absences cost days and the period ends in or after the
			' calculation month, the stored NrDiasSaldoAquisicao replaces the computed balance.
			If snpPeriodoAquisicao("nrDiasPerdeAusencia").Value > 0 And VB6Methods.Format6(snpPeriodoAquisicao("dtFimPeriodo").Value, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
				LocSaldoFerias(1) = snpPeriodoAquisicao("NrDiasSaldoAquisicao").Value
			End If
			
			snpPeriodoAquisicao.Close()
		End If
		
	End Sub
	
	''' <summary>
	''' Returns the screen to its entry state. It re-enables the edit fields, disables Grava and
	''' Exclui, resets the dates to locPrimeiraData and empties LocMovimento and the grid.
	''' </summary>
	Private Sub Limpa_form()
		
		Try
			
			sbbButtonBar.Buttons("Seleciona").Enabled = True
			' Rows are tested before they are cleared below. So the dismissal code, notice,
			' payment date and Seleciona are reset only when the grid was already empty; otherwise
			' they keep their values.
			If trgRescisao.Rows = 0 Then
				mskCdDesligamento.Clear()
				loccddesligamento = "0"
				LocDtAvisoPrevio = ""
				mskDtPagto.Clear()
				locnrDiasAvisoPrevio = 0
				cmbTipoAvisoPrevio.ListIndex = -1
				chkInPagaDiaDesligamento.Value = CInt(1)
				chkInPagtoJuntoFolha.Value = CInt(0)
				sbbButtonBar.Buttons("Seleciona").Enabled = False
			End If
			
			mskCdDesligamento.Enabled = True
			lblDsMotivo.Enabled = True
			cmbTipoAvisoPrevio.Enabled = True
			lblTipoAvisoPrevio.Enabled = True
			chkInPagaDiaDesligamento.Enabled = True
			mskDtPagto.Enabled = True
			mskDtDesligamento.Enabled = True
			chkInPagtoJuntoFolha.Enabled = True
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			CboTipoCOntrato.ListIndex = -1
			mskDtDesligamento.Text = locPrimeiraData
			mskdtEmissaoTermo.Text = locPrimeiraData
			' LocMovimento shrinks to a single element and the grid row count drops to zero, so
			' the fetch handler is not asked for rows that no longer exist.
			VB6ArrayMethods.Redim6(LocMovimento, 0, 0)
			trgRescisao.Rows = 0
			trgRescisao.Refresh(0)
			trgRescisao.Enabled = False
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' loccddesligamento remembers the last code accepted, so leaving the field with an unchanged
	''' non-empty code skips revalidation.
	''' </summary>
	Public Sub mskcddesligamento_Leave()
		
		Try
			
			If Not supValidaCampo(mskCdDesligamento) Then Exit Sub
			If Not supCampoPreenchido(mskCdDesligamento) Then Exit Sub
			
			If mskCdDesligamento.Text <> "" And mskCdDesligamento.Text = loccddesligamento Then Exit Sub
			
			loccddesligamento = mskCdDesligamento.Text
			ConsisteCodigo()
			
			' A failed ConsisteCodigo is detected by glbSQL holding "erro"; Seleciona then stays
			' as it was.
			If glbSQL = "erro" Then Exit Sub
			
			sbbButtonBar.Buttons("Seleciona").Enabled = True
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' On entry to an empty or invalid dismissal field, it proposes today's day and month with the
	''' year of glbDtRef. If that combination is not a real date (29 February in a non-leap
	''' reference year), it falls back to day 28 of today's month.
	''' </summary>
	Public Sub mskDtDesligamento_Enter()
		
		Try
			
			If Not VB6Methods.IsDate6(mskDtDesligamento.FormattedText) Then
				If VB6Methods.IsDate6(VB6Methods.Format6(Today, "dd/mm", 0, 0) & "/" & Year(CDate(glbDtRef))) Then
					mskDtDesligamento.Text = VB6Methods.Format6(Today, "ddmm", 0, 0) & Year(CDate(glbDtRef))
				Else
					mskDtDesligamento.Text = "28" & VB6Methods.Format6(Today, "mm", 0, 0) & Year(CDate(glbDtRef))
				End If
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub mskDtDesligamento_Leave()
		
		Try
			
			If Not supValidaCampo(mskDtDesligamento) Then Exit Sub
			If Not supCampoPreenchido(mskDtDesligamento) Then Exit Sub
			
			If Not VB6Methods.IsDate6(mskDtDesligamento.FormattedText) Then
				supSMsgBox("Data de Desligamento inválida " & mskDtDesligamento.FormattedText, vbExclamation)
				supVoltaCampo(mskDtDesligamento)
				Exit Sub
			End If
			
			If VB6Methods.IsDate6(mskDtDesligamento.Text) Then
				' The year-month is compared as a number, so the check works whatever separators
				' the text holds.
				If VB6Methods.Format6(mskDtDesligamento.Text, "yyyymm", 0, 0) < 175302 Then
					supSMsgBox("Data de Desligamento não pode ser menor que 01/1753 (" & mskDtDesligamento.Text & ").", vbExclamation)
					supVoltaCampo(mskDtDesligamento)
					Exit Sub
				ElseIf Mid(mskDtDesligamento.Text, 7) < 1753 Then 
					supSMsgBox("Data de Desligamento não pode ser menor que 01/1753 (" & mskDtDesligamento.Text & ").", vbExclamation)
					supVoltaCampo(mskDtDesligamento)
					Exit Sub
				End If
			End If
			
			' Every accepted dismissal date resets the payment date to seven days later, replacing
			' any payment date typed earlier.
			mskDtPagto.Text = VB6VariantMethods.DateAdd6("d", 7, mskDtDesligamento.FormattedText)
			
			' The dismissal date also becomes the lower date bound for employee selection.
			dadosSelecaoFuncionario.dtDe = mskDtDesligamento.FormattedText
			
			' The emission date copies the dismissal date only when it does not already hold a
			' valid date.
			If Not VB6Methods.IsDate6(mskdtEmissaoTermo.FormattedText) Then
				mskdtEmissaoTermo.Text = mskDtDesligamento.Text
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub mskdtEmissaoTermo_Leave()
		
		Try
			
			If Not supValidaCampo(mskdtEmissaoTermo) Then Exit Sub
			If Not supCampoPreenchido(mskdtEmissaoTermo) Then Exit Sub
			
			' The emission date is mandatory only while Grava is enabled, that is, when there is
			' something to save.
			If (sbbButtonBar.Buttons("Grava").Enabled = True) Then
				If Not VB6Methods.IsDate6(mskdtEmissaoTermo.FormattedText) Then
					supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
					supVoltaCampo(mskdtEmissaoTermo)
					Exit Sub
				End If
			End If
			
			If VB6Methods.IsDate6(mskdtEmissaoTermo.Text) Then
				If VB6Methods.Format6(mskdtEmissaoTermo.Text, "yyyymm", 0, 0) < 175302 Then
					supSMsgBox("Data de Emissão de Termo não pode ser menor que 01/1753 (" & mskdtEmissaoTermo.Text & ").", vbExclamation)
					supVoltaCampo(mskdtEmissaoTermo)
					Exit Sub
				ElseIf Mid(mskdtEmissaoTermo.Text, 7) < 1753 Then 
					supSMsgBox("Data de Emissão de Termo não pode ser menor que 01/1753 (" & mskdtEmissaoTermo.Text & ").", vbExclamation)
					supVoltaCampo(mskdtEmissaoTermo)
				End If
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub mskDtPagto_Enter()
		
		Try
			
			If Not VB6Methods.IsDate6(mskDtPagto.Text) Then Exit Sub
			
			If VB6Methods.IsDate6(mskDtDesligamento.Text) And Not VB6Methods.IsDate6(mskDtPagto.Text) Then
				mskDtPagto.Text = VB6VariantMethods.DateAdd6("d", 7, mskDtDesligamento.FormattedText)
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Checks run in a fixed order: valid date, not before 1753, not before the payroll date
	''' glbDtRef, not a Sunday, calculation not closed. The first failure sends focus back to the
	''' field and stops.
	''' </summary>
	Public Sub mskDtPagto_Leave()
		
		Try
			
			If Not supValidaCampo(mskDtPagto) Then Exit Sub
			
			' An invalid date here returns focus without a message.
			If Not VB6Methods.IsDate6(mskDtPagto.FormattedText) Then
				supVoltaCampo(mskDtPagto)
				Exit Sub
			End If
			
			If Not VB6Methods.IsDate6(mskDtPagto.FormattedText) Then
				supSMsgBox("Data de Pagamento inválida.", vbExclamation)
				supVoltaCampo(mskDtPagto)
				Exit Sub
			End If
			
			If VB6Methods.IsDate6(mskDtPagto.Text) Then
				If VB6Methods.Format6(mskDtPagto.Text, "yyyymm", 0, 0) < 175302 Then
					supSMsgBox("Data de Pagamento não pode ser menor que 01/1753 (" & mskDtPagto.Text & ").", vbExclamation)
					supVoltaCampo(mskDtPagto)
					Exit Sub
				ElseIf Mid(mskDtPagto.Text, 7) < 1753 Then 
					supSMsgBox("Data de Pagamento não pode ser menor que 01/1753 (" & mskDtPagto.Text & ").", vbExclamation)
					supVoltaCampo(mskDtPagto)
					Exit Sub
				End If
			End If
			
			If VB6Methods.CDate6(mskDtPagto.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
				supSMsgBox("A Data de Pagamento não pode ser menor do que a Data da Folha.", vbExclamation)
				supVoltaCampo(mskDtPagto)
				Exit Sub
			End If
			
			' With Sunday as first day of the week (1), Weekday6 returns 1 for Sundays.
			If VB6Support.Weekday6(CDate(mskDtPagto.FormattedText), 1) = 1 Then
				supSMsgBox("A Data de Pagamento não pode ser um domingo.", vbExclamation)
				supVoltaCampo(mskDtPagto)
				Exit Sub
			End If
			
			' When funVerificaCalculoFechado returns False, focus returns to the payment date and
			' the remaining steps are skipped.
			If Not funVerificaCalculoFechado() Then
				supVoltaCampo(mskDtPagto)
				Exit Sub
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub trgRescisao_CellChange()
		
		Try
			
			supTGCellChange(trgRescisao)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub trgRescisao_Click()
		
		Try
			
			' Both branches set column 1, so any click moves the current column to 1.
			Select Case trgRescisao.ColumnIndex
				
				Case 2
					trgRescisao.ColumnIndex = 1
				Case Else
					trgRescisao.ColumnIndex = 1
			End Select
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Virtual-grid callback: Row indexes LocMovimento directly, and col picks the field. A column
	''' outside 1 to 10 leaves Value unchanged. Column 8 carries PintarLinha, which FetchAttributes
	''' reads as the row colour flag.
	''' </summary>
	Public Sub trgRescisao_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRescisao.Fetch
		Try
			Select Case col
				Case 1
					Value = LocMovimento(Row).cdMatricula
				Case 2
					Value = LocMovimento(Row).Sqcontrato
				Case 3
					Value = LocMovimento(Row).NmPessoa
				Case 4
					Value = LocMovimento(Row).PeriodoServico
				Case 5
					Value = LocMovimento(Row).TotalFeriasVencidas
				Case 6
					Value = LocMovimento(Row).SaldoFeriasProporcionais
				Case 7
					Value = LocMovimento(Row).SaldoDecimo
				Case 8
					Value = LocMovimento(Row).PintarLinha
				Case 9
					Value = LocMovimento(Row).SaldoDecimo14
				Case 10
					Value = LocMovimento(Row).MsgAdvertencia
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub trgRescisao_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
		
		Try
			' ReferenceRow points ColumnText at the row being painted rather than the current row.
			trgRescisao.ReferenceRow = Row
			
			
			' Flag "1" and flag "2" each get their own background with black text. Any other value
			' keeps the grid's default colours.
			If trgRescisao.ColumnText(8) = "1" Then
				FgColor = QBColor(0)
				BgColor = 15335353
			ElseIf trgRescisao.ColumnText(8) = "2" Then 
				FgColor = QBColor(0)
				BgColor = 10408703
			End If
		Catch ex As Exception
			' Errors here are shown as a translated message instead of going through supTrataErro
			' like the other handlers.
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbInformation)
		End Try
		
	End Sub
End Class
