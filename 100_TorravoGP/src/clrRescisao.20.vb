' Drives the employee-termination screen: it resets the form's state, loads the selected employee
' and checks them, validates the eSocial process number, and undoes the database records a
' termination created. Selecting an employee runs a fixed sequence: employee data, admission-date
' check, open-leave check, termination history, and for complementary terminations a check against
' the normal one, before focus is placed. The handlers share the class-level loc fields, and query
' results pass through glbSQL and glbSnapShot. Controls suffixed _000 and _001 form two rows that
' forward to shared handlers with index 0 or 1.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRescisao
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Empties every string field and sets each array to upper bound 1, giving slots 0 and 1 that
	''' match the two _000/_001 control rows. Fixed strings get a length of one character.
	''' </summary>
	Public Sub New(parForm As SUControls.ISUForm)
		MyBase.New(parForm)
		locDtCalcRescisao = ""
		LocDtAdmissao = ""
		locDtPagamentoOrigem = ""
		locdtAux1 = ""
		locdtAux2 = ""
		locdtAux3 = ""
		locdtAux4 = ""
		locSequencia = ""
		locRetorno = ""
		LocDtAvisoPrevio = ""
		locdtFinalServico = ""
		locdtInicioServico = ""
		ReDim locDtInicioPeriodo(1)
		ReDim LocSaldoFerias(1)
		ReDim LocNrPeriodo(1)
		ReDim locDiasFerias(1)
		ReDim locMesesAquisicao(1)
		ReDim locMesesTrabalhados(1)
		ReDim locDiasAusencia(1)
		ReDim locDiasPerdidosAus(1)
		ReDim locDiasAfastamento(1)
		ReDim locDiasPerdidosAfa(1)
		ReDim locDiasConcedidos(1)
		locInicioPeriodo13s = ""
		locFinalPeriodo13s = ""
		locInicioPeriodoApurado13s = ""
		locFinalPeriodoApurado13s = ""
		locInicioPeriodoApurado = ""
		locFinalPeriodoApurado = ""
		locFinalIndenizado = ""
		locInicioIndenizado = ""
		locTp13Salario = New VB6FixedString(1)
		locInSaldoSalario = New VB6FixedString(1)
		locInSaldoSalarioAnalitico = New VB6FixedString(1)
		locinFeriasVencidas = New VB6FixedString(1)
		locInFeriasProporcionais = New VB6FixedString(1)
		locIn13Salario = New VB6FixedString(1)
		locTpUltimaParcela = ""
		ReDim locDiasAbonadosAus(1)
		ReDim locDiasAbonadosAfa(1)
		ReDim LocInFerias(1)
		ReDim locprivez(1)
		LocdtInicioCipa = ""
		LocdtFimCipa = ""
		locIn14Salario = New VB6FixedString(1)
		locInicioPeriodo14s = ""
		locFinalPeriodo14s = ""
		locInicioPeriodoApurado14s = ""
		locFinalPeriodoApurado14s = ""
		LocNrAnosTrabalhados = ""
		locTp14Salario = New VB6FixedString(1)
		locIn14SalarioAux = New VB6FixedString(1)
		LoccdMatricula = ""
		locSqcontrato = ""
		' Re-entry guard for the employee-selection handler; it starts cleared so the first
		' selection is processed.
		locCarregandoFuncionario = False
		locdtTransfDestino = ""
		locinServicoDestino = ""
	End Sub

	''' <summary>
	''' On leaving the process-number field, the eSocial reason code is refreshed only when the
	''' termination code is above zero. Otherwise the value from earlier stays. The field is
	''' validated and marked filled only when that code equals 17, and it is left alone for any
	''' other code.
	''' </summary>
	Public Sub txtNrProcTrab_Leave()
		Try
			If Val(mskCdDesligamento.Text) > 0 Then
				locCdMotivoDesligamentoeSocial = funRetornaCodigoMotivoDesligamentoeSocial((CShort(mskCdDesligamento.Text)))
			End If
			If locCdMotivoDesligamentoeSocial > 0 And locCdMotivoDesligamentoeSocial = 17 Then
				If Not supValidaCampo((txtNrProcTrab)) Then Exit Sub
				supCampoPreenchido(txtNrProcTrab)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Returns 0 when the query fails or no row matches. Otherwise it returns the stored code, read
	''' through Val, so a stored 17 returns 17.
	''' </summary>
	Private Function funRetornaCodigoMotivoDesligamentoeSocial(parCdTipoDesligamento As Short) As Short
		funRetornaCodigoMotivoDesligamentoeSocial = 0
		
		glbSQL = "SELECT cdMtvDeslig_eSocial FROM TIPODESLIGAMENTO WHERE CdDesligamento = " & parCdTipoDesligamento
		If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then Exit Function
		
		If Not glbSnapShot.EOF Then
			funRetornaCodigoMotivoDesligamentoeSocial = CShort(Val(glbSnapShot("cdMtvDeslig_eSocial").Value))
		End If
		
		' Reached only after the recordset was created, so the early exit leaves nothing to close.
		glbSnapShot.Close()
	End Function

	''' <summary>
	''' Joins Funcionario with Pessoa on cdPessoa to add the birth date, filtered by the stored
	''' registration and the contract typed in the mask. Val turns a blank mask into 0, and a failed
	''' query exits with no message.
	''' </summary>
	Private Sub subCarregaDadosFuncionario()
		glbSQL = "Select Funcionario.*,dtNascimento from Funcionario,Pessoa "
		glbSQL = glbSQL & " where cdMatricula = " & Val(LoccdMatricula)
		glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
		glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
		If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, sncFuncionario) Then Exit Sub
	End Sub
	
	''' <summary>
	''' Clearing first keeps repeated selections from stacking duplicate entries. Each ItemData
	''' equals its list position (0 to 3), so the index and the stored value always agree.
	''' </summary>
	Private Sub subCarregaComboAvisoPrevio()
		cmbTipoAvisoPrevio.Clear()
		
		cmbTipoAvisoPrevio.AddItem("Descontado")
		cmbTipoAvisoPrevio.set_ItemData(0, 0)
		
		cmbTipoAvisoPrevio.AddItem("Indenizado")
		cmbTipoAvisoPrevio.set_ItemData(1, 1)
		
		cmbTipoAvisoPrevio.AddItem("Trabalhado")
		cmbTipoAvisoPrevio.set_ItemData(2, 2)
		
		cmbTipoAvisoPrevio.AddItem("Ausente/Dispensado")
		cmbTipoAvisoPrevio.set_ItemData(3, 3)
	End Sub
	
	''' <summary>
	''' Loads the selected employee and arms the screen, leaving through L_Sair on every handled
	''' stop.
	''' </summary>
	Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As System.Object, e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
		Dim sMsg As String = ""
		
		' A selection raised while one is still loading returns at once. The flag is cleared again
		' at L_Sair.
		If locCarregandoFuncionario Then Exit Sub
		locCarregandoFuncionario = True
		
		tabRescisao.Enabled = True
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' From here on, a runtime error jumps to L_Erro, which shows the translated error as a
		' critical message.
		On Error GoTo L_Erro
		
		LoccdMatricula = glbCdMatricula
		
		locSqcontrato = Val(SelecaoFuncionario.Contrato)
		
		Loccdpessoa = SelecaoFuncionario.Codigo
		
		subCarregaComboAvisoPrevio()
		
		Call LeituraFuncionario()
		
		' An empty admission date after LeituraFuncionario means no valid employee was read, so
		' focus goes back to the contract field.
		If LocDtAdmissao = "" Then
			Call supSMsgBox("Funcionário inválido.", vbExclamation)
			Call supVoltaCampo((mskSqContrato))
			GoTo L_Sair
		End If
		
		If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then subHabilitaDesabilitaCtrlFrame(Me.Form, fraGuiaGeral, True)
		
		HabilitaCamposAposentadoria(False)
		
		mskdtSaldoSalario.Enabled = False
		' A result of -1 means a leave record has no end date, and the termination cannot be
		' registered until it has one.
		If VerificaAfastamento = -1 Then
			supSMsgBox("Funcionário com Movimento de Afastamento sem Data de Fim informada." & vbCr & "Para efetuar o registro da rescisão, informe a data de término do afastamento.", vbExclamation)
			sbbButtonBar_Limpa()
			GoTo L_Sair
		End If
		
		' glbSQL is primed with a space so that LeituraHistoricoRescisao can report failure by
		' setting it to "erro". In that case the form is closed.
		glbSQL = " "
		LeituraHistoricoRescisao()
		If glbSQL = "erro" Then
			Call supFechaForm()
			GoTo L_Sair
		End If
		
		' A complementary termination needs a valid normal one. The message is shown only when the
		' check filled one in.
		If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
			If Not glfRescisaoComplementar.funValidaRescisaoNormal(LoccdMatricula, locSqcontrato, sMsg) Then
				If sMsg <> "" Then supSMsgBox(sMsg, vbExclamation)
				sbbButtonBar_Limpa()
				GoTo L_Sair
			End If
		End If
		
		' The vacation tabs load only when a termination code is already present, for example from
		' the history just read.
		If Val(mskCdDesligamento.Text) > 0 Then Call subCarregaGuiasFerias()
		
		tabRescisao.Enabled = True
		
		cmdBotaoConsultaEspecifica.Enabled = False
		
		' In a normal termination, focus goes to the termination date, or to the payment date if
		' that field is locked. In a complementary one, it goes to the competence field on tab 5,
		' or to tab 5 itself if that field is disabled.
		If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
			If Not mskDtDesligamento.Enabled Then
				supVoltaCampoComSSTab(tabRescisao, mskDtPagto)
			Else
				supVoltaCampoComSSTab(tabRescisao, mskDtDesligamento)
			End If
		Else
			If mskdtCompetenciaRescComp.Enabled Then
				supVoltaCampoComSSTab(tabRescisao, mskdtCompetenciaRescComp, 5)
			Else
				TrocaTab(tabRescisao, 5)
				supVoltaCampo((tabRescisao))
			End If
		End If
		
		Call subconfiguraControles()
		
		SelecaoFuncionario.MostrarSituacao()
		
		cmdExameTox.Enabled = False
		
		' The toxicology-exam button stays disabled unless the employee's position requires that
		' exam.
		If glfExameToxicologicoBLL.VerificaCargoExameToxicologico(locCargo) Then cmdExameTox.Enabled = True
		
		SuMaskGambiarraReceberFoco.Enabled = False
		
' Every early GoTo lands here, so the pointer is restored and the re-entry flag is cleared.
L_Sair: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		locCarregandoFuncionario = False
		
		Exit Sub
		
L_Erro: 
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		
	End Sub
	
	
	''' <summary>
	''' Cancels the tab switch whenever the current tab fails validation.
	''' </summary>
	Public Sub tabRescisao_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
		Try
			If Not ValidaTab(Me.Form, tabRescisao) Then Cancel = True
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Reverses termination data in a fixed order. Each step returns False and stops on failure,
	''' and the steps already run stay applied.
	''' </summary>
	Private Function funAjustaDadosFerias1314ExclusaoRescisao(parCdMatricula As Long, parSqContrato As Integer, pardtDesligamento As Date, pardtAdmissao As Date, pardtCalRescisao As Date) As Boolean
		Dim SQL As String
		
		SQL = "DELETE FROM FichaFinanceiraHeaderCalculo "
		SQL = SQL & " WHERE CdMatricula = " & parCdMatricula
		SQL = SQL & " AND SqContrato = " & parSqContrato
		' Dates go into #mm/dd/yyyy# literals, so 5 March 2024 becomes #03/05/2024#. Calculation
		' type 1 rows for that competence are deleted, and type 9 rows only lose their eSocial
		' dispatch date.
		SQL = SQL & " AND dtCompetencia = #" & VB6Methods.Format6(pardtDesligamento, "mm/dd/yyyy") & "#"
		SQL = SQL & " AND tpCalculo = 1"
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		
		SQL = "UPDATE FichaFinanceiraHeaderCalculo "
		SQL = SQL & " SET dtEnvioFila_eSocial = NULL"
		SQL = SQL & " WHERE CdMatricula = " & parCdMatricula
		SQL = SQL & " and SqContrato = " & parSqContrato
		SQL = SQL & " and dtCompetencia = #" & VB6Methods.Format6(pardtDesligamento, "mm/dd/yyyy") & "#"
		SQL = SQL & " and tpCalculo = 9"
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		
		'Excluir os períodos aquisitivos de Férias e gozo referente a rescisão do período
		SQL = "Select * From PeriodoConcessao "
		SQL = SQL & " WHERE CdMatricula = " & parCdMatricula
		SQL = SQL & " and SqContrato = " & parSqContrato
		SQL = SQL & " and inTipoConcessao = 'R'"
		' The 'R' concession rows are read into snpPeriodoConcessao before the delete below. The
		' loop that follows can then still call AtualizaPeriodoAquisicao once per removed row.
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpPeriodoConcessao) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		
		SQL = "Delete From PeriodoConcessao "
		SQL = SQL & " WHERE CdMatricula = " & parCdMatricula
		SQL = SQL & " and SqContrato = " & parSqContrato
		SQL = SQL & " and inTipoConcessao = 'R'"
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		While Not snpPeriodoConcessao.EOF
			AtualizaPeriodoAquisicao()
			snpPeriodoConcessao.MoveNext()
		End While
		snpPeriodoConcessao.Close()
		
		' Resets the employee's last enjoyed-vacation date, passing an empty string.
		AtualizaDtUltPerFerGozFuncionario(parCdMatricula, parSqContrato, "")
		
		SQL = "Update Periodo13SAquisicao "
		' Restores the 13th-salary acquisition period to end on 31 December of the termination
		' year, for that year's row only. A termination in 2023 yields #12/31/2023# on the row
		' with NrAnoPeriodo 2023.
		SQL = SQL & " SET DtFimPeriodo = #12/31/" & Year(pardtDesligamento) & "#"
		SQL = SQL & " WHERE CdMatricula = " & parCdMatricula
		SQL = SQL & " and SqContrato = " & parSqContrato
		SQL = SQL & " and NrAnoPeriodo = " & Year(pardtDesligamento)
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		
		' Removes the 13th-salary installments marked 'R'; the next statement does the same for
		' the 14th.
		SQL = "DELETE "
		SQL = SQL & " FROM Periodo13sParcelas "
		SQL = SQL & " WHERE CdMatricula = " & parCdMatricula & " and SqContrato = " & parSqContrato
		SQL = SQL & " AND inParcela = 'R'"
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		
		SQL = "DELETE "
		SQL = SQL & " FROM Periodo14sParcelas "
		SQL = SQL & " WHERE CdMatricula = " & parCdMatricula & " and SqContrato = " & parSqContrato
		SQL = SQL & " AND inParcela = 'R'"
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		
		SQL = "DELETE from HistoricoTempoServico "
		' cdPessoa is looked up from the registration and contract. The history row is matched by
		' admission date, not by termination date.
		SQL = SQL & " where cdPessoa = " & BuscaInformacaoFuncionario(parCdMatricula, parSqContrato, "cdPessoa")
		SQL = SQL & " and dtDe = #" & VB6Methods.Format6(pardtAdmissao, "mm/dd/yyyy") & "#"
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		
		SQL = "DELETE from HistoricoTempoServicoContr "
		' The per-contract history is narrowed further by registration and contract.
		SQL = SQL & " where cdPessoa = " & BuscaInformacaoFuncionario(parCdMatricula, parSqContrato, "cdPessoa")
		SQL = SQL & " and CdMatricula = " & parCdMatricula
		SQL = SQL & " and SqContrato = " & parSqContrato
		SQL = SQL & " and dtDe = #" & VB6Methods.Format6(pardtAdmissao, "mm/dd/yyyy") & "#"
		If Not supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma) Then
			funAjustaDadosFerias1314ExclusaoRescisao = False
			Exit Function
		End If
		
		'Excluir FGTS
		SQL = "DELETE FROM FGTS "
		SQL = SQL & "WHERE "
		SQL = SQL & "CdMatricula = " & parCdMatricula & " AND "
		SQL = SQL & "SqContrato = " & parSqContrato & " AND "
		SQL = SQL & "DtCompetencia = #" & VB6Methods.Format6(pardtCalRescisao, "mm/dd/yyyy") & "#"
		supCreateRecordset(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTableDirect, glbPlataforma)
		
		funAjustaDadosFerias1314ExclusaoRescisao = True
	End Function
	
	
	''' <summary>
	''' Indexed wrappers: index 0 maps to the overdue-vacation row and index 1 to the proportional
	''' row, as chkinFeriasEnter shows.
	''' </summary>
	Public Sub cmdAtoLegal_000_Click()
		Call cmdAtoLegal_Click(0)
	End Sub
	
	Public Sub cmdAtoLegal_001_Click()
		Call cmdAtoLegal_Click(1)
	End Sub
	
	Public Sub chkinFerias_000_Click()
		Call chkInFerias_Click(0)
	End Sub
	
	Public Sub chkinFerias_001_Click()
		Call chkInFerias_Click(1)
	End Sub
	
	Public Sub chkinFerias_001_Leave(sender As System.Object, e As System.EventArgs)
		Try
			Call supValidaCampo((chkinFerias_001))
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub chkinFerias_000_Leave(sender As System.Object, e As System.EventArgs)
		Try
			Call supValidaCampo((chkinFerias_000))
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Passes the row index together with that row's own field and acquired-days label.
	''' </summary>
	Public Sub mskDiasSemRemun_000_Leave(sender As System.Object, e As System.EventArgs)
		Call mskDiasSemRemunLeave(0, mskDiasSemRemun_000, lblDiasAdquiridos_000)
	End Sub
	
	Public Sub mskDiasSemRemun_001_Leave(sender As System.Object, e As System.EventArgs)
		Call mskDiasSemRemunLeave(1, mskDiasSemRemun_001, lblDiasAdquiridos_001)
	End Sub
	
	''' <summary>
	''' The handler also gets the same row's absence field and its lost, acquired, granted and
	''' balance labels, so all of them can be recomputed together.
	''' </summary>
	Public Sub mskDiasAbonadosAfa_000_Leave(sender As System.Object, e As System.EventArgs)
		Call mskDiasAbonadosAfaLeave(0, mskDiasAbonadosAfa_000, lblDiasPerdidosAfa_000, mskDiasAbonadosAus_000, lblDiasPerdidosAus_000, lblDiasAdquiridos_000, lblDiasConcedidos_000, lblSaldoFerias_000)
	End Sub
	
	Public Sub mskDiasAbonadosAfa_001_Leave(sender As System.Object, e As System.EventArgs)
		Call mskDiasAbonadosAfaLeave(1, mskDiasAbonadosAfa_001, lblDiasPerdidosAfa_001, mskDiasAbonadosAus_001, lblDiasPerdidosAus_001, lblDiasAdquiridos_001, lblDiasConcedidos_001, lblSaldoFerias_001)
	End Sub
	
	Public Sub mskDiasAbonadosAfa_000_Enter(sender As System.Object, e As System.EventArgs)
		Call mskDiasAbonadosAfaEnter(0)
	End Sub
	
	Public Sub mskDiasAbonadosAfa_001_Enter(sender As System.Object, e As System.EventArgs)
		Call mskDiasAbonadosAfaEnter(1)
	End Sub
	
	''' <summary>
	''' The mirror of the leave handler: absence days come first and the same row's leave controls
	''' second.
	''' </summary>
	Public Sub mskDiasAbonadosAus_000_Leave(sender As System.Object, e As System.EventArgs)
		Call mskDiasAbonadosAusLeave(0, mskDiasAbonadosAus_000, lblDiasPerdidosAus_000, mskDiasAbonadosAfa_000, lblDiasPerdidosAfa_000, lblDiasAdquiridos_000, lblDiasConcedidos_000, lblSaldoFerias_000)
	End Sub
	
	Public Sub mskDiasAbonadosAus_001_Leave(sender As System.Object, e As System.EventArgs)
		Call mskDiasAbonadosAusLeave(1, mskDiasAbonadosAus_001, lblDiasPerdidosAus_001, mskDiasAbonadosAfa_001, lblDiasPerdidosAfa_001, lblDiasAdquiridos_001, lblDiasConcedidos_001, lblSaldoFerias_001)
	End Sub
	
	Public Sub mskDiasAbonadosAus_000_Enter(sender As System.Object, e As System.EventArgs)
		Call mskDiasAbonadosAusEnter(0)
	End Sub
	
	Public Sub mskDiasAbonadosAus_001_Enter(sender As System.Object, e As System.EventArgs)
		Call mskDiasAbonadosAusEnter(1)
	End Sub
	
	''' <summary>
	''' Index 0 opens the overdue-vacation tab, and any other index opens the proportional-vacation
	''' tab.
	''' </summary>
	Private Sub chkinFeriasEnter(ByRef Index As Short)
		Try
			If Index = 0 Then
				subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasVencidas)
			Else
				subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasProporcionais)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub chkinFerias_000_Enter(sender As System.Object, e As System.EventArgs)
		chkinFeriasEnter(0)
	End Sub
	
	Public Sub chkinFerias_001_Enter(sender As System.Object, e As System.EventArgs)
		chkinFeriasEnter(1)
	End Sub
	
	Public Sub mskDiasSemRemun_000_Enter(sender As System.Object, e As System.EventArgs)
		Call mskDiasSemRemun_Enter(0)
	End Sub
	
	Public Sub mskDiasSemRemun_001_Enter(sender As System.Object, e As System.EventArgs)
		Call mskDiasSemRemun_Enter(1)
	End Sub
End Class
