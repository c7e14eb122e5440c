' Converts the DocumentoLegal columns nrDocumentoLegal and nrDocumentoEdital into 20-character
' text columns, and runs only when AuditaBaseDados returns False. Values pass through the staging
' columns nrDocumentoLegalChar and nrDocumentoEditalChar: these are added and each row's values
' are copied into them as trimmed text. The old columns are then dropped, together with the
' constraints and dependent objects tied to nrDocumentoLegal. Both columns are re-added as text,
' the values are copied back, the primary key is rebuilt and the staging columns are dropped.
' Every statement built in glbSQL goes through supCreateRecordset with the shared
' glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma, and column types and key syntax
' vary by platform.
Imports VBLibrary
Imports SULibrary
Partial Module DatabaseSchemaUpgrades
	
	''' <summary>
	''' The steps must run in this order. The staging columns must hold the copied values before the
	''' originals are dropped, and nrDocumentoLegal is dropped only after the objects that depend on
	''' it are removed.
	''' </summary>
	Private Sub AlterTabDocumentoLegal()
		
		Dim RegistroDocumentoLegal As DAORecordset
		' Both buffers are created with length 20 to match the VARCHAR(20) or TEXT(20) columns.
		' They are reused for every row, and Trim is applied before each value is written.
		Dim DocumentoChar As New VB6FixedString(20)
		Dim nrDocumentoEdital As New VB6FixedString(20)
		
		' When AuditaBaseDados returns True for these arguments, the whole conversion is skipped
		' and the procedure does nothing.
		If Not AuditaBaseDados("GP", "DocumentoLegal", "nrDocumentoLegal", "A", 0) Then 
			
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				glbSQL = " ALTER TABLE DocumentoLegal ADD COLUMN nrDocumentoEditalChar VARCHAR(20)"
			Else 
				glbSQL = " ALTER TABLE DocumentoLegal ADD COLUMN nrDocumentoEditalChar TEXT(20)"
			End If 
			
			' A failed statement writes its SQL and the error to locFile and sets
			' glbRelatorioCancelado, but the procedure still goes on to the next step. Every
			' logged statement below follows the same pattern.
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				' On Access, the DAO TableDefs collection is refreshed so that the statements that
				' follow see the changed structure.
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
			
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				' On SQL Server the column is added NOT NULL with default '0', so the ALTER
				' succeeds on a table that already has rows. Each existing row holds '0' until the
				' copy loop overwrites it.
				glbSQL = " ALTER TABLE DocumentoLegal ADD COLUMN nrDocumentoLegalChar VARCHAR(20) NOT NULL DEFAULT '0'"
			Else 
				glbSQL = " ALTER TABLE DocumentoLegal ADD COLUMN nrDocumentoLegalChar TEXT(20)"
			End If 
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
			
			
			' Reads every row so its old values can be copied into the staging columns. The rows
			' come back in RegistroDocumentoLegal.
			glbSQL = "SELECT * FROM DocumentoLegal  "
			
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_RO, glbPlataforma, RegistroDocumentoLegal) Then 
				
			End If 
			Do While Not RegistroDocumentoLegal.EOF
				
				
				DocumentoChar.Value = RegistroDocumentoLegal("nrDocumentoLegal").Value
				' A null nrDocumentoEdital becomes the text "0". nrDocumentoLegal is copied
				' without a null check.
				nrDocumentoEdital.Value = (If(IsNull(RegistroDocumentoLegal("nrDocumentoEdital").Value), VB6Methods.String6(1, "0"), RegistroDocumentoLegal("nrDocumentoEdital").Value))
				
				
				' Values are written as double-quoted literals after supDuplicaAspas. For example,
				' nrDocumentoLegal 123 with a null edital gives nrDocumentoEditalChar = "0",
				' nrDocumentoLegalChar = "123".
				glbSQL = " UPDATE DocumentoLegal SET  "
				glbSQL = glbSQL & " nrDocumentoEditalChar = """ & supDuplicaAspas(Trim(nrDocumentoEdital.Value)) & """, "
				glbSQL = glbSQL & " nrDocumentoLegalChar = """ & supDuplicaAspas(Trim(DocumentoChar.Value)) & """"
				' The row is found by CdTipoDocumentoLegal, nrDocumentoLegal and
				' DtAnoDocumentoLegal, the same three columns used for the primary key rebuilt
				' later. Here nrDocumentoLegal is compared unquoted, after
				' supConverteNumeroFormatoAmericano.
				glbSQL = glbSQL & " WHERE CdTipoDocumentoLegal = " & RegistroDocumentoLegal("CdTipoDocumentoLegal").Value
				
				glbSQL = glbSQL & "   AND nrDocumentoLegal = " & supConverteNumeroFormatoAmericano(RegistroDocumentoLegal("nrDocumentoLegal").Value)
				
				glbSQL = glbSQL & "   AND DtAnoDocumentoLegal = " & RegistroDocumentoLegal("DtAnoDocumentoLegal").Value
				
				
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
					glbRelatorioCancelado = True
				End If 
				
				
				RegistroDocumentoLegal.MoveNext()
			Loop 
			
			RegistroDocumentoLegal.Close()
			
			
			' nrDocumentoEdital is dropped only after its values have been copied into
			' nrDocumentoEditalChar.
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				glbSQL = " ALTER TABLE DocumentoLegal DROP COLUMN nrDocumentoEdital"
			Else 
				glbSQL = " ALTER TABLE DocumentoLegal DROP COLUMN nrDocumentoEdital"
			End If 
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
			
			
			
			' On platforms other than Access, supTrataDependenciaTabela is called for
			' nrDocumentoLegal. Each row then read from glbSnapShot is dropped before the column
			' itself is removed.
			If glbPlataforma <> ABSplataformaTXT.plaMSACCESS Then 
				
				' Err.Number is reset so that the error written to the log comes from the call
				' that follows.
				Err.Number = 0
				
				
				If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "DocumentoLegal", "nrDocumentoLegal", 1) Then 
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
					glbRelatorioCancelado = True
				End If 
				
				
				Err.Number = 0
				
				
				Do While Not glbSnapShot.EOF
					
					' Rows of type CONSTRAINT are dropped through ALTER TABLE, and any other type
					' is dropped by name. For example, Type INDEX with Name IX_A gives DROP INDEX
					' DocumentoLegal.IX_A.
					If glbSnapShot("Type").Value = "CONSTRAINT" Then 
						glbSQL = "ALTER TABLE DocumentoLegal DROP CONSTRAINT " & glbSnapShot("Name").Value
					Else 
						glbSQL = "DROP " & glbSnapShot("Type").Value & " DocumentoLegal." & glbSnapShot("Name").Value
					End If 
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
						VB6FileMethods.FilePrintLine6(locFile, glbSQL)
						VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
						glbRelatorioCancelado = True
					End If 
					
					glbSnapShot.MoveNext()
				Loop 
				
				glbSnapShot.Close()
				
			End If 
			
			' On SQL Server, sysobjects is searched for objects whose parent_obj is the
			' DocumentoLegal id found through sysindexes. Each name found is dropped as a
			' constraint. Failures in this block are not logged and do not set
			' glbRelatorioCancelado.
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				
				glbSQL = "SELECT *"
				glbSQL = glbSQL & " from sysobjects"
				glbSQL = glbSQL & " WHERE parent_obj in"
				glbSQL = glbSQL & " (Select sysindexes.id"
				glbSQL = glbSQL & " from sysindexes, sysobjects"
				glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
				glbSQL = glbSQL & " and sysobjects.name = 'DocumentoLegal')"
				
				If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_RO, glbPlataforma) = 0 Then 
					
				Else 
					' When no child objects are found, the table's own sysindexes entries are read
					' instead, and each of their names is dropped as a constraint.
					If glbSnapShot.EOF Then 
						glbSnapShot.Close()
						
						glbSQL = "Select sysindexes.*"
						glbSQL = glbSQL & " from sysindexes, sysobjects"
						glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
						glbSQL = glbSQL & " and sysobjects.name = 'DocumentoLegal'"
						
						If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_RO, glbPlataforma) = 0 Then 
							
						Else 
							Do While Not glbSnapShot.EOF
								glbSQL = "ALTER TABLE DocumentoLegal "
								glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
								If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
									
								Else 
									If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
										glbDataBaseEmpresa.TableDefs.Refresh()
									End If 
								End If 
								glbSnapShot.MoveNext()
							Loop 
						End If 
					Else 
						Do While Not glbSnapShot.EOF
							
							glbSQL = "ALTER TABLE DocumentoLegal "
							glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
							If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
								
							End If 
							glbSnapShot.MoveNext()
						Loop 
					End If 
					glbSnapShot.Close()
					
				End If 
			End If 
			
			' Once its dependent objects are removed, nrDocumentoLegal is dropped so it can be
			' re-created as text.
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				glbSQL = " ALTER TABLE DocumentoLegal DROP COLUMN nrDocumentoLegal"
			Else 
				glbSQL = " ALTER TABLE DocumentoLegal DROP COLUMN nrDocumentoLegal"
			End If 
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
			
			' Both original column names are re-created with the staging columns' text types. On
			' SQL Server, nrDocumentoLegal again gets NOT NULL DEFAULT '0', because SQL Server
			' requires primary key columns to be non-null.
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				glbSQL = " ALTER TABLE DocumentoLegal ADD COLUMN nrDocumentoEdital VARCHAR(20)"
			Else 
				glbSQL = " ALTER TABLE DocumentoLegal ADD COLUMN nrDocumentoEdital TEXT(20)"
			End If 
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				glbSQL = " ALTER TABLE DocumentoLegal ADD COLUMN nrDocumentoLegal VARCHAR(20) NOT NULL DEFAULT '0'"
			Else 
				glbSQL = " ALTER TABLE DocumentoLegal ADD COLUMN nrDocumentoLegal TEXT(20)"
			End If 
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
			
			
			' This second pass copies the staged text back into the re-created columns.
			glbSQL = "SELECT * FROM DocumentoLegal  "
			
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_RO, glbPlataforma, RegistroDocumentoLegal) Then 
				
			End If 
			Do While Not RegistroDocumentoLegal.EOF
				
				
				DocumentoChar.Value = RegistroDocumentoLegal("nrDocumentoLegalChar").Value
				' As in the first pass, a null staged edital value is written back as "0".
				nrDocumentoEdital.Value = (If(IsNull(RegistroDocumentoLegal("nrDocumentoEditalChar").Value), VB6Methods.String6(1, "0"), RegistroDocumentoLegal("nrDocumentoEditalChar").Value))
				
				
				glbSQL = " UPDATE DocumentoLegal SET  "
				glbSQL = glbSQL & " nrDocumentoEdital = """ & supDuplicaAspas(Trim(nrDocumentoEdital.Value)) & """, "
				glbSQL = glbSQL & " nrDocumentoLegal = """ & supDuplicaAspas(Trim(DocumentoChar.Value)) & """"
				glbSQL = glbSQL & " WHERE CdTipoDocumentoLegal = " & RegistroDocumentoLegal("CdTipoDocumentoLegal").Value
				
				' Rows are matched on nrDocumentoLegalChar, because until this UPDATE the
				' re-created nrDocumentoLegal holds only its '0' default on SQL Server and no
				' copied value elsewhere. For example, a staged "123" is matched as
				' nrDocumentoLegalchar = "123".
				glbSQL = glbSQL & "   AND nrDocumentoLegalchar = """ & supDuplicaAspas(Trim(RegistroDocumentoLegal("nrDocumentoLegalChar").Value)) & """"
				glbSQL = glbSQL & "   AND DtAnoDocumentoLegal = " & RegistroDocumentoLegal("DtAnoDocumentoLegal").Value
				
				
				If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
					glbRelatorioCancelado = True
				End If 
				
				
				RegistroDocumentoLegal.MoveNext()
			Loop 
			
			RegistroDocumentoLegal.Close()
			
			
			' The primary key on CdTipoDocumentoLegal, DtAnoDocumentoLegal and NrDocumentoLegal is
			' rebuilt after the copy-back, so it covers the text values. SQL Server adds a
			' clustered key constraint, Access creates an index WITH PRIMARY, and other platforms
			' use ADD PRIMARY KEY. If two rows share all three values, the statement fails and the
			' failure is logged.
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				glbSQL = "ALTER TABLE  DocumentoLegal WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_DocumentoLegal PRIMARY KEY CLUSTERED "
				glbSQL = glbSQL & "(CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal)"
				glbSQL = glbSQL & " ON [PRIMARY]"
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbSQL = "CREATE INDEX PrimaryKey ON  DocumentoLegal "
					glbSQL = glbSQL & "(CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal) WITH PRIMARY"
				Else 
					glbSQL = "ALTER TABLE DocumentoLegal ADD PRIMARY KEY (CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal)"
				End If 
			End If 
			
			
			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
			
			' The staging columns are dropped last, after their values have been copied back and
			' the key has been rebuilt.
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				glbSQL = " ALTER TABLE DocumentoLegal DROP COLUMN nrDocumentoLegalChar"
			Else 
				glbSQL = " ALTER TABLE DocumentoLegal DROP COLUMN nrDocumentoLegalChar"
			End If 
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
			
			If glbPlataforma = ABSplataformaTXT.plaMSSQLServer Then 
				glbSQL = " ALTER TABLE DocumentoLegal DROP COLUMN nrDocumentoEditalChar"
			Else 
				glbSQL = " ALTER TABLE DocumentoLegal DROP COLUMN nrDocumentoEditalChar"
			End If 
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTP_FORWARD_NOLOCK_RO, glbPlataforma) Then 
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
				glbRelatorioCancelado = True
			Else 
				If glbPlataforma = ABSplataformaTXT.plaMSACCESS Then 
					glbDataBaseEmpresa.TableDefs.Refresh()
				End If 
			End If 
		End If 
		
	End Sub
	
End Module
