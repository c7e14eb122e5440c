' Runs the screen that prints Annex 2, the expense demonstration report. It checks the management
' unit code, the report option and the month range, and keeps a period caption in step with the
' month fields. Limpa resets the form-level loc* fields and sets report 113. Imprime then
' overwrites those fields from that report's ConfiguracaoRelatorio row and calls ImprimeDespesa.
' The month spinners keep the initial month no later than the final month and refresh the caption
' after each click.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Data.Odbc
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao

Partial Public Class frmDemonstDespesaAnexo2
	Inherits SUControls.SUForm

	''' <summary>
	''' Opens the management unit lookup for the masked field, offering every group type.
	''' </summary>
	Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
		clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
	End Sub
	
	Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
		' The rest of this handler runs only when the entered unit code passes validation.
		' Otherwise the form layout is left as it was.
		If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
			
			' A permission of 9999 means the user is not tied to one unit. Any other permission
			' must equal the typed code, so permission 12 with "0013" typed is rejected and focus
			' returns to the field.
			If (glbPermissaoUG <> 9999) AndAlso (Val(mskcdUG.Text) <> glbPermissaoUG) Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation + vbOKOnly)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
			
			' Codes of 9000 and above make the form taller and show the listing frame and the
			' intra checkbox, checked. For lower codes the box is unchecked before it is hidden,
			' so a hidden checked value is not kept.
			If Val(mskcdUG.Text) >= 9000 Then
				Me.Height = 5475
				fraListar.Visible = True
                chkIntra.Visible = True
                chkIntra.Value = CheckBoxConstants.vbChecked
			Else
                chkIntra.Value = CheckBoxConstants.vbUnchecked
                chkIntra.Visible = False
				fraListar.Visible = False
				Me.Height = 4710
			End If
			' Re-centres the form because its height may have just changed.
			supCentralizaForm(Me)
		End If
	End Sub
	
	Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave
		If supValidaCampo(mskDtMesFinal) Then
			' The final month is checked only when both month fields are filled. The caption is
			' rebuilt only after a valid final month.
			If supCampoPreenchido(mskDtMesInicial) Then
				If supCampoPreenchido(mskDtMesFinal) Then
					' Val reads the leading number, so "13" or "0" fails the 1 to 12 range check.
					If (Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12) Then
                        supSMsgBox("M1604 - Mês Final Inválido!", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtMesFinal)
                        Exit Sub
                    End If
                    PeriodoPorExtenso()
                End If
            End If
        End If
	End Sub
	
	Private Sub mskdtMesInicial_Leave() Handles mskDtMesInicial.Leave
		' Only the range is checked here. The caption is refreshed later, when the final month
		' loses focus or a spinner is clicked.
		If supValidaCampo(mskDtMesInicial) Then
			If supCampoPreenchido(mskDtMesInicial) Then
				If (Val(mskDtMesInicial.Text) < 1 Or Val(mskDtMesInicial.Text) > 12) Then
                    supSMsgBox("M1629 - Mês Inicial Inválido!", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtMesInicial)
                    Exit Sub
                End If
            End If
        End If
    End Sub
    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        If supValidaCampo(mskNrPaginaInicial) Then
            ' The result of the filled check is not used.
            supCampoPreenchido(mskNrPaginaInicial)
        End If
    End Sub
    Private Sub optOpcaoRelatorio_Click(ByRef Index As Short)
		' Index is not read; the state of the option array decides. Option 0 hides the period
		' frame, and any other option shows it and enables the initial month.
		If Not optOpcaoRelatorio(0).Value Then
			
			fraPeriodo.Visible = True
			mskDtMesInicial.Enabled = True
			SpndtMesInicial.Enabled = True
			
			' An empty caption means no period has been set since Limpa. The period then defaults
			' to January through the month of the movement date.
			If lblDsMesExtenso.Caption = "" Then
				mskDtMesInicial.Text = "1"
				mskDtMesFinal.Text = Month(glbDtMovimento)
				PeriodoPorExtenso()
			End If
			
			' Option 1 locks the initial month, so the user picks only the final month.
			If optOpcaoRelatorio(1).Value Then
				mskDtMesInicial.Enabled = False
				SpndtMesInicial.Enabled = False
			End If
		End If
		If optOpcaoRelatorio(0).Value Then
			fraPeriodo.Visible = False
		End If
	End Sub
	
	Private Sub optOpcaoRelatorio_Leave(ByRef Index As Short)
		' Same as the Click handler, except that the initial month is not re-enabled here.
		If Not optOpcaoRelatorio(0).Value Then
			
			fraPeriodo.Visible = True
			If lblDsMesExtenso.Caption = "" Then
				mskDtMesInicial.Text = "1"
				mskDtMesFinal.Text = Month(glbDtMovimento)
				PeriodoPorExtenso()
			End If
			
			If optOpcaoRelatorio(1).Value Then
				mskDtMesInicial.Enabled = False
				SpndtMesInicial.Enabled = False
			End If
		End If
		If optOpcaoRelatorio(0).Value Then
			fraPeriodo.Visible = False
		End If
	End Sub
	''' <summary>
	''' Builds the period caption. Option 0 always gives the full year. Equal months are tested
	''' first, so 1 to 1 shows that month's name and not a quarter. Pairs 1-3, 4-6, 7-9 and 10-12
	''' name a quarter, and 2 to 5 gives "Meses 2-5".
	''' </summary>
	Private Sub PeriodoPorExtenso()
		
		locExercicio = "Exercício de " & Year(glbDtMovimento)
		
		If Not optOpcaoRelatorio(0).Value Then
			If Val(mskDtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
				locExercicio = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
				
			ElseIf Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then 
				locExercicio = "Exercício de " & Year(glbDtMovimento)
				
			ElseIf Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then 
				locExercicio = "1º Trimestre de " & Year(glbDtMovimento)
				
			ElseIf Val(mskDtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then 
				locExercicio = "2º Trimestre de " & Year(glbDtMovimento)
				
			ElseIf Val(mskDtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then 
				locExercicio = "3º Trimestre de " & Year(glbDtMovimento)
				
			ElseIf Val(mskDtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then 
				locExercicio = "4º Trimestre de " & Year(glbDtMovimento)
				
			Else
				' Uses the raw field text, so "02" and "5" produce "Meses 02-5".
				locExercicio = "Meses " & mskDtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
			End If
		End If
		lblDsMesExtenso.Caption = locExercicio
	End Sub
	
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        VB6Methods.DoEvents6()
		' For options 1 to 4 with both months filled, the ranges are re-checked and the monthly
		' closing check is asked about the final month. If either month is empty, these checks are
		' skipped.
		If optOpcaoRelatorio(1).Value Or optOpcaoRelatorio(2).Value Or optOpcaoRelatorio(3).Value Or optOpcaoRelatorio(4).Value Then
			If supCampoPreenchido(mskDtMesInicial) Then
				If supCampoPreenchido(mskDtMesFinal) Then
					If (Val(mskDtMesInicial.Text) < 1 Or Val(mskDtMesInicial.Text) > 12) Then
                        supSMsgBox("M1629 - Mês Inicial Inválido!", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtMesInicial)
                        Exit Sub
                    End If
                    If (Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12) Then
                        supSMsgBox("M1627 - Mês Final Inválido!", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskDtMesFinal)
                        Exit Sub
                    End If
                    Dim locCdUG As Short = CShort(Val(mskcdUG.Text))
                    Dim locCdMes As Short = CShort(Val(mskDtMesFinal.Text))
                    Dim locIsLDO As Boolean = False
                    Dim locMsgErro As String = ""
                    ' A False result stops printing, and this handler shows no message of its own.
                    If Not fugEncerramentoMensalPodeEmitirRelatorio(locCdUG, locCdMes, locIsLDO, locMsgErro, False, False) Then
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' An empty unit falls back to the creation unit before printing.
        If mskcdUG.Text = "" Then mskcdUG.Text = glbCdUgCriacao
		' Rebuilt here so the caption matches the final field values.
		PeriodoPorExtenso()
		
		'   Define o conteúdo de glbFuncao e glbServico
		
		glbFuncao = Me.Caption
		
        If optOpcaoRelatorio(0).Value Then
            glbServico = "Relatório: Opção Orçamento"
        ElseIf optOpcaoRelatorio(1).Value Then
            glbServico = "Relatório: Opção Orçamento Atualizado"
        Else
            ' Months 3 and 3 give "Relatório: mês 3 ". Months 1 and 6 give "Relatório: mês 1 a 6".
            glbServico = "Relatório: mês " & mskDtMesInicial.Text & If(mskDtMesFinal.Text <> mskDtMesInicial.Text, " a " & mskDtMesFinal.Text, " ")
        End If
		
		' The report is printed only after the consultation log entry has been written.
		If Not (funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G")) Then
			Exit Sub
		End If
		
		glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
		glbSQL = glbSQL & "WHERE cdRelatorio = " & loccdRelatorio
		
        ' SISTEMA_ENTRADA selects which database connection is used to read the configuration.
        If SISTEMA_ENTRADA = "IAcetil" Then
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Forward, glbPlataforma, snpConfiguracaoRelatorio) Then
                Exit Sub
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Forward, glbPlataforma, snpConfiguracaoRelatorio) Then
                Exit Sub
            End If
		End If
		
		' When no configuration row exists, the defaults set in Limpa stay in force.
		If Not snpConfiguracaoRelatorio.EOF Then

			locnrSaltoLinhas = CShort(snpConfiguracaoRelatorio("nrLinhasSalto").Value)
			locdsComentario1 = CStr(snpConfiguracaoRelatorio("dsComentario1").Value)
			locdsComentario2 = CStr(snpConfiguracaoRelatorio("dsComentario2").Value)
			locdsComentario3 = CStr(snpConfiguracaoRelatorio("dsComentario3").Value)
            ' An idRodape of 1 turns the footer on. Any other value turns it off.
            locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
			locnrMargemSuperior = CShort(snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value)
			locnrMargemEsquerda = CShort(snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value)
		End If
		
		snpConfiguracaoRelatorio.Close()
		
		' The Print button stays disabled until Limpa re-enables it.
		sbbButtonBar.ButtonEnabled("Imprime") = False
		
		ImprimeDespesa()
		
		supLimpaForm(Me)
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		' An unrestricted user defaults to the creation unit, and others to their permitted unit.
		' Both are shown as four digits, so 12 becomes "0012".
		If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If
		
		'   Carrega as propriedades do objeto da tabela.
		clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
		' Loads the group record for the unit code just placed in the field.
		clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
		
		fraPeriodo.Visible = False
		mskDtMesInicial.Text = ""
		mskDtMesFinal.Text = ""
		lblDsMesExtenso.Caption = ""
		locExercicio = ""
		
		' Report number used by Imprime to look up its ConfiguracaoRelatorio row.
		loccdRelatorio = 113
		
		locdsTitulo1 = "Anexo 2 - Demonstração da Despesa"
		
		locdsTitulo2 = ""
		locnrSaltoLinhas = 0
		locdsComentario1 = ""
		locdsComentario2 = ""
		locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
		locnrMargemEsquerda = 0
		mskNrPaginaInicial.Text = "1"
		
		Me.Height = 4710
		supCentralizaForm(Me)
		fraListar.Visible = False

        chkIntra.Value = CheckBoxConstants.vbUnchecked
		
		sbbButtonBar.ButtonEnabled("Imprime") = True
		
		' Selecting option 0 starts the form with the period frame hidden.
		optOpcaoRelatorio(0).Value = True
		
		supVoltaCampo(optOpcaoRelatorio(0))
	End Sub
	
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Only the "Configura" event is handled. Any exception is shown as a translated error
            ' message.
            Select Case parEvento

                Case "Configura"
                    Call cmdConfigura_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick
        ' A value above 12 is clamped to 12, and a value above 1 is decremented. The initial month
        ' is pulled down to match, so 5 and 5 become 4 and 4. At 1 nothing changes.
        If Val(mskDtMesFinal.Text) > 12 Then
            mskDtMesFinal.Text = "12"
        ElseIf Val(mskDtMesFinal.Text) > 1 Then 
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
				If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then 
                    mskDtMesInicial.Text = mskDtMesFinal.Text
                End If
			End If
        PeriodoPorExtenso()
	End Sub
	
	Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick
        ' Stops at 12. After the increment, the initial month is adjusted only if it was already
        ' later than the final month.
        If Val(mskDtMesFinal.Text) < 12 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
            If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                mskDtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub
	
	Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick
		' A value above 12 is clamped to 12, and a value above 1 is decremented. The final month
		' is adjusted only if the initial month somehow exceeds it.
		If Val(mskDtMesInicial.Text) > 12 Then
            mskDtMesInicial.Text = "12"
        ElseIf Val(mskDtMesInicial.Text) > 1 Then
            mskDtMesInicial.Text = Val(mskDtMesInicial.Text) - 1
            If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskDtMesInicial.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub
    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick
        ' Increments up to 12 and pushes the final month along when needed, so 6 and 6 become 7
        ' and 7.
        If Val(mskDtMesInicial.Text) < 12 Then
            mskDtMesInicial.Text = Val(mskDtMesInicial.Text) + 1
            If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                mskDtMesFinal.Text = mskDtMesInicial.Text
            End If
        End If
        PeriodoPorExtenso()
    End Sub
End Class
