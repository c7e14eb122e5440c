' Maintains an absence-reason record from its form controller. It moves a shared cursor over the
' interval recordsets, which are keyed by starting day. It takes a snapshot of the interval and
' option settings so that later edits can be detected. Before saving, it checks dependent data:
' service-time groups, vacation, 13th-salary and transport-voucher records. When the eSocial
' reason code changes, it pushes S-2230 updates for open absences. Many methods reposition
' glfIntervalosAtuais and leave it wherever their loop stops. SalvaParametrosAnt must run before
' VerificaAlteraparaIntervalos, or the comparison uses stale or zero values.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados

Partial Public Class clrMotivoAfastamento
	Inherits SUControlador
	
	''' <summary>
	''' The mask's text is read through Val, so an empty or non-numeric entry counts as 0 in both
	''' the snapshot and the change check.
	''' </summary>
	Public WithEvents msknrDiasReincidenciaAfast As ISUMask
	
	''' <summary>
	''' Moves the glfIntervalosAtuais cursor relative to parIntervalo, a NrDiasDe value. For
	''' example, with intervals 0, 16 and 31: "Proximo" from 16 lands on 31. "Proximo" from 31 finds
	''' nothing larger and falls back to 31, the last record. "Anterior" from 16 lands on 0.
	''' parIntervalo is ignored for "Primeiro" and "Ultimo".
	''' </summary>
	Private Sub NavegaIntervalo(ByVal parIntervalo As Short, ByVal parNavega As String)
		
		If glfIntervalosAtuais.Count = 0 Then
			Exit Sub
		End If
		
		' The forward and backward scans below find the nearest neighbour only because the records
		' are sorted by NrDiasDe.
		glfIntervalosAtuais.OrderBy("NrDiasDe")
		
		' Starting at the first record means an unrecognised parNavega, or a single-record set,
		' leaves the cursor there.
		glfIntervalosAtuais.MoveFirst()
		
		Select Case parNavega
			Case "Primeiro"
				glfIntervalosAtuais.MoveFirst()
			Case "Ultimo"
				glfIntervalosAtuais.MoveLast()
			Case "Proximo"
				If glfIntervalosAtuais.Count = 1 Then
					Exit Sub
				End If
				
				' Stops at the first interval whose start is strictly greater than the current
				' one, so equal starts are skipped.
				Do While Not glfIntervalosAtuais.EOF
					If glfIntervalosAtuais.FieldByName("NrDiasDe").AsInteger > parIntervalo Then
						Exit Do
					End If
					glfIntervalosAtuais.MoveNext()
				Loop 
				If glfIntervalosAtuais.EOF Then
					glfIntervalosAtuais.MoveLast()
				End If
				
			Case "Anterior"
				If glfIntervalosAtuais.Count = 1 Then
					Exit Sub
				End If
				
				' Scans backwards from the end so that the first match is the largest start still
				' below parIntervalo.
				glfIntervalosAtuais.MoveLast()
				Do While Not glfIntervalosAtuais.BOF
					If glfIntervalosAtuais.FieldByName("NrDiasDe").AsInteger < parIntervalo Then
						Exit Do
					End If
					glfIntervalosAtuais.MovePrevious()
				Loop 
				If glfIntervalosAtuais.BOF Then
					glfIntervalosAtuais.MoveFirst()
				End If
				
		End Select
		
	End Sub
	
	''' <summary>
	''' Does a linear search by starting day. If nothing matches, the cursor is left at EOF, so
	''' callers must test EOF before reading fields.
	''' </summary>
	Private Sub PosicionaIntervaloSelecionado(ByVal parnrDiasDe As Short)
		
		glfIntervalosAtuais.MoveFirst()
		While Not glfIntervalosAtuais.EOF
			If glfIntervalosAtuais.Fields("NrDiasDe").AsInteger = parnrDiasDe Then
				Exit While
			End If
			glfIntervalosAtuais.MoveNext()
		End While 
		
	End Sub
	
	''' <summary>
	''' Performs the same search as PosicionaIntervaloSelecionado, but on the editing recordset,
	''' with the same EOF outcome on no match.
	''' </summary>
	Private Sub PosicionaIntervaloSelecionadoEdicao(ByVal parnrDiasDe As Short)
		
		glfIntervalosEdicao.MoveFirst()
		While Not glfIntervalosEdicao.EOF
			If glfIntervalosEdicao.Fields("NrDiasDe").AsInteger = parnrDiasDe Then
				Exit While
			End If
			glfIntervalosEdicao.MoveNext()
		End While 
		
	End Sub
	
	''' <summary>
	''' Records the baseline that VerificaAlteraparaIntervalos compares against. The intervals are
	''' reduced to the sum of their NrDiasDe values; for example, 0+16+31 gives 47.
	''' </summary>
	Public Sub SalvaParametrosAnt()
		
		glfIntervalosAtuais.MoveFirst()
		glfIntervalosAtuaisAnt = 0
		Do While Not glfIntervalosAtuais.EOF
			glfIntervalosAtuaisAnt = glfIntervalosAtuaisAnt + glfIntervalosAtuais.Fields("NrDiasDe").AsInteger
			glfIntervalosAtuais.MoveNext()
		Loop 
		
		locinConsideraCIDAfastamento = chkConsiderarCIDMesmoAfastamento.Value
		locnrDiasReincidenciaAfast = Val(msknrDiasReincidenciaAfast.Text)
		glfinDesconsideraAfastAnt = chkinDesconsideraAfastAnt.Value
		
	End Sub
	
	''' <summary>
	''' Runs only when the eSocial reason code has changed. For every absence of this reason that
	''' ends on or after glbDtRef, or has no end date, it chooses one action. Going from 0 to a
	''' positive code means an inclusion. A switch between 1 and 3 on a "C" regime contract means a
	''' rectification. Anything else goes to eSocial_AlterarDeParaS2230 with the old code.
	''' </summary>
	Public Sub subAtualizaFilaeSocial2230()
		
		Dim objeSocial As New clseSocialLayoutS2230
		Dim rsAfastTemp As New clsContainer
		Dim gblnRetornoAfast As Boolean
		
		If GlfMotivoAfasteSocialAnt <> Val(mskMotivoDoAfastamentoTemporario.Text) Then
			
			glbSQL = "select HISTORICOAFASTAMENTO.cdMatricula, HISTORICOAFASTAMENTO.sqContrato,"
			glbSQL = glbSQL & "dtInicioAfastamento, cdMotivoAfastamento, tpRegimeContrato"
			glbSQL = glbSQL & " from HISTORICOAFASTAMENTO"
			glbSQL = glbSQL & " inner Join Funcionario"
			glbSQL = glbSQL & " on Funcionario.cdMatricula = HISTORICOAFASTAMENTO.cdMatricula"
			glbSQL = glbSQL & " and Funcionario.sqContrato = HISTORICOAFASTAMENTO.sqContrato"
			glbSQL = glbSQL & " inner join VinculoEmpregaticio"
			glbSQL = glbSQL & " on VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
			' This date is quoted with single quotes in mm/dd/yyyy form, unlike the # delimiters
			' used in the other queries.
			glbSQL = glbSQL & " where (DtFimAfastamento >= '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "' or DtFimAfastamento is null)"
			glbSQL = glbSQL & " and cdMotivoAfastamento = " & CStr(Val(mskcdAfastamento.Text))
			
			rsAfastTemp.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC, 0, False)
			rsAfastTemp.MoveFirst()
			
			While Not rsAfastTemp.EOF
				
				' Reset for each absence so a rectification decision never carries over to the
				' next row.
				gblnRetornoAfast = False
				
				' A change from a positive code to 0 fails this test and takes the else branch,
				' which ends in eSocial_AlterarDeParaS2230.
				If GlfMotivoAfasteSocialAnt = 0 And Val(mskMotivoDoAfastamentoTemporario.Text) > 0 Then
					
					' Incluir
					objeSocial.Incluir(rsAfastTemp.Fields("cdMatricula").AsInteger,
								   rsAfastTemp.Fields("sqcontrato").AsInteger,
								   rsAfastTemp.Fields("dtInicioAfastamento").AsString,
								   rsAfastTemp.Fields("cdMotivoAfastamento").AsInteger,
								   TipoGeracaoAfastTemporario.GeradoRetificando,
								   enuOperAfast.Inclusao)
					
				Else
					
					If rsAfastTemp.Fields("tpRegimeContrato").AsString = "C" Then
						
						If (GlfMotivoAfasteSocialAnt = 1 And Val(mskMotivoDoAfastamentoTemporario.Text) = 3) Or (GlfMotivoAfasteSocialAnt = 3 And Val(mskMotivoDoAfastamentoTemporario.Text) = 1) Then
							
							gblnRetornoAfast = True
							
							' Stores the previous eSocial code on the absence row before
							' rectifying. The row is identified by registration, contract, start
							' date and reason.
							glbSQL = "Update HISTORICOAFASTAMENTO"
							glbSQL = glbSQL & " set codMotAfasteSocialAnt = " & CStr(GlfMotivoAfasteSocialAnt)
							glbSQL = glbSQL & " where cdMatricula = " & CStr(rsAfastTemp.Fields("cdMatricula").AsInteger)
							glbSQL = glbSQL & "   and sqContrato = " & CStr(rsAfastTemp.Fields("sqcontrato").AsInteger)
							glbSQL = glbSQL & "   and dtInicioAfastamento = #" & VB6Methods.Format6(rsAfastTemp.Fields("dtInicioAfastamento").AsString, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & "   and cdMotivoAfastamento = " & rsAfastTemp.Fields("cdMotivoAfastamento").AsInteger
							supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)
							
						End If
						
					End If
					
					If gblnRetornoAfast Then
						
						' Retificar
						objeSocial.Retificar(rsAfastTemp.Fields("cdMatricula").AsInteger,
											 rsAfastTemp.Fields("sqcontrato").AsInteger,
											 rsAfastTemp.Fields("dtInicioAfastamento").AsString,
											 rsAfastTemp.Fields("cdMotivoAfastamento").AsInteger,
											 TipoGeracaoAfastTemporario.GeradoRetificando)
						
					Else
						
						' Excluir e Incluir pois foi alterado o motivo de afastamento
						eSocial_AlterarDeParaS2230(rsAfastTemp.Fields("cdMatricula").AsInteger,
												   rsAfastTemp.Fields("sqcontrato").AsDouble,
												   rsAfastTemp.Fields("dtInicioAfastamento").AsDate,
												   GlfMotivoAfasteSocialAnt)
						
					End If
					
				End If
				
				rsAfastTemp.MoveNext()
				
			End While 
			
		End If
		
	End Sub
	
	''' <summary>
	''' No return type is declared, so the result is Object. It is True if any tracked setting
	''' differs from the SalvaParametrosAnt snapshot. Otherwise it is never assigned and stays
	''' Nothing, which reads as False under Option Strict Off.
	''' </summary>
	Public Function VerificaAlteraparaIntervalos()
		
		' Starts at 0 by default initialisation and accumulates the same NrDiasDe sum that
		' SalvaParametrosAnt computes.
		Dim lngIntervalosAtuais As Integer
		
		glfIntervalosAtuais.MoveFirst()
		Do While Not glfIntervalosAtuais.EOF
			lngIntervalosAtuais = lngIntervalosAtuais + glfIntervalosAtuais.Fields("NrDiasDe").AsInteger
			glfIntervalosAtuais.MoveNext()
		Loop 
		
		If glfIntervalosAtuaisAnt <> lngIntervalosAtuais Then
			VerificaAlteraparaIntervalos = True
		End If
		
		If locinConsideraCIDAfastamento <> chkConsiderarCIDMesmoAfastamento.Value Then
			VerificaAlteraparaIntervalos = True
		End If
		
		If locnrDiasReincidenciaAfast <> Val(msknrDiasReincidenciaAfast.Text) Then
			VerificaAlteraparaIntervalos = True
		End If
		
		If glfinDesconsideraAfastAnt <> chkinDesconsideraAfastAnt.Value Then
			VerificaAlteraparaIntervalos = True
		End If
		
	End Function
	
	''' <summary>
	''' Allows the save only if no interval stored for this reason has both been removed from
	''' glfIntervalosAtuais and been referenced in GRUPOFALTAAFASTITEM with tpItem 2. It returns
	''' False on the first such reference; otherwise it keeps the initial True.
	''' </summary>
	Private Function VerificaDependenciasTempoServico(ByVal PcdAfastamento As Short) As Boolean
		
		Dim Tabela As DAORecordset
		Dim RSIntervalosBase As DAORecordset
		Dim strTemp As String
		
		' So exclui se não houver nenhuma dependencia
		VerificaDependenciasTempoServico = True
		
		strTemp = "Select * from MotivoAfastamentoIntervalo"
		If supCreateRecordset(strTemp & " Where cdAfastamento = " & PcdAfastamento & " Order By cdAfastamento, sqIntervalo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Tabela) Then
			
			Do While Not Tabela.EOF
				
				' Reset for each stored interval; it becomes True when the same sqIntervalo still
				' exists in memory.
				Dim intAux As Boolean
				intAux = False
				glfIntervalosAtuais.MoveFirst()
				Do While Not glfIntervalosAtuais.EOF
					If glfIntervalosAtuais.Fields("sqIntervalo").AsInteger = Tabela("sqIntervalo").Value Then
						intAux = True
						Exit Do
					End If
					glfIntervalosAtuais.MoveNext()
				Loop 
				
				If Not intAux Then
					
					If Not supCreateRecordset("SELECT * FROM GRUPOFALTAAFASTITEM" & " WHERE cdItem = " & PcdAfastamento & " AND tpItem = 2" & " AND sqIntervalo = " & Tabela("sqIntervalo").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RSIntervalosBase) Then
						' If the lookup cannot be opened, the function leaves with its initial
						' True.
						Exit Function
					End If
					If Not RSIntervalosBase.EOF Then
						VerificaDependenciasTempoServico = False
						' Critica
						RSIntervalosBase.Close()
						Tabela.Close()
						Exit Function
					End If
					RSIntervalosBase.Close()
					
				End If
				
				Tabela.MoveNext()
			Loop 
			
			Tabela.Close()
			
		End If
		
	End Function
	
	''' <summary>
	''' Looks for vacation concession periods starting between glbDtRef and one day before glbDtRef
	''' plus one month, which is the whole month when glbDtRef is the 1st. If any exist, it returns
	''' False only when the user answers No.
	''' </summary>
	Private Function VerificaDependenciasFerias() As Boolean
		
		Dim RSPeriodoConcessao As DAORecordset
		
		' So exclui se não houver nenhuma dependencia
		VerificaDependenciasFerias = True
		
		glbSQL = "SELECT  * FROM PeriodoConcessao"
		glbSQL = glbSQL & " WHERE dtInicioconcessao BETWEEN #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RSPeriodoConcessao) Then
			If Not RSPeriodoConcessao.EOF Then
				If supFMsgBox("Existe programação de férias no período. Confirma a gravação do Motivo de Afastamento?", vbQuestion + vbYesNo, 0) = vbNo Then
					VerificaDependenciasFerias = False
				End If
			End If
			
			RSPeriodoConcessao.Close()
		End If
		
	End Function
	
	''' <summary>
	''' Matches 13th-salary installments dated exactly on glbDtRef, with no range. It returns False
	''' only if the user declines.
	''' </summary>
	Private Function VerificaDependencias13Salario() As Boolean
		
		Dim RS13Salario As DAORecordset
		
		' So exclui se não houver nenhuma dependencia
		VerificaDependencias13Salario = True
		
		glbSQL = "SELECT  * FROM Periodo13SParcelas"
		glbSQL = glbSQL & " WHERE dtParcela = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RS13Salario) Then
			If Not RS13Salario.EOF Then
				If supFMsgBox("Existe programação de Décimo Terceiro no período. Confirma a gravação do Motivo de Afastamento?", vbQuestion + vbYesNo, 0) = vbNo Then
					VerificaDependencias13Salario = False
				End If
			End If
			RS13Salario.Close()
		End If
		
	End Function
	
	''' <summary>
	''' Finds employees with a transport movement in the reference period and an absence of this
	''' reason overlapping that month. After one confirmation, it deletes their movement rows and
	''' calculation. Answering No stops the loop and returns False.
	''' </summary>
	Private Function VerificaDependenciasValeTransporte(ByVal PcdAfastamento As Short) As Boolean
		
		Dim RSVTP As DAORecordset
		Dim vlbExclui As Boolean
		
		' Ensures the confirmation is asked only once, before the first deletion, and not once per
		' employee.
		vlbExclui = True
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		VerificaDependenciasValeTransporte = True
		
		glbSQL = "SELECT DISTINCT HistoricoAfastamento.cdMatricula, HistoricoAfastamento.sqContrato, MovimentoTransporte.DtRefDesconto "
		glbSQL = glbSQL & " FROM HistoricoAfastamento, MovimentoTransporte"
		glbSQL = glbSQL & " WHERE HistoricoAfastamento.CdMatricula = MovimentoTransporte.CdMatricula"
		glbSQL = glbSQL & " AND HistoricoAfastamento.sqContrato = MovimentoTransporte.sqContrato"
		glbSQL = glbSQL & " AND MovimentoTransporte.DtRefPeriodo = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
		glbSQL = glbSQL & " AND HistoricoAfastamento.cdMotivoAFastamento = " & PcdAfastamento
		
		' Overlap test: the absence starts in the month, ends in the month, is open and started by
		' month end, or ends after the month start and started by month end.
		glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento "
		glbSQL = glbSQL & "       Between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
		glbSQL = glbSQL & "       and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#) "
		glbSQL = glbSQL & " or (HistoricoAfastamento.DtFimAfastamento "
		glbSQL = glbSQL & "     Between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
		glbSQL = glbSQL & "     and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#) "
		glbSQL = glbSQL & " or (HistoricoAfastamento.DtFimAfastamento is null "
		glbSQL = glbSQL & " and HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#) "
		glbSQL = glbSQL & " or (HistoricoAfastamento.DtFimAfastamento >  #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#))"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RSVTP) Then
			
			Do While Not RSVTP.EOF
				
				If vlbExclui Then
					vlbExclui = False
					If supFMsgBox("Existe movimento Transporte Calculado na Data Referência, os dados foram alterados. Confirma a exclusão deste movimento de vale transporte?", vbQuestion + vbYesNo, 0) = vbNo Then
						VerificaDependenciasValeTransporte = False
						Exit Do
					End If
				End If
				
				' Deletes only this employee and contract's movement for the reference period.
				' DtRefDesconto is then passed on to DeletaCalculoMatricula.
				glbSQL = "DELETE FROM MovimentoTransporte "
				glbSQL = glbSQL & " WHERE MovimentoTransporte.DtRefPeriodo = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "  And MovimentoTransporte.CdMatricula = " & Val(RSVTP("cdMatricula").Value)
				glbSQL = glbSQL & "  And MovimentoTransporte.SqContrato = " & RSVTP("Sqcontrato").Value
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
					Exit Function
				End If
				
				DeletaCalculoMatricula(0, RSVTP("cdMatricula").Value, RSVTP("Sqcontrato").Value, RSVTP("DtRefDesconto").Value, 9, 1, False, False, False, 0, True, 0)
				
				RSVTP.MoveNext()
				
			Loop 
			
			RSVTP.Close()
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		End If
		
	End Function
	
	''' <summary>
	''' Returns True if the extractor database's eSocial_Fila already holds any S2230 event. If the
	''' connection is not configured, it warns the user and returns the default False. Exceptions
	''' are rethrown unchanged.
	''' </summary>
	Function VerificaeSocialFila() As Boolean
		
		Try
			
			If ConnFactory.ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente() Then
				
				Dim strSqlEventosFila As String = "SELECT 1 from eSocial_Fila where NM_EVENTO = 'S2230'"
				VerificaeSocialFila = DatabaseUtils.DBUtils.ExecutarSQL.Query(Of Object)(strSqlEventosFila, ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator).Count() > 0
				
			Else
				
				supSMsgBox("Não foi possivel acessar o banco do extrator. Verifique as configurações", vbExclamation)
				
			End If
			
		Catch ex As Exception
			Throw
		End Try
		
	End Function
	
	''' <summary>
	''' After the combo passes validation, it is passed to supCampoPreenchido only when
	''' msknrOcorrencia holds a non-zero number.
	''' </summary>
	Public Sub cboinAcaoOcorrencia_Leave()
		
		Try
			
			If Not supValidaCampo(cboinAcaoOcorrencia) Then Exit Sub
			
			If Val(msknrOcorrencia.Text) <> 0 Then
				Call supCampoPreenchido(cboinAcaoOcorrencia)
			End If
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	Public Sub cboinSexo_Leave()
		
		Try
			
			If Not supValidaCampo(cboinSexo) Then Exit Sub
			
			Call supCampoPreenchido(cboinSexo)
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Checking the acquisition-period change option clears both vacation suspension and
	''' interruption, so the three are never left checked together by this click.
	''' </summary>
	Public Sub chkAlteracaoDtPeriodoAquisitivo_Click()
		
		Try
			
			If chkAlteracaoDtPeriodoAquisitivo.Value = 1 Then
				
				chkInSuspendeFerias.Value = 0
				chkInterrompeFerias.Value = 0
				
			End If
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' When the checkbox is checked on leaving it, the reincidence-days mask is passed to
	''' supCampoPreenchido.
	''' </summary>
	Public Sub ChkConsideraAuxDoencaINSS_Leave()
		
		Try
			
			If ChkConsideraAuxDoencaINSS.Value = vbChecked Then
				Call supCampoPreenchido(msknrDiasReincidenciaAfast)
			End If
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	Public Sub chkinAfastMaternidadeFundoPrev_Leave()
		
		Try
			
			Call supValidaCampo(chkinAfastMaternidadeFundoPrev)
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	Public Sub chkinBloqueioAfastamento_Leave()
		
		Try
			
			Call supValidaCampo(chkinBloqueioAfastamento)
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' The FGTS code, SEFIP return code and SEFIP reincidence fields are enabled exactly when the
	''' checkbox value is non-zero.
	''' </summary>
	Public Sub ChkInConsideraSEFIP_Click()
		Try
			If ChkInConsideraSEFIP.Value Then
				txtcdFGTS.Enabled = True
				txtcdRetornoSefip.Enabled = True
				mskReincidenciaSefip.Enabled = True
			Else
				txtcdFGTS.Enabled = False
				txtcdRetornoSefip.Enabled = False
				mskReincidenciaSefip.Enabled = False
			End If
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	''' <summary>
	''' Applies the same enabling rule as the click handler, but only after the checkbox passes
	''' supValidaCampo.
	''' </summary>
	Public Sub ChkInConsideraSEFIP_Leave()
		
		Try
			If Not supValidaCampo(ChkInConsideraSEFIP) Then Exit Sub
			
			If ChkInConsideraSEFIP.Value Then
				txtcdFGTS.Enabled = True
				txtcdRetornoSefip.Enabled = True
				mskReincidenciaSefip.Enabled = True
			Else
				txtcdFGTS.Enabled = False
				txtcdRetornoSefip.Enabled = False
				mskReincidenciaSefip.Enabled = False
			End If
			
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
	Public Sub chkInDeduzHorasTrab_Leave()
		
		Try
			
			Call supValidaCampo(chkInDeduzHorasTrab)
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' The fields tied to previous absences are enabled when the box is unchecked and disabled when
	''' it is checked.
	''' </summary>
	Public Sub chkinDesconsideraAfastAnt_Click()
		
		Try
			
			Call DesabilitaCamposOpcaoAfastAnt(If(chkinDesconsideraAfastAnt.Value = vbChecked, False, True))
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Passes True to subHabilitaCamposMovCedencia when the box is unchecked and False when it is
	''' checked.
	''' </summary>
	Public Sub chkinMovCedencia_Click()
		
		Try
			
			Call subHabilitaCamposMovCedencia(chkinMovCedencia.Value = vbUnchecked)
			
		Catch ex As Exception
			
			supTrataErro(Err, vbNullString)
			
		End Try
		
	End Sub
	
End Class
