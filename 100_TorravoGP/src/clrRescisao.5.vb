' Event handlers for a termination form's controls, split into field validation and toolbar
' lookups. Lookups follow one pattern: set the glb globals (connection, title, columns, widths,
' return fields, SQL), call supConsultaTabela, then read the choice from glbItemSelect and, field
' by field, supRetiraRetorno. Leaving the complementary competence field loads that record through
' glfRescisaoComplementar and decides which fields and the "Grava"/"Exclui" buttons stay usable.
' Enter handlers call subPosicionaGuia with the tab that holds the field. Leave handlers reject
' bad input with a message and supVoltaCampo, which sends focus back.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Linq
Imports GP.DAO
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrRescisao
	Inherits SULibrary.SUControlador

#Region "Declarations"
	
	''' <summary>
	''' Checked on leave against locAvosPerdidos14s before LePeriodo14s is called.
	''' </summary>
	Public WithEvents msknrAvosAbonados14 As SUControls.ISUMask
	''' <summary>
	''' Set to 1 when the loaded complementary record stores FL_PAGTO_MOVIMENTACAO_V3 as -1,
	''' otherwise 0, and disabled whenever complementary editing is locked.
	''' </summary>
	Public WithEvents chkIdPagamentoMovimentacaoV3 As SUControls.ISUCheckBox
	Public WithEvents lblDtAdmissao As SUControls.ISULabel
	''' <summary>
	''' Its "Grava" and "Exclui" buttons are switched on and off by the complementary competence
	''' load, according to whether the record exists and can still be edited.
	''' </summary>
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	''' <summary>
	''' Holds the complementary payment date, which must fall in the month of glbDtRef and not
	''' before mskDtPagto.
	''' </summary>
	Public WithEvents mskdtPagamentoRescComp As SUControls.ISUMask
#End Region

#Region "clrRescisao_Validation.frm"

	''' <summary>
	''' Lists the complementary competences already stored for the current registration and
	''' contract, so one can be picked into the competence field.
	''' </summary>
	Public Sub mskdtCompetenciaRescComp_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Competência"
            ' The three fields here line up one to one with the three column titles and the three
            ' widths below.
            glbCampo = "@Competencia Pagamento FL_PAGTO_MOVIMENTACAO_V3"
            glbNomeColunas = "[Competência] [Data de Pagamento] [Pagamento com Movimentação V3]"
            glbTamanhoColunas = "15 17 20"
            ' Only Competencia is returned, so glbItemSelect holds the MM/YYYY text that the
            ' competence mask expects.
            glbRetorno = "Competencia"

            glbSQL = " SELECT"
            glbSQL &= " (COMPLETA(Historico_rescisao_comp.Nr_mes_competencia, '00') + '/' + COMPLETA(Historico_rescisao_comp.Nr_ano_competencia, '0000')) AS Competencia,"
            ' The flag is stored as -1 for true, which the grid shows as Sim or Não.
            glbSQL &= "   IIF(Historico_rescisao_comp.FL_PAGTO_MOVIMENTACAO_V3 = -1, 'Sim', 'Não') as FL_PAGTO_MOVIMENTACAO_V3, "
            glbSQL &= "   Historico_rescisao_comp.Dt_pagamento       AS Pagamento "
            glbSQL &= " FROM"
            glbSQL &= "   Historico_rescisao_comp"
            ' Val turns the values into numbers before concatenation, so blank or non-numeric
            ' input becomes 0 and no rows match.
            glbSQL &= " WHERE  Cd_matricula = " & Val(LoccdMatricula)
            glbSQL &= "    AND Sq_contrato = " & Val(mskSqContrato.Text)
            glbSQL &= " ORDER BY Nr_ano_competencia, Nr_mes_competencia"

            supConsultaTabela("", Nothing)
            supVoltaCampo(mskdtCompetenciaRescComp)

            If glbItemSelect <> "" Then
                mskdtCompetenciaRescComp.Text = glbItemSelect
                ' Tabbing out after filling the field fires its Leave handler, which loads the
                ' chosen competence.
                SendKeys("{tab}", False)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtCompetenciaRescComp_Enter()
        Try
            subPosicionaGuia(enuGuiaRescisao.enuGuiaRescisaoComplementar)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the complementary termination for the typed competence. A missing record is accepted
    ''' only if funInPermiteNovaRescisao allows it. An existing record is editable only when its
    ''' competence is the payroll reference month of glbDtRef and VerificaCalculoFechado(0, 9)
    ''' returns false. For example, competence 04 with reference month 05 locks editing.
    ''' </summary>
    Public Sub mskdtCompetenciaRescComp_Leave()
        Dim varErro As String = ""

        If supValidaCampo(mskdtCompetenciaRescComp) Then
            If supCampoPreenchido(mskdtCompetenciaRescComp) Then
                Try
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    ' The formatted text is MM/YYYY, so the first two characters give the month
                    ' and the last four the year.
                    glfRescisaoComplementar.Carrega(LoccdMatricula, locSqcontrato, Left(mskdtCompetenciaRescComp.FormattedText, 2), Right(mskdtCompetenciaRescComp.FormattedText, 4))

                    If glfRescisaoComplementar.Data.Count = 0 Then
                        'Rescisão Inexistente

                        varErro = ""
                        ' Prefixing "01/" makes the first day of the competence month. varErro
                        ' comes back filled with the refusal reason. When it stays empty the
                        ' refusal is silent.
                        If Not glfRescisaoComplementar.funInPermiteNovaRescisao(LoccdMatricula, locSqcontrato, CDate6("01/" & mskdtCompetenciaRescComp.FormattedText), varErro) Then
                            If varErro <> "" Then
                                supSMsgBox(varErro, vbExclamation)
                            End If

                            ' The competence field stays enabled after a refusal, so another month
                            ' can be typed.
                            supVoltaCampo(mskdtCompetenciaRescComp)
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        Else
                            ' A new record has nothing to delete, so only saving depends on
                            ' permission.
                            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form)
                            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                        End If
                    Else
                        glfIdInclusaoNovaComplementar = False
                        mskdtPagamentoRescComp.Text = Format6(glfRescisaoComplementar.Data.FieldByName("DT_PAGAMENTO").AsDate, "dd/mm/yyyy")

                        chkIdPagamentoMovimentacaoV3.Value = If(glfRescisaoComplementar.Data.FieldByName("FL_PAGTO_MOVIMENTACAO_V3").AsInteger = -1, 1, 0)

                        ' Compares month and year as text, so any day within the reference month
                        ' counts as equal.
                        If Format6(CDate6("01/" & mskdtCompetenciaRescComp.FormattedText), "mm/yyyy") = Format6(glbDtRef, "mm/yyyy") Then
                            If VerificaCalculoFechado(0, 9) Then
                                subDesabilitaEdicaoRescComplementar()
                            Else
                                ' A positive value from BuscaValorFicha means a financial record
                                ' already exists for this competence. Confirming deletes it and
                                ' allows saving. Declining keeps deletion available but blocks
                                ' saving.
                                If BuscaValorFicha("B", "DP", LoccdMatricula, locSqcontrato, "01/" & mskdtCompetenciaRescComp.FormattedText, 2, 1, 0, " ") > 0 Then
                                    If supFMsgBox("Funcionário COM Ficha de Rescisão Complementar. Confirma a exclusão da Ficha Financeira?", vbYesNo Or vbQuestion Or vbDefaultButton2) = vbYes Then
                                        DeletaCalculoMatricula(-1, LoccdMatricula, locSqcontrato, "01/" & mskdtCompetenciaRescComp.FormattedText, 2, 1, False, False, False)
                                        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form)
                                        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form)
                                    Else
                                        sbbButtonBar.Buttons.Item("Grava").Enabled = False
                                        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form)
                                    End If
                                Else
                                    sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form)
                                    sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form)
                                End If
                            End If
                        Else
                            subDesabilitaEdicaoRescComplementar()
                        End If
                    End If

                    ' Locks the competence once loaded, so the record being edited cannot change
                    ' underneath the other fields.
                    mskdtCompetenciaRescComp.Enabled = False

                    ' Focus moves to the payment date only if it is still editable, otherwise to
                    ' the tab control.
                    If mskdtPagamentoRescComp.Enabled Then
                        supVoltaCampo(mskdtPagamentoRescComp)
                    Else
                        supVoltaCampo(tabRescisao)
                    End If

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Catch ex As Exception
                    ' Errors here are shown as a translated message rather than passed to
                    ' supTrataErro.
                    supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the complementary section into read-only mode: both edit controls and both buttons are
    ''' disabled.
    ''' </summary>
    Private Sub subDesabilitaEdicaoRescComplementar()
        mskdtPagamentoRescComp.Enabled = False
        chkIdPagamentoMovimentacaoV3.Enabled = False
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
    End Sub

    Public Sub mskdtEmissaoTermo_Enter()
		Try 
			subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	''' <summary>
	''' Opens the shared calendar with the current date in glbdtCalendario and reads the pick back
	''' from the same global.
	''' </summary>
	Public Sub mskdtPagamentoRescComp_ButtonClick()
		Try 
			
			glbdtCalendario = mskdtPagamentoRescComp.FormattedText

			If supAmbienteDesktop Then
				' On desktop the calendar opens 700 units below the field's top edge, in line with
				' its left edge.
				glbTopCalendario = Me.Form.Top + CObj(mskdtPagamentoRescComp).Top + 700
				glbLeftCalendario = Me.Form.Left + CObj(mskdtPagamentoRescComp).Left
			End If
			
			' Show(1) opens the calendar modally, so the lines below run only after it closes.
			GPForms.frmCalendario.Show(1)
			
			' If the calendar returns no valid date, the field keeps its old text.
			If IsDate6(glbdtCalendario) Then
				mskdtPagamentoRescComp.Text = glbdtCalendario
			End If
			
			supVoltaCampo(mskdtPagamentoRescComp)

		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

    Public Sub mskdtPagamentoRescComp_Enter()
        Try
            subPosicionaGuia(enuGuiaRescisao.enuGuiaRescisaoComplementar)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enforces two rules in order. The payment month and year must equal those of glbDtRef. The
    ''' payment date must not come before the main termination payment date in mskDtPagto. For
    ''' example, with reference month 05, a date in month 04 fails the first rule before the second
    ''' is checked.
    ''' </summary>
    Public Sub mskdtPagamentoRescComp_Leave()

        If supValidaCampo(mskdtPagamentoRescComp) Then
            If supCampoPreenchido(mskdtPagamentoRescComp) Then
                Try


                    If Format6(CDate6(mskdtPagamentoRescComp.FormattedText), "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Then
                        supSMsgBox("O Mês e Ano da Data de Pagamento deve ser igual a Competência da Folha.", vbExclamation)
                        supVoltaCampo(mskdtPagamentoRescComp)
                        Exit Sub
                    ElseIf CDate6(mskdtPagamentoRescComp.FormattedText) < CDate6(mskDtPagto.FormattedText) Then
                        supSMsgBox("A Data de Pagamento deve ser maior ou igual a Data de Pagamento da Rescisão.", vbExclamation)
                        supVoltaCampo(mskdtPagamentoRescComp)
                        Exit Sub
                    End If

                Catch ex As Exception
                    supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
                End Try
            End If
        End If
    End Sub

	Public Sub mskDtPagto_Enter()
		Try 
			subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	''' <summary>
	''' Rejects a salary-balance date earlier than the admission date, checked only when admission
	''' is known and the dismissal date is valid.
	''' </summary>
	Public Sub mskdtSaldoSalario_Leave()
		Try 
			If Not supValidaCampo(mskdtSaldoSalario) Then
				Exit Sub
			End If
			
			If lblDtAdmissao.Caption <> "" And IsDate6(mskDtDesligamento.FormattedText) Then
				' Both dates are formatted yyyy/mm/dd, so comparing the strings orders them by
				' date.
				If Format6(mskdtSaldoSalario.Text, "yyyy/mm/dd") < Format6(lblDtAdmissao.Caption, "yyyy/mm/dd") Then
					supSMsgBox("A data do Saldo de Salário não pode ser menor do que a data de admissão.", vbExclamation)
					supVoltaCampo(mskdtSaldoSalario)
					Exit Sub
				End If
			End If
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	Public Sub msknrAvosAbonados14_Enter()
		Try 
			subPosicionaGuia(enuGuiaRescisao.enuGuia14Salario)
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	''' <summary>
	''' Stops more granted months than lost months. For example, 3 lost and 4 granted is rejected.
	''' Zero or blank skips the check and goes straight to LePeriodo14s.
	''' </summary>
	Public Sub msknrAvosAbonados14_Leave()
		Try 
			If Not supValidaCampo(msknrAvosAbonados14) Then
				Exit Sub
			End If
			
			'Não pode abonar mais do que um 14º
			If Val(msknrAvosAbonados14.Text) > 0 And msknrAvosAbonados14.Text > locAvosPerdidos14s Then
				supSMsgBox("Avos abonados não deve ser superior aos avos perdidos.", vbExclamation)
				supVoltaCampo(msknrAvosAbonados14)
				Exit Sub
            End If

            ' Runs only after the count passes the check.
            LePeriodo14s()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrDiasAvisoPrevio_Enter()
		Try
			subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	Public Sub mskPerPensaoFGTS_Enter()
		Try 
			subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	Public Sub mskPerPensaoFGTS_Leave()
		Try 
			' The validation result is not used, and nothing else happens on leave.
			supValidaCampo(mskPerPensaoFGTS)
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	Public Sub mskPerPensaoTRCT_Enter()
		Try 
			subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	Public Sub mskPerPensaoTRCT_Leave()
		Try 
			supValidaCampo(mskPerPensaoTRCT)
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

#End Region

#Region "clrRescisao_ToolBar.frm"

	''' <summary>
	''' Runs the termination lookup for the current mode. Normal mode lists terminations on or after
	''' the first day of glbDtRef's month. Complementary mode lists every complementary record
	''' joined to its termination, employee and person. The picked values are read with
	''' supRetiraRetorno in glbRetorno order, so the calls must follow that field order.
	''' </summary>
	Public Sub CmdBotaoConsultaEspecifica_Click()
		Dim strMes As String = ""
		Dim strAno As String = ""
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Try 
			
			' The form is cleared only when the tab control is enabled.
			If tabRescisao.Enabled Then
				supLimpaForm(Me.Form)
			End If
			
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect

			If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
				glbTituloConsulta = "Rescisões"
				glbNomeTabela = "HistoricoRescisao"
				glbCampo = "@Rescisao Matricula Contrato NmFuncionario"
				glbNomeColunas = "[Rescisão] [Matrícula] [Contrato] [Nome]"
				glbTamanhoColunas = "12 8 8 30"
				glbRetorno = "Matricula Contrato NmFuncionario"
				glbSQL = "SELECT Funcionario.CdMatricula as Matricula,"
				glbSQL = glbSQL & " Funcionario.SqContrato as Contrato, "
				glbSQL = glbSQL & " Pessoa.NmFuncionario as nmFuncionario, "
				glbSQL = glbSQL & " HistoricoRescisao.DtRescisao as Rescisao"
				glbSQL = glbSQL & " FROM Pessoa, Funcionario, HistoricoRescisao "
				glbSQL = glbSQL & " WHERE Funcionario.CdMatricula = HistoricoRescisao.CdMatricula"
				glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoRescisao.SqContrato"
				' Builds a #...# date literal in mm/dd/yyyy order from the first day of the
				' reference month.
				glbSQL = glbSQL & " AND   HistoricoRescisao.DtRescisao >= #" & Format6("01/" & Format6(glbDtRef, "mm/yyyy"), "mm/dd/yyyy") & "#"
				glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
				glbSQL = glbSQL & " ORDER BY Rescisao, NmFuncionario"
				
			ElseIf glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
				glbTituloConsulta = "Rescisões"
				glbNomeTabela = "HistoricoRescisao"
				glbCampo = "Matricula Contrato @NmFuncionario Competencia Pagamento"
				glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Competência] [Pagamento]"
				glbTamanhoColunas = "8 8 30 12 12"
                glbRetorno = "Matricula Contrato NmFuncionario nr_ano_Competencia nr_mes_Competencia"
                glbSQL = "SELECT"
                glbSQL &= "   Funcionario.Cdmatricula                                                                                                        AS Matricula,"
                glbSQL &= "   Funcionario.Sqcontrato                                                                                                         AS Contrato,"
                glbSQL &= "   Pessoa.Nmfuncionario as nmFuncionario, "
                glbSQL &= "   Historico_rescisao_comp.nr_ano_Competencia as nr_ano_Competencia, "
                glbSQL &= "   Historico_rescisao_comp.nr_mes_Competencia as nr_mes_Competencia, "
                glbSQL &= "   (COMPLETA(Historico_rescisao_comp.Nr_mes_competencia, '00') + '/' + COMPLETA(Historico_rescisao_comp.Nr_ano_competencia, '0000')) AS Competencia,"
                glbSQL &= "   Historico_rescisao_comp.Dt_pagamento                                                              AS Pagamento"
                glbSQL &= " FROM"
                glbSQL &= "   Historico_rescisao_comp AS Historico_rescisao_comp"
                glbSQL &= "   INNER JOIN Historicorescisao"
                glbSQL &= "     ON Historicorescisao.Cdmatricula = Historico_rescisao_comp.Cd_matricula"
                glbSQL &= "        AND Historicorescisao.Sqcontrato = Historico_rescisao_comp.Sq_contrato"
                glbSQL &= "   INNER JOIN Funcionario"
                glbSQL &= "     ON Funcionario.Cdmatricula = Historico_rescisao_comp.Cd_matricula"
                glbSQL &= "        AND Funcionario.Sqcontrato = Historico_rescisao_comp.Sq_contrato"
                glbSQL &= "   INNER JOIN Pessoa"
                glbSQL &= "     ON Pessoa.Cdpessoa = Funcionario.Cdpessoa"
                glbSQL &= " ORDER BY nr_ano_Competencia, nr_mes_Competencia, nmfuncionario, contrato"
				
				' Widens the lookup window to fit its five columns.
				frmConsultaTabela.Width = 7500
			End If
			
			supConsultaTabela("", Nothing)
			
			If glbItemSelect <> "" Then
				If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
					' Consumes the returned values in glbRetorno order: registration, contract,
					' then name.
					glbCdMatricula = supRetiraRetorno()
					glbSqContrato = CShort(supRetiraRetorno())
					glbnmFuncionario = supRetiraRetorno()
					
					LoccdMatricula = glbCdMatricula
					locSqcontrato = mskSqContrato.Text
					
					SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)
					
				ElseIf glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
					glbCdMatricula = supRetiraRetorno()
					glbSqContrato = CShort(supRetiraRetorno())
					glbnmFuncionario = supRetiraRetorno()
					
					LoccdMatricula = glbCdMatricula
					locSqcontrato = glbSqContrato
					
					' Year comes back before month, as listed in glbRetorno. Joining month then
					' year gives the six digits the competence mask shows as MM/YYYY.
					strAno = supRetiraRetorno()
					strMes = supRetiraRetorno()
					
					mskdtCompetenciaRescComp.Text = strMes & strAno
					
					SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)

				End If
			End If
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
		End Try
	End Sub

	Public Sub OcxNrDiasAdicTrabalhados_Enter()
		Try 
			subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)
			
			' Stores the value on entry, before any edit. Blank text becomes 0 through Val.
			GlfDiasAdicionais = CShort(VB.Val(OcxNrDiasAdicTrabalhados.Text))

		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

	''' <summary>
	''' Caps the additional days at 60 and clears the field if the cap is exceeded. Otherwise it
	''' stores the value in LocDiasAdTrabalhados, with blank as 0, then calls AvisoPrevio so that
	''' call sees the new value.
	''' </summary>
	Public Sub OcxNrDiasAdicTrabalhados_Leave()
		Try
			If Not supValidaCampo(OcxNrDiasAdicTrabalhados) Then
				Exit Sub
			End If
			
			If Val(OcxNrDiasAdicTrabalhados.Text) > 60 Then
				supSMsgBox("Dias Adicionais por Anos Trabalhados não pode ser maior que 60.", vbExclamation)
				OcxNrDiasAdicTrabalhados.Clear()
				supVoltaCampo(OcxNrDiasAdicTrabalhados)
				Exit Sub
			End If
			
			If OcxNrDiasAdicTrabalhados.Text <> "" Then
				LocDiasAdTrabalhados = CShort(OcxNrDiasAdicTrabalhados.Text)
			Else
				LocDiasAdTrabalhados = 0
			End If
			
			AvisoPrevio()
			
		Catch ex As Exception
			supTrataErro(Err,Nothing)
		End Try
	End Sub

#End Region
End Class
