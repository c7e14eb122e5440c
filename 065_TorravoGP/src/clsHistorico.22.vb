' Writes a contract's career history to the company database and prepares its financial header
' copies, using the fields glfcdMatricula, glfSqcontrato and glfDtInicioHistorico to pick the
' contract and the history date. Each routine builds one or two SQL statements by concatenating
' text, with dates written as #mm/dd/yyyy# literals, and runs them through supCreateRecordset. A
' False return from supCreateRecordset is treated as success throughout. The transfer routine
' checks for an existing row first and then either updates it or inserts a new one. The header
' routines skip the copy when the target row already exists.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Math
Imports SULibrary
Imports GP.Dominio
Imports Toast

Partial Public Class clsHistorico

    ''' <summary>
    ''' Updates the HistoricoCargo row whose DtHistorico is the first day of the month of
    ''' glfDtInicioHistorico, so any start date within a month reaches the same row. The month and
    ''' year are kept, the day is forced to 01, and the result is reformatted as mm/dd/yyyy. Numeric
    ''' parameters go through Val, so a missing or non-numeric value is written as 0. The function
    ''' returns True only when the statement runs; a runtime error or a True from supCreateRecordset
    ''' both end at L0 and return False.
    ''' </summary>
    Private Function zzzAtualizaHistoricoCargoP(ByVal parParametros As Object) As Boolean
		
		On Error GoTo L0
		
		'UPGRADE_WARNING: Couldn't resolve default property of object parParametros. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Not supCreateRecordset("UPDATE HistoricoCargo SET " & "dtValidade = #" & Format6(parParametros("DtValidade"), "mm/dd/yyyy") & "#" & ", CdMotivo = " & Val(parParametros("cdMotivo")) & ", CdCargo = " & Val(parParametros("CdCargo")) & ", nrNivelCargo = " & Val(parParametros("nrNivelCargo")) & ", cdFuncaoCargo =""" & supDuplicaAspas(TrataNulo(parParametros("cdFuncaoCargo"), "S")) & """" & ", sqVaga = " & Val(parParametros("sqVaga")) & ", cdAgenteNocivo =" & Val(parParametros("cdAgenteNocivo")) & " WHERE cdMatricula =" & glfcdMatricula & " and sqContrato =" & glfSqcontrato & " and DtHistorico = #" & Format6("01/" & Format6(glfDtInicioHistorico, "mm/yyyy"), "mm/dd/yyyy") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			
			' supCreateRecordset returned False, which is the success case here.
			zzzAtualizaHistoricoCargoP = True
			Exit Function
			
		End If 
		
		
' Reached by a runtime error, or by falling out of the If when supCreateRecordset reports a
' failure.
L0: 
		
		zzzAtualizaHistoricoCargoP = False
		
	End Function
	
	
	''' <summary>
	''' Writes the competition and legal-act data for a cargo. The WHERE clause filters on
	''' matricula, contract and cdCargo with no date, so every history row of that contract for the
	''' same cargo receives the same values. Text fields have their quotes doubled before being
	''' embedded between double quotes.
	''' </summary>
	Private Function zzzAtualizaHistoricoCargoAtoLegalP(ByVal parParametros As Object) As Boolean
		
		On Error GoTo L0
		
		'UPGRADE_WARNING: Couldn't resolve default property of object parParametros. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Not supCreateRecordset("UPDATE HistoricoCargo SET " & " NrConcurso =" & Val(parParametros("nrConcurso")) & ", " & " NrInscricaoConcurso = """ & supDuplicaAspas(TrataNulo(parParametros("nrInscricaoConcurso"), "S")) & """," & " CdAtoPessoal = " & Val(parParametros("cdAtoPessoal")) & ", " & " CdTipoDocumentoLegal = " & Val(parParametros("cdTipoDocumentoLegal")) & ", " & " DtAnoDocumentoLegal = " & Val(parParametros("DtAnoDocumentoLegal")) & ", " & " NrDocumentoLegal = """ & supDuplicaAspas(parParametros("NrDocumentoLegal")) & """" & " WHERE cdMatricula =" & glfcdMatricula & " AND sqContrato = " & glfSqcontrato & " AND cdCargo = " & Val(parParametros("CdCargo")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			
			zzzAtualizaHistoricoCargoAtoLegalP = True
			Exit Function
			
		End If 
		
		
L0: 
		
		zzzAtualizaHistoricoCargoAtoLegalP = False
		
	End Function
	
	
	''' <summary>
	''' Records a transfer in HistoricoLotacao for the current contract on glfDtInicioHistorico. The
	''' row key is matricula, contract, that date and the transfer type. If a row with this key
	''' already exists, the update routine is used instead, so calling twice in the same period
	''' never adds a second row. The function returns True only when the update or the insert
	''' succeeds.
	''' </summary>
	Private Function zzzGravaHistoricoLotacao_Transferencia(ByVal parTpTransferencia As String, ByVal parCdMatriculaTransf As Integer, ByVal parSqContratoTransf As Short, ByVal parCdTipoAdmissao As Short, ByVal parCdTipoDesligamento As Short, ByVal parCdEmpresaTransf As Short, ByVal parcdFilial As Short, ByVal parcdLocal As Short, ByVal parinTransferencia As String, ByVal parcdAgenteNocivo As Short, Optional ByVal parinServico As String = "") As Boolean
		
		Dim sSQL As String = ""
		
		'** sCdTipoAdmissao parametro deve ser de saida, pois em transferencia pode haver retorno
		
		On Error GoTo L0
		
		' Starting at False means any path that does not reach a successful statement reports
		' failure.
		zzzGravaHistoricoLotacao_Transferencia = False
		
		' **************************************************************************
		' ** Verifica se ja existe um historico de lotacao neste mesmo mes
		If zzzTemHistoricoLotacao(parTpTransferencia) Then
			
			'útil apenas no caso de alguma tabela ser herdada de clsHistorico
			' inclusive a tabela HistoricoLotacao
			
			If zzzAtualizaHistoricoLotacao_Transferencia(parTpTransferencia, parCdMatriculaTransf, parSqContratoTransf, parCdTipoAdmissao, parCdTipoDesligamento, parCdEmpresaTransf, parcdFilial, parcdLocal, parinTransferencia, parcdAgenteNocivo, parinServico) Then
				zzzGravaHistoricoLotacao_Transferencia = True
			Else
				zzzGravaHistoricoLotacao_Transferencia = False
			End If
			
			Exit Function
			
		End If 
		
		
		' The column list and the value list further down are positional and must stay in the same
		' order; inServico is added to both or to neither.
		sSQL = "INSERT INTO HistoricoLotacao ("
		sSQL = sSQL & "CdMatricula, "
		sSQL = sSQL & "sqContrato, "
		sSQL = sSQL & "dtTransferencia, "
		sSQL = sSQL & "TpTransferencia, "
		sSQL = sSQL & "CdMatriculaTransf, "
		sSQL = sSQL & "SqContratoTransf, "
		sSQL = sSQL & "CdTipoAdmissao, "
		sSQL = sSQL & "CdTipoDesligamento, "
		sSQL = sSQL & "CdEmpresaTransf, "
		sSQL = sSQL & "cdFilialTransf, "
		sSQL = sSQL & "cdLocalTransf, "
		sSQL = sSQL & "inTransferencia, "
		sSQL = sSQL & "cdAgenteNocivo "
		
		' A blank service indicator leaves the column out, so the database default applies instead
		' of an empty string.
		If Trim(parinServico) <> "" Then
			sSQL = sSQL & ", inServico"
		End If 
		
		sSQL = sSQL & ") "
		sSQL = sSQL & " VALUES ("
		sSQL = sSQL & glfcdMatricula
		sSQL = sSQL & ", " & glfSqcontrato
		sSQL = sSQL & ",#" & Format6(glfDtInicioHistorico, "mm/dd/yyyy") & "#"
		sSQL = sSQL & ", """ & supDuplicaAspas(parTpTransferencia) & """"
		
		' A zero transfer matricula means the transfer points back to the same contract, so the
		' current matricula and contract are stored as the target.
		If parCdMatriculaTransf = 0 Then
			
			sSQL = sSQL & ", " & glfcdMatricula
			sSQL = sSQL & ", " & glfSqcontrato
			
		Else
			
			sSQL = sSQL & ", " & parCdMatriculaTransf
			sSQL = sSQL & ", " & parSqContratoTransf
			
		End If 
		
		sSQL = sSQL & ", " & parCdTipoAdmissao
		sSQL = sSQL & ", " & parCdTipoDesligamento
		sSQL = sSQL & ", " & parCdEmpresaTransf
		
		sSQL = sSQL & ", " & parcdFilial
		sSQL = sSQL & ", " & parcdLocal
		sSQL = sSQL & ", """ & supDuplicaAspas(parinTransferencia) & """"
		
		sSQL = sSQL & ", " & parcdAgenteNocivo 
		
		If Trim(parinServico) <> "" Then
			sSQL = sSQL & ", """ & supDuplicaAspas(parinServico) & """"
		End If 
		
		sSQL = sSQL & ")"
		
		' The function stays False unless the insert succeeds.
		If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			zzzGravaHistoricoLotacao_Transferencia = True
		End If 
		
		Exit Function
		
L0: 
		
		zzzGravaHistoricoLotacao_Transferencia = False
		
	End Function
	
	
	''' <summary>
	''' Updates the existing transfer row found by matricula, contract, glfDtInicioHistorico and
	''' transfer type.
	''' </summary>
	Private Function zzzAtualizaHistoricoLotacao_Transferencia(ByVal parTpTransferencia As String, ByVal parCdMatriculaTransf As Integer, ByVal parSqContratoTransf As Short, ByVal parCdTipoAdmissao As Short, ByVal parCdTipoDesligamento As Short, ByVal parCdEmpresaTransf As Short, ByVal parcdFilial As Short, ByVal parcdLocal As Short, ByVal parinTransferencia As String, ByVal parcdAgenteNocivo As Short, Optional ByVal parinServico As String = "") As Boolean
		
		Dim sSQL As String = ""
		
		'** sCdTipoAdmissao parametro deve ser de saida, pois em transferencia pode haver retorno
		
		On Error GoTo L0
		
		zzzAtualizaHistoricoLotacao_Transferencia = False
		
		' Setting CdMatricula to its own value gives the statement a fixed first SET clause, so
		' each optional clause can start with a comma.
		sSQL = "UPDATE HistoricoLotacao SET CdMatricula = " & glfcdMatricula
		
		' A zero target matricula or contract leaves the stored value unchanged. This differs from
		' the insert, where zero is replaced by the current contract.
		If Val(parCdMatriculaTransf) > 0 Then
			sSQL = sSQL & ", CdMatriculaTransf = " & parCdMatriculaTransf
		End If 
		
		If Val(parSqContratoTransf) > 0 Then
			sSQL = sSQL & ", SqContratoTransf = " & parSqContratoTransf
		End If 
		
		sSQL = sSQL & ", CdTipoAdmissao = " & parCdTipoAdmissao
		sSQL = sSQL & ", CdTipoDesligamento = " & parCdTipoDesligamento
		sSQL = sSQL & ", CdEmpresaTransf = " & parCdEmpresaTransf
		
		sSQL = sSQL & ", cdFilialTransf = " & parcdFilial
		sSQL = sSQL & ", cdLocalTransf = " & parcdLocal
		sSQL = sSQL & ", inTransferencia = """ & supDuplicaAspas(parinTransferencia) & """"
		
		sSQL = sSQL & ", cdAgenteNocivo = " & parcdAgenteNocivo
		
		If Trim(parinServico) <> "" Then
			sSQL = sSQL & ", inServico = """ & supDuplicaAspas(parinServico) & """"
		End If 
		
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " CdMatricula = " & glfcdMatricula
		sSQL = sSQL & " AND sqContrato = " & glfSqcontrato
		sSQL = sSQL & " AND dtTransferencia = #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy") & "#"
		sSQL = sSQL & " AND TpTransferencia = """ & supDuplicaAspas(parTpTransferencia) & """"
		
		If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			zzzAtualizaHistoricoLotacao_Transferencia = True
		End If 
		
		Exit Function
		
L0: 
		
		zzzAtualizaHistoricoLotacao_Transferencia = False
		
	End Function
	
	
	''' <summary>
	''' Builds the system copy of a financial header for the history month. The copy is made only
	''' when that month is earlier than glbDtRef and no copy exists yet. It copies the
	''' FichaFinanceiraHeader row and then clears its cargo, location, salary and hazard fields. The
	''' function returns True when it skips the copy or when both statements succeed.
	''' </summary>
	Private Function zzzGeraFichaFinanceiraHeaderSistemaTipoReg1(ByVal partpRegistro As Short) As Boolean
		
		On Error GoTo L0
		
		zzzGeraFichaFinanceiraHeaderSistemaTipoReg1 = False
		
		' yyyymm strings compare in chronological order because the year comes first and both
		' parts have a fixed width; a history month equal to or later than the reference month
		' needs no copy.
		If Format6(Me.glfDtInicioHistorico, "yyyymm") >= Format6(glbDtRef, "yyyymm") Then
			zzzGeraFichaFinanceiraHeaderSistemaTipoReg1 = True
			Exit Function
		End If 
		
		
		If zzzTemFichaFinanceiraHeaderSistema(partpRegistro) Then
			zzzGeraFichaFinanceiraHeaderSistemaTipoReg1 = True
			Exit Function
		End If 
		
		
		' SELECT * relies on FichaFinanceiraHeaderSistema having the same columns, in the same
		' order, as FichaFinanceiraHeader.
		If Not supCreateRecordset("INSERT INTO FichaFinanceiraHeaderSistema" & " SELECT * FROM FichaFinanceiraHeader " & " WHERE cdMatricula = " & glfcdMatricula & " AND sqContrato = " & glfSqcontrato & " AND tpRegistro = " & Val((partpRegistro)) & " AND dtCompetencia = #" & Format6(Me.glfDtInicioHistorico, "mm/dd/yyyy") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			
			' The update uses the same key as the insert, so it only changes the rows that were
			' just copied. It zeroes the codes and values and sets the faixa and fixo dates to
			' NULL.
			If Not supCreateRecordset("UPDATE FichaFinanceiraHeaderSistema" & " SET " & " cdcargo = 0" & ", CdFuncaoCargo = 0" & ", nrNivelCargo = 0" & ", cdFilial = 0" & ", cdlocalTrabalho = 0" & ", cdlocalContracheque = 0" & ", cdvinculoempregaticio = 0" & ", cdGrupoFuncional = 0" & ", cdMotivoCargo= 0" & ", tpPagamento = 0" & ", cdEstruturaSalarial= 0" & ", cdGrupoFaixaSalarial= 0" & ", nrSequenciaFaixa= 0" & ", vlSalarioFaixa= 0" & ", vlCotacaoIndicadorFaixa= 0" & ", dtInicioFaixa = NULL" & ", dtFinalFaixa = NULL" & ", vlSalarioFixo = 0" & ", vlCotacaoIndicadorFixo= 0" & ", dtInicioFixo = NULL" & ", dtFinalFixo = NULL" & ", cdMotivoSalario= 0" & ", nrHorasSalarioFaixa = 0" & ", cdAgenteNocivo= 0" & " WHERE cdMatricula = " & glfcdMatricula & " AND sqContrato = " & glfSqcontrato & " AND tpRegistro = " & Val((partpRegistro)) & " AND dtCompetencia = #" & Format6(Me.glfDtInicioHistorico, "mm/dd/yyyy") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				zzzGeraFichaFinanceiraHeaderSistemaTipoReg1 = True
			End If 
			
		End If 
		
		
		Exit Function
		
L0: 
		
		zzzGeraFichaFinanceiraHeaderSistemaTipoReg1 = False
		
		
	End Function
	
	
	''' <summary>
	''' Returns False when at least one FichaFinanceira row has inGerado 'S' and is joined to a
	''' habilitacaocalculo entry with tpcalculo 9, insituacao 'E', inopcaofiltragem 'T' and a
	''' calculation date no later than parData. Otherwise it returns True. A failed query leaves the
	''' default of True, because this function has no error handler.
	''' </summary>
	Private Function zzzVerificaCalculoPeloGPnaEmpresa(ByVal parData As String) As Boolean
		
		Dim Rst As DAORecordset
		Dim sSQL As String = " Select top 1 FF.*"
		
		zzzVerificaCalculoPeloGPnaEmpresa = True
		
		If Not supCreateRecordset(sSQL & " from habilitacaocalculo  HC" & " INNER JOIN FICHAFINANCEIRA FF on (FF.dtCompetencia = HC.dtCompetencia  and FF.tpCalculo = HC.tpCalculo)" & " where HC.tpcalculo = 9 and hc.insituacao = 'E' and hc.inopcaofiltragem = 'T'" & " and FF.inGerado = 'S'" & " and HC.DTCALCULO <= #" & Format6((parData), "mm/dd/yyyy") & "#" & " order by hc.dtcompetencia desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Rst) Then
			
			' TOP 1 makes this a test for existence; the row's contents are never read.
			If Not Rst.EOF Then
				zzzVerificaCalculoPeloGPnaEmpresa = False
			End If 
			
			Rst.Close()
			
		End If 
		
		
	End Function
	
	
	''' <summary>
	''' Copies the contract's type-1 header from the glbDtRef competência into a new header dated
	''' glfDtInicioHistorico. It returns True when a type-1 header already exists or when the insert
	''' succeeds. The function has no error handler, so a runtime error goes to the caller.
	''' </summary>
	Private Function zzzCopiaFFH_TipoRegistro1_FeriasAdiantamento()
		
		Dim bRetorno As Object = False
		
		If zzzTemFichaFinanceiraHeader(1) Then
			
			' An existing type-1 header is reused, which keeps repeated calls from inserting a
			' duplicate.
			bRetorno = True
			
		ElseIf Not supCreateRecordset("INSERT INTO FichaFinanceiraHeader" & " SELECT" & " FFH.cdMatricula," & " FFH.sqContrato," & " #" & Format6(Me.glfDtInicioHistorico, "mm/dd/yyyy") & "#," & " FFH.tpRegistro," & " FFH.cdCargo," & " FFH.cdFuncaoCargo," & " FFH.nrNivelCargo," & " FFH.cdMotivoCargo," & " FFH.cdFilial," & " FFH.cdLocalTrabalho," & " FFH.cdLocalContraCheque," & " FFH.tpPagamento," & " FFH.cdEstruturaSalarial," & " FFH.cdGrupoFaixaSalarial," & " FFH.nrSequenciaFaixa," & " FFH.vlSalarioFaixa," & " FFH.vlCotacaoIndicadorFaixa," & " FFH.dtInicioFaixa," & " FFH.dtFinalFaixa," & " FFH.vlSalarioFixo," & " FFH.vlCotacaoIndicadorFixo," & " FFH.dtInicioFixo," & " FFH.dtFinalFixo," & " FFH.cdMotivoSalario," & " FFH.nrHorasSalarioFaixa," & " FFH.cdVinculoEmpregaticio," & " FFH.cdGrupoFuncional," & " FFH.nrBancoCC," & " FFH.nrAgenciaCC," & " FFH.nrContaCC," & " FFH.dgContaCC," & " FFH.tpContaCC," & " FFH.cdAgenteNocivo," & " GETDATE()," & " FFH.dtAdmissao" & " FROM FichaFinanceiraHeader FFH" & " INNER JOIN MOVIMENTOFUNCAO MF ON (MF.cdMatricula = FFH.cdMatricula AND MF.sqContrato = FFH.sqContrato" & " AND  #" & Format6(Me.glfDtInicioHistorico, "mm/dd/yyyy") & "#  BETWEEN MF.DtInicio AND MF.DtFim)" & " WHERE FFH.dtCompetencia =  #" & Format6(glbDtRef, "mm/dd/yyyy") & "#" & " AND FFH.tpRegistro = 1" & " AND FFH.CDMATRICULA = " & glfcdMatricula & " AND FFH.SQCONTRATO = " & glfSqcontrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			
			' The join with MOVIMENTOFUNCAO copies the row only if a function period covers the
			' history date; if none does, the insert adds no rows but still counts as success.
			bRetorno = True
			
		End If 
		
		
		Return bRetorno
		
	End Function
	
	
End Class
