' Reinstalls the RAIS and DIRF annual routines for base year 2004, asking for a separate
' confirmation for each and wiping that year's existing setup before rebuilding defaults. Progress
' lines go to a log file, gpro1504.txt, in the current directory, opened as file number 1 in the
' RAIS branch and closed at the end of the DIRF branch. The RAIS branch resets InstalacaoRais,
' makes sure the InControle column exists, then calls the table-update helpers and
' subGeralRAIS2004. The DIRF branch clears the 2004 DIRF tables, rebuilds CampoBaseDadosDirf,
' removes the old 'Dirf 2004' formats and 'Etiqueta DIRF2004' labels, runs subGeralDirf2004, and
' then points InstalacaoDirf at the new codes. Every statement goes through supCreateRecordset,
' sharing glbSQL for the text and glbSnapShot for results, and most failures are absorbed by On
' Error Resume Next.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SUControls.modSUCONTROLS
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SUControls.modSUMCONT
Imports GP.Comum.modComum
Imports SULibrary.modSUCALC

Partial Friend Class frmAtualizaRotinas
	Inherits frmBase
	
	''' <summary>
	''' Steps run in a fixed order: reset the install rows, update the structure, delete the old
	''' 2004 topics, formats and labels, regenerate them, and finally mark InControle = 100.
	''' Changing this order would let the generation routines meet stale rows, or let the final
	''' updates miss the new codes.
	''' </summary>
	Private Sub AtualizaRotinas2004()
		' cdCodigo carries the last code read from a recordset and is reused later when
		' InstalacaoDirf is inserted. y is the cdTipoFormatacao value used to filter
		' FormatacaoDirf.
		Dim cdCodigo, y As Short
		' x classifies the InstalacaoDirf state: 1 means a 2004 row already exists, 2 means the
		' table is empty, and 3 means only other years exist.
		Dim x As Short
		
		' Lets the UI repaint before the modal message box appears.
		VB6Methods.DoEvents6()
		supSMsgBox("ATENÇÃO: Será solicitado a seguir a confirmação para instalação da RAIS e DIRF, 2005(ano base 2004), uma de cada vez. Neste processo de instalação tudo que foi sido feito até agora de Rotinas Anuais será eliminado e em seguida será incluida toda uma instalação padrão do sistema.", vbInformation)
		
		If supFMsgBox("Confirma a instalação RAIS 2005(ano base 2004)?", vbYesNo + vbQuestion, 0) <> vbYes Then
			
		Else
			
			' The progress form stays visible until it is unloaded at the very end, whichever
			' branches ran.
			frmAviso.Show(0, Nothing)
			
			frmAviso.pnlAviso.Caption = "Aguarde... Verificando Procedimentos RAIS/DIRF 2005(Ano Base 2004)."
			frmAviso.pnlAviso.Refresh 
			
			x = 0
			y = 3
			
			' Appends a backslash only when the current directory lacks one. For example, "C:\GP"
			' gives "C:\GP\gpro1504.txt" and "C:\" gives "C:\gpro1504.txt".
			locNmresumo = VB6VariantMethods.CurDir6("") & If(Strings.Right(VB6VariantMethods.CurDir6(""), 1) = "\", "", "\") & "gpro1504.txt"
			
			' Resume Next turns a failed open into an Err value instead of an exception. Err is
			' cleared first so that the test below reflects only this open.
			On Error Resume Next
			
			Err.Number = 0
			
			' The Input open serves only as an existence probe. An existing log is reopened in
			' Append mode to keep earlier runs, and a missing one is created with Output.
			VB6FileMethods.FileOpen6(1, Trim(locNmresumo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
			
			If Err.Number = 0 Then
				
				VB6FileMethods.FileClose6(1)
				
				VB6FileMethods.FileOpen6(1, Trim(locNmresumo), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
			Else
				
				VB6FileMethods.FileOpen6(1, Trim(locNmresumo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
			End If
			
			' Writes a header stamped with the current date (dd/mm/yyyy) and time (hh:mm), so
			' appended runs can be told apart.
			VB6FileMethods.FilePrintLine6(1, "                         " & "Resumo(15) Procedimentos RAIS/DIRF 2005(Ano Base 2004) em ", SPC(0), VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), VB6Methods.Format6(Now, "hh:mm", 0, 0))
			VB6FileMethods.FilePrintLine6(1, " ")
			VB6FileMethods.FilePrintLine6(1, " ")
			
			'Atualização do Banco de Dados GPES0998
			
			glbSQL = "delete from InstalacaoRais where dtAnoBase = 2004"
			
			' The outcome is not checked: the empty If body lets the run go on whether or not the
			' delete succeeded.
			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
				
			End If

			x = 0
			
			' Inserts a fresh default 2004 row with zeros and nulls. The inRecibo and inGeracaoOK
			' values are single-space strings wrapped in double quotes after passing through
			' supDuplicaAspas.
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
			glbSQL = glbSQL & "2004"
			glbSQL = glbSQL & ",0 "
			glbSQL = glbSQL & ",0 "
			glbSQL = glbSQL & ",0 "
			glbSQL = glbSQL & ",0 "
			glbSQL = glbSQL & ",0 "
			glbSQL = glbSQL & ",null "
			glbSQL = glbSQL & ",null "
			glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
			glbSQL = glbSQL & ",0 "
			glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
			glbSQL = glbSQL & ")"
			
			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
				
			End If
			
			VB6FileMethods.FilePrintLine6(1, "56-                            - " & glbSQL)
			
			x = 0
			
			'Atualização do Banco de Dados GPES0098
			
			If Not AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) Then
				
				' This branch runs when AuditaBaseDados reports InControle absent. The column is
				' added and existing nulls are set to 0, so every row starts below the completion
				' value 100 written at the end.
				VB6FileMethods.FilePrintLine6(1, "3-Atualiza InstalacaoRais ")

				glbSQL = "ALTER TABLE InstalacaoRais ADD InControle SMALLINT"
				
				If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
				End If
				
				VB6FileMethods.FilePrintLine6(1, "3-                            - " & glbSQL)

				glbSQL = "Update InstalacaoRais set InControle = 0 where InControle is null"
				If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					
				End If

			Else
				' When the column already exists, the 2004 InControle value is read, but both
				' outcomes only close the snapshot, so the value does not change the flow.
				glbSQL = "Select InControle from InstalacaoRais where dtAnoBAse = 2004"
				
				If supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
					
				End If
				
				If Not glbSnapShot.EOF Then
					If glbSnapShot("InControle").Value = 100 Then
						glbSnapShot.Close()
					Else
						glbSnapShot.Close()
					End If
				Else
					glbSnapShot.Close()
				End If
				
			End If

			' Rais, RaisAgrupada and RaisAcerto are brought up to date before the 2004 topics are
			' cleared and subGeralRAIS2004 runs.
			VB6FileMethods.FilePrintLine6(1, "4-Atualiza Rais ")

			 Call AtualizaTabelaRais

			VB6FileMethods.FilePrintLine6(1, "13-Atualiza RaisAgrupada ")

			 Call AtualizaTabelaRaisAgrupada

			VB6FileMethods.FilePrintLine6(1, "23-Atualiza RaisAcerto ")

			 Call CriaTabelaRaisAcerto

			' RaisTopico and RaisVerbaTopico rows for 2004 are removed immediately before
			' subGeralRAIS2004 is called.
			glbSQL = "delete from RaisTopico where dtAnoBase = 2004"

			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If
			VB6FileMethods.FilePrintLine6(1, "65-deleta topico Rais ")

			glbSQL = "delete from RaisVerbaTopico where dtAnoBase = 2004"

			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If

			VB6FileMethods.FilePrintLine6(1, "26-Atualiza geracao Rais ")

			 Call subGeralRAIS2004

		End If
		
		' Asked regardless of the RAIS answer, so DIRF can be installed on its own.
		If supFMsgBox("Confirma a instalação DIRF 2005(ano base 2004)?", vbYesNo + vbQuestion, 0) <> vbYes Then
			
		Else
			
			' Set again here because y is otherwise assigned only inside the RAIS branch and would
			' still be 0 if RAIS was declined.
			y = 3
			
			glbSQL = "delete from DirfColuna where dtAnoBase = 2004"

			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If

			glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2004"
			
			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If

			glbSQL = "delete from DirfTopico where dtAnoBase = 2004"
			
			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If

			glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2004"
			
			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If

			glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2004"
			
			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If
			
			' Queries the SQL Server system catalogue for objects whose parent is the
			' CampoBaseDadosDirf table, such as constraints. These must be dropped before the
			' table itself can be dropped.
			On Error Resume Next
			glbSQL = "SELECT *"
			glbSQL = glbSQL & " from sysobjects"
			glbSQL = glbSQL & " WHERE parent_obj in"
			glbSQL = glbSQL & " (Select sysindexes.id"
			glbSQL = glbSQL & " from sysindexes, sysobjects"
			glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
			glbSQL = glbSQL & " and sysobjects.name = 'CampoBaseDadosDirf')"
			
			If supCreateRecordset(glbSQL, &H280S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				
				' If no child objects are found, the table's sysindexes entries are used instead,
				' and each name is dropped as a constraint.
				If glbSnapShot.EOF Then
					
					glbSnapShot.Close()
					
					glbSQL = "Select sysindexes.*"
					glbSQL = glbSQL & " from sysindexes, sysobjects"
					glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
					glbSQL = glbSQL & " and sysobjects.name = 'CampoBaseDadosDirf'"
					
					If supCreateRecordset(glbSQL, &H280S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						
						Do While Not glbSnapShot.EOF
							
							glbSQL = "ALTER TABLE CampoBaseDadosDirf "
							glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
							
							If Not supCreateRecordset(glbSQL, &H280S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
							End If
							
							glbSnapShot.MoveNext()
							
						Loop 
						
					End If
					
				Else
					
					' Otherwise each child object found is dropped as a constraint of
					' CampoBaseDadosDirf.
					Do While Not glbSnapShot.EOF
						
						glbSQL = "ALTER TABLE CampoBaseDadosDirf "
						
						glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
						
						If Not supCreateRecordset(glbSQL, &H280S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
						End If
						
						glbSnapShot.MoveNext()
						
					Loop 
					
				End If
				
				glbSnapShot.Close()
				
			End If
			
			' Counts the objects named CampoBaseDadosDirf. A count of 1 or more means the table
			' exists and is dropped, and a failed query ends the whole routine.
			glbSQL = "Select count(*) as numero from sysobjects "
			glbSQL = glbSQL & " Where Name = 'CampoBaseDadosDirf'"
			
			If Not supCreateRecordset(glbSQL, 0S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				Exit Sub
			End If
			
			If glbSnapShot("Numero").Value > 0 Then
				
				glbSQL = "Drop Table CampoBaseDadosDirf"
				
				If Not supCreateRecordset(glbSQL, &H280S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					
				End If
				
			End If
			
			glbSnapShot.Close()
			
			On Error Resume Next
			
			'Atualização do Banco de Dados ctpes0003
			If Not AuditaBaseDados("GP", "CampoBaseDadosDirf", " ", " ", 0) Then
				
				' Reached when AuditaBaseDados reports the table absent, which is expected after
				' the drop above. The table is recreated, emptied, and filled by
				' SubInsertCampoBaseDadosDirf.
				Call CriaTabelaCampoBaseDadosDirf
				
				glbSQL = "delete from CampoBaseDadosDirf "

				If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
				End If

				Call SubInsertCampoBaseDadosDirf
				
			End If
			
			' With y = 3 this becomes "where cdTipoFormatacao = 3 and dsFormatacao = 'Dirf 2004'",
			' selecting the previously installed 2004 formats.
			glbSQL = "Select * from FormatacaoDirf"
			
			glbSQL = glbSQL & " where cdTipoFormatacao = " & y

			glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2004'"
			
			If Not supCreateRecordset(glbSQL, 0S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				Exit Sub
			End If
			
			If Not glbSnapShot.EOF Then
				
				' For each old format, both its header in FormatacaoDirf and its layout rows in
				' FormatacaoArquivoDirf are deleted, keyed by code and type.
				Do While Not glbSnapShot.EOF
					cdCodigo = glbSnapShot("cdFormatacao").Value
					
					glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & cdCodigo & " and cdTipoFormatacao = " & y
					
					If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					End If
					
					glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & cdCodigo & " and cdTipoFormatacao = " & y
					
					If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					End If
					
					glbSnapShot.MoveNext()
					
				Loop 
				
				
			Else 
				
				glbSnapShot.Close()
				
			End If
			
			' Report type 2 with this name identifies the earlier 2004 DIRF label definitions.
			glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2004'"
			
			If Not supCreateRecordset(glbSQL, 0S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				Exit Sub
			End If
			
			If glbSnapShot.EOF Then
				
				glbSnapShot.Close()
				
			Else
				
				' Removes each matching label and its field positions. After the loop, cdCodigo
				' holds the cdRelatorio of the last label deleted.
				Do While Not glbSnapShot.EOF
					cdCodigo = glbSnapShot("cdRelatorio").Value
					
					glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & cdCodigo
					
					If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					End If
					
					glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & cdCodigo
					
					If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					End If
					
					glbSnapShot.MoveNext()
					
				Loop 
				
				glbSnapShot.Close()
				
			End If

			VB6FileMethods.FilePrintLine6(1, "66-deleta topico dirf ")

			VB6FileMethods.FilePrintLine6(1, "27-Atualiza geracao DIRF ")
			 ' Runs only after the old 2004 formats and labels are gone. The steps below re-query
			 ' by name to find the codes this call creates.
			 Call subGeralDirf2004
			
			x = 0
			
			glbSQL = "Select * from InstalacaoDirf where dtAnoBase = 2004"
			
			If supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			End If
			
			If glbSnapShot.EOF Then
				
				glbSnapShot.Close()
				
				glbSQL = "Select * from InstalacaoDirf order by dtAnoBase DESC"
				
				If supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				End If
				
				' The rows are ordered by dtAnoBase DESC, so the clone's first row is the most
				' recent year. It is cloned because glbSnapShot is closed and reused straight
				' away.
				snpWork1 = glbSnapShot.Clone()
				
				glbSnapShot.Close()
				
				If snpWork1.EOF Then
					
					snpWork1.Close()
					
					x = 2
					
				Else
					
					x = 3
					
				End If
				
			Else
				
				glbSnapShot.Close()
				
				x = 1
				
			End If
			
			' With x = 1 the existing 2004 row is kept unchanged.
			If x = 1 Then
				
			ElseIf x = 2 Then
				
				' First DIRF install: CPF is 0, and label and format both take cdCodigo, the last
				' code read by the loops above (0 if none ran). Both values are overwritten below
				' when new codes are found.
				glbSQL = "INSERT INTO InstalacaoDirf ("
				glbSQL = glbSQL & "DtAnoBase, "
				glbSQL = glbSQL & "NrCPF, "
				glbSQL = glbSQL & "cdEtiqueta, "
				glbSQL = glbSQL & "cdFormato, "
				glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
				glbSQL = glbSQL & "2004, "
				glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0)
				glbSQL = glbSQL & ", " & cdCodigo
				glbSQL = glbSQL & ", " & cdCodigo
				glbSQL = glbSQL & ", 0)"
				
				If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					
				End If
				
				VB6FileMethods.FilePrintLine6(1, "78-                            - " & glbSQL)
				
			Else
				
				' Copies CPF, label and declarant nature from the most recent earlier year. The
				' format takes cdCodigo and is updated below.
				glbSQL = "INSERT INTO InstalacaoDirf ("
				glbSQL = glbSQL & "DtAnoBase, "
				glbSQL = glbSQL & "NrCPF, "
				glbSQL = glbSQL & "cdEtiqueta, "
				glbSQL = glbSQL & "cdFormato, "
				glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
				glbSQL = glbSQL & "2004, "
				glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("nrCPF").Value) & ", "
				glbSQL = glbSQL & snpWork1("cdEtiqueta").Value & ", "
				glbSQL = glbSQL & cdCodigo & ", "
				glbSQL = glbSQL & snpWork1("TpNaturezaDeclarante").Value & ")"
				
				If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
				End If
				
				VB6FileMethods.FilePrintLine6(1, "77-                            - " & glbSQL)
				
				snpWork1.Close()
				
			End If
			
			' Replaces the 2004 grouped-company setup with a single row for company 0. False is
			' concatenated as the text "False" into the SQL.
			glbSQL = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = 2004"
			
			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If
			
			glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
			glbSQL = glbSQL & "DtAnoBase, "
			glbSQL = glbSQL & "CdEmpresaAgrupada, "
			glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
			glbSQL = glbSQL & "2004, "
			glbSQL = glbSQL & "0, "
			glbSQL = glbSQL & False & ")"
			
			If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			End If
			
			glbSQL = "Select * from FormatacaoDirf"
			
			glbSQL = glbSQL & " where cdTipoFormatacao = " & y

			glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2004'"
			
			If Not supCreateRecordset(glbSQL, 0S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				Exit Sub
			End If
			
			' Points the 2004 install at the first 'Dirf 2004' format that subGeralDirf2004 left
			' in place.
			If Not glbSnapShot.EOF Then
				
				cdCodigo = glbSnapShot("cdFormatacao").Value
				
				glbSnapShot.Close()
				
				glbSQL = "Update InstalacaoDirf set cdFormato = " & cdCodigo & " where dtAnoBAse = 2004"
				
				If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					
				End If
				
			Else
				
				glbSnapShot.Close()
				
			End If
			
			glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2004'"
			
			If Not supCreateRecordset(glbSQL, 0S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				Exit Sub
			End If
			
			' Likewise links the install to the regenerated 'Etiqueta DIRF2004' label code.
			If Not glbSnapShot.EOF Then
				
				cdCodigo = glbSnapShot("cdRelatorio").Value
				
				glbSnapShot.Close()
				
				glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & cdCodigo & " where dtAnoBAse = 2004"
				
				If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
					
				End If
				
			Else
				
				glbSnapShot.Close()
				
			End If
			
			' InControle = 100 marks the 2004 installation as complete, and is written only when
			' glbRelatorioCancelado is not set.
			If Not glbRelatorioCancelado Then
				
				glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2004"
				
				If Not supCreateRecordset(glbSQL, &H80S, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
				End If
				
			End If
			
			' Logs glbSQL, which is the completion update when it ran, or otherwise the last
			' statement built before it.
			VB6FileMethods.FilePrintLine6(1, "99- Controle                    - " & glbSQL)
			
			VB6FileMethods.FileClose6(1)
			
			On Error Resume Next
			
			VB6Methods.DoEvents6()
			
			supSMsgBox("Término do processo de atualização de rotinas!", vbExclamation)
		End If
		
		VB6Methods.DoEvents6()

		' Closes the progress form opened at the start of the RAIS branch.
		VB6Methods.Unload6(frmAviso)

	End Sub
End Class
