' Runs a one-time DIRF setup for base year 2004 against every company listed in RolEmpresas, and
' keeps a text log of the steps. For each company it opens that company's own database, clears any
' 2004 rows, copies the 2003 DIRF rows forward as 2004, rebuilds the 2004 formats and label
' report, and stamps InControle = 100 on the 2004 InstalacaoDirf row. The work shares global state
' throughout: glbSQL carries each statement, glbSnapShot holds the current query result, and
' glbDataBaseEmpresa/glbDatabaseEmpresaODBC are pointed at each company in turn and restored
' afterwards. The log file uses handle 1, which stays open for the whole run and is closed at the
' end.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.SUConstantes
Imports SULibrary.SUVariaveis
Imports VBLibrary
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6ControlArrayQuirks
Imports VBLibrary.VB6Literals
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Variables
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Objects
Imports VBLibrary.VB6Controls
Imports VBLibrary.VB6FileSystemControls
Imports VBLibrary.VB6Variant
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.DAOEnums
Imports GP.Comum.modComum

Partial Module modDIRF
	
	''' <summary>
	''' The value 100 in InControle serves as the "done" marker. It is checked first in the current
	''' company database and again inside each company, so a finished run is skipped on the next
	''' call.
	''' </summary>
	Public Sub CopiaDirf2004()
		Dim DbEmpresaODBC As DAODatabase
		Dim DbEmpresa As DAODatabase
		Dim dbEmpresa05 As DAODatabase
		Dim dbEmpresa05ODBC As DAODatabase
		Dim rdRecordsetRolEmpresa As DAORecordset
		Dim rsInstalacaoDirf2003 As DAORecordset
		Dim arquivo As String = String.Empty
		Dim cdEmpresa As Short
		Dim cdFormatacao As Short
		Dim aux As Short
		Dim qtSeq As Short

		' These two calls run before the completion check, so they execute on every call,
		' including calls where the 2004 migration is then skipped.
		CriaTabelaInstalacaoComprovante()
		IncluiTextoComprovante()
		qtSeq = 0


		' The type 3 set here is the same value later put into the local cdFormatacao. It is also
		' used to compute the next free cdFormatacao of that type.
		glbTipoFormatacaoDirf = 3

		' When AuditaBaseDados returns False, the lookup is skipped and processing goes on. When
		' it returns True, a 2004 row already holding 100 ends the sub at once.
		If Not AuditaBaseDados("GP", "InstalacaoDirf", "InControle", " ", 0) Then
		Else
			glbSQL = "SELECT InControle FROM InstalacaoDirf where dtAnoBAse = 2004"
			supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
			If glbSnapShot.EOF = False Then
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

		' The progress window opened here is destroyed by InstanciaProgressoDestroi at the end of
		' the sub.
		Call InstanciaProgressoCria("Aguarde...", 0, False, "Verificando Procedimentos DIRF 2005(Ano Base 2004).", "", "", "", False)
		' A backslash is added only when the current directory lacks one. For example, "C:\GP"
		' becomes "C:\GP\gprot004.txt" and "C:\" becomes "C:\gprot004.txt".
		arquivo = CurDir6("") & If(Right(CurDir6(""), 1) = "\", "", "\") & "gprot004.txt"
		
		' From here on, runtime errors do not stop the sub. Later steps read Err.Number to decide
		' whether to skip a company.
		On Error Resume Next
		
		Err.Number = 0
		' Opening in Input mode is only a probe to see whether the file exists. On success the
		' file is reopened for Append so earlier logs are kept; on failure Err is set and the file
		' is created fresh in Output mode.
		FileOpen6(1, Trim(arquivo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number = 0 Then
			FileClose6(1)
			FileOpen6(1, Trim(arquivo), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
		Else 
			FileOpen6(1, Trim(arquivo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		End If
		
		' Writes a header line stamped with the current date and time, followed by two blank
		' lines.
		FilePrintLine6(1, "                         Resumo Procedimentos DIRF 2005(Ano Base 2004) em ", SPC(0), Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), Format6(Now, "hh:mm", 0, 0))
		FilePrintLine6(1, " ")
		FilePrintLine6(1, " ")
		
		DbEmpresa = glbDataBaseEmpresa
		If glbPlataforma <> ePlataforma.Access Then
			DbEmpresaODBC = glbDatabaseEmpresaODBC
		End If

		' The company list comes from the main database (glbDatabase), not from a company
		' database. If this query fails, the sub exits before touching any company.
		glbSQL = "Select * from RolEmpresas "
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, rdRecordsetRolEmpresa) Then
			Exit Sub
		End If
		If rdRecordsetRolEmpresa.EOF = False Then
			Do While Not rdRecordsetRolEmpresa.EOF
				cdEmpresa = rdRecordsetRolEmpresa("cdEmpresa").Value

				' Executing On Error Resume Next again also clears Err, so an error left over from
				' the previous company does not carry into this one.
				On Error Resume Next
				If Err.Number <> 0 Then
					GoTo NextParam_Renamed
				End If
				' Changes into the company's folder, named by its code padded to four digits; for
				' example, cdEmpresa 7 gives "...\0007". If the folder is missing, Err is set and
				' the company is skipped.
				ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(cdEmpresa, "0000", 0, 0))
				If Err.Number <> 0 Then
					GoTo NextParam_Renamed
				End If

				glbItemSelect = TraduzBancoDadosINI(cdEmpresa, "")

				' Looks up the company's database name in master.dbo.sysdatabases, upper-cased and
				' with single quotes doubled. A company with no database of that name on the
				' server falls into the EOF branch and gets no migration.
				glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"
				If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
					Exit Sub
				End If
				If glbSnapShot.EOF Then
					glbSnapShot.Close()
					dbEmpresa05.Close()
				Else
					' Pega string para cada banco de dados
					Dim connstring As String = RetornaConnStringParaBancoDados(CStr(glbItemSelect))


					glbSnapShot.Close()
					' Opens an ODBC workspace and connection for this company. If the connection
					' fails, the whole sub exits, not just this company.
					DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)
					If Not supAbreBancoDadosODBC(connstring, "ODBC", dbEmpresa05ODBC) Then
						Exit Sub
					End If
					
					' In DAO, a QueryTimeout of 0 means no timeout, so long copy statements
					' against this company are not cut off.
					dbEmpresa05ODBC.QueryTimeout = 0
					' From this point, every supCreateRecordset call that passes
					' glbDataBaseEmpresa/glbDatabaseEmpresaODBC acts on this company's database.
					glbDataBaseEmpresa = dbEmpresa05
					If glbPlataforma <> ePlataforma.Access Then
						glbDatabaseEmpresaODBC = dbEmpresa05ODBC
					End If
					
					If Err.Number <> 0 Then
						GoTo NextParam_Renamed
					End If
					
					' The 2004 rows in the four DIRF tables are cleared before the 2003 copy. This
					' lets an unfinished earlier run be repeated without creating duplicate rows.
					glbSQL = "delete from DirfColuna where dtAnoBase = 2004"
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					
					glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2004"
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					
					glbSQL = "delete from DirfTopico where dtAnoBase = 2004"
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					
					glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2004"
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					
					' Removes every type 3 format described as 'Dirf 2004', together with its
					' FormatacaoArquivoDirf rows, so the insert routines further down can rebuild
					' them.
					cdFormatacao = 3
					glbSQL = "Select * from FormatacaoDirf"
					glbSQL = glbSQL & " where cdTipoFormatacao = " & cdFormatacao
					'DIRF 2004
					glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2004'"
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
						Exit Sub
					End If
					If glbSnapShot.EOF Then
						glbSnapShot.Close()
					Else
						Do While Not glbSnapShot.EOF
							aux = glbSnapShot("cdFormatacao").Value
							
							glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & aux & " and cdTipoFormatacao = " & cdFormatacao
							supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							
							glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & aux & " and cdTipoFormatacao = " & cdFormatacao
							supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							glbSnapShot.MoveNext()
						Loop
					End If

					'delete parametro relatorio etiqueta
					glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2004'"
					' Removes the existing 'Etiqueta DIRF2004' report of type 2 and its field
					' positions, so that a new copy can be inserted under a fresh cdRelatorio.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
						Exit Sub
					End If
					If glbSnapShot.EOF Then
						glbSnapShot.Close()
					Else
						Do While Not glbSnapShot.EOF
							'deleta ParametroRelatorio
							aux = glbSnapShot("cdRelatorio").Value
							
							glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & aux
							supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							'deleta PosicaoCampoRelatorio
							glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & aux
							supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							glbSnapShot.MoveNext()
						Loop
					End If

					FilePrintLine6(1, "66-deleta topico dirf ")
					FilePrintLine6(1, "27-Atualiza geracao DIRF ")
					' qtSeq records what was found in InstalacaoDirf: 1 means a 2004 row already
					' exists, 2 means the table has no rows at all, and 3 means rows exist only
					' for other years.
					qtSeq = 0
					glbSQL = "Select * from InstalacaoDirf where dtAnoBase = 2004"
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
					If glbSnapShot.EOF Then
						' Não inserido empresa ano 2004
						glbSnapShot.Close()
						glbSQL = "Select * from InstalacaoDirf order by dtAnoBase DESC"
						supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
						' The clone keeps the result after glbSnapShot is closed and reused.
						' Because rows are sorted by dtAnoBase DESC, its current row is the most
						' recent year, for example 2003 when rows for 2002 and 2003 exist.
						rsInstalacaoDirf2003 = glbSnapShot.Clone()
						glbSnapShot.Close()
						If rsInstalacaoDirf2003.EOF Then
							rsInstalacaoDirf2003.Close()
							qtSeq = 2
						Else
							qtSeq = 3
						End If
					Else
						glbSnapShot.Close()
						qtSeq = 1
					End If
					
					' Case 1 leaves the existing 2004 row untouched. Case 2 inserts zero defaults.
					' Case Else copies nrCPF, cdEtiqueta, cdFormato and TpNaturezaDeclarante from
					' the most recent year's row and then closes the clone.
					Select Case qtSeq
						Case 1
							' Jah inserido Dirf 2004
						Case 2
							
							glbSQL = "INSERT INTO InstalacaoDirf ("
							glbSQL = glbSQL & "DtAnoBase, "
							glbSQL = glbSQL & "NrCPF, "
							glbSQL = glbSQL & "cdEtiqueta, "
							glbSQL = glbSQL & "cdFormato, "
							glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
							glbSQL = glbSQL & "2004, "
							glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
							glbSQL = glbSQL & "0, "
							glbSQL = glbSQL & "0, "
							glbSQL = glbSQL & "0)"
							
							supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							
							FilePrintLine6(1, "78-                            - " & glbSQL)
						Case Else
							
							glbSQL = "INSERT INTO InstalacaoDirf ("
							glbSQL = glbSQL & "DtAnoBase, "
							glbSQL = glbSQL & "NrCPF, "
							glbSQL = glbSQL & "cdEtiqueta, "
							glbSQL = glbSQL & "cdFormato, "
							glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
							glbSQL = glbSQL & "2004" & ", "
							glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rsInstalacaoDirf2003("nrCPF").Value) & ", "
							glbSQL = glbSQL & rsInstalacaoDirf2003("cdEtiqueta").Value & ", "
							glbSQL = glbSQL & rsInstalacaoDirf2003("cdFormato").Value & ", "
							glbSQL = glbSQL & rsInstalacaoDirf2003("TpNaturezaDeclarante").Value & ")"
							
							supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							FilePrintLine6(1, "77-                            - " & glbSQL)
							
							rsInstalacaoDirf2003.Close()
					End Select
					qtSeq = 0
					
					
					' If the check fails, the InControle column is added and null values are set
					' to 0. Otherwise, a 2004 row already at 100 jumps to ProximoRegistro, which
					' skips all copying but still closes this company's connections.
					If Not AuditaBaseDados("GP", "InstalacaoDirf", "InControle", " ", 0) Then
						FilePrintLine6(1, "3-Atualiza InstalacaoDirf ")
						glbSQL = "ALTER TABLE InstalacaoDirf ADD InControle SMALLINT"
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
						FilePrintLine6(1, "3-                            - " & glbSQL)
						
						glbSQL = "Update InstalacaoDirf set InControle = 0 where InControle is null"
						If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
						End If
					Else
						glbSQL = "Select InControle from InstalacaoDirf where dtAnoBAse = 2004"
						supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
						If glbSnapShot.EOF = False Then
							If glbSnapShot("InControle").Value = 100 Then
								glbSnapShot.Close()
								GoTo ProximoRegistro
							Else
								glbSnapShot.Close()
							End If
						Else
							glbSnapShot.Close()
						End If
					End If
					'delete parametro relatorio etiqueta
					glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2004'"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
						Exit Sub
					End If
					If glbSnapShot.EOF Then
						glbSnapShot.Close()
					Else
						Do While Not glbSnapShot.EOF
							'deleta ParametroRelatorio
							aux = glbSnapShot("cdRelatorio").Value

							glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & aux
							supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							'deleta PosicaoCampoRelatorio
							glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & aux
							supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							glbSnapShot.MoveNext()
						Loop
					End If

					' The 2004 grouping rows are replaced by copies of the 2003 rows. When no 2003
					' rows exist, a single placeholder row is written with CdEmpresaAgrupada 0 and
					' InEmpresaAgrupadora False.
					glbSQL = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = 2004"
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					
					glbSQL = "SELECT * FROM EmpresaAgrupadaDirf WHERE dtAnoBase = 2003"
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
					If glbSnapShot.EOF Then
						glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
						glbSQL = glbSQL & "DtAnoBase, "
						glbSQL = glbSQL & "CdEmpresaAgrupada, "
						glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
						glbSQL = glbSQL & "2004, "
						glbSQL = glbSQL & "0, "
						glbSQL = glbSQL & False & ")"
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					Else
						Do While Not glbSnapShot.EOF
							glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
							glbSQL = glbSQL & "DtAnoBase, "
							glbSQL = glbSQL & "CdEmpresaAgrupada, "
							glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
							glbSQL = glbSQL & "2004, "
							glbSQL = glbSQL & glbSnapShot("cdempresaAgrupada").Value & ", "
							glbSQL = glbSQL & glbSnapShot("InEmpresaAgrupadora").Value & ")"
							supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
							glbSnapShot.MoveNext()
						Loop
						glbSnapShot.Close()
					End If

					' Each 2003 row becomes one INSERT carrying year 2004. Text values are wrapped
					' in double quotes with embedded quotes doubled; for example, ab"c is written
					' as "ab""c". The loop runs on glbSnapShot even when the query call reports
					' failure.
					glbSQL = "SELECT * FROM DirfColuna WHERE dtAnoBase = 2003"
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
					End If
					Do While Not glbSnapShot.EOF
						glbSQL = "INSERT INTO DirfColuna ("
						glbSQL = glbSQL & "DtAnoBase, "
						glbSQL = glbSQL & "cdTipoValor, "
						glbSQL = glbSQL & "nrColuna, "
						glbSQL = glbSQL & "dsColuna, "
						glbSQL = glbSQL & "cdCampo) VALUES ("
						glbSQL = glbSQL & "2004, "
						glbSQL = glbSQL & glbSnapShot("cdTipoValor").Value & ", "
						glbSQL = glbSQL & glbSnapShot("nrColuna").Value & ", "
						glbSQL = glbSQL & """" & Replace("" & glbSnapShot("dsColuna").Value, """", """""") & """" & ", "
						glbSQL = glbSQL & glbSnapShot("cdCampo").Value & ")"
						
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
						glbSnapShot.MoveNext()
					Loop 
					glbSnapShot.Close()
					
					' Copies the column-to-topic links from 2003 to 2004, one INSERT per row,
					' using the same pattern as the DirfColuna copy.
					glbSQL = "SELECT * FROM DirfColunaTopico WHERE dtAnoBase = 2003"
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
					End If
					Do While Not glbSnapShot.EOF
						glbSQL = "INSERT INTO DirfColunaTopico ("
						glbSQL = glbSQL & "DtAnoBase, "
						glbSQL = glbSQL & "cdTipoValor, "
						glbSQL = glbSQL & "nrColuna, "
						glbSQL = glbSQL & "cdTopico, "
						glbSQL = glbSQL & "cdSubTopico) VALUES ("
						glbSQL = glbSQL & "2004, "
						glbSQL = glbSQL & glbSnapShot("cdTipoValor").Value & ", "
						glbSQL = glbSQL & glbSnapShot("nrColuna").Value & ", "
						glbSQL = glbSQL & glbSnapShot("cdTopico").Value & ", "
						glbSQL = glbSQL & glbSnapShot("cdSubTopico").Value & ")"
						
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
						glbSnapShot.MoveNext()
					Loop 
					glbSnapShot.Close()
					
					' Copies the 2003 topics. dsTopico, naTopico, inImpressao and inIRRF are
					' quoted as text, while cdTipoRegistro is not copied and is always written as
					' a single space.
					glbSQL = "SELECT * FROM DirfTopico WHERE dtAnoBase = 2003"
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
					End If
					Do While Not glbSnapShot.EOF
						glbSQL = "INSERT INTO DirfTopico ("
						glbSQL = glbSQL & "DtAnoBase, "
						glbSQL = glbSQL & "cdTopico, "
						glbSQL = glbSQL & "cdSubTopico, "
						glbSQL = glbSQL & "dsTopico, "
						glbSQL = glbSQL & "naTopico, "
						glbSQL = glbSQL & "inImpressao, "
						glbSQL = glbSQL & "inIRRF, "
						glbSQL = glbSQL & "cdTipoRegistro) VALUES ("
						
						glbSQL = glbSQL & "2004, "
						glbSQL = glbSQL & glbSnapShot("cdTopico").Value & ", "
						glbSQL = glbSQL & glbSnapShot("cdSubTopico").Value & ", "
						glbSQL = glbSQL & """" & Replace("" & glbSnapShot("DsTopico").Value, """", """""") & """" & ", "
						glbSQL = glbSQL & """" & Replace("" & glbSnapShot("naTopico").Value, """", """""") & """" & ", "
						glbSQL = glbSQL & """" & Replace("" & glbSnapShot("inImpressao").Value, """", """""") & """" & ", "
						glbSQL = glbSQL & """" & Replace("" & glbSnapShot("inIRRF").Value, """", """""") & """" & ", ' ')"
						
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
						glbSnapShot.MoveNext()
					Loop 
					glbSnapShot.Close()
					'Portaria DIRF 2004
					glbSQL = "UPDATE DirfTopico SET"
					glbSQL = glbSQL & " dsTopico = 'Outros(Redutor IR Lei No. 10.996)'"
					glbSQL = glbSQL & " WHERE DtAnoBase = 2004"
					glbSQL = glbSQL & " AND cdTopico = 4"
					glbSQL = glbSQL & " AND cdSubTopico = 7"
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					
					' Copies the 2003 verba-to-topic mappings into 2004; inOperacao is quoted as
					' text and the other fields are written as plain numbers.
					glbSQL = "SELECT * FROM DirfVerbaTopico WHERE dtAnoBase = 2003"
					If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
					End If
					Do While Not glbSnapShot.EOF
						glbSQL = "INSERT INTO DirfVerbaTopico ("
						glbSQL = glbSQL & "DtAnoBase, "
						glbSQL = glbSQL & "inOperacao, "
						glbSQL = glbSQL & "nrMes, "
						glbSQL = glbSQL & "cdTopico, "
						glbSQL = glbSQL & "cdSubTopico, "
						glbSQL = glbSQL & "cdVerba) VALUES ("
						
						glbSQL = glbSQL & "2004, "
						glbSQL = glbSQL & """" & Replace("" & glbSnapShot("inOperacao").Value, """", """""") & """" & ", "
						glbSQL = glbSQL & glbSnapShot("nrMes").Value & ", "
						glbSQL = glbSQL & glbSnapShot("cdTopico").Value & ", "
						glbSQL = glbSQL & glbSnapShot("cdSubTopico").Value & ", "
						glbSQL = glbSQL & glbSnapShot("cdVerba").Value & ")"
						
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
						glbSnapShot.MoveNext()
					Loop 
					glbSnapShot.Close()
					
					' Adds one extra 2004 mapping on top of the copied rows: verba 1000 under
					' topic 4, subtopico 7, with operation '+' and month 0.
					glbSQL = "INSERT INTO DirfVerbaTopico ("
					glbSQL = glbSQL & "DtAnoBase, "
					glbSQL = glbSQL & "inOperacao, "
					glbSQL = glbSQL & "nrMes, "
					glbSQL = glbSQL & "cdTopico, "
					glbSQL = glbSQL & "cdSubTopico, "
					glbSQL = glbSQL & "cdVerba) VALUES ("
					glbSQL = glbSQL & "2004, "
					glbSQL = glbSQL & "'+', "
					glbSQL = glbSQL & "0, "
					glbSQL = glbSQL & "4, "
					glbSQL = glbSQL & "7, "
					glbSQL = glbSQL & "1000)"
					
					supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					
					' The next format code is the highest cdFormatacao of this type plus one, or 1
					' when none exist; for example, a highest value of 5 gives 6. It is stored in
					' the global just before the two format insert routines run.
					glbFormatoDestinoDirf = 0
					
					glbSQL = "Select * from FormatacaoDirf"
					glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
					glbSQL = glbSQL & " order by cdFormatacao DESC"
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
						Exit Sub
					End If
					If glbSnapShot.EOF Then
						glbFormatoDestinoDirf = 1
					Else
						glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
					End If
					
					glbSnapShot.Close()
					
					subInsertFormatacao2004()
					subInsertFormatacaoArquivo2004()

					' The 999 default survives only if the query call fails. Otherwise cdRelatorio
					' is the highest type 2 code plus one (12 gives 13), or 1 when there are none,
					' and the same code is passed to both report insert routines.
					Dim cdRelatorio As Short
					cdRelatorio = 999
					glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
					glbSQL = glbSQL & "order by cdRelatorio DESC"
					If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
						If glbSnapShot.EOF Then
							cdRelatorio = 1
						Else
							cdRelatorio = glbSnapShot("cdRelatorio").Value + 1
						End If
						glbSnapShot.Close()
					End If

					subInsertParametroRelatorio2004(cdRelatorio)
					subInsertPosicaoCampoRelatorio2004(cdRelatorio)


					' This statement uses glbSql1 and the main database, not the company one. It
					' runs again for every company, each time followed by
					' subInsertTipoRelatorioXCampo2004.
					glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
					If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
					End If

					subInsertTipoRelatorioXCampo2004()

					'Procurando código de formato e etiqueta
					glbSQL = "Select * from FormatacaoDirf"
					glbSQL = glbSQL & " where cdTipoFormatacao = " & cdFormatacao
					'DIRF 2004
					glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2004'"

					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
						Exit Sub
					End If

					If Not glbSnapShot.EOF Then
						aux = glbSnapShot("cdFormatacao").Value
						glbSnapShot.Close()

						glbSQL = "Update InstalacaoDirf set cdFormato = " & aux & " where dtAnoBAse = 2004"
						supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					End If

					' Finds the report just created by its name and writes its code into
					' InstalacaoDirf.cdEtiqueta for 2004.
					glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2004'"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
						Exit Sub
					End If

					If Not glbSnapShot.EOF Then
						aux = glbSnapShot("cdRelatorio").Value
						glbSnapShot.Close()

						glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & aux & " where dtAnoBAse = 2004"
						supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
					End If

					glbSnapShot.Close()

					' Each company is marked as done only when the run was not cancelled. An
					' unmarked company is processed again on the next call.
					If Not glbRelatorioCancelado Then
						glbSQL = "Update InstalacaoDirf set InControle = 100 where dtAnoBAse = 2004"
						supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
						FilePrintLine6(1, "28- Controle                    - " & glbSQL)
					End If

' If any error occurred under Resume Next for this company, its connections are left open and the
' loop moves straight to the next company.
ProximoRegistro:
					If Err.Number <> 0 Then
						GoTo NextParam_Renamed
					Else
						dbEmpresa05.Close()
						If glbPlataforma <> ePlataforma.Access Then
							dbEmpresa05ODBC.Close()
						End If
					End If
				End If

NextParam_Renamed:
				rdRecordsetRolEmpresa.MoveNext()
			Loop 
		End If
		' Restores the caller's company handles so that the final InControle update and any later
		' code act on the original company database.
		glbDataBaseEmpresa = DbEmpresa
		If glbPlataforma <> ePlataforma.Access Then
			glbDatabaseEmpresaODBC = DbEmpresaODBC
		End If
		
		rdRecordsetRolEmpresa.Close()
		
		' Marks the original company database as done. This is the row the completion check at the
		' top of the sub reads on the next call.
		If Not glbRelatorioCancelado Then
			glbSQL = "Update InstalacaoDirf set InControle = 100 where dtAnoBAse = 2004"
			supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
			FilePrintLine6(1, "99- Controle                    - " & glbSQL)
		End If
		
		' Closes the log file opened on handle 1 at the start of the run.
		FileClose6(1)
		
		Call InstanciaProgressoDestroi()
	End Sub
End Module
