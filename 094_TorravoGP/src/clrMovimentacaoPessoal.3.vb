' Handles the control events of a personnel-movement selection screen: each movement-type check
' box shows its own options frame and hides the others, option buttons enable or disable the
' dependent check boxes, and a date mask gates the period combo. Focus events on the check boxes
' go through EntradaCampo and SaidaCampo with the form's active control, while the remaining Leave
' handlers call supValidaCampo on their own named control. The CID grid's row count is kept equal
' to the upper bound of the shared locCID array. Each handler catches its own exceptions and
' reports them through modRotinas.supTrataErro, except the button-bar dispatcher, which shows a
' translated message box.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class clrMovimentacaoPessoal
	Inherits SUControlador
	
'*************************************************************************************
'* PROGRAMA      : FRMMOVIMENTACAOPESSOAL.FRM
'*************************************************************************************

	Public WithEvents lstEntidades As ISUListBox
	Public WithEvents lstMotivoCedencia As ISUListBox
	Public WithEvents lblMensagem As ISULabel
	Public WithEvents fraAdmitidos As ISUFrame
	Public WithEvents fraDemitidos As ISUFrame
	Public WithEvents fraCedencia As ISUFrame
	Public WithEvents fraVerbas As ISUFrame
	Public WithEvents fraAltSalarial As ISUFrame
	Public WithEvents fraCedenciaRecebido As ISUFrame
	Public WithEvents fraAfastamento As ISUFrame
	Public WithEvents fraFaltas As ISUFrame
	Public WithEvents optDtAfastamento As ISUOptionButton
	Public WithEvents fraFaixaTempo As ISUFrame
	Public WithEvents chkImprimeAfastamentoCID As ISUCheckBox
	''' <summary>
	''' Its Rows value is always set from the upper bound of locCID in
	''' chkImprimeAfastamentoCID_Click, and it is enabled only while chkImprimeAfastamentoCID is
	''' checked.
	''' </summary>
	Public WithEvents trgCID As ISUGrid
	Public WithEvents chkAfastInicio As ISUCheckBox
	Public WithEvents fraPagto As ISUFrame
	Public WithEvents lblMotivoCedencia As ISULabel
	Public WithEvents lblEntidade As ISULabel
	Public WithEvents chkFechadoSemPort As ISUCheckBox
	Public WithEvents chkImprimePeriodos As ISUCheckBox
	Public WithEvents chkLiberadoPgto As ISUCheckBox
	Public WithEvents chkMvtoFixo As ISUCheckBox
	Public WithEvents chkMvtoFxaTempo As ISUCheckBox
	Public WithEvents chkMvtoVariavel As ISUCheckBox
	Public WithEvents chkPerdido As ISUCheckBox
	Public WithEvents chkSalario As ISUCheckBox
	''' <summary>
	''' Any change to its text re-evaluates whether cboPeriodosFaixa is enabled.
	''' </summary>
	Public WithEvents mskdtAtePagtoLiberado As ISUMask
	Public WithEvents cboPeriodosFaixa As ISUComboBox
	Public WithEvents optClassificaCodigo As ISUOptionButton
	Public WithEvents optClassificaData As ISUOptionButton
	Public WithEvents chkClassificaOcorrencia As ISUCheckBox
	Public WithEvents optDtLancamento As ISUOptionButton
	Public WithEvents chkSemRetorno As ISUCheckBox

	''' <summary>
	''' The control is taken from the form's ActiveControl6 rather than named, so this identical
	''' body serves every check box wired to it.
	''' </summary>
	Public Sub chkFaltas_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			' The exception is reported and then swallowed, so a failing focus handler does not
			' stop the focus change.
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkFaltas_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkFechadoSemPort_Leave()
		Try
			' Leave handlers of this kind validate the named control itself instead of using the
			' active control.
			modSULIB.supValidaCampo(chkFechadoSemPort)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Hides only the frames listed; fraVerbas, fraAltSalarial and fraCedenciaRecebido keep
	''' whatever visibility they had.
	''' </summary>
	Public Sub chkFerias_Click()
		Try
			fraAdmitidos.Visible = False
			fraDemitidos.Visible = False
			fraCedencia.Visible = False
			fraAfastamento.Visible = False
			fraFaltas.Visible = False
			fraFaixaTempo.Visible = False
			lblMensagem.Visible = False
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkFerias_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkFerias_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkImprimeAfastamentoCID_Click()
		Try
			' A Value of 1 is the checked state.
			If chkImprimeAfastamentoCID.Value = 1 Then
				trgCID.Enabled = True
				' Grows locCID by one element: with an upper bound of 3, Preserve keeps the
				' entries and the bound becomes 4; with a bound of 0, the plain ReDim gives a
				' bound of 1 and discards the content.
				If VB6ArrayMethods.UBound6(locCID, 1) > 0 Then
					ReDim Preserve locCID(VB6ArrayMethods.UBound6(locCID, 1) + 1)
				Else
					ReDim locCID(VB6ArrayMethods.UBound6(locCID, 1) + 1)
				End If
			Else
				' Unchecking resets locCID to a single element, so the grid below gets 0 rows.
				ReDim locCID(0)
				trgCID.Enabled = False
			End If
			' The row count equals the upper bound, so after a reset followed by a check the grid
			' has exactly 1 row.
			trgCID.Rows = VB6ArrayMethods.UBound6(locCID, 1)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkImprimePeriodos_Leave()
		Try
			modSULIB.supValidaCampo(chkImprimePeriodos)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkLiberadoPgto_Leave()
		Try
			modSULIB.supValidaCampo(chkLiberadoPgto)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMovFInicio_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMovFInicio_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Shows fraVerbas only while this box is checked and hides every other frame, list and label,
	''' so a single options area is visible at a time.
	''' </summary>
	Public Sub chkMvtoFixo_Click()
		Try
			fraAdmitidos.Visible = False
			fraDemitidos.Visible = False
			fraCedencia.Visible = False
			If chkMvtoFixo.Value = 1 Then
				fraVerbas.Visible = True
			Else
				fraVerbas.Visible = False
			End If
			fraAltSalarial.Visible = False
			fraCedenciaRecebido.Visible = False
			lstEntidades.Visible = False
			lstMotivoCedencia.Visible = False
			fraPagto.Visible = False
			lblMotivoCedencia.Visible = False
			lblEntidade.Visible = False
			fraAfastamento.Visible = False
			fraFaltas.Visible = False
			fraFaixaTempo.Visible = False
			lblMensagem.Visible = False
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMvtoFixo_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMvtoFixo_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Entering this box also clears the hint message that chkMvtoFxaTempo_Click may have shown.
	''' </summary>
	Public Sub chkMvtoFuncao_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
			lblMensagem.Visible = False
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMvtoFuncao_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Unlike the other movement boxes, this one leaves lstEntidades, lstMotivoCedencia, fraPagto
	''' and their labels unchanged.
	''' </summary>
	Public Sub chkMvtoFxaTempo_Click()
		Try
			fraAdmitidos.Visible = False
			fraDemitidos.Visible = False
			fraCedencia.Visible = False
			fraVerbas.Visible = False
			If chkMvtoFxaTempo.Value = 1 Then
				fraFaixaTempo.Visible = True
			Else
				fraFaixaTempo.Visible = False
			End If
			fraAltSalarial.Visible = False
			fraCedenciaRecebido.Visible = False
			fraAfastamento.Visible = False
			fraFaltas.Visible = False
			' Period printing is forced on whether the box was just checked or unchecked.
			chkImprimePeriodos.Value = 1
			' The double-click hint is shown on every click, including when the box is being
			' unchecked.
			lblMensagem.Visible = True
			lblMensagem.Caption = "Para Selecionar todos da lista de um Duplo Click"
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMvtoFxaTempo_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMvtoFxaTempo_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Shares fraVerbas with chkMvtoFixo, so the frame's visibility follows whichever of the two
	''' boxes was clicked last.
	''' </summary>
	Public Sub chkMvtoVariavel_Click()
		Try
			fraAdmitidos.Visible = False
			fraDemitidos.Visible = False
			fraCedencia.Visible = False
			If chkMvtoVariavel.Value = 1 Then
				fraVerbas.Visible = True
			Else
				fraVerbas.Visible = False
			End If
			fraAltSalarial.Visible = False
			fraCedenciaRecebido.Visible = False
			lstEntidades.Visible = False
			lstMotivoCedencia.Visible = False
			fraPagto.Visible = False
			lblMotivoCedencia.Visible = False
			lblEntidade.Visible = False
			fraAfastamento.Visible = False
			fraFaltas.Visible = False
			fraFaixaTempo.Visible = False
			lblMensagem.Visible = False
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMvtoVariavel_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkMvtoVariavel_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkPerdido_Leave()
		Try
			modSULIB.supValidaCampo(chkPerdido)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Shows fraAltSalarial only while checked; the entity and cedencia lists are not touched here.
	''' </summary>
	Public Sub chkSalario_Click()
		Try
			fraAdmitidos.Visible = False
			fraDemitidos.Visible = False
			fraCedencia.Visible = False
			fraVerbas.Visible = False
			If chkSalario.Value = 1 Then
				fraAltSalarial.Visible = True
			Else
				fraAltSalarial.Visible = False
			End If
			fraCedenciaRecebido.Visible = False
			fraAfastamento.Visible = False
			fraFaltas.Visible = False
			fraFaixaTempo.Visible = False
			lblMensagem.Visible = False
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkSalario_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkSalario_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Hides the same set of frames as chkFerias_Click and chkVinculo_Click.
	''' </summary>
	Public Sub chkTransferencia_Click()
		Try
			fraAdmitidos.Visible = False
			fraDemitidos.Visible = False
			fraCedencia.Visible = False
			fraVerbas.Visible = False
			fraAfastamento.Visible = False
			fraFaltas.Visible = False
			fraFaixaTempo.Visible = False
			lblMensagem.Visible = False
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkTransferencia_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkTransferencia_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkVinculo_Click()
		Try
			fraAdmitidos.Visible = False
			fraDemitidos.Visible = False
			fraCedencia.Visible = False
			fraAfastamento.Visible = False
			fraFaltas.Visible = False
			fraFaixaTempo.Visible = False
			lblMensagem.Visible = False
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkVinculo_Enter()
		Try
			EntradaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub chkVinculo_Leave()
		Try
			SaidaCampo(MyBase.Form.ActiveControl6)
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Only raises the shared modSUPRINT.glbRelatorioCancelado flag; nothing in this handler stops
	''' a running process itself.
	''' </summary>
	Public Sub cmdCancelaProcesso_Click()
		Try
			modSUPRINT.glbRelatorioCancelado = True
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub mskdtAtePagtoLiberado_Change()
		Try
			' The combo stays usable when the field is empty or holds a nonzero numeric prefix:
			' text "15" gives Val 15 and enables it, text "0" gives 0 and disables it.
			If Val(mskdtAtePagtoLiberado.Text) <> 0 Or mskdtAtePagtoLiberado.Text = "" Then
				cboPeriodosFaixa.Enabled = True
			Else
				cboPeriodosFaixa.Enabled = False
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub optClassificaCodigo_Leave()
		Try
			' The Or of the two option values enables the occurrence-ordering box whenever either
			' ordering option is selected when focus leaves.
			If optClassificaData.Value Or optClassificaCodigo.Value Then
				chkClassificaOcorrencia.Enabled = True
			Else
				chkClassificaOcorrencia.Enabled = False
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Selecting date ordering enables the occurrence box at once, without waiting for Leave.
	''' </summary>
	Public Sub optClassificaData_Click()
		Try
			chkClassificaOcorrencia.Enabled = True
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub optClassificaData_Leave()
		Try
			' Same rule as optClassificaCodigo_Leave, so leaving either option button gives the
			' same result.
			If optClassificaData.Value Or optClassificaCodigo.Value Then
				chkClassificaOcorrencia.Enabled = True
			Else
				chkClassificaOcorrencia.Enabled = False
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub optDtAfastamento_Click()
		Try
			' No Else branch: this handler only enables the two boxes, and disabling them is left
			' to optDtLancamento_Click.
			If optDtAfastamento.Value And Not optDtLancamento.Value Then
				chkSemRetorno.Enabled = True
				chkAfastInicio.Enabled = True
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub optDtLancamento_Click()
		Try
			' Mirror of optDtAfastamento_Click; together the two handlers keep chkSemRetorno and
			' chkAfastInicio enabled only while the afastamento date is the chosen option.
			If optDtLancamento.Value And Not optDtAfastamento.Value Then
				chkSemRetorno.Enabled = False
				chkAfastInicio.Enabled = False
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			' Only the "Seleciona" event is handled; any other event name is silently ignored.
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
			End Select
		Catch ex As Exception
			' Errors here are shown directly as a critical message box with the translated error
			' text, rather than going through supTrataErro as in the other handlers.
			modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
		End Try
	End Sub

End Class
