' Applies a percentage raise to an employee's fixed pay item and records the matching salary
' history, and builds per-group totals of absences and leaves. zzzProgressaoValorVerba reads the
' current employee from sncFuncionario. It updates MovimentoFixo inside one transaction, then
' calls GeraHistoricoSalarial only for verbas 1003 and 1280. subTotalizaFaltasAfastastamentos
' fills a typGrupos array passed by reference. It caps the group's day count from
' GrupoFaltaAfastItemDia and writes the matched range into the last element of
' glfPeriodoAquisicaoFaltaAfast.
Imports GP.Extensoes
Imports GP.Global.EventosFC
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Public Class clsHistoricoTSApuracao

	Private Function zzzProgressaoValorVerba(PVerba, PPercentual, PDtInicioPagto) As Short

		' -1 stays the result when nothing fails, including when no row is found; each failure
		' path assigns False, which becomes 0 in this Short.
		zzzProgressaoValorVerba = -1
		' Takes the newest MovimentoFixo row for this contract and verba, since ordering is by
		' dtInicioMovto descending, so its vlAnterior is the base of the raise.
		glbSQL = "Select top 1 * From MovimentoFixo"
		glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
		glbSQL = glbSQL & "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
		glbSQL = glbSQL & "   and cdVerba =" & PVerba
		glbSQL = glbSQL & " order by dtInicioMovto DESC"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
			zzzProgressaoValorVerba = False
			Exit Function
		End If

		If Not snpWork.EOF Then
			' The transaction opens only when a row exists; each later failure rolls it back, and
			' the commit comes only after the history step.
			supBeginTrans()
			glbSQL = " UpDate MovimentoFixo "
			' New value is vlAnterior raised by the percentage, e.g. vlAnterior 1000 and
			' PPercentual 5 give 1000 + 50 = 1050.
			glbSQL = glbSQL & " set vlMovimento = " & snpWork("vlAnterior").Value + ((snpWork("vlAnterior").Value * PPercentual) / 100)
			glbSQL = glbSQL & ", dtInicioValidade = #" & Format6(PDtInicioPagto, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " Where (cdMatricula =" & snpWork("cdMatricula").Value
			glbSQL = glbSQL & "    and sqContrato =" & snpWork("Sqcontrato").Value & ")"
			glbSQL = glbSQL & "   and cdVerba =" & snpWork("cdVerba").Value
			glbSQL = glbSQL & "   and tpCalculo =" & snpWork("tpCalculo").Value
			' Rows are matched on dtInicioMovto equal to the payment start date, not on the date
			' of the row just read.
			glbSQL = glbSQL & "   and dtInicioMovto = #" & Format6(PDtInicioPagto, "mm/dd/yyyy", 0, 0) & "#"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetUpDate, glbPlataforma) Then
				zzzProgressaoValorVerba = False
				supRollback()
				snpWork.Close()
				Exit Function
			End If
			' Inclusao do historico salarial
			If PVerba = 1003 Then
				' For verba 1003 the range start date is moved to the payment date, then history
				' is built from the cargo and faixa fields of sncFuncionario.
				glbSQL = "UPDATE Funcionario"
				glbSQL = glbSQL & " Set dtInicioFaixa = #" & Format6(PDtInicioPagto, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & " Where (cdMatricula =" & snpWork("cdMatricula").Value
				glbSQL = glbSQL & "    and sqContrato =" & snpWork("Sqcontrato").Value & ")"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetUpDate, glbPlataforma) Then
					zzzProgressaoValorVerba = False
					supRollback()
					Exit Function
				End If
				If Not GeraHistoricoSalarial(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, sncFuncionario("cdCargo").Value, sncFuncionario("nrNivelCargo").Value, sncFuncionario("cdFuncaoCargo").Value, snpInstalacaoGeral("cdMotivoEvolucaoFaixa").Value, 0, sncFuncionario("nrSequenciaFaixa").Value, sncFuncionario("cdGrupoFaixaSalarial").Value, sncFuncionario("cdEstruturaSalarial").Value, PDtInicioPagto, "", False, sncFuncionario("tpPagamento").Value, 0, 99, False, 0, False) Then
					zzzProgressaoValorVerba = False
					supRollback()
					snpWork.Close()
					Exit Function
				End If
			ElseIf PVerba = 1280 Then
				' For verba 1280, snpWork is reopened on the MovimentoFuncao period containing the
				' payment date, so the history fields come from that period.
				glbSQL = "Select * From MovimentoFuncao"
				glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
				glbSQL = glbSQL & "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
				glbSQL = glbSQL & "   and (#" & Format6(PDtInicioPagto, "mm/dd/yyyy", 0, 0) & "# Between dtInicio and dtFim)"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
					zzzProgressaoValorVerba = False
					supRollback()
					snpWork.Close()
					Exit Function
				End If
				' With no period found, no history is generated but the raise is still committed.
				If Not snpWork.EOF Then
					If Not GeraHistoricoSalarial(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, snpWork("cdFuncao").Value, sncFuncionario("nrNivelCargo").Value, snpWork("cdFuncaoCargo").Value, snpInstalacaoGeral("cdMotivoEvolucaoFaixa").Value, 0, snpWork("nrSequenciaFaixa").Value, snpWork("cdGrupoFaixaSalarial").Value, snpWork("cdEstruturaSalarial").Value, PDtInicioPagto, "", True, snpWork("tpPagamentoFuncao").Value, 0, 99, False, 0, False) Then
						zzzProgressaoValorVerba = False
						supRollback()
						snpWork.Close()
						Exit Function
					End If
				End If
			End If
			supCommitTrans()
		End If
		snpWork.Close()
	End Function

	''' <summary>
	''' Records one absence or leave group in the array's last element and converts its raw day
	''' count into the count the group's day table assigns.
	''' </summary>
	Private Sub subTotalizaFaltasAfastastamentos(ByRef parArrayTotalGrupo() As typGrupos, ByVal parcdGrupo As Integer, ByVal parnrDiasGrupo As Short, ByVal parinPerdePeriodo As Short, ByVal parinSuspendePeriodo As Short, ByVal pardtFimUltimo As String, ByVal pardtIniFalAfa As String)
		Dim snpGrupoFaltaAfast As DAORecordset

		' Index 0 is never filled: an array with upper bound 0 always grows to 1. After that, a
		' new element is added only when the last one holds a different nonzero group, e.g. last
		' group 7 and new group 9 appends, new group 7 overwrites.
		If UBound6(parArrayTotalGrupo, 1) > 0 Then
			If Val(parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).cdGrupo) <> parcdGrupo And parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).cdGrupo <> 0 Then
				ReDim Preserve parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1) + 1)
			End If
		Else
			ReDim Preserve parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1) + 1)
		End If
		parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).cdGrupo = parcdGrupo
		parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).NrDias = parnrDiasGrupo
		If parinPerdePeriodo <> 0 Then parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).inTipo = "Perde"
		' Suspende wins when both flags are set; with neither, inTipo keeps any value already in a
		' reused element.
		If parinSuspendePeriodo <> 0 Then parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).inTipo = "Suspende"
		parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).dtFimUltFalAfa = pardtFimUltimo
		parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).dtIniFalAfa = pardtIniFalAfa ' Date que utilizara' para priorizar a apuracao do Historico

		If parnrDiasGrupo > 0 Then
			glbSQL = "SELECT * from GrupoFaltaAfastItemDia "
			glbSQL = glbSQL & " Where GrupoFaltaAfastItemDia.cdGrupo = " & parcdGrupo
			glbSQL = glbSQL & " Order by GrupoFaltaAfastItemDia.nrSequencia "
			' On query failure the element keeps the raw day count set above.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpGrupoFaltaAfast) Then Exit Sub
			While Not snpGrupoFaltaAfast.EOF
				' Rows are scanned in nrSequencia order. When both limits are at least 9999, the
				' raw count is kept and the scan stops.
				If snpGrupoFaltaAfast("NrDiasAte").Value >= 9999 And snpGrupoFaltaAfast("NrDiasTabela").Value >= 9999 Then
					parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).NrDias = parnrDiasGrupo
					' Descriptor format is group@sequence@NrDiasAte@NrDiasTabela@, written to the
					' last period entry.
					glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = parcdGrupo & "@" & _
																													  snpGrupoFaltaAfast("nrSequencia").Value & "@" & _
																													  snpGrupoFaltaAfast("NrDiasAte").Value & "@" & _
																													  snpGrupoFaltaAfast("NrDiasTabela").Value & "@"
					Exit While
				ElseIf parnrDiasGrupo <= snpGrupoFaltaAfast("NrDiasAte").Value Then
					If snpGrupoFaltaAfast("NrDiasTabela").Value >= 9999 Then
						parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).NrDias = parnrDiasGrupo
					Else
						parArrayTotalGrupo(UBound6(parArrayTotalGrupo, 1)).NrDias = snpGrupoFaltaAfast("NrDiasTabela").Value
					End If
					glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = parcdGrupo & "@" & _
																													  snpGrupoFaltaAfast("nrSequencia").Value & "@" & _
																													  snpGrupoFaltaAfast("NrDiasAte").Value & "@" & _
																													  snpGrupoFaltaAfast("NrDiasTabela").Value & "@"
					Exit While
				End If
				snpGrupoFaltaAfast.MoveNext()
			End While
			snpGrupoFaltaAfast.Close()
		End If
	End Sub

	''' <summary>
	''' Per-group totals used by subTotalizaFaltasAfastastamentos: group code, day count, Perde or
	''' Suspende, and the dates of the absence, all dates kept as strings.
	''' </summary>
	Friend Structure typGrupos
		Dim cdGrupo As Integer
		Dim NrDias As Integer
		Dim inTipo As String
		Dim dtFimUltFalAfa As String
		Dim dtIniFalAfa As String
	End Structure

	''' <summary>
	''' Span of two dates kept as strings.
	''' </summary>
	Friend Structure typTempoAnterior
		Dim dtDe As String
		Dim dtAte As String
	End Structure

End Class
