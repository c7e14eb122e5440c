' Recomputes the hour columns qtHorasIntegral and qtHorasMensal on FichaFinanceira rows for the
' month range typed in the De and Ate masks of the main form. Both routines check the two month
' fields and then build SQL that uses #mm/dd/yyyy# date literals. Each walks an outer snapshot in
' snpWork, runs lookups for each row in snpWork1, and sends UPDATE statements through
' supCreateRecordset. They share the module-level glbSQL, snpWork, snpWork1, locTotal and LocSeq,
' which also drive the panStatus progress bar. A failed lookup or update ends the routine at once,
' and rows already updated stay as they are.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.ConverteSB
Imports VBLibrary.ConverteVB
Imports GP.Comum
Imports GP.Comum.modComum
Imports SULibrary.modSULIB

Partial Module modGPATU
	
	''' <summary>
	''' For each average-type verba (base verba above 0, inRefBaseMedia 3 or 4, Verba.tpReferencia
	''' 'V'), derives an hour count by dividing its monthly value by the hourly rate of its base
	''' verba.
	''' </summary>
	Public Sub AtualizaQtHorasIntegralMedia(dadosSelecaoFuncionario As Seleciona)
		Dim locVlMensal As Double
		Dim locQtIntegral As Double
		Dim locQtMensal As Double
		Dim locDt As Object
		locDt = Nothing
		
		' The masks hold only month and year, so "01/" is put in front to form a full
		' first-of-month date. On a bad date the routine shows a message, returns focus to the
		' field and changes nothing.
		If Not IsDate6(CStr("01/" & ConverteForms.frmPrincipal.mskDtDe.FormattedText)) Then
			supSMsgBox("Data (De) Inválida", MsgBoxStyle.Exclamation)
			supVoltaCampo(ConverteForms.frmPrincipal.mskDtDe)
			Exit Sub
		End If
		
		If Not IsDate6(CStr("01/" & ConverteForms.frmPrincipal.mskDtAte.FormattedText)) Then
			supSMsgBox("Data (Ate) Inválida", MsgBoxStyle.Exclamation)
			supVoltaCampo(ConverteForms.frmPrincipal.mskDtAte)
			Exit Sub
		End If
		
		' The rows come back in ascending order and only the first is read, so locDt becomes the
		' earliest competence that carries verba 1241.
		glbSQL = "SELECT  dtcompetencia FROM FichaFinanceira " & " WHERE cdVerba = 1241" & " order by dtCompetencia"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma, snpWork) Then
			
			If Not snpWork.EOF Then
				locDt = snpWork.Item("DtCompetencia").Value
			End If
			snpWork.Close()
			
			' DISTINCT leaves one row per verba, base verba, contract, month, habilitação and
			' calculation type, so each key is processed once.
			glbSQL = "SELECT DISTINCT Verba.cdVerba,TipoMediaIncidencia.cdVerbaBase,FichaFinanceira.cdMatricula,FichaFinanceira.sqContrato,FichaFinanceira.dtCompetencia,FichaFinanceira.sqHabilitacao,FichaFinanceira.tpCalculo"
			glbSQL = glbSQL & " FROM TipoMediaIncidencia,Verba,FichaFinanceira,Funcionario"
			glbSQL = glbSQL & " WHERE (Funcionario.cdMatricula  = FichaFinanceira.cdMatricula AND Funcionario.sqContrato  = FichaFinanceira.sqContrato)"
			glbSQL = glbSQL & " AND TipoMediaIncidencia.cdVerba = Verba.cdVerba" & " AND Verba.cdVerba = FichaFinanceira.cdVerba" & " AND TipoMediaIncidencia.cdVerbaBase > 0" & " AND TipoMediaIncidencia.inRefBaseMedia IN(3,4)" & " AND Verba.tpReferencia = 'V'"
			
			' Both this floor and the De–Ate range must hold, so the real start of the range is
			' the later of locDt and the De month.
			glbSQL = glbSQL & " AND dtCompetencia >= " & "#" & Format6(locDt, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND dtCompetencia BETWEEN "
			glbSQL = glbSQL & "#" & Format6(CStr("01/" & ConverteForms.frmPrincipal.mskDtDe.FormattedText), "mm/dd/yyyy", 0, 0) & "# "
			glbSQL = glbSQL & " AND #" & Format6(CStr("01/" & ConverteForms.frmPrincipal.mskDtAte.FormattedText), "mm/dd/yyyy", 0, 0) & "# "
			' funSQLSelecao adds the employee filter built from dadosSelecaoFuncionario to the
			' query.
			glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
			glbSQL = glbSQL & " ORDER BY FichaFinanceira.cdMatricula,FichaFinanceira.sqContrato,dtCompetencia"
			
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma, snpWork) Then
				ConverteForms.frmPrincipal.pnlAviso.Caption = "Aguarde... Atualização"
				
				If Not snpWork.EOF Then
					ConverteForms.frmPrincipal.panStatus.Visible = True
					' Moving to the last row fills RecordCount, and MoveFirst then resets the
					' cursor. locTotal is the percentage step per row: 40 rows give 2.5 per row,
					' which CShort rounds when it is shown.
					snpWork.MoveLast(chDataMove.All)
					snpWork.MoveFirst()
					locTotal = 100 / snpWork.RecordCount
				End If
				
				ConverteForms.frmPrincipal.panStatus.FloodPercent = 0
				LocSeq = 0
				
				Do While Not snpWork.EOF
					LocSeq = LocSeq + locTotal
					' Reset for each outer row so that values from the previous key are never
					' reused.
					locVlMensal = 0
					locQtIntegral = 0
					locQtMensal = 0
					ConverteForms.frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)
					
					glbSQL = "SELECT cdVerba,vlMensal,qtMensal,qtIntegral FROM FichaFinanceira"
					glbSQL = glbSQL & " WHERE cdMatricula =" & snpWork.Item("cdMatricula").Value
					glbSQL = glbSQL & " AND SqContrato =" & snpWork.Item("Sqcontrato").Value
					glbSQL = glbSQL & " AND dtCompetencia =" & "#" & Format6(snpWork.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & " AND TpCalculo =" & snpWork.Item("tpCalculo").Value
					glbSQL = glbSQL & " AND sqHabilitacao =" & snpWork.Item("sqHabilitacao").Value
					' Reads verba 2200, the base verba and the average verba for the same key. A
					' 2200 row feeds a variable only if its code equals cdVerbaBase or cdVerba.
					glbSQL = glbSQL & " AND cdVerba in(" & "2200," & snpWork.Item("cdVerbaBase").Value & "," & snpWork.Item("cdVerba").Value & ")"
					
					If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma, snpWork1) Then
						Do While Not snpWork1.EOF
							
							' The base row supplies both the monthly value and the integral
							' quantity. The average verba's VlMensal is a money value, even though
							' it is stored in locQtMensal.
							If snpWork1.Item("cdVerba").Value = snpWork.Item("cdVerbaBase").Value Then
								locVlMensal = snpWork1.Item("VlMensal").Value
								locQtIntegral = snpWork1.Item("QtIntegral").Value
							ElseIf snpWork1.Item("cdVerba").Value = snpWork.Item("cdVerba").Value Then 
								locQtMensal = snpWork1.Item("VlMensal").Value
							End If
							snpWork1.MoveNext()
						Loop 
						snpWork1.Close()
						
						' The hourly rate is the base value divided by the base quantity. For
						' example, base 3000 over 200 gives 15 per hour, and an average value of
						' 450 divided by 15 gives 30 hours. All three must be positive to avoid a
						' division by zero; otherwise the result is 0 and no update runs.
						If locQtMensal > 0 And locVlMensal > 0 And locQtIntegral > 0 Then
							locQtMensal = locQtMensal / (locVlMensal / locQtIntegral)
						Else
							locQtMensal = 0
						End If
						
						If locQtMensal > 0 Then
							glbSQL = " UPDATE FichaFinanceira "
							' The same figure goes into both columns.
							' supConverteNumeroFormatoAmericano writes it with a dot as the
							' decimal separator for the SQL text.
							glbSQL = glbSQL & " SET qtHorasIntegral = " & supConverteNumeroFormatoAmericano(locQtMensal)
							glbSQL = glbSQL & ", qtHorasmensal = " & supConverteNumeroFormatoAmericano(locQtMensal)
							glbSQL = glbSQL & " WHERE cdMatricula =" & snpWork.Item("cdMatricula").Value
							glbSQL = glbSQL & " AND SqContrato =" & snpWork.Item("Sqcontrato").Value
							glbSQL = glbSQL & " AND dtCompetencia =" & "#" & Format6(snpWork.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & " AND TpCalculo =" & snpWork.Item("tpCalculo").Value
							glbSQL = glbSQL & " AND sqHabilitacao =" & snpWork.Item("sqHabilitacao").Value
							' Only the average verba's own row is changed, not the base verba or
							' the 2200 row.
							glbSQL = glbSQL & " AND cdVerba =" & snpWork.Item("cdVerba").Value
							
							' Passing the dynaset type without a recordset argument runs the
							' statement as an action query.
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) Then
								Exit Sub
							End If
							
							locQtMensal = 0
						End If
					Else 
						' If the lookup cannot be opened, processing stops for all remaining rows.
						Exit Sub
					End If
					
					snpWork.MoveNext()
				Loop 
				snpWork.Close()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Derives hours for every verba in a calculation-type-9 month. It divides each row's values by
	''' an hourly figure taken from verba 1017, or from verba 1198 when 1017 is absent.
	''' </summary>
	Public Sub AtualizaSlrHoraFichaFinanceira(dadosSelecaoFuncionario As Seleciona)
		
		If Not IsDate6(CStr("01/" & ConverteForms.frmPrincipal.mskDtDe.FormattedText)) Then
			supSMsgBox("Data (De) Inválida", MsgBoxStyle.Exclamation)
			supVoltaCampo(ConverteForms.frmPrincipal.mskDtDe)
			Exit Sub
		End If
		
		If Not IsDate6(CStr("01/" & ConverteForms.frmPrincipal.mskDtAte.FormattedText)) Then
			supSMsgBox("Data (Ate) Inválida", MsgBoxStyle.Exclamation)
			supVoltaCampo(ConverteForms.frmPrincipal.mskDtAte)
			Exit Sub
		End If
		
		' The prompt appears only when inOpcaoFiltragem is "T"; style 36 is a question icon with
		' Yes/No buttons. On Yes, the months chosen are those that hold a TipoMediaIncidencia
		' verba whose hours are still zero. GROUP BY leaves one row per key, and this branch skips
		' funSQLSelecao.
		If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" AndAlso supFMsgBox("Somente Verbas de Média! ", 36, 0) = MsgBoxResult.Yes Then
			
			glbSQL = "select cdMatricula,sqContrato,dtCompetencia,tpCalculo,SqHabilitacao from FichaFinanceira"
			glbSQL = glbSQL & " where dtCompetencia between " & "#" & Format6(CStr("01/" & ConverteForms.frmPrincipal.mskDtDe.FormattedText), "mm/dd/yyyy", 0, 0) & "# "
			glbSQL = glbSQL & " and #" & Format6(CStr("01/" & ConverteForms.frmPrincipal.mskDtAte.FormattedText), "mm/dd/yyyy", 0, 0) & "# "
			
			glbSQL = glbSQL & " and tpCalculo = 9"
			glbSQL = glbSQL & " and exists(select * from TipoMediaIncidencia"
			glbSQL = glbSQL & " where Tipomediaincidencia.cdVerba = FichaFinanceira.cdVerba"
			glbSQL = glbSQL & " and qtHorasMensal = 0 and qtHorasIntegral =0)"
			glbSQL = glbSQL & " group by cdMatricula,sqContrato,dtCompetencia,tpCalculo,SqHabilitacao"
		Else
			
			' In every other case, each contract month that carries verba 1013 with calculation
			' type 9 is an outer row, limited by the employee selection.
			glbSQL = "Select FichaFinanceira.*,cdVinculoEmpregaticio from FichaFinanceira, Funcionario "
			glbSQL = glbSQL & " Where (funcionario.cdMatricula = fichafinanceira.cdMatricula"
			glbSQL = glbSQL & " and funcionario.sqContrato = fichafinanceira.sqContrato)"
			glbSQL = glbSQL & " and dtCompetencia between "
			glbSQL = glbSQL & "#" & Format6(CStr("01/" & ConverteForms.frmPrincipal.mskDtDe.FormattedText), "mm/dd/yyyy", 0, 0) & "# "
			glbSQL = glbSQL & " and #" & Format6(CStr("01/" & ConverteForms.frmPrincipal.mskDtAte.FormattedText), "mm/dd/yyyy", 0, 0) & "# "
			glbSQL = glbSQL & " and cdVerba = 1013"
			glbSQL = glbSQL & " and tpCalculo = 9"
			glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
		End If
		
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma, snpWork) Then
			ConverteForms.frmPrincipal.pnlAviso.Caption = "Aguarde... Atualização"
			
			If Not snpWork.EOF Then
				ConverteForms.frmPrincipal.panStatus.Visible = True
				snpWork.MoveLast(chDataMove.All)
				snpWork.MoveFirst()
				locTotal = 100 / snpWork.RecordCount
			End If
			
			ConverteForms.frmPrincipal.panStatus.FloodPercent = 0
			LocSeq = 0
			
			Do While Not snpWork.EOF
				LocSeq = LocSeq + locTotal
				' Declared inside the loop and set to 0, so a missing hourly figure never reuses
				' the previous employee's value.
				Dim locVlMediaReal As Double = 0
				ConverteForms.frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)
				
				glbSQL = "Select * from FichaFinanceira"
				glbSQL = glbSQL & " where cdMatricula    =" & snpWork.Item("cdMatricula").Value
				glbSQL = glbSQL & "   and  SqContrato    =" & snpWork.Item("Sqcontrato").Value
				glbSQL = glbSQL & "   and  dtCompetencia =" & "#" & Format6(snpWork.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "   and  TpCalculo     =" & snpWork.Item("tpCalculo").Value
				glbSQL = glbSQL & "   and  sqHabilitacao =" & snpWork.Item("sqHabilitacao").Value
				' Verba 1017 is preferred, and verba 1198 is only consulted when no 1017 row
				' exists for the key.
				glbSQL = glbSQL & "   and  cdVerba       = 1017"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma, snpWork1) Then
					Exit Sub
				End If
				
				If Not snpWork1.EOF Then
					locVlMediaReal = snpWork1.Item("VlMensal").Value
				Else
					' snpWork1 is closed before it is reused for the fallback query. The Close
					' after the If then closes whichever recordset is open.
					snpWork1.Close()
					glbSQL = "Select * from FichaFinanceira"
					glbSQL = glbSQL & " where cdMatricula    =" & snpWork.Item("cdMatricula").Value
					glbSQL = glbSQL & "   and  SqContrato    =" & snpWork.Item("Sqcontrato").Value
					glbSQL = glbSQL & "   and  dtCompetencia =" & "#" & Format6(snpWork.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "   and  TpCalculo     =" & snpWork.Item("tpCalculo").Value
					glbSQL = glbSQL & "   and  sqHabilitacao =" & snpWork.Item("sqHabilitacao").Value
					glbSQL = glbSQL & "   and  cdVerba       = 1198"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSnapshot, glbPlataforma, snpWork1) Then
						Exit Sub
					End If
					If Not snpWork1.EOF Then
						locVlMediaReal = snpWork1.Item("VlMensal").Value
					End If
				End If
				snpWork1.Close()
				
				
				' The UPDATE has no cdVerba filter, so every row of the key is changed, including
				' the 1017 or 1198 row itself. For example, with an hourly figure of 20, VlMensal
				' 1000 gives qtHorasMensal 50 and VlIntegral 1200 gives qtHorasIntegral 60.
				If locVlMediaReal > 0 Then
					glbSQL = " update FichaFinanceira "
					glbSQL = glbSQL & " set qtHorasIntegral = VlIntegral /" & supConverteNumeroFormatoAmericano(locVlMediaReal)
					glbSQL = glbSQL & ", qtHorasmensal = VlMensal /" & supConverteNumeroFormatoAmericano(locVlMediaReal)
					
					glbSQL = glbSQL & " where cdMatricula    =" & snpWork.Item("cdMatricula").Value
					glbSQL = glbSQL & "   and  SqContrato    =" & snpWork.Item("Sqcontrato").Value
					glbSQL = glbSQL & "   and  dtCompetencia =" & "#" & Format6(snpWork.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "   and  TpCalculo     =" & snpWork.Item("tpCalculo").Value
					glbSQL = glbSQL & "   and  sqHabilitacao =" & snpWork.Item("sqHabilitacao").Value
					
					' A failed update stops the loop, and the updates already made for earlier
					' keys remain.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsDynaset, glbPlataforma) Then
						Exit Sub
					End If
					
					locVlMediaReal = 0
				End If
				
				snpWork.MoveNext()
			Loop 
			snpWork.Close()
		End If
	End Sub
	
End Module
