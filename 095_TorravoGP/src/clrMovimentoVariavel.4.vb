' Runs the header actions of a screen that maintains monthly variable payroll entries: it restores
' the data-entry view, raises a cancel flag, fills an entry code from a lookup, and bulk-deletes
' entries. The delete action checks the month, a permission flag, the user's answer and
' authorization, then opens a transaction and takes one of two paths. With optMatricula or
' optRendimentos set, it removes one employee's entries for the whole month. Otherwise it walks
' the grid's backing array glfMovimento row by row. Each path also clears linked legal-act rows,
' frequency data, filter results and, from glbDtRef onward, calculations, and writes logs before
' committing.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Control references used by the handlers below, typed as interfaces so that each can be
	''' assigned any implementing control.
	''' </summary>
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents optRendimentos As SUControls.ISUOptionButton
	Public WithEvents fraGera As SUControls.ISUFrame
	Public WithEvents trgMovimento As SUControls.ISUGrid
	Public WithEvents lblNmFuncionario As SUControls.ISULabel
	Public WithEvents pnlImprime As SUControls.ISUPictureBox
	Public WithEvents fraInformar As SUControls.ISUFrame
	Public WithEvents fraDados As SUControls.ISUFrame
	Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton

	''' <summary>
	''' Brings back the entry view: hides the print panel and shows the input frames and the
	''' movement grid again.
	''' </summary>
	Public Sub cmdCancela_Click()
		
		Try
			pnlImprime.Visible = False
			fraInformar.Visible = True
			fraGera.Visible = True
			fraDados.Visible = True
			trgMovimento.Visible = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Only raises the shared flag glfCancelaProcesso; nothing in this class reads it.
	''' </summary>
	Public Sub cmdCancelaProcesso_Click()
		
		Try
			glfCancelaProcesso = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Restores the default pointer whenever the mouse passes over the cancel-process button, then
	''' calls supVoltaCampo on that button.
	''' </summary>
	Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
		
		Try
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			supVoltaCampo(cmdCancelaProcesso)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' The lookup leaves the chosen code in glbItemSelect. An empty value means nothing was picked,
	''' so the field keeps its current text.
	''' </summary>
	Public Sub mskcdVerba_ButtonClick()
		
		Try
			ConsultaTabela("VerbaMovimento", "")
			
			supVoltaCampo(mskcdVerba)
			If glbItemSelect <> "" Then
				mskcdVerba.Text = glbItemSelect
				' Shows the description that Procuraverba returns for the chosen code, with flag
				' "A", in the label beside the field.
				lblNmFuncionario.Caption = Procuraverba(mskcdVerba.Text, "A")
				SendKeys("TAB", False)
			End If
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub sbbButtonBar_Exclui()
		
		Dim rddbResultado As DAORecordset
		Dim glsComando As String
		
1:		On Error GoTo TrataErro
		
		' The month is built as "01/" plus the masked month/year, giving the first day. If that
		' month's calculation is closed, both Grava and Exclui are disabled and the method stops
		' before deleting anything.
		If VerificaDataMovimentoFolha("01/" & mskDtMov.FormattedText, "01/" & mskDtMov.FormattedText) Then
			If VerificaCalculoFechado(True, 9) Then
				glfInCalculoFechado = False
				sbbButtonBar.Buttons("Grava").Enabled = False
				sbbButtonBar.Buttons("Exclui").Enabled = False
				Exit Sub
			End If
		End If
		
		' glfPodeExcluirTodos gates bulk deletion. Without it, users are pointed to shift+del for
		' single-row removal.
		If Not glfPodeExcluirTodos Then
			supSMsgBox("Não é possível excluir todos os regitros, para excluir individualmente utilize as teclas shift+del", vbExclamation)
			Exit Sub
		End If
		
		If MsgBox6("Excluir todos os lançamentos? " & Chr(Keys.Return) & "Para excluir individualmente, utilize as teclas shift+del", vbYesNo + vbQuestion, "Mensagem") = vbNo Then
			Exit Sub
		End If
		
		' The value-based view hands the whole deletion to ExcluiSeleciona and skips the rest of
		' this method.
		If optValor.Value Then
			Call ExcluiSeleciona()
			Exit Sub
		End If
		
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
			Exit Sub
		End If
		
		' Every delete, frequency update and log call below runs inside this transaction, which
		' supCommitTrans closes at the end.
		supBeginTrans()
		
		If optMatricula.Value Or optRendimentos.Value Then
			' The single-employee path first reverses each grid row's effect on frequency data.
			' Column 7 holds the entry code, 9 the retification and 11 the value.
			For glfContador = 1 To UBound6(glfMovimento, 2)
				
				' A blank code marks the end of the filled rows, so the scan stops at the first
				' empty one rather than running to the array bound.
				If glfMovimento(7, glfContador) & "" = "" Then
					Exit For
				End If
				
				' Rows whose code is blank or "0" are skipped, so no frequency update or log is
				' written for them.
				If Trim(CStr(glfMovimento(7, glfContador))) <> "" And glfMovimento(7, glfContador) & "" <> "0" Then
					Call AtualizaMovimentoFrequencia(glfCdMatricula, mskSqContrato.Text, CShort(glfMovimento(7, glfContador)), "01/" & mskDtMov.FormattedText, glfMovimento(9, glfContador), CDbl(glfMovimento(11, glfContador)), True, False, glfTpCalculo)
					Call DeletaFiltroResultado(glfCdMatricula, mskSqContrato.Text, "MovimentoFrequencia", 0)
					Call GravaLogCadastroAtualizacao(8, "EXC", CStr(glfContador), CStr(glfCdMatricula) & " " & mskSqContrato.Text, "", "cdVerba = " & CStr(CShort(glfMovimento(7, glfContador))) & " Valor: " & CStr(CDbl(glfMovimento(11, glfContador))), "")
				End If
				
			Next glfContador
			
			If optMatricula.Value Or optRendimentos.Value Then
				
				glsComando = "DELETE from MovimentoVariavel where cdMatricula = " & CStr(glfCdMatricula)
				glsComando = glsComando & " and sqContrato = " & CStr(Val(mskSqContrato.Text))
				glsComando = glsComando & " and TpCalculo = " & CStr(glfTpCalculo)
				glsComando = glsComando & " and sqHabilitacao = " & CStr(Val(cboSqCalculo2.Text))
				' The date range runs from the first of the month to the day before the first of
				' the following month, which is the month's last day. Both ends are written as
				' mm/dd/yyyy between # marks for the database's date literal syntax.
				glsComando = glsComando & " and dtCompetencia Between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
				' Plain matrícula mode deletes only entries with no accumulated months (null or
				' 0). Rendimentos mode deletes only those with nrMesesAcumulados above 0, so each
				' option leaves the other's rows alone.
				If optMatricula.Value Then
					glsComando = glsComando & " and (nrMesesAcumulados is null"
					glsComando = glsComando & " or nrMesesAcumulados = 0)"
				ElseIf optRendimentos.Value Then 
					glsComando = glsComando & " and nrMesesAcumulados > 0"
				End If
				
			End If
			
			If Not supCreateRecordset(glsComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				GoTo ErrorHandler
			End If
			
			' Legal-act rows of type 15 that start on the first of the movement month belong to
			' these entries and are removed alongside them.
			glsComando = "DELETE FROM MovimentoAtoLegal "
			glsComando = glsComando & " WHERE (CdMatricula = " & CStr(glfCdMatricula)
			glsComando = glsComando & " AND SqContrato = " & CStr(Val(mskSqContrato.Text)) & ")"
			glsComando = glsComando & " AND dtInicioValidade =#" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glsComando = glsComando & " and cdTipoMovimentoAto = 15"
			
			If Not supCreateRecordset(glsComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
				rddbResultado.Close()
				GoTo ErrorHandler
			End If
			
			Call DeletaFiltroResultado(glfCdMatricula, Val(mskSqContrato.Text), "MovimentoVariavel", 0)
			
			' Both sides are formatted as yyyy/mm, so comparing the strings orders them by date.
			' Calculations are deleted only when the movement month is the reference month
			' glbDtRef or later.
			If Format6("01/" & mskDtMov.FormattedText, "yyyy/mm", 0, 0) >= Format6(glbDtRef, "yyyy/mm", 0, 0) Then
				Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(CStr(glfCdMatricula), mskSqContrato.Text, "cdPessoa"), glfCdMatricula, mskSqContrato.Text, Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy", 0, 0), glfTpCalculo, Val(cboSqCalculo.Text), False, False, False, 0, True, 0)
			End If
			
			glfDescricaoLog = "EXC MOVIMENTO VARIAVEL- Matrícula: " & glfCdMatricula
			glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & mskSqContrato.Text
			glfDescricaoLog = glfDescricaoLog & " ;TpCalculo:" & cboTpCalculo.Text
			
			If Not supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog) Then
			End If
			
		Else
			' The grid path deletes one database row per array row, using the row's own matrícula,
			' contract, integration, code and sequence.
			For glfContador = 1 To UBound6(glfMovimento, 2)
				
				' Column 15 marks rows that must not be deleted here: "Sim", "Mov" and "Dup" rows
				' are passed over.
				If glfMovimento(15, glfContador) = "Sim" Or glfMovimento(15, glfContador) = "Mov" Or glfMovimento(15, glfContador) = "Dup" Then
					Continue For
				End If
				
				If glfMovimento(1, glfContador) & "" <> "" Then
					glsComando = "DELETE FROM MovimentoVariavel WHERE"
					' A matrícula shown with a check digit after a dash is joined back into one
					' number. For example "1234-5" (length 6) takes Mid(1, 4) = "1234" plus the
					' last char "5", giving 12345. This assumes the dash is always second-to-last.
					If InStr(glfMovimento(1, glfContador), "-") <> 0 Then
						glfCdMatricula = CInt(Mid(glfMovimento(1, glfContador), 1, Len6(glfMovimento(1, glfContador)) - 2) & Mid(glfMovimento(1, glfContador), Len6(glfMovimento(1, glfContador)), 1))
					Else
						glfCdMatricula = CInt(glfMovimento(1, glfContador))
					End If
					glsComando = glsComando & " CdMatricula = " & CStr(glfCdMatricula)
					glsComando = glsComando & " AND SqContrato = " & CStr(Val(glfMovimento(2, glfContador)))
					glsComando = glsComando & " AND TpCalculo = " & CStr(glfTpCalculo)
					glsComando = glsComando & " AND sqHabilitacao = " & CStr(Val(cboSqCalculo.Text))
					glsComando = glsComando & " AND SqIntegracao = " & CStr(Val(glfMovimento(5, glfContador)))
					glsComando = glsComando & " AND CdVerba = " & CStr(Val(glfMovimento(7, glfContador)))
					' In "Normal" mode, rows match when their retification is 'B', a blank, or the
					' data control's current value (B if that is null). Any other mode matches
					' only that current value.
					If cboInRetificacao.Text = "Normal" Then
						glsComando = glsComando & " AND (InRetificacao = 'B' OR InRetificacao = """ & supDuplicaAspas(" ") & """ OR InRetificacao = """ & supDuplicaAspas(If(IsNull(snfDataControl("inRetificacao").Value), "B", snfDataControl("inRetificacao").Value)) & """)"
					Else
						glsComando = glsComando & " AND InRetificacao = """ & supDuplicaAspas(If(IsNull(snfDataControl("inRetificacao").Value), "B", snfDataControl("inRetificacao").Value)) & """"
					End If
					glsComando = glsComando & " AND SqMovimento = " & CStr(Val(glfMovimento(6, glfContador)))
					glsComando = glsComando & " AND DtCompetencia = #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
					
					If Not supCreateRecordset(glsComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
						GoTo ErrorHandler
					End If
					
					glsComando = "DELETE FROM MovimentoAtoLegal"
					If InStr(glfMovimento(1, glfContador), "-") <> 0 Then
						glfCdMatricula = CInt(Mid(glfMovimento(1, glfContador), 1, Len6(glfMovimento(1, glfContador)) - 2) & Mid(glfMovimento(1, glfContador), Len6(glfMovimento(1, glfContador)), 1))
					Else
						glfCdMatricula = CInt(glfMovimento(1, glfContador))
					End If
					glsComando = glsComando & " WHERE CdMatricula = " & CStr(glfCdMatricula)
					glsComando = glsComando & " AND sqContrato = " & CStr(Val(glfMovimento(2, glfContador)))
					glsComando = glsComando & " AND dtInicioValidade =#" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
					' This statement uses column 4 for the sequence, while the MovimentoVariavel
					' delete above uses column 6.
					glsComando = glsComando & " AND sqMovimento = " & CStr(Val(glfMovimento(4, glfContador)))
					glsComando = glsComando & " and cdTipoMovimentoAto = 15"
					
					If Not supCreateRecordset(glsComando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
						rddbResultado.Close()
						GoTo ErrorHandler
					End If
					
					Call DeletaFiltroResultado(glfCdMatricula, CShort(glfMovimento(2, glfContador)), "MovimentoVariavel", 0)
					
					If Format6("01/" & mskDtMov.FormattedText, "yyyy/mm", 0, 0) >= Format6(glbDtRef, "yyyy/mm", 0, 0) Then
						Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(CStr(glfCdMatricula), glfMovimento(2, glfContador), "cdPessoa"), glfCdMatricula, glfMovimento(2, glfContador), Format6("01/" & mskDtMov.FormattedText, "dd/mm/yyyy", 0, 0), glfTpCalculo, Val(cboSqCalculo.Text), False, False, False, 0, True, 0)
					End If
					
					' Frequency is reversed with the raw column 1 text, not with the de-dashed
					' glfCdMatricula computed above.
					Call AtualizaMovimentoFrequencia(glfMovimento(1, glfContador), glfMovimento(2, glfContador), CShort(glfMovimento(7, glfContador)), "01/" & mskDtMov.FormattedText, glfMovimento(9, glfContador), CDbl(glfMovimento(11, glfContador)), True, False, glfTpCalculo)
					Call DeletaFiltroResultado(Val(glfMovimento(1, glfContador)), Val(glfMovimento(2, glfContador)), "MovimentoFrequencia", 0)
					
					glfDescricaoLog = "EXC MOVIMENTO VARIAVEL- Matrícula:" & glfMovimento(1, glfContador)
					glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & glfMovimento(2, glfContador)
					glfDescricaoLog = glfDescricaoLog & " ;TpCalculo:" & cboTpCalculo.Text
					glfDescricaoLog = glfDescricaoLog & " ;Verba:" & glfMovimento(7, glfContador) & " - " & glfMovimento(8, glfContador)
					glfDescricaoLog = glfDescricaoLog & " ;Retificação:" & glfMovimento(9, glfContador)
					glfDescricaoLog = glfDescricaoLog & " ;Valor:" & glfMovimento(11, glfContador)
					glfDescricaoLog = glfDescricaoLog & " ;Integração:" & glfMovimento(5, glfContador)
					
					supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
					Call GravaLogCadastroAtualizacao(8, "EXC", CStr(glfContador), CStr(glfCdMatricula) & " " & mskSqContrato.Text, "", "cdVerba = " & glfMovimento(7, glfContador) & " Valor: " & glfMovimento(11, glfContador), "")
				End If
				
			Next glfContador
		End If
		
		' The commit is reached only when no delete statement reported failure. The form is then
		' cleared, so the grid must be reloaded to show what remains.
		Call supCommitTrans()
		
		Call supLimpaForm(MyBase.Form)
		
		Exit Sub
' Reached through GoTo when supCreateRecordset returns False. supVerificaErro picks the outcome: 1
' resumes, vbCancel clears the form before leaving, and any other value just leaves.
ErrorHandler: 
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case vbCancel
				Call supLimpaForm(MyBase.Form)
				Exit Sub
			Case Else
				Exit Sub
		End Select
		
' Any runtime error raised after the On Error statement comes here and is passed to supTrataErro.
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
End Class
