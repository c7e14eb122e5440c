' Supports the calculation run with three independent routines: rebuilding stored filter results
' for each filter that formulas reference, writing elapsed-time measurements per employee contract
' to a text file, and recording the run's state in the SegurancaVerba table. They pass little
' through parameters and lean on shared state instead. glbSQL is the SQL buffer for every query
' and also serves as a scratch string, glbArrayFiltro is overwritten by CarregaFiltro and restored
' from a saved copy, and ArraySnapshot and sncFuncionario hold the current employee rows.
' ArquivoTempo needs "Open" first, because only that option sets the file number and sizes
' ArrayTempo, and "Close" last.
Imports VBLibrary
Imports SULibrary
Imports GP.Calculo
Imports GP.Global
Imports GP.Dominio.Calculo
Imports GP.CalculoComum
Imports GP.CalculoComum.modSeleciona
Imports GP.DAO

Partial Public Module modCALCULO
	
	
	''' <summary>
	''' Runs in two passes over the filters found by the query. The first pass collects the
	''' four-digit codes of INDICADORFUNCIONAL filters and builds their work table. The second pass,
	''' for each filter, enables the snapshots its fields need and builds a temporary employee work
	''' table. It then evaluates ValidaFiltro for every valid contract that has no FiltroResultado
	''' row for that filter and stores a true or false result. inFuncao is -1 while this runs and is
	''' reset to 0 at the end.
	''' </summary>
	Sub AtualizaFiltroCalculo(ByVal PForm As Object, ByVal dadosSelecaoFuncionario As Seleciona, ByVal ehCalculoRetroativo As Boolean)
		Dim rsFiltro As DAORecordset
		Dim I As Short
		Dim arrFiltro() As typQualquer
		Dim strMomentoTabWork As String
		
		strMomentoTabWork = ""
		
		' The join keeps only filters used by baseformula rows with launch type 'FI'. DISTINCT
		' stops a filter that several formulas share from being processed twice.
		SULibrary.modSULIB.glbSQL = "SELECT DISTINCT cdfiltro, dsfiltro " & "FROM filtro " & "INNER JOIN baseformula ON baseformula.cdconteudo = filtro.cdfiltro " & " WHERE baseformula.tplancamento = 'FI' "
		If Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supSnapshot, glbPlataforma, rsFiltro) Then
			Exit Sub
		End If
		
		If rsFiltro.EOF Then
			rsFiltro.Close()
			Exit Sub
		End If
		
		If Not rsFiltro.EOF Then
			' The array is sized to RecordCount and filled from index 1, so slot 0 stays unused,
			' matching the 1-based loops below.
			ReDim ArrayFiltrosCalculo(rsFiltro.RecordCount)
			For I = 1 To rsFiltro.RecordCount
				ArrayFiltrosCalculo(I).campo1 = rsFiltro("cdFiltro").Value
				ArrayFiltrosCalculo(I).campo2 = rsFiltro("DsFiltro").Value
				ArrayFiltrosCalculo(I).campo3 = ""
				rsFiltro.MoveNext()
			Next I
			rsFiltro.Close()
			dadosSelecaoFuncionario.inFuncao = -1
			Call DimensionaSnapshots()
			
			GlbNmTabelaWorkIndicadorFuncional = ""
			' CarregaFiltro replaces glbArrayFiltro, so a copy is kept here and restored after
			' each pass.
			arrFiltro = VB6Support.CloneArray6(glbArrayFiltro, False)
			
			For I = 1 To VB6ArrayMethods.UBound6(ArrayFiltrosCalculo, 1)
				VB6Methods.DoEvents6()
				Call CarregaFiltro(ArrayFiltrosCalculo(I).campo1)
				For x = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
					If UCase(glbArrayFiltro(x).campo10) = "INDICADORFUNCIONAL" Then
						ArrayFiltrosCalculo(I).campo3 = "INDICADORFUNCIONAL"
						' Codes are padded to four digits, so 7 becomes "0007". The InStr test
						' skips codes already in the comma list, which gives a list such as
						' "0007,0012,".
						If InStr(GlbNmTabelaWorkIndicadorFuncional, VB6Methods.Format6(glbArrayFiltro(x).campo3, "0000", 0, 0)) = 0 Then
							GlbNmTabelaWorkIndicadorFuncional = GlbNmTabelaWorkIndicadorFuncional & VB6Methods.Format6(glbArrayFiltro(x).campo3, "0000", 0, 0) & ","
						End If
					End If
				Next 
			Next I
			
			If GlbNmTabelaWorkIndicadorFuncional <> "" Then
				' The comma list is replaced by whatever TabelaWorkIndicadorFuncional returns,
				' converted to a string.
				GlbNmTabelaWorkIndicadorFuncional = CStr(TabelaWorkIndicadorFuncional("Funcionario", GlbNmTabelaWorkIndicadorFuncional, glcDataCalculo))
			End If
			glbArrayFiltro = VB6Support.CloneArray6(arrFiltro, False)
			
			For I = 1 To VB6ArrayMethods.UBound6(ArrayFiltrosCalculo, 1)
				VB6Methods.DoEvents6()
				Call CarregaFiltro(ArrayFiltrosCalculo(I).campo1)
				For x = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
					' Filter lines with a blank campo1 enable no snapshot.
					If Trim(glbArrayFiltro(x).campo1) <> "" Then
						Call HabilitaSnapshot(glbArrayFiltro(x).campo10, glbArrayFiltro(x).campo15, dadosSelecaoFuncionario)
					End If
				Next 
				' x is reused here as the count of employees processed for the current filter.
				x = 0
				If Not ehCalculoRetroativo Then PForm.pnlFuncionario.Caption = " Atualizando Filtro " & ArrayFiltrosCalculo(I).campo1 & ""
				' Only indicator filters have campo3 set. For them, old FiltroResultado rows of
				' the valid contracts are deleted so that the select below picks those contracts
				' up again and recalculates them. Val then CStr normalises the code, so "007"
				' becomes 7.
				If ArrayFiltrosCalculo(I).campo3 <> "" Then ''filtro de indicador funcional
					glbSQL = "Delete * from FiltroResultado "
					glbSQL = glbSQL & " where exists (Select * from " & LocNomeTabelaValida
					glbSQL = glbSQL & " WHERE FiltroResultado.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
					glbSQL = glbSQL & " and FiltroResultado.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
					glbSQL = glbSQL & " and cdFiltro =" & CStr(Val(ArrayFiltrosCalculo(I).campo1)) & ")"
					If Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supDynaset, glbPlataforma) Then
						Exit Sub
					End If
				End If
				' The work table name comes from the seconds since midnight, formatted to six
				' digits, so 3725.4 gives "Work003725".
				strMomentoTabWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
				Call subTabWorkFuncionarioCriacao(strMomentoTabWork, dadosSelecaoFuncionario, False, False, False)
				'''TABELA TEMPORÁRIA DE SALVAÇÃO
				glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa, Funcionario.*, Funcionario.cdMatricula as matricula, Funcionario.sqContrato as contrato, Funcionario.cdCargo as Cargo from Pessoa, Funcionario "
				glbSQL = glbSQL & " Where Pessoa.cdPessoa = funcionario.cdPessoa"
				glbSQL = glbSQL & " and exists (Select * from " & LocNomeTabelaValida
				glbSQL = glbSQL & " where " & LocNomeTabelaValida & ".cdMatricula = Funcionario.cdMatricula"
				glbSQL = glbSQL & " and " & LocNomeTabelaValida & ".sqContrato = Funcionario.sqContrato)"
				'''não existe na tabWork os contratos relativos a filtro
				glbSQL = glbSQL & " and not exists(Select FiltroResultado.cdMatricula from FiltroResultado," & LocNomeTabelaValida
				glbSQL = glbSQL & " where " & LocNomeTabelaValida & ".cdMatricula = Funcionario.cdMatricula"
				glbSQL = glbSQL & " and " & LocNomeTabelaValida & ".sqContrato = Funcionario.sqContrato"
				glbSQL = glbSQL & " and   FiltroResultado.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
				glbSQL = glbSQL & " and FiltroResultado.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
				glbSQL = glbSQL & " and cdFiltro =" & CStr(Val(ArrayFiltrosCalculo(I).campo1)) & ")"
				glbSQL = glbSQL & " ORDER BY nmFuncionario, cdMatricula, sqContrato"
				' The query only runs after subTabWorkFuncionarioSubstituicao has rewritten it
				' against the new work table.
				glbSQL = subTabWorkFuncionarioSubstituicao(strMomentoTabWork, glbSQL)
				' The selected rows go into ArraySnapshot(0), which CarregaSnapshot reads for each
				' employee below.
				If Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supSnapshot, glbPlataforma, ArraySnapshot(0)) Then
					Exit Sub
				End If
				While Not ArraySnapshot(0).EOF
					If Not ehCalculoRetroativo Then
						PForm.pnlFuncionario.Caption = " Atualizando Filtro " & ArrayFiltrosCalculo(I).campo1 & " - " & ArraySnapshot(0)("nmFuncionario").Value
					End If
					Call CarregaSnapshot(-1, 0, dadosSelecaoFuncionario)
					
					' Both branches record the result for the same matricula, contract and filter
					' code. Only the true/false flag differs.
					If ValidaFiltro(-1, dadosSelecaoFuncionario) Then
						Call FiltroResultadoAtualizaSQLServerCalculo(ArraySnapshot(0).Fields("Matricula").Value, ArraySnapshot(0).Fields("Contrato").Value, CShort(ArrayFiltrosCalculo(I).campo1), True, locFiltroSubstitui)
					Else
						Call FiltroResultadoAtualizaSQLServerCalculo(ArraySnapshot(0).Fields("Matricula").Value, ArraySnapshot(0).Fields("Contrato").Value, CShort(ArrayFiltrosCalculo(I).campo1), False, locFiltroSubstitui)
					End If
					x = x + 1
					VB6Methods.DoEvents6()
					' Exit For inside this While leaves the outer loop over filters at once, so
					' the later statements of this iteration and the remaining filters do not run.
					If locCancelaCalculo = True Then Exit For
					ArraySnapshot(0).MoveNext()
				End While 
				' Any SQL left pending in GlbSqlInsert is run once per filter and then cleared, so
				' the next filter starts with an empty buffer.
				If VB6Methods.Len6(GlbSqlInsert) > 0 Then
					Call supCreateRecordset(GlbSqlInsert, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supDynaset, glbPlataforma)
					GlbSqlInsert = ""
				End If
				ArraySnapshot(0).Close()
				'''ELIMINA A TABWORK DO CIRCULO ATUAL
				glbSQL = "Drop Table " & strMomentoTabWork
				' Each filter's work table is dropped before the next one creates a new table.
				Call supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, glbDatabaseEmpresaODBC)
			Next I
			' Restores the caller's filter definitions that were saved before the first pass.
			glbArrayFiltro = VB6Support.CloneArray6(arrFiltro, False)
			Call FechaSnapshot()
			dadosSelecaoFuncionario.inFuncao = 0
		End If
	End Sub
	
	''' <summary>
	''' Dispatches on POpcao. "Inicio" restarts the timer. "Fim" stores the seconds elapsed since
	''' the last mark in slot PIndicador and restarts the timer, so 1.23456 seconds is stored as
	''' "1.235". "Imprime" writes one line to Tempo.txt and clears the slots.
	''' </summary>
	Sub ArquivoTempo(ByVal POpcao As String, ByVal PIndicador As Short)
		
		Dim x As Short
		Select Case POpcao
			Case "Open"
				locnrTimerTrabalho = VB6Methods.Timer6()
				' Slots 0 to 12 are allocated, but "Imprime" prints only slots 1 to 12.
				ReDim ArrayTempo(12)
				locArquivoTempo = VB6FileMethods.FreeFile6(0)
				VB6FileMethods.FileOpen6(locArquivoTempo, RetornaDiretorioEmpresa() & "\Tempo.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
			Case "Close"
				VB6FileMethods.FileClose6(locArquivoTempo)
			Case "Inicio"
				locnrTimerTrabalho = VB6Methods.Timer6()
			Case "Fim"
				ArrayTempo(PIndicador) = VB6Methods.Format6(VB6Methods.Timer6() - locnrTimerTrabalho, "###0.000", 0, 0)
				locnrTimerTrabalho = VB6Methods.Timer6()
			Case "Imprime"
				SULibrary.modSULIB.glbSQL = ""
				' The slots are joined with two spaces each into glbSQL, which only acts as a text
				' buffer here, and each slot is reset to 0 for the next contract.
				For x = 1 To VB6ArrayMethods.UBound6(ArrayTempo, 1)
					SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (ArrayTempo(x) & "  ")
					ArrayTempo(x) = 0
				Next 
				
				' Each line shows the current time, the matricula padded as "000000-0" and the
				' contract as "00", taken from sncFuncionario's current row.
				VB6FileMethods.FilePrintLine6(locArquivoTempo, Now & " " & VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "000000-0", 0, 0) & "/" & VB6Methods.Format6(sncFuncionario("Sqcontrato").Value, "00", 0, 0) & "  " & SULibrary.modSULIB.glbSQL)
				locnrTimerTrabalho = VB6Methods.Timer6()
		End Select
	End Sub
	
	''' <summary>
	''' In filter mode "M" only locSqlSeguranca is set: "M" for a new run, blank otherwise. In other
	''' modes a SegurancaVerba row is inserted when the table is empty. If the existing row is
	''' marked "M" and its inCalculoOk is not "N", the routine returns without updating. Otherwise
	''' the run's parameters are written back, through a DAO dynaset on platform 1 and through an
	''' UPDATE statement elsewhere.
	''' </summary>
	Public Sub Atualiza_Seguranca_Calculo(ByVal PParametro As String, ByVal dadosSelecaoFuncionario As Seleciona)
		' Parametro = N - novo
		'           = R - realizado
		If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
			If PParametro = "N" Then
				locSqlSeguranca = "M"
			Else
				locSqlSeguranca = " "
			End If
		Else
			SULibrary.modSULIB.glbSQL = "Select * from SegurancaVerba WITH(NOLOCK) "
			If Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supSnapshot, glbPlataforma) Then
				Exit Sub
			End If
			' This check reads the result through glbSnapShot.
			If glbSnapShot.EOF Then
				SULibrary.modSULIB.glbSQL = "INSERT INTO SegurancaVerba ("
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inGravouOK, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inCalculoOK, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "tpCalculo, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "sqHabilitacao, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dtCalculo, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dsSql, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dtInicioCalculo, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dtFimCalculo, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "tpOpcaoCalculo, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inViradaErro, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inViradaOk, "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inPontoInterrupcao) "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "VALUES ("
				' Starts the row with inGravouOK 'N' and inCalculoOK set to PParametro.
				' inViradaErro and inViradaOk get -1 and inPontoInterrupcao gets 0. Dates that are
				' not valid become Null, and valid ones are written as #mm/dd/yyyy#.
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "'N'"
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & Chr(34) & supDuplicaAspas(PParametro) & Chr(34)
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & CStr(GlcTipoCalculo)
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & CStr(glcSqHabilitacao)
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (", " & If(glcDataCalculo <> "", glcDataCalculo, VB6VariantMethods.Null6))
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & Chr(34) & supDuplicaAspas(locSqlSeguranca) & Chr(34)
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & If(VB6Methods.IsDate6(glcDtInicioCalculo), "#" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "#", "Null")
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & If(VB6Methods.IsDate6(glcDtFimCalculo), "#" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#", "Null")
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & CStr(GlcOpcaoCalculo)
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & CStr(-1)
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & CStr(-1)
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & CStr(0) & ")"
				Call supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supDynaset, glbPlataforma)
			Else
				' An "M" row whose inCalculoOk is "N" falls through to the update, while any other
				' value stops the routine here.
				If Trim(glbSnapShot("dsSql").Value) = "M" Then
					If glbSnapShot("inCalculoOk").Value = "N" Then
					Else
						glbSnapShot.Close()
						Exit Sub
					End If
				End If
				glbSnapShot.Close()
			End If
			
		End If
		
		If glbPlataforma = 1 Then
			' With Resume Next on, an error reading EOF still enters the block. A nonzero
			' Err.Number there reopens dynSegurancaVerba on the table before the edit.
			On Error Resume Next
			If Not dynSegurancaVerba.EOF Then
				If Err.Number <> 0 Then
					On Error GoTo 0
					dynSegurancaVerba = glbDataBaseEmpresa.OpenRecordset("SegurancaVerba", 1S, DAOEnums.RecordsetTypeEnum.dbOpenDynaset, Nothing)
				End If
				Call supBeginTrans()
				dynSegurancaVerba.Edit()
				dynSegurancaVerba("inCalculoOk").Value = PParametro
				dynSegurancaVerba("tpCalculo").Value = GlcTipoCalculo
				dynSegurancaVerba("sqHabilitacao").Value = glcSqHabilitacao
				dynSegurancaVerba("dtCalculo").Value = If(glcDataCalculo <> "", glcDataCalculo, VB6VariantMethods.Null6)
				dynSegurancaVerba("dsSql").Value = locSqlSeguranca
				' Dates that are not valid are stored as an empty string on this path, whereas the
				' SQL path below writes Null.
				dynSegurancaVerba("dtInicioCalculo").Value = If(VB6Methods.IsDate6(glcDtInicioCalculo), glcDtInicioCalculo, "")
				dynSegurancaVerba("dtFimCalculo").Value = If(VB6Methods.IsDate6(glcDtFimCalculo), glcDtFimCalculo, "")
				dynSegurancaVerba("tpOpcaoCalculo").Value = GlcOpcaoCalculo
				dynSegurancaVerba.Update(1, False)
				Call supCommitTrans()
				' The recordset is closed only in mode "M". In other modes it stays open for later
				' calls.
				If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
					dynSegurancaVerba.Close()
				End If
			End If
		Else
			Call supBeginTrans()
			' The UPDATE has no WHERE clause, so it sets these columns on every SegurancaVerba
			' row.
			locSQL = "UPDATE SegurancaVerba WITH(ROWLOCK) SET "
			locSQL = locSQL & "inCalculoOk = " & Chr(34) & supDuplicaAspas(PParametro) & Chr(34)
			locSQL = locSQL & ", TpCalculo = " & CStr(GlcTipoCalculo)
			locSQL = locSQL & ", sqHabilitacao = " & CStr(glcSqHabilitacao)
			locSQL = locSQL & ", dtCalculo = " & If(glcDataCalculo = "", "Null", "#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#")
			locSQL = locSQL & ", dsSql = " & Chr(34) & supDuplicaAspas(locSqlSeguranca) & Chr(34)
			locSQL = locSQL & ", dtInicioCalculo = " & If(VB6Methods.IsDate6(glcDtInicioCalculo), "#" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "#", "Null")
			locSQL = locSQL & ", dtFimCalculo = " & If(VB6Methods.IsDate6(glcDtFimCalculo), "#" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#", "Null")
			locSQL = locSQL & ", tpOpcaoCalculo = " & CStr(GlcOpcaoCalculo)
			' If the statement fails, the transaction opened above is rolled back before leaving,
			' so no partial update is committed.
			If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supDynaset, glbPlataforma) Then
				Call supRollback()
				Exit Sub
			End If
			Call supCommitTrans()
		End If
	End Sub
End Module
