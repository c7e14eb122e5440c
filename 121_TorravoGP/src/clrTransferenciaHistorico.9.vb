' Handles the origin (position 0) and destination (position 1) fields of a history transfer form:
' company, filial, local, admission and termination types, and contract. Public wrappers pass
' their own control to a shared private handler. The side's position then picks which company
' database the lookup functions read. Each Leave handler clears the description, validates, looks
' the code up, and on failure shows a message and returns focus with supVoltaCampo. When
' cboTpTransferencia.ListIndex is 0, a field waits until its company is filled and skips the
' checks that compare the two sides or the previous occurrence. locCdEmpresa is set before each
' Abre_DataBaseEmpresaDestino call.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6
Imports SULibrary.modSULIB
Imports SUControls
Imports GP.Comum.modComum
Imports Torravo.GP.modGPLIB
Imports VBLibrary

Partial Public Class clrTransferenciaHistorico
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Shared by both company fields; the description is cleared first so that any early exit
	''' leaves it empty, and nothing is looked up until both this field and the origin company hold
	''' non-zero values.
	''' </summary>
	Private Sub mskcdEmpresa_Leave(ByVal mskcdEmpresa As SUControls.SUMask)
		Dim lItemPosicao As Integer
		
		If mskcdEmpresa Is mskcdEmpresa0 Then
			lItemPosicao = 0
		Else
			lItemPosicao = 1
		End If
		
		mskcdEmpresa.Description = ""
		If Val(mskcdEmpresa.Text) = 0 Then Exit Sub
		If Val(mskcdEmpresa0.Text) = 0 Then Exit Sub
		If Not supValidaCampo(mskcdEmpresa) Then Exit Sub
		mskcdEmpresa.Description = ""
		' locCdEmpresa is set ahead of every Abre_DataBaseEmpresaDestino call below, which takes
		' no company argument.
		locCdEmpresa = CShort(mskcdEmpresa.Text)
		'PESQUISA A DESCRIÇÃO DA EMPRESA
		mskcdEmpresa.Description = LeituraEmpresa(CShort(mskcdEmpresa.Text))
		If mskcdEmpresa.Description = "" Then
			supSMsgBox("Empresa não cadastrada.", vbExclamation)
			supVoltaCampo(mskcdEmpresa)
		Else
			' When locExiste is -1, the company only has to differ from the session company
			' glbCdEmpresa before its database is opened; otherwise the branches below fill the
			' form according to the transfer direction.
			If locExiste = -1 Then
				If glbCdEmpresa = CDbl(mskcdEmpresa.Text) Then
					supSMsgBox("Empresa Destino deve ser diferente da Empresa Origem.", vbExclamation)
					supVoltaCampo(mskcdEmpresa)
				Else
					locCdEmpresa = CShort(mskcdEmpresa.Text)
					Call Abre_DataBaseEmpresaDestino(lItemPosicao)
				End If
			Else
				If mskcdEmpresa Is mskcdEmpresa1 Then
					' The previous destination connection is closed before reopening; Resume Next
					' lets a failed close pass so the reopen still runs, and GoTo 0 restores
					' normal error handling afterwards.
					On Error Resume Next 
					If Not IsNothing(LocDataBaseEmpresaDestinoODBC) Then LocDataBaseEmpresaDestinoODBC.Close()
					locCdEmpresa = CShort(mskcdEmpresa.Text)
					Call Abre_DataBaseEmpresaDestino(lItemPosicao)
					On Error GoTo 0
				End If
				If mskcdEmpresa Is mskcdEmpresa0 Then
					' If the origin is the session company, the direction is "D": the current
					' employee (glbCdMatricula, glbSqContrato) fills the origin side, read through
					' position 0.
					If glbCdEmpresa = Val(mskcdEmpresa.Text) Then
						txtMatricula0.Text = VB6.VB6Methods.Format6(glbCdMatricula, "######-#")
						mskContrato0.Text = CStr(glbSqContrato)
						mskcdFilial0.Text = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "cdFilial")
						mskcdFilial0.Description = BuscaDescricao(0, "Filial", mskcdFilial0.Text, "cdFilial", "nmFilial")
						mskCdLocal0.Text = BuscaInformacaoFuncionarioX(0, glbCdMatricula, glbSqContrato, "CdLocal")
						mskCdLocal0.Description = ProcuraLocalX(0, mskCdLocal0.Text)
						lbllotacao0.Caption = LeituraLotacao(0, mskCdLocal0.Text)
						locinTransferencia.Value = "D"
						' The destination company comes from LeOutraEmpresa; a positive result
						' opens its database and loads its name.
						mskcdEmpresa1.Text = CStr(LeOutraEmpresa(CShort(mskcdEmpresa0.Text)))
						If Val(mskcdEmpresa1.Text) > 0 Then
							locCdEmpresa = CShort(mskcdEmpresa1.Text)
							Call Abre_DataBaseEmpresaDestino()
							mskcdEmpresa1.Description = LeituraEmpresa(CShort(mskcdEmpresa1.Text))
						Else
							mskcdEmpresa1.Enabled = True
						End If
						mskcdEmpresa1.Enabled = False
						txtMatricula1.Enabled = True
						mskContrato1.Enabled = True
						cmdConsultaMatricula1.Enabled = True
						
						' Compares only year and month, so any day in the same month as glbDtRef
						' counts as equal; then origin filial and local stay locked on the
						' employee's current values, otherwise they can be edited.
						If CDate(Format(mskdtCompetencia.FormattedText, "yyyy/mm")) = CDate(Format(glbDtRef, "yyyy/mm")) Then
							mskcdFilial0.Enabled = False
							mskCdLocal0.Enabled = False
							
						Else
							mskcdFilial0.Enabled = True
							mskCdLocal0.Enabled = True
						End If
						
						mskcdFilial1.Enabled = True
						mskCdLocal1.Enabled = True
						mskcdEmpresa1.Enabled = True
						' Focus goes to the termination type, which belongs to the side being
						' left.
						supVoltaCampo(MskCdTipoDesligamento)
						
					Else
						' Otherwise the direction is "O": the session company becomes the
						' destination and the employee's data fill side 1, while the database
						' opened here is for the typed origin company at position 0.
						locinTransferencia.Value = "O"
						mskcdEmpresa1.Text = CStr(glbCdEmpresa)
						locCdEmpresa = CShort(mskcdEmpresa0.Text)
						Call Abre_DataBaseEmpresaDestino(0)
						mskcdEmpresa1.Description = LeituraEmpresa(CShort(mskcdEmpresa1.Text))
						txtMatricula1.Text = VB6.VB6Methods.Format6(glbCdMatricula, "######-#")
						mskContrato1.Text = CStr(glbSqContrato)
						mskcdFilial1.Text = BuscaInformacaoFuncionarioX(1, glbCdMatricula, glbSqContrato, "cdFilial")
						mskcdFilial1.Description = BuscaDescricao(1, "Filial", mskcdFilial1.Text, "cdFilial", "nmFilial")
						mskCdLocal1.Text = BuscaInformacaoFuncionarioX(1, glbCdMatricula, glbSqContrato, "CdLocal")
						mskCdLocal1.Description = ProcuraLocalX(1, mskCdLocal1.Text)
						lbllotacao1.Caption = LeituraLotacao(1, mskCdLocal1.Text)
						' The origin company and all destination identity fields are locked,
						' leaving the origin employee as the next input.
						mskcdEmpresa0.Enabled = False
						txtMatricula0.Enabled = True
						mskContrato0.Enabled = True
						
						mskcdEmpresa1.Enabled = False
						txtMatricula1.Enabled = False
						mskContrato1.Enabled = False
						cmdConsultaMatricula1.Enabled = False
						cmdConsultaMatricula0.Enabled = True
						If CDate(Format(mskdtCompetencia.FormattedText, "yyyy/mm")) = CDate(Format(glbDtRef, "yyyy/mm")) Then
							mskcdFilial1.Enabled = False
							mskCdLocal1.Enabled = False
							
						Else
							mskcdFilial1.Enabled = True
							mskCdLocal1.Enabled = True
						End If
						mskcdFilial0.Enabled = True
						mskCdLocal0.Enabled = True
						supVoltaCampo(txtMatricula0)
						
					End If
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Each wrapper hands a filial control to the shared F2 handler.
	''' </summary>
	Public Sub mskcdFilial0_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
		
		mskCdFilial_KeyDown(mskcdFilial0, keyCode, shift)
	End Sub

    Public Sub mskcdEmpresa0KeyDown(ByRef keyCode As Short, ByRef shift As Short)

        mskCdFilial_KeyDown(mskcdFilial1, keyCode, shift)
    End Sub
	''' <summary>
	''' F2 re-enables a filial field that was disabled and sends focus back to it so it can be
	''' edited; errors go to supTrataErro.
	''' </summary>
	Private Sub mskCdFilial_KeyDown(ByVal mskCdFilial As SUControls.ISUMask, ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			If KeyCode = vbKeyF2 Then
				mskCdFilial.Enabled = True
				supVoltaCampo(mskCdFilial)
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskcdFilial0_Leave()
		
		mskCdFilial_Leave(mskcdFilial0)
		
	End Sub
	
	Public Sub mskcdFilial1_Leave()
		
		mskCdFilial_Leave(mskcdFilial1)
		
	End Sub
	
	''' <summary>
	''' Validates a filial code on either side against the company chosen for that side.
	''' </summary>
	Private Sub mskCdFilial_Leave(ByVal mskCdFilial As SUControls.ISUMask)
		Dim lItemPosicao As Integer
		Try
			' Nothing is checked while the field is still the active control.
			If Me.Form.ActiveControl6 Is mskCdFilial Then Exit Sub
			If mskCdFilial Is mskcdFilial0 Then
				lItemPosicao = 0
			Else
				lItemPosicao = 1
			End If
			mskCdFilial.Description = ""
			If mskCdFilial Is mskcdFilial0 Then
				If cboTpTransferencia.ListIndex = 0 Then
					If Val(mskcdEmpresa0.Text) = 0 Then Exit Sub
				End If
			Else
				If cboTpTransferencia.ListIndex = 0 Then
					If Val(mskcdEmpresa1.Text) = 0 Then Exit Sub
				End If
			End If
			If Not supValidaCampo(mskCdFilial) Then Exit Sub
			' An empty code becomes "0", and zero is accepted without a description or lookup.
			If mskCdFilial.Text = "" Then mskCdFilial.Text = "0"
			mskCdFilial.Description = ""
			If Val(mskCdFilial.Text) = 0 Then Exit Sub
			mskCdFilial.Description = BuscaDescricao(lItemPosicao, "Filial", mskCdFilial.Text, "cdFilial", "nmFilial")
			If mskCdFilial.Description = "" Then
				supSMsgBox("Filial não cadastrada.", vbExclamation)
				supVoltaCampo(mskCdFilial)
				Exit Sub
			End If
			' With ListIndex 0 a found filial is enough; other transfer types also require the two
			' sides to differ and the filial to differ from the previous occurrence.
			If cboTpTransferencia.ListIndex = 0 Then
				Exit Sub
			End If
			
			If mskcdFilial0.Text = mskcdFilial1.Text Then
				supSMsgBox("Filial não pode ser o mesma.", vbExclamation)
				supVoltaCampo(mskCdFilial)
				Exit Sub
			End If
			If ProcuraMemsaFilial(CShort(mskCdFilial.Text)) Then
				supSMsgBox("Esta Filial é a mesma da ocorrência anterior.", vbExclamation)
				supVoltaCampo(mskCdFilial)
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskCdLocal0_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
		
		mskcdLocal_KeyDown(mskCdLocal0, keyCode, shift)
	End Sub

    Public Sub mskCdLocal1_KeyDown(ByRef keyCode As Short, ByRef shift As Short)

        mskcdLocal_KeyDown(mskCdLocal1, keyCode, shift)
    End Sub
	''' <summary>
	''' Same F2 behaviour as the filial handler, applied to a local field.
	''' </summary>
	Private Sub mskcdLocal_KeyDown(ByVal mskCdLocal As SUControls.ISUMask, ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			If KeyCode = vbKeyF2 Then
				
				mskCdLocal.Enabled = True
				supVoltaCampo(mskCdLocal)
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskCdLocal0_Leave()
		mskcdLocal_Leave(mskCdLocal0)
	End Sub
	
	Public Sub mskCdLocal1_Leave()
		mskcdLocal_Leave(mskCdLocal1)
	End Sub
	
	''' <summary>
	''' Works like the filial check, but also fills the side's lotação label, which is set only once
	''' every check has passed.
	''' </summary>
	Private Sub mskcdLocal_Leave(ByVal mskCdLocal As SUControls.ISUMask)
		Dim lItemPosicao As Integer
		Dim lbllotacao As SUControls.ISULabel
		
		Try
			
			If Me.Form.ActiveControl6 Is mskCdLocal Then Exit Sub
			If mskCdLocal Is mskCdLocal0 Then
				lItemPosicao = 0
				lbllotacao = lbllotacao0
			Else
				lItemPosicao = 1
				lbllotacao = lbllotacao1
			End If
			mskCdLocal.Description = ""
			' Clearing the label here keeps a stale lotação from showing after any early exit.
			lbllotacao.Caption = ""
			If cboTpTransferencia.ListIndex = 0 Then
				If mskCdLocal Is mskcdEmpresa0 Then
					If Val(mskcdEmpresa0.Text) = 0 Then Exit Sub
				ElseIf mskCdLocal Is mskcdEmpresa1 Then 
					If Val(mskcdEmpresa1.Text) = 0 Then Exit Sub
				End If
			End If
			If Not supValidaCampo(mskCdLocal) Then Exit Sub
			If mskCdLocal.Text = "" Then mskCdLocal.Text = "0"
			mskCdLocal.Description = ""
			lbllotacao.Caption = ""
			If Val(mskCdLocal.Text) = 0 Then Exit Sub
			mskCdLocal.Description = ProcuraLocalX(lItemPosicao, mskCdLocal.Text)
			If mskCdLocal.Description = "" Then
				supSMsgBox("Local não cadastrado.", vbExclamation)
				supVoltaCampo(mskCdLocal)
				Exit Sub
			End If
			' With ListIndex 0 the lotação is shown as soon as the local exists, skipping the
			' cross-side checks.
			If cboTpTransferencia.ListIndex = 0 Then
				lbllotacao.Caption = LeituraLotacao(lItemPosicao, mskCdLocal.Text)
				Exit Sub
			End If
			
			If mskCdLocal0.Text = mskCdLocal1.Text Then
				supSMsgBox("Local não pode ser o mesmo.", vbExclamation)
				supVoltaCampo(mskCdLocal)
				Exit Sub
			End If
			
			' ProcuraMemsoLocal compares with the previous occurrence; on a match, focus returns
			' and the label stays empty.
			If ProcuraMemsoLocal(CShort(mskCdLocal.Text)) Then
				supSMsgBox("Este Local é o mesmo da ocorrência anterior.", vbExclamation)
				supVoltaCampo(mskCdLocal)
				Exit Sub
			End If
			lbllotacao.Caption = LeituraLotacao(lItemPosicao, mskCdLocal.Text)
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Admission applies to the destination, so with ListIndex 0 it waits for mskcdEmpresa1; a
	''' blank or non-numeric value is rewritten to "0", meaning no type and no lookup.
	''' </summary>
	Public Sub MskCdTipoAdmissao_Leave()
		Try
			MskCdTipoAdmissao.Description = ""
			If cboTpTransferencia.ListIndex = 0 Then
				If Val(mskcdEmpresa1.Text) = 0 Then Exit Sub
			End If
			If Not supValidaCampo(MskCdTipoAdmissao) Then Exit Sub
			If Val(MskCdTipoAdmissao.Text) = 0 Then MskCdTipoAdmissao.Text = "0"
			If MskCdTipoAdmissao.Text <> "0" Then
				MskCdTipoAdmissao.Description = LeituraMotivoAdmissao(MskCdTipoAdmissao.Text)
				If MskCdTipoAdmissao.Description = "" Then
					supSMsgBox("Tipo de admissão não cadastrado.", vbExclamation)
					supVoltaCampo(MskCdTipoAdmissao)
				End If
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Termination applies to the origin side, so with ListIndex 0 it waits for mskcdEmpresa0; "0"
	''' again means no type.
	''' </summary>
	Public Sub mskcdTipoDesligamento_Leave()
		
		Try
			
			MskCdTipoDesligamento.Description = ""
			If cboTpTransferencia.ListIndex = 0 Then
				If Val(mskcdEmpresa0.Text) = 0 Then Exit Sub
			End If
			If Not supValidaCampo(MskCdTipoDesligamento) Then Exit Sub
			If Val(MskCdTipoDesligamento.Text) = 0 Then MskCdTipoDesligamento.Text = "0"
			If MskCdTipoDesligamento.Text <> "0" Then
				
				MskCdTipoDesligamento.Description = LeituraTipoDesligamento(MskCdTipoDesligamento.Text)
				If MskCdTipoDesligamento.Description = "" Then
					supSMsgBox("Tipo de Desligamento não cadastrado.", vbExclamation)
					supVoltaCampo(MskCdTipoDesligamento)
				End If
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Once a matricula is entered, a blank or "0" contract defaults to "1"; with no matricula the
	''' field is left alone.
	''' </summary>
	Public Sub mskContrato0_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
		
		Try
			
			If txtMatricula0.Text = "" Then Exit Sub
			If mskContrato0.Text = "" Then mskContrato0.Text = "1"
			If mskContrato0.Text = "0" Then mskContrato0.Text = "1"
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskContrato1_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			If txtMatricula1.Text = "" Then Exit Sub
			If mskContrato1.Text = "" Then mskContrato1.Text = "1"
			If mskContrato1.Text = "0" Then mskContrato1.Text = "1"
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' 113 is the same F2 key code tested as vbKeyF2 above; it moves focus to the matricula lookup
	''' button for the same side.
	''' </summary>
	Public Sub mskContrato0_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
		Try
			If keyCode = 113 Then supVoltaCampo(cmdConsultaMatricula0)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskContrato1_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
		Try
			If keyCode = 113 Then supVoltaCampo(cmdConsultaMatricula1)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Both wrappers pass their own contract field to the shared mskContrato_Leave.
	''' </summary>
	Public Sub mskContrato0_Leave()
		
		mskContrato_Leave(mskContrato0)
	End Sub
	
	Public Sub mskContrato1_Leave()
		
		mskContrato_Leave(mskContrato1)
	End Sub
End Class
