' Carries one year's RAIS configuration forward into every company database listed in RolEmpresas,
' writing a progress log to gprot004.txt in the current folder. The routine first refreshes the
' RAIS tables in the active company database. It returns at once when that database's
' InstalacaoRais row for the target base year already holds the completion mark 100. For each
' company whose database exists on the server, it swaps the shared company database globals to
' that company's ODBC connection and adds an InstalacaoRais row cloned from the newest one. It
' then replaces the target year's rows in four RAIS tables with copies of the previous year's rows
' and sets the completion mark. Afterwards the original globals are restored and the same mark is
' written to the original database, so a later call returns early.
Imports VBEnums = VBLibrary.DAOEnums
Imports SULib = SULibrary.modSULIB
Imports SULibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Module modDIRF

	Public Sub CopiaRais2004()

		Dim cBDEmpresas As VBLibrary.DAODatabase
		Dim cBancoODBC As VBLibrary.DAODatabase
		Dim glbBaseVar As VBLibrary.DAODatabase
		Dim glbBaseODBC As VBLibrary.DAODatabase
		Dim wSnapShot As VBLibrary.DAORecordset
		Dim wArquivo As String = ""

		' Runs the table updates on the company database that is active on entry, before any
		' connection is swapped.
		AtualizaTabelaRais()
		AtualizaTabelaRaisAgrupada()
		CriaTabelaRaisAcerto()

		' When this audit call returns False, the completion check below is skipped and the copy
		' always runs; otherwise a mark of 100 on the base-year row ends the routine before the
		' log or progress window is opened.
		If Not AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) Then

		Else

			glbSQL = "SELECT InControle FROM InstalacaoRais where dtAnoBAse = 2004"
			' The return value is not tested, so the EOF check below reads glbSnapShot as left by
			' this call.
			If Not supCreateRecordset(glbSQL, 128, _
																		glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
																		SULibrary.TipoRecordset.Read, glbPlataforma) Then
			End If
			If Not glbSnapShot.EOF Then
				If glbSnapShot("InControle").Value = 100 Then
					glbSnapShot.Close()
					Exit Sub
				Else
					glbSnapShot.Close()
				End If
			Else
				glbSnapShot.Close()
			End If
		End If

		' Instancia classe de progresso
		InstanciaProgressoCria("Aguarde...", _
													 0, _
													 False, _
													 "Verificando Procedimentos RAIS 2005(Ano Base 2004).", _
													 "", _
													 "", _
													 "", _
													 False)

		' Builds the log path from the current directory and adds a backslash only when one is
		' missing, so "C:\Dados" gives "C:\Dados\gprot004.txt" and "C:\" gives "C:\gprot004.txt".
		wArquivo = CurDir6("") & If(Right(CurDir6(""), 1) = "\", "", "\") & "gprot004.txt"

		' From here on, runtime errors are suppressed, and later steps look at Err.Number to
		' decide whether to move on to the next company.
		On Error Resume Next

		Err.Number = 0
		' Opening for Input serves as an existence test: with no error the file is reopened in
		' Append mode to keep earlier runs, otherwise Output mode creates it. File number 1 stays
		' open until the close at the end.
		FileOpen6(1, Trim(wArquivo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number = 0 Then
			FileClose6(1)
			FileOpen6(1, Trim(wArquivo), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
		Else
			FileOpen6(1, Trim(wArquivo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		End If

		FilePrintLine6(1, "                         Resumo Procedimentos RAIS 2005(Ano Base 2004) em ", _
							 SPC(0), Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), Format6(Now, "hh:mm", 0, 0))

		FilePrintLine6(1, " ")
		FilePrintLine6(1, " ")

		' Saves the active company handles, because the loop overwrites these globals for each
		' company and they are put back after the loop.
		glbBaseVar = glbDataBaseEmpresa
		If glbPlataforma <> 1 Then
			glbBaseODBC = glbDatabaseEmpresaODBC
		End If

		' Reads the company list from the main database, not from a company database.
		glbSQL = "Select * from RolEmpresas "
		If Not supCreateRecordset(glbSQL, 0, _
																	glbDataBase, glbDataBaseODBC, _
																	SULibrary.TipoRecordset.Read, glbPlataforma, _
																	wSnapShot) Then
			Exit Sub
		End If

		If Not wSnapShot.EOF Then

			While Not wSnapShot.EOF

				Dim vCdEmpresa As Short
				vCdEmpresa = wSnapShot("cdEmpresa").Value

				On Error Resume Next
				If Err.Number <> 0 Then GoTo Proxima_Empresa
				' Each company has a folder named by its code padded to four digits, e.g. code 7
				' gives "...\0007". If the folder cannot be entered, Err is set and the company is
				' skipped.
				ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(vCdEmpresa, "0000", 0, 0))
				If Err.Number <> 0 Then GoTo Proxima_Empresa

				' Converts the company code into the database name that is checked against the
				' server below.
				glbItemSelect = TraduzBancoDadosINI(vCdEmpresa, "")

				'Verifica se Existe Banco da Empresa Selecionada - Criado pela rotina de Banco de Dados
				glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"
				If Not supCreateRecordset(glbSQL, _
																			0, _
																			glbDataBase, _
																			glbDataBaseODBC, _
																			SULibrary.TipoRecordset.Read, glbPlataforma) Then
					Exit Sub
				End If

				' No matching database on the server means this company gets no copy.
				If glbSnapShot.EOF Then
					glbSnapShot.Close()
					cBDEmpresas.Close()
				Else
					glbSnapShot.Close()

					' Abre Banco da Empresa Selecionada
					'Inicializa Objeto Database ODBC
					DBEngine6.CreateWorkspace("", "", "", VBEnums.WorkspaceTypeEnum.dbUseODBC)
					' Abre banco de Dados de Empresa em Modo Dedicado
					If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", cBancoODBC) Then
						Exit Sub
					End If

					' A QueryTimeout of 0 removes the DAO query time limit, so long copy
					' statements are not cut off.
					cBancoODBC.QueryTimeout = 0

					' Points the shared company globals at this company, so the helper routines
					' and every statement below run against its database until the globals are
					' restored after the loop.
					glbDataBaseEmpresa = cBDEmpresas

					If glbPlataforma <> 1 Then
						glbDatabaseEmpresaODBC = cBancoODBC
					End If


					If Err.Number <> 0 Then GoTo Proxima_Empresa


					'*****************************************************
					'*** ROTINA EXECUTADA PARA CADA EMPRESA *****
					'***************************************************

					' Atualiza Tabela InstalacaoRais
					glbSQL = "Select * from InstalacaoRais order by dtAnoBase DESC"
					' Rows come newest base year first, so the clone's current row is the latest
					' configuration, and the new row's values are taken from it.
					If supCreateRecordset(glbSQL, _
																 128, _
																 glbDataBaseEmpresa, _
																 glbDatabaseEmpresaODBC, _
																 SULibrary.TipoRecordset.Read, _
																 glbPlataforma) <> 0 Then
					End If
					' The clone keeps the data available after glbSnapShot is closed and reused by
					' the next query.
					Dim wSnapShot_Emp As VBLibrary.DAORecordset = glbSnapShot.Clone
					glbSnapShot.Close()
					' The new row takes the apresentante company, base month, owner count, PAT
					' flag, receipt and index from the latest row. The inscription type is set to
					' 0, both dates are null and inGeracaoOK is blank.
					If Not wSnapShot_Emp.EOF Then

						glbSQL = "INSERT INTO InstalacaoRais ("
						glbSQL = glbSQL & "dtAnoBase, "
						glbSQL = glbSQL & "cdEmpresaApresenta, "
						glbSQL = glbSQL & "DtMesDataBase, "
						glbSQL = glbSQL & "nrProprietarios, "
						glbSQL = glbSQL & "inParticipaPat, "
						glbSQL = glbSQL & "inTipoInscricaoCGC, "
						glbSQL = glbSQL & "dtGeracao, "
						glbSQL = glbSQL & "dtRetificacao, "
						glbSQL = glbSQL & "inRecibo, "
						glbSQL = glbSQL & "cdIndice, "
						glbSQL = glbSQL & "inGeracaoOK) "
						glbSQL = glbSQL & "VALUES ("

						'dt ano Base
						glbSQL = glbSQL & "2004"

						'Codigo da Empresa Apresentante
						glbSQL = glbSQL & ", " & wSnapShot_Emp("cdEmpresaApresenta").Value

						' dtMesBese
						glbSQL = glbSQL & ", " & wSnapShot_Emp("DtMesDataBase").Value

						' Numeros de Proprietarios
						glbSQL = glbSQL & ", " & wSnapShot_Emp("nrProprietarios").Value

						' inParticipaPat
						glbSQL = glbSQL & ", " & wSnapShot_Emp("inParticipaPat").Value

						' inTipoinscricao
						glbSQL = glbSQL & ",0 "

						' dtGeracao
						glbSQL = glbSQL & ",null "

						' dtRetificacao
						glbSQL = glbSQL & ",null "

						' inRecibo
						glbSQL = glbSQL & ", " & Chr(34) & SULib.supDuplicaAspas(wSnapShot_Emp("inRecibo").Value) & Chr(34)

						' cdIndice
						glbSQL = glbSQL & ", " & wSnapShot_Emp("CdIndice").Value

						' inGeracaoOK
						glbSQL = glbSQL & ", " & Chr(34) & SULib.supDuplicaAspas(" ") & Chr(34)

						glbSQL = glbSQL & ")"

						If Not supCreateRecordset(glbSQL, _
																	128, _
																	glbDataBaseEmpresa, _
																	glbDatabaseEmpresaODBC, _
																	SULibrary.TipoRecordset.Change, _
																	glbPlataforma) Then
						End If
						FilePrintLine6(1, "55-                            - " & glbSQL)
						wSnapShot_Emp.Close()
					End If

					' When this audit call returns False, the control column is added and its
					' nulls are set to 0, so this company can be checked on a later run. Otherwise
					' a mark of 100 means the company was already copied and is skipped.
					If Not AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) Then
						'EXECUTA OS COMANDOS SQL
						FilePrintLine6(1, "3-Atualiza InstalacaoRais ")
						glbSQL = "ALTER TABLE InstalacaoRais ADD InControle SMALLINT"
						supCreateRecordset(glbSQL, _
																									128, _
																									glbDataBaseEmpresa, _
																									glbDatabaseEmpresaODBC, _
																									SULibrary.TipoRecordset.Change, _
																									glbPlataforma)
						FilePrintLine6(1, "3-                            - " & glbSQL)
						glbSQL = "Update InstalacaoRais set InControle = 0 where InControle is null"
						If Not supCreateRecordset(glbSQL, _
																	 128, _
																	 glbDataBaseEmpresa, _
																	 glbDatabaseEmpresaODBC, _
																	 SULibrary.TipoRecordset.Change, _
																	 glbPlataforma) Then
						End If
					Else
						glbSQL = "Select InControle from InstalacaoRais where dtAnoBAse = 2004"
						If supCreateRecordset(glbSQL, _
																																				128, _
																																				glbDataBaseEmpresa, _
																																				glbDatabaseEmpresaODBC, _
																																				SULibrary.TipoRecordset.Read, _
																																				glbPlataforma) <> 0 Then
						End If

						If Not glbSnapShot.EOF Then
							If glbSnapShot("InControle").Value = 100 Then
								glbSnapShot.Close()
								' Jumps past the table updates, deletes and copies, but the
								' connections are still closed at the label.
								GoTo proximo_IntervaloCopia
							Else
								glbSnapShot.Close()
							End If

						Else
							glbSnapShot.Close()
						End If
					End If

					FilePrintLine6(1, "4-Atualiza Rais ")
					' Brings this company's RAIS tables up to date before they are cleared and
					' filled, with the log line before each call recording how far the run got.
					AtualizaTabelaRais()
					FilePrintLine6(1, "13-Atualiza RaisAgrupada ")
					AtualizaTabelaRaisAgrupada()
					FilePrintLine6(1, "23-Atualiza RaisAcerto ")
					CriaTabelaRaisAcerto()

					' Deleta Registro Existente no Espelho da Rais
					glbSQL = "delete from RaisTopico where dtAnoBase = 2004"
					If Not supCreateRecordset(glbSQL, _
																					128, _
																					glbDataBaseEmpresa, _
																					glbDatabaseEmpresaODBC, _
																					SULibrary.TipoRecordset.Change, _
																					glbPlataforma) Then
					End If
					FilePrintLine6(1, "65-deleta topico Rais ")
					glbSQL = "delete from RaisVerbaTopico where dtAnoBase = 2004"
					If Not supCreateRecordset(glbSQL, _
																					128, _
																					glbDataBaseEmpresa, _
																					glbDatabaseEmpresaODBC, _
																					SULibrary.TipoRecordset.Change, _
																					glbPlataforma) Then
					End If
					FilePrintLine6(1, "65-deleta Subtopico Rais ")

					glbSQL = "delete from RaisPercentual where dtAnoBase = 2004"
					If Not supCreateRecordset(glbSQL, _
																					128, _
																					glbDataBaseEmpresa, _
																					glbDatabaseEmpresaODBC, _
																					SULibrary.TipoRecordset.Change, _
																					glbPlataforma) Then
					End If
					FilePrintLine6(1, "65-deleta Percentual Rais ")

					glbSQL = "delete from EmpresaAgrupadaRais where dtAnoBase = 2004"
					If Not supCreateRecordset(glbSQL, _
																					128, _
																					glbDataBaseEmpresa, _
																					glbDatabaseEmpresaODBC, _
																					SULibrary.TipoRecordset.Change, _
																					glbPlataforma) Then
					End If
					FilePrintLine6(1, "65-deleta EmpresaAgrupada Rais ")

					FilePrintLine6(1, "26-Copia Tabelas ano Aterior ")

					'Copia dados da tabela RaisTopico
					glbSQL = "Select * from RaisTopico Where dtAnoBase = 2003"
					If Not supCreateRecordset(glbSQL, _
																128, _
																glbDataBaseEmpresa, _
																glbDatabaseEmpresaODBC, _
																SULibrary.TipoRecordset.Read, _
																glbPlataforma, _
																wSnapShot_Emp) Then
					End If
					While Not wSnapShot_Emp.EOF
						glbSQL = "insert into RaisTopico "
						glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
						glbSQL = glbSQL & " values ("
						glbSQL = glbSQL & "2004" & ","
						glbSQL = glbSQL & wSnapShot_Emp("cdTopico").Value & ","
						' Adding an empty string turns a null description into "" before quoting,
						' so the insert does not get a null value.
						glbSQL = glbSQL & Chr(34) & SULib.supDuplicaAspas(wSnapShot_Emp("DsTopico").Value & "") & Chr(34) & ")"

						If Not supCreateRecordset(glbSQL, _
																	 128, _
																	 glbDataBaseEmpresa, _
																	 glbDatabaseEmpresaODBC, _
																	 SULibrary.TipoRecordset.Change, _
																	 glbPlataforma) Then
						End If

						wSnapShot_Emp.MoveNext()
					End While
					wSnapShot_Emp.Close()

					glbSQL = "Select * from RaisVerbaTopico Where dtAnoBase = 2003"
					If Not supCreateRecordset(glbSQL, _
																128, _
																glbDataBaseEmpresa, _
																glbDatabaseEmpresaODBC, _
																SULibrary.TipoRecordset.Read, _
																glbPlataforma, _
																wSnapShot_Emp) Then
					End If

					'Copia dados da tabela raisVerbaTopico
					While Not wSnapShot_Emp.EOF
						glbSQL = "insert into RaisVerbaTopico "
						glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
						glbSQL = glbSQL & " values ("
						glbSQL = glbSQL & "2004" & ","
						glbSQL = glbSQL & wSnapShot_Emp("cdTopico").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("cdSubTopico").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("nrMes").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("cdVerba").Value & ","
						glbSQL = glbSQL & Chr(34) & SULib.supDuplicaAspas(wSnapShot_Emp("inOperacao").Value & "") & Chr(34) & ")"

						If Not supCreateRecordset(glbSQL, _
																								128, _
																								glbDataBaseEmpresa, _
																								glbDatabaseEmpresaODBC, _
																								SULibrary.TipoRecordset.Change, _
																								glbPlataforma) Then
						End If

						wSnapShot_Emp.MoveNext()
					End While
					wSnapShot_Emp.Close()

					glbSQL = "Select * from RaisPercentual Where dtAnoBase = 2003"
					If Not supCreateRecordset(glbSQL, _
																128, _
																glbDataBaseEmpresa, _
																glbDatabaseEmpresaODBC, _
																SULibrary.TipoRecordset.Read, _
																glbPlataforma, _
																wSnapShot_Emp) Then
					End If

					'Copia dados da tabela RaisPercentual
					While Not wSnapShot_Emp.EOF

						glbSQL = "INSERT INTO RaisPercentual ("
						glbSQL = glbSQL & "dtAnoBase, "
						glbSQL = glbSQL & "CdFilial, "
						glbSQL = glbSQL & "PcServicoProprio, "
						glbSQL = glbSQL & "PcAdmistracaoCozinha, "
						glbSQL = glbSQL & "PcRefeicaoConvenio, "
						glbSQL = glbSQL & "PcRefeicaoTransportada, "
						glbSQL = glbSQL & "PcCestaAlimento, "
						glbSQL = glbSQL & "PcAlimentacaoConvenio) "
						glbSQL = glbSQL & "VALUES ("

						glbSQL = glbSQL & "2004,"
						' Percentages and the branch code are put into the SQL as they are, with
						' no quotes.
						glbSQL = glbSQL & wSnapShot_Emp("cdFilial").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("PcServicoProprio").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("PcAdmistracaoCozinha").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("PcRefeicaoConvenio").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("PcRefeicaoTransportada").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("PcCestaAlimento").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("PcAlimentacaoConvenio").Value & ")"

						If Not supCreateRecordset(glbSQL, _
																									128, _
																									glbDataBaseEmpresa, _
																									glbDatabaseEmpresaODBC, _
																									SULibrary.TipoRecordset.Change, _
																									glbPlataforma) Then
						End If

						wSnapShot_Emp.MoveNext()
					End While
					wSnapShot_Emp.Close()

					glbSQL = "Select * from EmpresaAgrupadaRais Where dtAnoBase = 2003"
					If Not supCreateRecordset(glbSQL, _
																128, _
																glbDataBaseEmpresa, _
																glbDatabaseEmpresaODBC, _
																SULibrary.TipoRecordset.Read, _
																glbPlataforma, _
																wSnapShot_Emp) Then
					End If

					'Copia dados da tabela EmpresaAgrupadaRais
					While Not wSnapShot_Emp.EOF

						glbSQL = "INSERT INTO EmpresaAgrupadaRais ("
						glbSQL = glbSQL & "dtAnoBase, "
						glbSQL = glbSQL & "CdEmpresa, "
						glbSQL = glbSQL & "NrInscricao) "
						glbSQL = glbSQL & "VALUES ("

						glbSQL = glbSQL & "2004,"
						glbSQL = glbSQL & wSnapShot_Emp("CdEmpresa").Value & ","
						glbSQL = glbSQL & wSnapShot_Emp("nrInscricao").Value & ")"

						If Not supCreateRecordset(glbSQL, _
																									128, _
																									glbDataBaseEmpresa, _
																									glbDatabaseEmpresaODBC, _
																									SULibrary.TipoRecordset.Change, _
																									glbPlataforma) Then
						End If

						wSnapShot_Emp.MoveNext()
					End While
					wSnapShot_Emp.Close()

					' The mark is written only when the run was not cancelled, so a cancelled
					' company is processed again on the next call.
					If Not glbRelatorioCancelado Then
						glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2004"
						If Not supCreateRecordset(glbSQL, _
																	 128, _
																	 glbDataBaseEmpresa, _
																	 glbDatabaseEmpresaODBC, _
																	 SULibrary.TipoRecordset.Change, _
																	 glbPlataforma) Then
						End If
						FilePrintLine6(1, "28- Controle                    - " & glbSQL)
					End If
' Both the normal path and the already-copied path arrive here. Any error still set sends control
' to the next company without closing the connections.
proximo_IntervaloCopia:
					If Err.Number <> 0 Then GoTo Proxima_Empresa

					cBDEmpresas.Close()
					' The ODBC connection is only used when the platform is not 1, matching the
					' condition under which it was put into the globals.
					If glbPlataforma <> 1 Then
						cBancoODBC.Close()
					End If
				End If

Proxima_Empresa:
				' Every path through the loop body, including every skip, reaches this step, so
				' each company is visited once.
				wSnapShot.MoveNext()
			End While
		End If

		' Restores the handles saved before the loop, so the caller gets back its own company
		' database.
		glbDataBaseEmpresa = glbBaseVar
		If glbPlataforma <> 1 Then
			glbDatabaseEmpresaODBC = glbBaseODBC
		End If
		wSnapShot.Close()

		If Not glbRelatorioCancelado Then
			' Marks the original database as well, which is the row the early exit at the top
			' checks on the next call.
			glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2004"
			If Not supCreateRecordset(glbSQL, _
														 128, _
														 glbDataBaseEmpresa, _
														 glbDatabaseEmpresaODBC, _
														 SULibrary.TipoRecordset.Change, _
														 glbPlataforma) Then
			End If
			FilePrintLine6(1, "99- Controle                    - " & glbSQL)
		End If

		' Closes the log and the progress window opened before the loop.
		FileClose6(1)
		InstanciaProgressoDestroi()

	End Sub

End Module
