' Field-exit validations and lookups for a termination-registration screen. Each Leave handler
' checks one masked field against data already on the form, such as the matricula, contract
' sequence, desligamento date and the payroll reference month glbDtRef. Where a rule rejects the
' value it shows a message and returns focus with supVoltaCampo. ReabreArquivo,
' VerificaAfastamento and VerificaSaidas build SQL in the shared glbSQL string and read records
' for the employee identified by LoccdMatricula and mskSqContrato. Errors caught in these routines
' go to supTrataErro.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrRescisao
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Compared against the active control in mskDtRescComplementar_Leave, so moving focus onto
	''' this button skips that field's validation.
	''' </summary>
	Public WithEvents cmdBotaoConsultaEspecifica As ISUCommandButton
    
    ''' <summary>
    ''' After the generic checks, the rules run in order and the first failing one wins: valid
    ''' dates, payment not before desligamento, month not before the payroll month, the Caixa-regime
    ''' month rule, not a Sunday, not a holiday.
    ''' </summary>
    Public Sub mskDtPagto_Leave()
		
		Dim DateCompare As String
		
		Try
			
			
			' The general field check and the date format check come first; if either fails, the
			' handler exits without applying the rules below.
			If Not modSULIB.supValidaCampo(mskDtPagto) Then Exit Sub
			
			
			If Not ModGPLIB.ValidaData(mskDtPagto) Then Exit Sub
			
			'Se campo cdMatricula ou lblDtAdmissao estiverem em Branco,
			' Significa que é campo disabled e foi Limpo pelo Limpacampos(), então não deve mais validar.
			If Val(txtCdMatricula.Text) <> 0 And lblDtAdmissao.Caption <> "" And Trim(txtNmFuncionario.Text) <> "" Then
				
				If Val(txtCdMatricula.Text) = 0 Or lblDtAdmissao.Caption = "" And Trim(txtNmFuncionario.Text) = "" Then
					modSULIB.supSMsgBox("Falta informar a matrícula.", 48)
					modSULIB.supVoltaCampo(txtCdMatricula)
					Exit Sub
				End If
				' The desligamento date must parse, because the comparisons below convert it with
				' CDate6.
				If Not IsDate6(mskDtDesligamento.FormattedText) Then
					modSULIB.supSMsgBox("Data de Desligamento inválida.", 48)
					modSULIB.supVoltaCampo(mskDtDesligamento)
					Exit Sub
				ElseIf Not IsDate6(mskDtPagto.FormattedText) And Val(txtCdMatricula.Text) <> 0 And lblDtAdmissao.Caption <> "" Then 
					modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
					modSULIB.supVoltaCampo(mskDtPagto)
					Exit Sub
				End If
				
				' This is a full-date comparison, so a payment on the same day as the desligamento
				' is accepted.
				If CDate6(mskDtPagto.FormattedText) < CDate6(mskDtDesligamento.FormattedText) Then
					modSULIB.supSMsgBox("A Data do pagamento não pode ser menor do que a Data do Desligamento.", 48)
					modSULIB.supVoltaCampo(mskDtPagto)
					Exit Sub
				End If
				
				' This is a month-level check. The "yyyy/mm" strings compare correctly as text
				' because both parts are zero-padded, e.g. "2023/12" < "2024/01".
				If Format6(mskDtPagto.FormattedText, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") And Val(txtCdMatricula.Text) <> 0 And lblDtAdmissao.Caption <> "" Then 
					' A payment month earlier than glbDtRef is tolerated only when
					' locDtPagamentoOrigem is a date and the field still holds exactly that date.
					' In that case the handler exits, skipping the regime, Sunday and holiday
					' checks. Any other value is rejected with one of two messages.
					If Not IsDate6(locDtPagamentoOrigem) Then
						supSMsgBox("Data de Pagamento deve ser maior ou igual a Data de Competência da Folha.", 48)
						supVoltaCampo(mskDtPagto)
						Exit Sub
					ElseIf Format6(mskDtPagto.FormattedText, "yyyy/mm/dd") = Format6(locDtPagamentoOrigem, "yyyy/mm/dd") Then 
						Exit Sub
					Else
						supSMsgBox("Data de Pagamento alterada deve ser maior ou igual a Data de Competência da Folha.", 48)
						supVoltaCampo(mskDtPagto)
						Exit Sub
					End If
				End If
				
				' When the payment goes with the payroll under IR regime "C", the payment month
				' must be at least the month after desligamento.
				If chkInPagtoJuntoFolha.Value And snpInstalacaoGeral("tpRegimeIR").Value = "C" Then
					DateCompare = CStr(VB6VariantMethods.DateAdd6("m", 1, mskDtDesligamento.FormattedText))
					' DateAdd moves one month forward and the day is reset to 01. For example, a
					' desligamento on 20/05 gives 20/06, then "01/06/yyyy"; a May payment is
					' rejected and a June one passes.
					DateCompare = "01/" & Format6(DateCompare, "mm/yyyy")
					
					If Format6(mskdtPagto.FormattedText, "yyyy/mm") < Format6(DateCompare, "yyyy/mm") Then
						modSULIB.supSMsgBox("Mês de Pagamento deve ser maior que o mês da Rescisão para Regime de Caixa (junto Folha).", 48)
						modSULIB.supVoltaCampo(mskDtPagto)
						Exit Sub
					End If
				End If
				
				' With Sunday as the first day of the week, Weekday6 returns 1 for a Sunday, which
				' is the value of FirstDayOfWeek.Sunday.
				If VB6Support.Weekday6(CDate(mskDtPagto.FormattedText), FirstDayOfWeek.Sunday) = FirstDayOfWeek.Sunday Then
					modSULIB.supSMsgBox("Data de Pagamento não pode ser um Domingo.", 48)
					modSULIB.supVoltaCampo(mskDtPagto)
					Exit Sub
				End If
				
				' Holidays are looked up per branch through locCdFilial. This is the last rule, so
				' no Exit Sub follows the message.
				If ModGPLIB.Feriado(locCdFilial, mskDtPagto.FormattedText) = True Then
					modSULIB.supSMsgBox("Data de Pagamento não pode ser um Feriado.", 48)
					modSULIB.supVoltaCampo(mskDtPagto)
				End If
				
			End If
			
		Catch e As Exception
			
			' Any exception in the checks is passed to the shared error routine instead of leaving
			' the Leave event.
			modRotinas.supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
    
    ''' <summary>
    ''' Classifies the complementary-termination month/year relative to the desligamento month and
    ''' shows which kind of record will be registered. Only an earlier month sends focus back to the
    ''' field.
    ''' </summary>
    Public Sub mskDtRescComplementar_Leave()
		
		Try
			
			' Leaving this field for the query button skips all checks.
			If ((Form.ActiveControl6 Is cmdBotaoConsultaEspecifica)) Then Exit Sub
			
			
			If Not modSULIB.supValidaCampo(mskDtRescComplementar) Then Exit Sub
			
			' And binds tighter than Or, so this fires when the matricula is zero, or when the
			' admission date and the name are both blank.
			If Val(txtCdMatricula.Text) = 0 Or lblDtAdmissao.Caption = "" And Trim(txtNmFuncionario.Text) = "" Then
				modSULIB.supSMsgBox("Falta informar a matrícula.", 48)
				modSULIB.supVoltaCampo(txtCdMatricula)
				Exit Sub
			End If
			
			' The field holds only month/year, so "01/" is prefixed to form a parseable date
			' before it is formatted as "yyyy/mm".
			If Format6("01/" & mskDtRescComplementar.FormattedText, "yyyy/mm") < Format6(mskDtDesligamento.FormattedText, "yyyy/mm") Then
				modSULIB.supSMsgBox("Mes/Ano da Rescisão Complementar deve ser MAIOR que Mês/Ano Desligamento.", 48)
				modSULIB.supVoltaCampo(mskDtRescComplementar)
				Exit Sub
			ElseIf Format6("01/" & mskDtRescComplementar.FormattedText, "yyyy/mm") = Format6(mskDtDesligamento.FormattedText, "yyyy/mm") Then 
				
				' For the same month as desligamento, a month not earlier than the payroll
				' reference month means a normal termination record. Otherwise BuscaValorFicha
				' returning 0 marks it as retroactive, and a nonzero result shows no message.
				If Format6("01/" & mskDtDesligamento.FormattedText, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
					modSULIB.supSMsgBox("Registro de Rescisão.", 48)
				Else
					If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locDtCalcRescisao, "mm/yyyy"), 1, 1, 0, " ") = 0 Then
						modSULIB.supSMsgBox("Registro de Rescisão Retroativa.", 48)
					End If
				End If
			Else
				' A month later than the desligamento month is a complementary termination.
				modSULIB.supSMsgBox("Registro de Rescisão Complementar.", 48)
			End If
			
		Catch e As Exception
			
			modRotinas.supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
    
    ''' <summary>
    ''' Requires a day count unless the notice type at ListIndex 3 is selected. An accepted value is
    ''' copied to locnrDiasAvisoPrevio before AvisoPrevio runs, so AvisoPrevio sees the new count.
    ''' </summary>
    Public Sub msknrDiasAvisoPrevio_Leave()
		
		Try
			
			'Não deixa validar este campo na hora que não existe ainda
			If mskdtSaldoSalario.FormattedText = "" Then
				Exit Sub
			End If
			If Not modSULIB.supValidaCampo(mskNrDiasAvisoPrevio) Then Exit Sub
			
			' Val of an empty field is 0, so a blank entry is also rejected here unless ListIndex
			' is 3. Only in that case does the blank branch below store 0.
			If Val(mskNrDiasAvisoPrevio.Text) = 0 And cmbTipoAvisoPrevio.ListIndex <> 3 Then
				modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
				modSULIB.supVoltaCampo(mskNrDiasAvisoPrevio)
				
			Else
				' CShort raises on non-numeric text or on values outside the Short range; that
				' exception goes to supTrataErro.
				If mskNrDiasAvisoPrevio.Text <> "" Then
					locnrDiasAvisoPrevio = CShort(mskNrDiasAvisoPrevio.Text)
				Else
					locnrDiasAvisoPrevio = 0
				End If
				AvisoPrevio()
				
			End If
			
		Catch e As Exception
			
			modRotinas.supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Reloads three recordsets for the current matricula and contract: termination history,
	''' 13th-salary parcels of the desligamento year, and the matching desligamento interval row. It
	''' stops at the first supCreateRecordset that returns nonzero, and the later recordsets are
	''' then not reloaded.
	''' </summary>
	Private Sub ReabreArquivo()
		
		glbSQL = "Select HR.* from HistoricoRescisao HR "
		glbSQL = glbSQL & " INNER JOIN FUNCIONARIO F ON F.cdMatricula = HR.cdMatricula"
		glbSQL = glbSQL & "                         AND F.sqContrato = HR.sqContrato"
		
		' Val keeps the concatenated keys numeric; non-numeric text becomes 0.
		glbSQL = glbSQL & " where HR.cdMatricula = " & Val(LoccdMatricula)
		glbSQL = glbSQL & " and HR.SqContrato = " & Val(mskSqContrato.Text)
		' Loads only terminations after the reintegration date, or all of them when the employee
		' has no reintegration.
		glbSQL = glbSQL & " and (HR.dtRescisao > F.dtReintegracao or F.dtReintegracao IS NULL) "
		
		If supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, modSUSQL.glbPlataforma, snpRescisao) <> 0 Then Exit Sub
		
		glbSQL = "Select * from Periodo13SParcelas"
		glbSQL = glbSQL & " where cdMatricula = " & Val(LoccdMatricula)
		glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
		glbSQL = glbSQL & " and NrAnoPeriodo =" & Year(CDate6(mskDtDesligamento.FormattedText))
		If supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, modSUSQL.glbPlataforma, snpPeriodo13SParcelas) <> 0 Then Exit Sub
		
		
		glbSQL = "Select * From IntervaloDesligamento "
		glbSQL = glbSQL & " Where cdDesligamento = " & Val(mskCdDesligamento.Text)
		' locMeses is matched against the min/max month range for the desligamento code. This
		' table is read from glbDatabase, not from the company database.
		glbSQL = glbSQL & " And " & locMeses & " Between vlMesesMinimo and vlMesesMaximo"
		
        If supCreateRecordset(glbSQL, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.ForwardOnly, modSUSQL.glbPlataforma, snpIntervaloDesligamento) <> 0 Then Exit Sub
		
	End Sub
	
	''' <summary>
	''' Returns -1 when the last afastamento row read for the employee has no end date. Returns 0
	''' when there are no rows, when the query fails, or when that row has an end date.
	''' </summary>
	Private Function VerificaAfastamento() As Short
		Dim Retorno As Short
		Retorno = 0
		
		glbSQL = "SELECT DtFimAfastamento FROM HistoricoAfastamento where CdMatricula = " & Val(LoccdMatricula) & " and SqContrato = " & Val(mskSqContrato.Text)
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, modSUSQL.glbPlataforma, SnpHistoricoAfastamento) = 0 Then
			If Not SnpHistoricoAfastamento.EOF Then
				SnpHistoricoAfastamento.MoveLast()
				If IsNull(SnpHistoricoAfastamento("dtFimAfastamento").Value) Then
					Retorno = -1
				End If
			End If
		End If
		
		VerificaAfastamento = Retorno
		
	End Function
	
	''' <summary>
	''' Checks for events that conflict with a termination on PData. Returns "" when none are found,
	''' and "TemFeriasCalculadasPosterior" when the user declines to continue. Otherwise it returns
	''' "EmAfastamento" or "erro", and a later "erro" overwrites "EmAfastamento". Each conflict
	''' shows its own message, so one call can show several.
	''' </summary>
	Private Function VerificaSaidas(ByVal PMat As Object, ByVal pseq As Object, ByVal PData As Object) As String
		
		Dim SnpSaidas As DAORecordset
		Dim InIniCipa As String
		Dim InFimCipa As String
		Dim locDtCARef As String
		
		InIniCipa = ""
		InFimCipa = ""
		locDtCARef = CStr(PData)
		' The reference month is the later of PData's month and glbDtRef's month, e.g. PData in
		' March with glbDtRef in May uses May.
		If Format6(PData, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
			locDtCARef = glbDtRef
		End If
		
		'Para Atender Funcionario com Férias Calculadas à Posterior da Rescisão
		VerificaSaidas = ""
		glbSQL = "Select top 1 cdVerba From FICHAFINANCEIRA"
		' Date literals use # delimiters and mm/dd/yyyy order. The bound is the first day of the
		' reference month, and tpCalculo 3 rows dated after it are treated as vacations calculated
		' later.
		glbSQL = glbSQL & " Where dtCompetencia > #" & Format6("01/" & Format6(locDtCARef, "mm/yyyy"), "mm/dd/yyyy") & "# "
		glbSQL = glbSQL & " and cdMatricula = " & Val(PMat) & " And sqContrato = " & Val(pseq)
		glbSQL = glbSQL & " and tpCalculo = 3"
		Dim InDif As Short
		If modSUSQL.supExisteSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
			InDif = modSULIB.supFMsgBox("Funcionário com férias calculadas posterior a data de competência: " & Format6(PData, "mm/yyyy") & vbCr & "Confirma o Registro de Rescisão?", 36)
			' Any answer other than 6 (Yes in the MsgBox numbering) returns the dedicated status
			' before any other check runs.
			If InDif <> 6 Then
				VerificaSaidas = "TemFeriasCalculadasPosterior"
				Exit Function
			End If
		End If
		
		
		'Para ver se Funcionário possui Protocolo para Cessar o pagamento de Seguro Desemprego
		' Se possui fica em aberto para o gestor decidir se deseja emitir outro protocolo.
		If modSUSEG.supExisteProtocoloCessacao(PMat, pseq) = True Then
			' A pending cessation protocol only produces a warning; the return value does not
			' change.
			supSMsgBox("Existe(m) Protocolo(s) para Cessação do Pagamento do Seguro Desemprego ainda pendente(s).", 48)
		End If
		
		glbSQL = "SELECT top 1 * FROM HistoricoAfastamento"
		glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat) & " And sqContrato = " & Val(pseq) & ")"
		' Matches an absence that covers PData, has no end, or ends on or after PData, excluding
		' rows whose observation mentions interrupted vacations. Newest rows come first.
		glbSQL = glbSQL & " and (#" & Format6(PData, "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & " between dtinicioafastamento and dtfimafastamento"
		glbSQL = glbSQL & " or dtFimAfastamento is null"
		glbSQL = glbSQL & " or dtFimAfastamento >= #" & Format6(PData, "mm/dd/yyyy") & "#) "
		glbSQL = glbSQL & " AND NOT DsObservacao like '%Férias Interrompidas%' "
		glbSQL = glbSQL & " ORDER BY dtinicioafastamento Desc"
		
		' The remaining checks are nested: each query runs only when the previous
		' supCreateRecordset returned 0, and SnpSaidas is reused for all of them.
		If supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, modSUSQL.glbPlataforma, SnpSaidas) = 0 Then
			If Not SnpSaidas.EOF Then
				VerificaSaidas = "EmAfastamento"
				modSULIB.supSMsgBox("Funcionário afastado no Período de " & Format6(SnpSaidas("dtInicioAfastamento").Value, "dd/mm/yyyy") & " até " & Format6(SnpSaidas("dtFimAfastamento").Value, "dd/mm/yyyy") & ".", 48)
			End If
			
			glbSQL = "SELECT top 1 * FROM PeriodoConcessao"
			glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat) & " And sqContrato = " & Val(pseq) & ")"
			glbSQL = glbSQL & " and (#" & Format6(PData, "mm/dd/yyyy") & "#"
			glbSQL = glbSQL & " between dtInicioConcessao and dtfimConcessao"
			' A vacation period conflicts if it covers PData or starts on or after the first day
			' of PData's month. Only rows with situation other than 'P', type 'N' and no
			' interruption count.
			glbSQL = glbSQL & " or dtInicioConcessao >= #" & Format6("01/" & Format6(PData, "mm/yyyy"), "mm/dd/yyyy") & "#)"
			glbSQL = glbSQL & " and (InSituacaoConcessao <> 'P')"
			glbSQL = glbSQL & " and (InTipoConcessao = 'N')"
			glbSQL = glbSQL & " and (dtInterrupcao is null)"
			glbSQL = glbSQL & " ORDER BY dtInicioConcessao Desc"
			
			If supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, modSUSQL.glbPlataforma, SnpSaidas) = 0 Then
				If Not SnpSaidas.EOF Then
					VerificaSaidas = "erro"
					modSULIB.supSMsgBox("Funcionário de Férias no Período De: " & Format6(SnpSaidas("dtInicioConcessao").Value, "dd/mm/yyyy") & "  Até: " & Format6(SnpSaidas("dtFimConcessao").Value, "dd/mm/yyyy") & ").", 48)
				End If
				
				glbSQL = "Select top 1 * FROM Periodo13SParcelas"
				glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat) & " And sqContrato = " & Val(pseq) & ")"
				' Any 13th-salary parcel dated from the first day of PData's month onward
				' conflicts, unless its type is 'R'.
				glbSQL = glbSQL & " and dtParcela >= #" & Format6("01/" & Format6(PData, "mm/yyyy"), "mm/dd/yyyy") & "#"
				glbSQL = glbSQL & " and InParcela <> 'R'"
				glbSQL = glbSQL & " ORDER BY dtParcela Desc"
				
				If supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, modSUSQL.glbPlataforma, SnpSaidas) = 0 Then
					If Not SnpSaidas.EOF Then
						VerificaSaidas = "erro"
						modSULIB.supSMsgBox("Funcionário com Parcela de 13s no Período De: " & Format6(SnpSaidas("dtParcela").Value, "dd/mm/yyyy") & ").", 48)
					End If
					
					glbSQL = "SELECT top 1 * FROM MovimentoFrequencia"
					glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat) & " And sqContrato = " & Val(pseq) & ")"
					' Frequency entries whose date range contains PData conflict.
					glbSQL = glbSQL & " and #" & Format6(PData, "mm/dd/yyyy") & "#"
					glbSQL = glbSQL & " between dtinicio and dtfim "
					glbSQL = glbSQL & " ORDER BY dtinicio Desc"
					
					If supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, modSUSQL.glbPlataforma, SnpSaidas) = 0 Then
						If Not SnpSaidas.EOF Then
							VerificaSaidas = "erro"
							modSULIB.supSMsgBox("Funcionário com Faltas no Período De: " & Format6(SnpSaidas("dtInicio").Value, "dd/mm/yyyy") & "  Até: " & Format6(SnpSaidas("dtFim").Value, "dd/mm/yyyy") & ").", 48)
						End If
						
						'FUNÇÃO PARA BUSCAR DADOS NO CONTRATO
						InIniCipa = BuscaInformacaoFuncionario(PMat, pseq, "dtInicioCipa")
						InFimCipa = BuscaInformacaoFuncionario(PMat, pseq, "dtFimCipa")
						
						' A CIPA start date with no end date always conflicts. With an end date,
						' it conflicts while PData is on or before that end.
						If IsDate6(InIniCipa) Then
							If IsDate6(InFimCipa) Then
								If Format6(PData, "yyyy/mm/dd") <= Format6(InFimCipa, "yyyy/mm/dd") Then
									VerificaSaidas = "erro"
									modSULIB.supSMsgBox("Funcionário com Cargo CIPA no Período De: " & Format6(InIniCipa, "dd/mm/yyyy") & "  Até: " & Format6(InFimCipa, "dd/mm/yyyy") & ").", 48)
								End If
							Else
								VerificaSaidas = "erro"
								modSULIB.supSMsgBox("Funcionário com Cargo CIPA no Período De: " & Format6(InIniCipa, "dd/mm/yyyy") & "  SEM Retorno.", 48)
							End If
						End If
						SnpSaidas.Close()
					End If
				End If
			End If
		End If
		
	End Function
End Class
