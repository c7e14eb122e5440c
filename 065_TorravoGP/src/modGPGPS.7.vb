' Computes the difference between the employer pension-fund contribution recalculated on grouped
' totals and the sum of per-employee amounts, then spreads that difference one cent at a time
' across employees. The result is written to FundoPrevRateio. The routine runs in a fixed order of
' queries. It reads the installation's lotação split setting, optionally narrows to the selected
' employees' lotações, and fills a timestamp-named work table with grouped base and contribution
' totals. It then regroups that table by percentage and lotação. For each group with a non-zero
' difference, it builds an in-memory per-employee table and writes it out. It also sets the
' vlBaseFolhaFundo and vlEmpresaFolhaFundo fields of glbGuiaGRPM as a side effect.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods


Partial Public Module modGPGPS

	''' <summary>
	''' pVerbas selects which fund columns are read: cdTipo, cdTipoVerba, cdFundoPrevidencia,
	''' CdTipoSuplementar and cdVerba. PTipoCalculo 6 marks a 13th-salary run. When PGeral is False,
	''' PTabelaSelecaoCalculo names a table of selected employees keyed by cdMatricula and
	''' sqContrato.
	''' </summary>
	Public Sub FundoPrevCalculaRateioVerba(PTipoCalculo As Short, PGeral As Boolean,
										   PTabelaSelecaoCalculo As String,
										   ByRef pVerbas As VerbasFundoPrev)

		Dim TabelaTrabalho As String = ""
		Dim CampoVlBFPrev As String = ""
		Dim CampoVlFO As String = ""
		Dim CampoPCFO As String = ""
		Dim TabelaLotacao As TypFuncionarioscomRateioGPS()
		Dim lcSQL As String = ""
		Dim lcWhereLotacao As String = ""
		Dim lcRs As DAORecordset
		Dim lcRs2 As DAORecordset
		Dim inComp13 As Boolean
		Dim lcIndice As Short
		Dim lcExistLotacao As Short

		With pVerbas
			Select Case .cdTipo
				Case 5
					' Supplementary plans (cdTipo 5) use column names suffixed by two two-digit
					' codes. For example, CdTipoSuplementar 1 and cdFundoPrevidencia 3 give the
					' suffix "0103".
					Dim SufixoSUP As String = Format6(.CdTipoSuplementar, "00", 0, 0) & Format6(.cdFundoPrevidencia, "00", 0, 0)
					Select Case .cdTipoVerba
						Case 1
							CampoVlFO = "vlEmpresaFolFerPSUP" & SufixoSUP
							CampoVlBFPrev = "vlBaseEmpresaFolFerPSUP" & SufixoSUP
						Case 3
							CampoVlFO = "vlEmpresa13sPSUP" & SufixoSUP
							CampoVlBFPrev = "vlBaseEmpresa13sPSUP" & SufixoSUP
					End Select
					CampoPCFO = "pcFundoPSUP" & SufixoSUP
				Case Else
					Select Case .cdTipoVerba
						Case 1
							' For cdTipoVerba 1, the value and base "fields" are SQL expressions
							' adding the payroll and vacation columns. They are used verbatim
							' inside SUM(COALESCE(...)) and in the "> 0" filters.
							CampoVlFO = (("vlEmpresaFolhaFundo" & Format6(.cdFundoPrevidencia, "00", 0, 0)) & " +vlEmpresaFeriasFundo") & Format6(.cdFundoPrevidencia, "00", 0, 0)
							CampoVlBFPrev = (("vlBaseFolhaFundo" & Format6(.cdFundoPrevidencia, "00", 0, 0)) & "+vlBaseFeriasFundo") & Format6(.cdFundoPrevidencia, "00", 0, 0)
							CampoPCFO = "pcFundo" & Format6(.cdFundoPrevidencia, "00", 0, 0)
						Case 3
							CampoVlFO = "vlEmpresa13SlrFundo" & Format6(.cdFundoPrevidencia, "00", 0, 0)
							CampoVlBFPrev = "vlBase13SlrFundo" & Format6(.cdFundoPrevidencia, "00", 0, 0)
							CampoPCFO = "pcFundo" & Format6(.cdFundoPrevidencia, "00", 0, 0)
					End Select
			End Select
			If PTipoCalculo = 6 Then
				inComp13 = True
			Else
				inComp13 = False
			End If
			' lcExistLotacao becomes -1 (True) if any installation row has inQuebraLotacao > 0.
			' That value switches every later query, the work table and the inserted rows to
			' per-lotação grouping.
			lcExistLotacao = 0
			lcSQL = "SELECT * FROM GRPMInstalacao WITH(NOLOCK) "
			lcSQL = lcSQL & " WHERE inQuebraLotacao > 0"
			If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcRs) Then Exit Sub
			If Not lcRs.EOF Then
				lcExistLotacao = True
			End If
			lcRs.Close()
			If Not PGeral Then
				' Restricts processing to lotações of the selected employees, matched on matrícula
				' and contract. Type 6 runs match tpcalculo 6, and all other runs match tpcalculo
				' 1 or 9.
				lcSQL = ("SELECT DISTINCT FundoPrevFuncionarios.cdLotacao FROM FundoPrevFuncionarios WITH(NOLOCK), " & PTabelaSelecaoCalculo)
				lcSQL = lcSQL & " WITH(NOLOCK) WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = FundoPrevFuncionarios.cdMatricula"
				lcSQL = lcSQL & " AND " & PTabelaSelecaoCalculo & ".sqContrato = FundoPrevFuncionarios.sqContrato"
				If inComp13 Then
					lcSQL = lcSQL & " AND FundoPrevFuncionarios.tpcalculo = " & PTipoCalculo
				Else
					lcSQL = lcSQL & " AND FundoPrevFuncionarios.tpcalculo IN(1,9)"
				End If
				If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcRs) Then Exit Sub
				lcWhereLotacao = " AND cdLotacao IN('0',"
				Do While Not lcRs.EOF
					If lcExistLotacao Then
						lcWhereLotacao = lcWhereLotacao & ("'" & Replace(lcRs("cdLotacao").Value & "", "'", "''") & "',")
					End If
					lcRs.MoveNext()
				Loop
				lcRs.Close()
				lcWhereLotacao = Mid(lcWhereLotacao, 1, Len6(lcWhereLotacao) - 1) & ")"
			End If
			' The work table name is "Work" plus Timer6 formatted to six digits. It is created
			' with or without a cdLotacao column to match the grouping chosen above.
			TabelaTrabalho = "Work" & Format6(Timer6(), "000000", 0, 0)
			lcSQL = "CREATE TABLE " & TabelaTrabalho & "("
			If lcExistLotacao Then
				lcSQL = lcSQL & "cdLotacao varchar(50),"
			End If
			lcSQL = lcSQL & "pcFundoPrev FLOAT,"
			lcSQL = lcSQL & "vlBaseFundoFolha FLOAT,"
			lcSQL = lcSQL & "vlFundoFolha FLOAT)"
			If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then Exit Sub
			lcSQL = "SELECT "
			If lcExistLotacao Then
				lcSQL = lcSQL & " cdLotacao,"
			End If
			' Groups per-employee rows by percentage, and also by lotação when enabled. Each group
			' gets the summed base and the summed contribution already computed per employee. Only
			' rows with a positive contribution and the matching 13th-salary flag are included.
			lcSQL = (((lcSQL & " COALESCE(" & CampoPCFO) & ",0) as ") & CampoPCFO) & " ,"
			lcSQL = (lcSQL & " SUM(COALESCE(") & CampoVlBFPrev & ", 0))AS vlBaseFundoPrevFolha, "
			lcSQL = (lcSQL & " SUM(COALESCE(") & CampoVlFO & ", 0))AS vlFundoPrevFolhaGP "
			lcSQL = lcSQL & " FROM FundoPrevFuncionarios WITH(NOLOCK) "
			lcSQL = lcSQL & " WHERE inCompetencia13 = " & If(inComp13, -1, 0)
			lcSQL = (lcSQL & " and ") & CampoVlFO & " > 0"
			If lcExistLotacao Then
				lcSQL = lcSQL & lcWhereLotacao
			End If
			lcSQL = lcSQL & " group by "
			If lcExistLotacao Then
				lcSQL = lcSQL & " cdLotacao, "
			End If
			lcSQL = lcSQL & CampoPCFO
			If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcRs2) Then Exit Sub
			Do While Not lcRs2.EOF
				lcSQL = "INSERT INTO " & TabelaTrabalho & "("
				If lcExistLotacao Then
					lcSQL = lcSQL & "cdLotacao,"
				End If
				lcSQL = lcSQL & " pcFundoPrev,"
				lcSQL = lcSQL & "vlBaseFundoFolha,"
				lcSQL = lcSQL & "vlFundoFolha) VALUES ("
				If lcExistLotacao Then
					lcSQL = lcSQL & ("'" & Replace(lcRs2("cdLotacao").Value & "", "'", "''") & "',")
				End If
				' Values are converted to an American number format before being concatenated into
				' the INSERT, so decimals become literal SQL numbers.
				lcSQL = lcSQL & (supConverteNumeroFormatoAmericano(lcRs2(CampoPCFO).Value) & ",")
				lcSQL = lcSQL & (supConverteNumeroFormatoAmericano(lcRs2("vlBaseFundoPrevFolha").Value) & ",")
				lcSQL = lcSQL & (supConverteNumeroFormatoAmericano(lcRs2("vlFundoPrevFolhaGP").Value) & ")")
				If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then Exit Sub
				lcRs2.MoveNext()
			Loop
			lcRs2.Close()
			' The work table is regrouped by percentage (and lotação). Each output row is one unit
			' for which the rounding difference is measured.
			lcSQL = "SELECT "
			lcSQL = lcSQL & " pcFundoPrev, "
			If lcExistLotacao Then
				lcSQL = lcSQL & " cdLotacao, "
			End If
			lcSQL = lcSQL & " SUM(vlBaseFundoFolha)AS vlBaseFundoPrevFolha, "
			lcSQL = lcSQL & " SUM(vlFundoFolha) AS vlFundoPrevFolhaGP"
			lcSQL = lcSQL & " FROM " & TabelaTrabalho
			lcSQL = lcSQL & " group by pcFundoPrev"
			If lcExistLotacao Then
				lcSQL = lcSQL & ",cdLotacao "
			End If
			If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcRs2) Then Exit Sub
			Do While Not lcRs2.EOF
				glbGuiaGRPM.vlBaseFolhaFundo = 0
				' The employer amount is recomputed from the grouped base and then limited to two
				' decimals. For example, a base of 1000.33 at 7.5% gives 75.02475, which becomes
				' 75.02. If the per-employee sum is 74.99, the difference left in vlBaseFolhaFundo
				' is 0.03.
				glbGuiaGRPM.vlEmpresaFolhaFundo = lcRs2("vlBaseFundoPrevFolha").Value * lcRs2("pcFundoPrev").Value / 100
				glbGuiaGRPM.vlEmpresaFolhaFundo = TruncaDecimal(glbGuiaGRPM.vlEmpresaFolhaFundo, 2)
				' Subtrai da Base o que FOI calculado pela GP 
				glbGuiaGRPM.vlBaseFolhaFundo = glbGuiaGRPM.vlEmpresaFolhaFundo - lcRs2("vlFundoPrevFolhaGP").Value
				glbGuiaGRPM.vlBaseFolhaFundo = TruncaDecimal(glbGuiaGRPM.vlBaseFolhaFundo, 2)
				' Redistribution runs only when the difference is non-zero. Index 0 of
				' TabelaLotacao is never filled, and entries start at 1.
				If Abs6(glbGuiaGRPM.vlBaseFolhaFundo) Then
					ReDim TabelaLotacao(0)
					'Verifica se a lotação tem rateio digitado
					lcSQL = "SELECT  * FROM FundoPrevRateio WITH(NOLOCK) "
					lcSQL = lcSQL & " WHERE FundoPrevRateio.inCompetencia13 = " & If(inComp13, -1, 0)
					If lcExistLotacao Then
						lcSQL = lcSQL & " AND FundoPrevRateio.cdLotacao = '" & Replace(lcRs2("cdLotacao").Value & "", "'", "''") & "'"
					End If
					lcSQL = lcSQL & " AND FundoPrevRateio.cdVerba = " & .cdVerba
					If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcRs) Then Exit Sub
					' Existing rateio rows for this verba and competência are loaded with vlRAT
					' reset to 0. Employees already holding a rateio therefore reuse their entry
					' instead of getting a duplicate.
					Do While Not lcRs.EOF
						'Guarda as lotações com rateio existentes para esta verba.
						ReDim Preserve TabelaLotacao(UBound6(TabelaLotacao, 1) + 1)
						TabelaLotacao(UBound6(TabelaLotacao, 1)).cdLotacao = lcRs("cdLotacao").Value
						TabelaLotacao(UBound6(TabelaLotacao, 1)).cdMatricula = lcRs("cdMatricula").Value
						TabelaLotacao(UBound6(TabelaLotacao, 1)).Sqcontrato = lcRs("Sqcontrato").Value
						TabelaLotacao(UBound6(TabelaLotacao, 1)).vlEmpresa = 0
						TabelaLotacao(UBound6(TabelaLotacao, 1)).vlRAT = 0
						lcRs.MoveNext()
					Loop
					lcRs.Close()
					'Verifica quais funcionários com a contribuição
					lcSQL = "SELECT  FundoPrevFuncionarios.cdLotacao, FundoPrevFuncionarios.cdMatricula, FundoPrevFuncionarios.sqContrato "
					lcSQL = lcSQL & " FROM FundoPrevFuncionarios WITH(NOLOCK) "
					lcSQL = lcSQL & " WHERE FundoPrevFuncionarios.inCompetencia13 = " & If(inComp13, -1, 0)
					lcSQL = (lcSQL & " and ") & CampoVlFO & " > 0"
					If lcExistLotacao Then
						lcSQL = lcSQL & " AND FundoPrevFuncionarios.cdLotacao = '" & Replace(lcRs2("cdLotacao").Value & "", "'", "''") & "'"
					End If
					lcSQL = lcSQL & " AND FundoPrevFuncionarios.tpcalculo = " & PTipoCalculo
					lcSQL = lcSQL & " AND NOT EXISTS ("
					lcSQL = lcSQL & "SELECT TOP 1 cdMatricula FROM FichaFinanceira WITH(NOLOCK) "
					lcSQL = lcSQL & "WHERE FichaFinanceira.cdMatricula = FundoPrevFuncionarios.cdMatricula "
					lcSQL = lcSQL & "AND FichaFinanceira.sqContrato = FundoPrevFuncionarios.sqContrato "
					lcSQL = lcSQL & "AND FichaFinanceira.dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# "
					lcSQL = lcSQL & "AND FichaFinanceira.tpCalculo = 1 "
					lcSQL = lcSQL & ") "
					lcSQL = lcSQL & " order by nrPis"
					If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcRs) Then Exit Sub
					' The fallback repeats the same candidate query without the FichaFinanceira
					' exclusion.
					If lcRs.EOF And PTipoCalculo = 9 Then
						'Se não achou em cálculo tenta cálculo 9
						lcRs.Close()
						lcSQL = "SELECT  cdLotacao,FundoPrevFuncionarios.cdMatricula,FundoPrevFuncionarios.sqContrato "
						lcSQL = lcSQL & " FROM FundoPrevFuncionarios WITH(NOLOCK) "
						lcSQL = lcSQL & " WHERE FundoPrevFuncionarios.inCompetencia13 = " & If(inComp13, -1, 0)
						lcSQL = (lcSQL & " and ") & CampoVlFO & " > 0"
						If lcExistLotacao Then
							lcSQL = lcSQL & " AND FundoPrevFuncionarios.cdLotacao = '" & Replace(lcRs2("cdLotacao").Value & "", "'", "''") & "'"
						End If
						lcSQL = lcSQL & " AND FundoPrevFuncionarios.tpcalculo = " & PTipoCalculo
						lcSQL = lcSQL & " order by nrPis"
						If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcRs) Then
							Exit Sub
						End If
					End If
					'Verifica se há mais algum funcionário a ser tratado
					Do While Abs6(glbGuiaGRPM.vlBaseFolhaFundo) <> 0 And lcRs.RecordCount > 0
						lcRs.MoveFirst()
						Do While Not lcRs.EOF
							If Abs6(glbGuiaGRPM.vlBaseFolhaFundo) = 0 Then Exit Do
							' This is a linear search by matrícula and contract. When nothing
							' matches, the For loop ends with lcIndice one past UBound6, and the
							' check below appends a new entry.
							For lcIndice = 1 To UBound6(TabelaLotacao, 1)
								If TabelaLotacao(lcIndice).cdMatricula = lcRs("cdMatricula").Value And TabelaLotacao(lcIndice).Sqcontrato = lcRs("Sqcontrato").Value Then
									Exit For
								End If
							Next
							If lcIndice > UBound6(TabelaLotacao, 1) Then
								ReDim Preserve TabelaLotacao(UBound6(TabelaLotacao, 1) + 1)
								lcIndice = UBound6(TabelaLotacao, 1)
								TabelaLotacao(lcIndice).cdLotacao = lcRs("cdLotacao").Value
								TabelaLotacao(lcIndice).cdMatricula = lcRs("cdMatricula").Value
								TabelaLotacao(lcIndice).Sqcontrato = lcRs("Sqcontrato").Value
								TabelaLotacao(lcIndice).vlEmpresa = 0
								TabelaLotacao(lcIndice).vlRAT = 0
							End If
							If glbGuiaGRPM.vlBaseFolhaFundo > 0 Then
								TabelaLotacao(lcIndice).vlRAT += 0.01
								glbGuiaGRPM.vlBaseFolhaFundo -= 0.01
							ElseIf glbGuiaGRPM.vlBaseFolhaFundo < 0 Then
								TabelaLotacao(lcIndice).vlRAT -= 0.01
								glbGuiaGRPM.vlBaseFolhaFundo += 0.01
							End If
							lcRs.MoveNext()
						Loop
					Loop
					lcRs.Close()
					For lcIndice = 1 To UBound6(TabelaLotacao, 1)
						' Only entries that received a non-zero adjustment are persisted. For each
						' one, the existing row for the same employee, contract, verba and
						' competência is deleted and then re-inserted, so one row is kept per key.
						If TabelaLotacao(lcIndice).vlRAT Then
							lcSQL = "DELETE * FROM FundoPrevRateio"
							lcSQL = lcSQL & " WHERE inCompetencia13 = " & If(inComp13, -1, 0)
							lcSQL = lcSQL & " AND cdMatricula = " & TabelaLotacao(lcIndice).cdMatricula
							lcSQL = lcSQL & " AND sqContrato = " & TabelaLotacao(lcIndice).Sqcontrato
							lcSQL = lcSQL & " AND cdVerba = " & .cdVerba
							If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
								Exit Sub
							End If
							lcSQL = "INSERT INTO FundoPrevRateio ("
							lcSQL = lcSQL & " cdLotacao,"
							lcSQL = lcSQL & " cdMatricula,"
							lcSQL = lcSQL & " sqContrato,"
							lcSQL = lcSQL & " cdVerba,"
							lcSQL = lcSQL & " inCompetencia13,"
							lcSQL = lcSQL & " vlRateio"
							lcSQL = lcSQL & ") VALUES ("
							If lcExistLotacao Then
								lcSQL = lcSQL & "'" & Replace(TabelaLotacao(lcIndice).cdLotacao, "'", "''") & "'"
							Else
								' Without the lotação split, the rateio row stores a single space
								' as cdLotacao.
								lcSQL = lcSQL & "' '"
							End If
							lcSQL = lcSQL & " ," & TabelaLotacao(lcIndice).cdMatricula
							lcSQL = lcSQL & " ," & TabelaLotacao(lcIndice).Sqcontrato
							lcSQL = lcSQL & " ," & .cdVerba
							lcSQL = lcSQL & " ," & If(inComp13, -1, 0)
							lcSQL = lcSQL & " ," & supConverteNumeroFormatoAmericano(TabelaLotacao(lcIndice).vlRAT)
							lcSQL = lcSQL & ")"
							If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
								Exit Sub
							End If
						End If
					Next
				End If
				lcRs2.MoveNext()
			Loop
			lcRs2.Close()
			' The work table is dropped at the end, and the result of the drop is not checked.
			lcSQL = "DROP TABLE " & TabelaTrabalho
			If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
			End If
		End With
	End Sub

End Module
