' Handles the button-bar and spinner events of the payments-by-date report form: it resets the
' filters to defaults, routes the "Configura" event, and steps the destination code with a
' matching caption. The reset fills every filter with its "all" value and uses the global movement
' date for both dates. Both spinner handlers share one caption rule, in which code 0 depends on
' glbPortaria42.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports VBLibrary
Partial Public Class frmRelacaoPagamentoPorData
	Inherits SUControls.SUForm

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		
		locDia = 0
		locMes = 0
		
		optMovimentacoes(0).Value = True
		optQuebra(0).Value = True
		
		mskdtInicial.Text = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
		' The rest of the reset runs only when both dates pass supValidaData, which also fills
		' locdtInicial and locdtFinal. If either date fails, the other filters keep their old
		' values and Imprime is not enabled here.
		If supValidaData(mskdtInicial, locdtInicial) Then
			mskdtFinal.Text = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "dd/mm/yyyy", 0, 0)
			If supValidaData(mskdtFinal, locdtFinal) Then
				
				mskcdOrgao.Text = "99"
				' The "all" code matches the mask width. A width of 2 gives 99, and any other unit
				' width gives 999. For the department, 2 gives 99, 3 gives 999 and anything else
				' gives 9999.
				mskcdUnidade.Text = CStr(If(glbTamMascaraUnidade = 2, 99, 999))
				mskcdDepartamento.Text = CStr(If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)))
				mskcdOrgao.Description = "99 - Todos"
				mskcdUnidade.Description = If(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
				mskcdDepartamento.Description = If(glbTamMascaraDepartamento = 2, "99 - Todas", If(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
				
				chkOrdinario.Value = VBRUN.CheckBoxConstants.vbChecked
				chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked
				chkEstimativa.Value = VBRUN.CheckBoxConstants.vbChecked
				locTipoEmpenho = ""
				
				' 9999 means no single permitted unit, so the unit the user was created under is
				' shown instead. Either code is zero-padded to four digits, so 12 becomes "0012".
				If glbPermissaoUG = 9999 Then
					mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
					mskcdUG.Description = glbdsUGCriacao
				Else
					mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
					mskcdUG.Description = glbdsPermissaoUG
				End If
				
				' The group lookup is keyed by the unit code just written into mskcdUG, so it must
				' come after that assignment.
				clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
				clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
				
				mskcdDestino.Text = "99"
				lbldsDestino.Caption = "99 - Todos"
				mskcdProjAtividade.Enabled = True
				mskcdProjAtividade.Text = "9999"
				mskcdProjAtividade.Description = "9999 - Todos"
				mskcdFonteRecurso.Text = glfTodasFonteRecurso
				mskcdFonteRecurso.Description = glfTodasFonteRecurso & " - Todas"
				
				If glbidUtilizaAplicacao <> Nothing Then
					subAtribuiTodosParaCdAplicacao(mskcdAplicacao, lblDescricao, False, 0)
					mskcdAplicacao.Description = lblDescricao.Caption
				End If
				
				mskcdFuncao.Text = "99"
				
				mskcdFuncao.Description = "99-Todas"
				
				mskcdSubfuncao.Text = "999"
				mskcdSubfuncao.Description = "999-Todas"
				mskcdAplicacao.Enabled = False
				
				mskcdBanco.Text = "99999"
				mskcdBanco.Description = "Todas"
				mskCdCatEconomica.Text = glfTodasNaturezaDespesa
				mskCdCatEconomica.Description = glfTodasNaturezaDespesa & " - Todas"
				
				loccdRelatorio = 58
				locdsTitulo1 = "Relação de Pagamentos por Data"
				
				' Every employment category starts out selected.
				For locContador = 0 To lstCategoriaEmpenho.ListCount - 1
					lstCategoriaEmpenho.Selected(locContador) = True
				Next 
				
				sbbButtonBar.ButtonEnabled("Imprime") = True
				mskcdUnidade.Enabled = True
				
				supVoltaCampo(mskcdUG)
				
			End If
		End If
		
	End Sub
	''' <summary>
	''' Only "Configura" is acted on, and other event names are ignored. Any exception is shown as a
	''' translated critical message, not raised further.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try
			Select Case parEvento
				Case "Configura"
					cmdConfigura_Click()
			End Select
		Catch excErro As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical Or vbOKOnly)
		End Try
		
	End Sub
	''' <summary>
	''' Any value above 9, such as 99, jumps to 9. Below that it steps down by one. The floor is 0
	''' when glbPortaria42 is 2 and 1 otherwise, so 9 → 8 → … → 1 stops there unless that setting
	''' allows 0.
	''' </summary>
	Private Sub SpncdDestino_DownClick() Handles SpncdDestino.DownClick
		
		If mskcdDestino.Enabled = True Then
			If Val(mskcdDestino.Text) > 9 Then
				mskcdDestino.Text = "9"
				supVoltaCampo(mskcdDestino)
			ElseIf Val(mskcdDestino.Text) = 9 Then
				mskcdDestino.Text = CStr(Val(mskcdDestino.Text) - 1)
				supVoltaCampo(mskcdDestino)
			Else
				If glbPortaria42 = 2 Then
					If Val(mskcdDestino.Text) > 0 Then
						mskcdDestino.Text = CStr(Val(mskcdDestino.Text) - 1)
						supVoltaCampo(mskcdDestino)
					End If
				Else
					If Val(mskcdDestino.Text) > 1 Then
						mskcdDestino.Text = CStr(Val(mskcdDestino.Text) - 1)
						supVoltaCampo(mskcdDestino)
					End If
				End If
			End If

			' Code 0 is special operations only under glbPortaria42 = 2, and otherwise it falls to
			' Atividade. Odd codes are Projeto, 99 is all, and even codes are Atividade.
			If glbPortaria42 = 2 And Val(mskcdDestino.Text) = 0 Then
				lbldsDestino.Caption = "Operações Especiais"

			ElseIf mskcdDestino.Text = "1" Or mskcdDestino.Text = "3" Or mskcdDestino.Text = "5" Or mskcdDestino.Text = "7" Or mskcdDestino.Text = "9" Then

				lbldsDestino.Caption = "Projeto"

			ElseIf mskcdDestino.Text = "99" Then

				lbldsDestino.Caption = "99 - Todos"

			Else

				lbldsDestino.Caption = "Atividade"

			End If
		End If
		
	End Sub
	''' <summary>
	''' Values below 9 step up by one, and 9 or more jumps to 99. So 8 → 9 → 99, and 99 stays at 99.
	''' </summary>
	Private Sub SpncdDestino_UpClick() Handles SpncdDestino.UpClick
		
		If mskcdDestino.Enabled = True Then
			If Val(mskcdDestino.Text) >= 9 Then
				mskcdDestino.Text = "99"
				supVoltaCampo(mskcdDestino)
			ElseIf Val(mskcdDestino.Text) < 9 Then 
				mskcdDestino.Text = CStr(Val(mskcdDestino.Text) + 1)
				supVoltaCampo(mskcdDestino)
			End If
			
			' This must stay identical to the caption rule in SpncdDestino_DownClick.
			If glbPortaria42 = 2 And Val(mskcdDestino.Text) = 0 Then
				lbldsDestino.Caption = "Operações Especiais"
			ElseIf mskcdDestino.Text = "1" Or mskcdDestino.Text = "3" Or mskcdDestino.Text = "5" Or mskcdDestino.Text = "7" Or mskcdDestino.Text = "9" Then 
				lbldsDestino.Caption = "Projeto"
			ElseIf mskcdDestino.Text = "99" Then 
				lbldsDestino.Caption = "99 - Todos"
			Else
				lbldsDestino.Caption = "Atividade"
			End If
		End If
		
	End Sub
End Class
