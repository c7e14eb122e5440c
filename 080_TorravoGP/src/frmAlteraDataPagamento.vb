' Stamps a new payment date on the FichaFinanceira rows of one competence month, calculation type
' and sequence, for a chosen set of employees. Form_Load fills the type and sequence combos and
' sets the default period. The selection button lets frmSeleciona fill dadosSelecaoFuncionario and
' the month boxes. The button bar's Executa event shows the progress panel and runs
' AtualizaDataPagamento, which validates, asks for confirmation when needed and then updates each
' employee in its own transaction. Queries share glbSQL and the global glbSnapShot recordset, and
' the cancel button stops the loop by setting glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmAlteraDataPagamento
	Inherits frmBase
	''' <summary>
	''' Selection criteria filled by frmSeleciona; funSQLSelecao turns them into the extra WHERE
	''' clause for the employee query, and dtDe/dtAte feed the month boxes.
	''' </summary>
	Dim dadosSelecaoFuncionario As Seleciona
	''' <summary>
	''' Numeric type code taken from the first two characters of the type combo when it loses focus.
	''' </summary>
	Dim locTpCalculo As Short
	''' <summary>
	''' Created and loaded with NBCASPData_Leitura just before the update loop and released after
	''' it.
	''' </summary>
	Dim glfHistorico As clsHistorico
	Dim locSQL As String
	
	''' <summary>
	''' Every validation failure shows a message and returns before any row is touched. The month
	''' boxes hold mm/yyyy, so each date built from them gets the prefix 01/ to give the first day
	''' of the competence month.
	''' </summary>
	Private Sub AtualizaDataPagamento()
		
		
		' Counts the employees processed so far, for the progress caption.
		Dim Matricula As Double
		
		
		' Only one competence month is processed, so De and Até must name the same month and year.
		If VB6Methods.Format6(mskDtDe.FormattedText, "mm/yyyy", 0, 0) <> VB6Methods.Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
			Call supSMsgBox("Data (De) <> Data (Até)", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			Exit Sub
		End If
		
		If Not VB6Methods.IsDate6(mskdtPagamento.Text) Then
			Call supSMsgBox("Data de Pagamento Inválida", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			Call supVoltaCampo(mskdtPagamento)
			Exit Sub
		End If
		
		' DateDiff in months counts the month boundaries crossed. With competence month 3, a
		' payment in month 3 gives 0, month 4 gives 1, month 5 gives 2 and month 2 gives -1; only
		' 0 and 1 pass the next check.
		glbItemSelect = VB6VariantMethods.DateDiff6("m", "01/" & mskDtDe.FormattedText, mskdtPagamento.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
		
		If glbItemSelect > 1 Or glbItemSelect < 0 Then
			Call supSMsgBox("Data de Pagamento deve ser igual a Data Competência ou Competência + 1", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			Call supVoltaCampo(mskdtPagamento)
			Exit Sub
		End If
		
		' A DataPagamento row for this competence, type and sequence marks the competence as
		' already calculated, so the change needs confirmation.
		glbSQL = "Select * from DataPagamento"
		' Date literals go between # in month-first order, which the #-delimited SQL dialect reads
		' regardless of regional settings.
		glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		' Each type combo item starts with a zero-padded two-digit code (see Form_Load), so its
		' first two characters are the numeric tpCalculo.
		glbSQL = glbSQL & " and tpCalculo =" & Mid(cboTpCalculo.Text, 1, 2)
		glbSQL = glbSQL & " and sqHabilitacao =" & cboSqCalculo.Text
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
			Exit Sub
		End If
		' The recordset is closed on both branches before the prompt, so a No answer leaves
		' nothing open.
		If Not glbSnapShot.EOF Then
			glbSnapShot.Close()
			If supFMsgBox("Competência Cálculada pelo Sistema - Confirma Alteração? ", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then
				Exit Sub
			End If
		Else 
			glbSnapShot.Close()
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' Employees come ordered by matricula and contract and are limited by the selection
		' criteria. They are read into snpWork1, so the statements run for each employee, which go
		' through glbSnapShot, don't disturb the list being walked.
		glbSQL = "Select cdMatricula,sqContrato,nmFuncionario,cdFilial from Funcionario,Pessoa "
		glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
		glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
		glbSQL = glbSQL & " order by cdmatricula,sqcontrato"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork1) Then
			Exit Sub
		End If
		
		pnlAviso.Caption = "Aguarde Processando..."
		
		glfHistorico = New clsHistorico
		glfHistorico.NBCASPData_Leitura()
		
		' Each pass sets the payment date on all FichaFinanceira rows of one employee contract in
		' the chosen competence, type and sequence.
		Do While Not snpWork1.EOF
			' Yields to the message loop so that a click on the cancel button can set
			' glbRelatorioCancelado. The check stops the loop before the next employee.
			VB6Methods.DoEvents6()
			If glbRelatorioCancelado Then
				Exit Do
			End If
			' One transaction per employee, so stopping part way keeps the updates already
			' committed.
			Call supBeginTrans()
			
			glbSQL = "update FichaFinanceira set dtPagamento = #" & VB6Methods.Format6(mskdtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " where cdMatricula = " & snpWork1("cdMatricula").Value
			glbSQL = glbSQL & " and sqContrato = " & snpWork1("sqContrato").Value
			glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and tpCalculo = " & Mid(cboTpCalculo.Text, 1, 2)
			glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
				Exit Sub
			End If
			Call supCommitTrans()
			Matricula = Matricula + 1
			
			' The mask puts a hyphen before the last digit of the matricula, so 123456 shows as
			' 12345-6, giving a caption such as "Matric. = 12345-6/1 (3 de 40)".
			pnlAviso.Caption = "Matric. = " & VB6Methods.Format6(snpWork1("cdMatricula").Value, "######-#", 0, 0) & "/" & snpWork1("sqContrato").Value & " (" & Matricula & " de " & snpWork1.RecordCount & ")"
			
			snpWork1.MoveNext()
			
		Loop 
		
		snpWork1.Close()
		Matricula = 0
		
		glfHistorico = Nothing
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	''' <summary>
	''' Reads one value from the FichaFinanceira row matching an employee contract, competence,
	''' type, sequence, verba and retification flag. Pdata is reduced to the first day of its month,
	''' so any date in the competence matches. PTipoValor selects the column: QI and QM for the
	''' quantities, VI and VM for the values, BC for the calculation base. The row's payment date
	''' goes to glcDtPagto. The result is 0 when the query fails, no row matches or the code is none
	''' of the five.
	''' </summary>
	Private Function BuscaValorFicha(ByVal pInRetificacao As Object, ByVal PTipoValor As Object, ByVal PcdMatricula As Object, ByVal PsqContrato As Object, ByVal Pdata As Object, ByVal PtpCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PVerba As Object, ByVal PFicha As Object) As Double
		
		
		Dim glcVlrPesquisa As Double
		
		Pdata = VB6Methods.Format6("01/" & Month(Pdata) & "/" & Year(Pdata), "dd/mm/yyyy", 0, 0)
		
		glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, dtPagamento from FichaFinanceira "
		glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
		glbSQL = glbSQL & "    and sqContrato = " & PsqContrato & ")"
		glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(Pdata, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & "   and (tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao & ")"
		glbSQL = glbSQL & "   and cdVerba = " & PVerba & " and inRetificacao = '" & pInRetificacao & "'"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
			Exit Function
		End If
		If Not glbSnapShot.EOF Then
			Select Case PTipoValor
				Case "QI"
					glcVlrPesquisa = glbSnapShot("QtIntegral").Value
				Case "QM"
					glcVlrPesquisa = glbSnapShot("QtMensal").Value
				Case "VI"
					glcVlrPesquisa = glbSnapShot("VlIntegral").Value
				Case "VM"
					glcVlrPesquisa = glbSnapShot("VlMensal").Value
				Case "BC"
					glcVlrPesquisa = glbSnapShot("vlBaseCalculo").Value
			End Select
			glcDtPagto = glbSnapShot("DtPagamento").Value
		End If
		glbSnapShot.Close()
		BuscaValorFicha = glcVlrPesquisa
		
	End Function
	
	''' <summary>
	''' The progress panel and cancel button are visible only while the update runs.
	''' </summary>
	Private Sub Executa()
		
		
		pnlAviso.Visible = True
		cmdCancelaProcesso.Visible = True
		
		Call AtualizaDataPagamento()
		
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		Exit Sub
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Select Case supVerificaErro(Err)
			Case 1 : Resume 
			Case 2 : Call supLimpaForm(Me) : VB6FileMethods.FileClose6(1)
		End Select
		
	End Sub
	
	Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
		Try
			If Not supValidaCampo(cboSqCalculo) Then Exit Sub
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
		Try
			If Not supValidaCampo(cboTpCalculo) Then Exit Sub
			
			' Mid returns text, which the assignment converts to Short: "09-Folha Mensal" gives 9.
			locTpCalculo = Mid(cboTpCalculo.Text, 1, 2)
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
		Try
			
			' The update loop reads this flag between employees and exits at its next check.
			glbRelatorioCancelado = True
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	''' <summary>
	''' Opens the calendar form modally, placed relative to this box. The choice comes back through
	''' glbdtCalendario, where "0" means nothing was picked. Only the month and year are kept.
	''' </summary>
	Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
		Try
			
			glbdtCalendario = VB6Methods.Format6(mskdtAte.Text, "dd/mm/yyyy", 0, 0)
			glbTopCalendario = mskdtAte.Top + Me.Top + 1700
			glbLeftCalendario = mskdtAte.Left + Me.Left - 100
			Call GPForms.frmCalendario.Show(1, Nothing)
			
			If glbdtCalendario = "0" Then
				Call supVoltaCampo(mskdtAte)
			Else
				mskdtAte.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)
				Call supVoltaCampo(mskdtAte)
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	''' <summary>
	''' Same calendar exchange as the month boxes, but the full date is kept because the payment
	''' date needs a day.
	''' </summary>
	Private Sub mskdtPagamento_ButtonClick() Handles mskdtPagamento.ButtonClick
		Try
			
			glbdtCalendario = VB6Methods.Format6(mskdtPagamento.Text, "dd/mm/yyyy", 0, 0)
			glbTopCalendario = mskdtPagamento.Top + Me.Top + 1700
			glbLeftCalendario = mskdtPagamento.Left + Me.Left - 100
			Call GPForms.frmCalendario.Show(1, Nothing)
			
			If glbdtCalendario = "0" Then
				Call supVoltaCampo(mskdtPagamento)
			Else
				mskdtPagamento.Text = glbdtCalendario
				Call supVoltaCampo(mskdtPagamento)
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
		Try
			
			glbdtCalendario = VB6Methods.Format6(mskdtAte.Text, "dd/mm/yyyy", 0, 0)
			glbTopCalendario = mskdtAte.Top + Me.Top + 1700
			glbLeftCalendario = mskdtAte.Left + Me.Left - 100
			Call GPForms.frmCalendario.Show(1, Nothing)
			
			If glbdtCalendario = "0" Then
				Call supVoltaCampo(mskdtAte)
			Else
				mskdtAte.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)
				Call supVoltaCampo(mskdtAte)
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	''' <summary>
	''' Dispatches the button bar's named events. "Cancela" has no action here and other names are
	''' ignored. Errors are shown as a translated message instead of going through supTrataErro.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		
		Try
			
			Select Case parEvento
				Case "Cancela"
				Case "Seleciona"
					
					Call cmdSeleciona_Click()
					
				Case "Executa"
					Call Executa()
					
			End Select
			
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
		End Try
	End Sub
	
	''' <summary>
	''' Clearing empties only the payment date; the period, type and sequence keep their values.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		
		Try
			
			mskdtPagamento.Text = ""
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Sets the selection form's options before showing it: inMostraSelecaoDemitidos and
	''' inMostraDataDeAte become S, the other flags N, and inopcaoQuebra -1. When the form returns,
	''' the chosen range is copied back into the month boxes as mm/yyyy.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try
			
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
			dadosSelecaoFuncionario.inopcaoQuebra = -1
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
			Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			
			
			mskDtDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
			mskdtAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
			dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub Command1_Click()
		Try
			
			glbRelatorioCancelado = True
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Loads the type codes, then defaults to January of the year before glbDtRef in both month
	''' boxes, a payment date on day 31 of that month, type 09 and sequence 1.
	''' </summary>
	Private Sub Form_Load()
		
		Try
			
			Call ajustaPropriedadesPadrao(Me)
			
			
			' Descending order puts the highest codes first in the combo.
			glbSQL = "SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo DESC"
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
				Exit Sub
			End If
			If Not glbSnapShot.EOF Then
				glbSnapShot.MoveFirst()
			End If
			Do While Not glbSnapShot.EOF
				' The code is zero-padded to two digits and followed by "-" and the description,
				' so code 9 gives "09-…". AtualizaDataPagamento relies on this prefix.
				Call cboTpCalculo.AddItem(VB6Methods.Format6(glbSnapShot("cdTipoCalculo").Value, "00", 0, 0) & "-" & glbSnapShot("dsTipoCalculo").Value, -1)
				glbSnapShot.MoveNext()
			Loop 
			glbSnapShot.Close()
			
			mskDtDe.Text = "01/" & Year(glbDtRef) - 1
			' Adding one month to the first day and then going back one day gives the last day of
			' that month. Formatting it as mm/yyyy puts Até in the same month as De.
			mskdtAte.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtDe.FormattedText)), "mm/yyyy", 0, 0)
			
			dadosSelecaoFuncionario.dtDe = "01/" & mskDtDe.FormattedText
			' Day 31 fits January, the default month set above.
			dadosSelecaoFuncionario.dtAte = "31/" & mskdtAte.FormattedText
			mskdtPagamento.Text = "31/" & mskdtAte.FormattedText
			' Procura_listindex finds the item by its text, which makes type 09 the default.
			cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, "09-Folha Mensal")
			cboSqCalculo.AddItem("1", -1)
			cboSqCalculo.AddItem("2", -1)
			cboSqCalculo.AddItem("3", -1)
			cboSqCalculo.ListIndex = 0
			Call supTornaLabelTransparente(Me)
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub Form_Paint()
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short)
		
	End Sub
	
	''' <summary>
	''' Empty input is refused. Otherwise the mm/yyyy text must form a valid date once day 01 is put
	''' in front of it.
	''' </summary>
	Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
		Try
			If Not supValidaCampo(mskdtAte) Then Exit Sub
			If mskdtAte.Text <> "" Then
				If Not VB6Methods.IsDate6("01/" & mskdtAte.Text) Then
					Call supSMsgBox("Data inválida " & mskdtAte.Text, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
					Call supVoltaCampo(mskdtAte)
					Exit Sub
				End If
			Else 
				Call supSMsgBox("Informe a Data", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Call supVoltaCampo(mskdtAte)
				Exit Sub
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
		Try
			If Not supValidaCampo(mskDtDe) Then Exit Sub
			If mskDtDe.Text <> "" Then
				If Not VB6Methods.IsDate6("01/" & mskDtDe.Text) Then
					Call supSMsgBox("Data inválida " & mskDtDe.Text, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
					Call supVoltaCampo(mskDtDe)
					Exit Sub
				End If
			Else 
				Call supSMsgBox("Informe a Data", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
				Call supVoltaCampo(mskDtDe)
				Exit Sub
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' These checks run only when ValidaData accepts the box. The month count runs from De to Até,
	''' plus one, so when both boxes hold the same month the count is 1 and passes.
	''' </summary>
	Private Sub mskdtPagamento_Leave() Handles mskdtPagamento.Leave
		Try
			If Not supValidaCampo(mskdtPagamento) Then Exit Sub
			
			If ValidaData(mskdtPagamento) = True Then
				glbItemSelect = VB6VariantMethods.DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskdtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
				If glbItemSelect > 1 Or glbItemSelect < 0 Then
					Call supSMsgBox("Data de Pagamento deve ser igual a Data Competência ou Competência + 1", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
					Call supVoltaCampo(mskdtPagamento)
					Exit Sub
				End If
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
