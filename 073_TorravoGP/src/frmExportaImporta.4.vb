' Builds and removes the work tables behind the export/import form, and writes the export file.
' Form_Load creates a temporary table with a timer-based name through CriaTabelaTemp, and
' Form_Unload drops it. GravaTemporaria fills that table with de/para rows taken from foreign
' tables. CriaTabelaWork stops when any row is marked inconsistent; otherwise it creates empty
' W-prefixed copies of each process table. Exportacao writes lines shifted by Encode, and Decode
' undoes that shift. Routines share glbSQL, glbSnapShot, snpWork and the loc fields, and glbSQL is
' reassigned before each database call.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUDEBUG
Imports SULibrary.modSUOPTION
Imports SULibrary.modSUSTRING
Imports SULibrary.modSUWINDOWS
Imports SULibrary.modSUALIAS
Imports GP.Comum
Partial Public Class frmExportaImporta
	Inherits frmBase
	
	''' <summary>
	''' Returns True (-1) when the CREATE TABLE runs. It returns False when the call fails or any
	''' runtime error jumps to CriaTabelaTemp_Err.
	''' </summary>
	Private Function CriaTabelaTemp() As Short
		
		On Error GoTo CriaTabelaTemp_Err
		
		CriaTabelaTemp = True
		
		' When glbPlataforma is 1, the columns use TEXT and MEMO with no NOT NULL. Otherwise most
		' columns are VARCHAR NOT NULL, so later inserts must supply values for them.
		If glbPlataforma = 1 Then
			
			glbSQL = "CREATE TABLE " & locTabelaTemp
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "nmTabela" & " TEXT (50),"
			glbSQL = glbSQL & "nmCampo" & " TEXT (50),"
			glbSQL = glbSQL & "nmTabelaEstrangeira" & " TEXT (50),"
			glbSQL = glbSQL & "nmCampoEstrangeira" & " TEXT (50),"
			glbSQL = glbSQL & "nmVisualiza" & " TEXT (50),"
			glbSQL = glbSQL & "sql" & " MEMO,"
			glbSQL = glbSQL & "tipo integer,"
			glbSQL = glbSQL & "vlCampoOrigem" & " TEXT (50),"
			glbSQL = glbSQL & "vlCampoDestino" & " TEXT (50),"
			glbSQL = glbSQL & "dsVisualizaOrigem" & " TEXT (50),"
			glbSQL = glbSQL & "dsVisualizaDestino" & " TEXT (50))"
			
		Else
			
			glbSQL = "CREATE TABLE " & locTabelaTemp
			glbSQL = glbSQL & "("
			glbSQL = glbSQL & "nmTabela" & " VARCHAR (50) NOT NULL ,"
			glbSQL = glbSQL & "nmCampo" & " VARCHAR (50) NOT NULL ,"
			glbSQL = glbSQL & "nmTabelaEstrangeira" & " VARCHAR (50) NOT NULL ,"
			glbSQL = glbSQL & "nmCampoEstrangeira" & " VARCHAR (50) NOT NULL ,"
			glbSQL = glbSQL & "nmVisualiza" & " VARCHAR (50) NOT NULL ,"
			glbSQL = glbSQL & "sql" & " MEMO ,"
			glbSQL = glbSQL & "tipo smallint,"
			glbSQL = glbSQL & "vlCampoOrigem" & " VARCHAR (50) NOT NULL ,"
			glbSQL = glbSQL & "vlCampoDestino" & " VARCHAR (50) NOT NULL ,"
			glbSQL = glbSQL & "dsVisualizaOrigem" & "  VARCHAR (50),"
			glbSQL = glbSQL & "dsVisualizaDestino" & "  VARCHAR (50))"
			
		End If
		
		If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.sbmExecute, glbPlataforma) Then
			
			GoTo CriaTabelaTemp_Err
			
		End If
		
		' On platform 1 the TableDefs collection of glbDatabase is refreshed after the table is
		' created.
		If glbPlataforma = 1 Then
			
			glbDatabase.TableDefs.Refresh()
			
		End If
		
		Exit Function
		
CriaTabelaTemp_Err: 
		CriaTabelaTemp = False
		
	End Function
	
	''' <summary>
	''' Runs only when no de/para row is flagged '*** Inconsistente ***'. Otherwise it sets
	''' glbRelatorioCancelado and returns before building any W tables.
	''' </summary>
	Private Sub CriaTabelaWork()
		
		glbSQL = "SELECT * FROM " & locTabelaTemp
		glbSQL = glbSQL & " Where dsVisualizaDestino = '*** Inconsistente ***'"
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.sbmSnapShot, glbPlataforma) Then
			
			glbRelatorioCancelado = True
			
		End If
		
		If Not glbSnapShot.EOF Then
			
			glbRelatorioCancelado = True
			Call supSMsgBox("Existe relação De/Para inconsistente!", 48)
			glbSnapShot.Close()
			
			Exit Sub
			
		End If
		
		glbSnapShot.Close()
		
		glbSQL = "Select * from ProcessoTabela where "
		glbSQL = glbSQL & " cdProcesso = " & CLng(Val(mskCdProcesso.Text))
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.sbmSnapShot, glbPlataforma, snpWork) Then
			
			Exit Sub
			
		End If
		
		Do While Not snpWork.EOF
			
			pnlAviso.Caption = "Tabela Temporaria... " & snpWork("nmTabela").Value
			
			' The result of the drop is not checked, so a missing W table does not stop the loop.
			glbSQL = "Drop table W" & snpWork("nmTabela").Value
			
			Call supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.sbmExecute, glbPlataforma)
			
			' The company database name is read from the DATABASE entry of the company ODBC
			' connect string.
			Dim DataBaseEmpresa As String = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")
			
			' TOP 0 with INTO copies the column layout but no rows. For example, nmTabela
			' "Cliente" gives an empty GPWork-side table WCliente shaped like the company's
			' dbo.Cliente.
			glbSQL = "Select top 0 * into " & NomeDatabaseGPWork & ".DBO.W" & snpWork("nmTabela").Value & " from " & DataBaseEmpresa & ".dbo." & snpWork("nmTabela").Value
			
			Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.sbmExecute, glbPlataforma)
			
			snpWork.MoveNext()
			
		Loop 
		
		snpWork.Close()
		
	End Sub
	
	''' <summary>
	''' Reverses Encode by subtracting pDepth from each character code and adding 255 when the
	''' result goes negative. For example, 105 minus 40 gives 65.
	''' </summary>
	Private Function Decode(ByVal Pdata As String, ByRef pDepth As Short) As String
		
		Dim mCharacter As String = ""
		Dim mAsc As Short
		Dim mNewData As String = ""
		Dim x As Short
		
		For x = 1 To VB6Methods.Len6(Pdata)
			mCharacter = Mid(Pdata, x, 1)
			mAsc = Asc(mCharacter)
			
			' pDepth is ByRef, so a zero depth becomes 40 and that value is written back to the
			' caller.
			If pDepth = 0 Then
				pDepth = 40
			End If
			
			If pDepth > 254 Then
				pDepth = 254
			End If
			
			mAsc = mAsc - pDepth
			
			If mAsc < 0 Then
				mAsc = mAsc + 255
			End If
			
			mCharacter = VB6VariantMethods.Chr6(mAsc)
			mNewData = mNewData & mCharacter
		Next x
		
		Return mNewData
		
	End Function
	
	''' <summary>
	''' Shifts each character code up by pDepth, which is 40 when zero and capped at 254. A result
	''' above 255 wraps by subtracting 255. For example, 'A' (65) becomes 105, and 230 becomes 15.
	''' </summary>
	Private Function Encode(ByVal Pdata As String, ByRef pDepth As Short) As String
		
		Dim mCharacter As String = ""
		Dim mAsc As Short
		Dim mNewData As String = ""
		Dim x As Short
		
		For x = 1 To VB6Methods.Len6(Pdata)
			mCharacter = Mid(Pdata, x, 1)
			mAsc = Asc(mCharacter)
			
			If pDepth = 0 Then
				pDepth = 40
			End If
			
			If pDepth > 254 Then
				pDepth = 254
			End If
			
			mAsc = mAsc + pDepth
			
			If mAsc > 255 Then
				mAsc = mAsc - 255
			End If
			
			mCharacter = VB6VariantMethods.Chr6(mAsc)
			mNewData = mNewData & mCharacter
		Next x
		
		Return mNewData
		
	End Function
	
	''' <summary>
	''' Writes an encoded header, the process number and the database version. It then calls
	''' CriaInsert for each process table in sqPrioridade order. Last it writes the de/para rows and
	''' patches the start of the file.
	''' </summary>
	Private Sub Exportacao()
		
		Dim mString As String
		Dim cd As Short 'Code
		
		Dim PCabecalho As String
		' The header line is written first, and the closing seek to position 1 later rewrites the
		' start of this line.
		PCabecalho = Space(50) & "GPcetil - Arquivo de Importação e Exportaçao - " & Now
		' cd is reset to 0 before each Encode, so every line uses the default depth of 40.
		cd = 0
		glbSQL = Encode(PCabecalho, cd)
		VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)
		
		' Format with "0000" pads the process code, so 7 becomes "Processo:0007".
		mString = "Processo:" & VB6Methods.Format6(mskCdProcesso.Text, "0000", 0, 0)
		cd = 0
		glbSQL = Encode(mString, cd)
		VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)
		
		Dim versaoBanco As String = LeVersaoBanco()
		Dim pVersao As String = "Versão:" & versaoBanco
		cd = 0
		glbSQL = Encode(pVersao, cd)
		VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)
		
		glbSQL = "Select * from ProcessoTabela where "
		glbSQL = glbSQL & " cdProcesso = " & CLng(Val(mskCdProcesso.Text))
		glbSQL = glbSQL & " Order By cdProcesso, sqPrioridade"
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.sbmSnapShot, glbPlataforma, snpProcessoTabela) Then
			
			Exit Sub
			
		End If
		
		locPosicaoBinario = 1
		Do While Not snpProcessoTabela.EOF
			
			glbSQL = "Select * from ProcessoTabelaEstrangeira"
			glbSQL = glbSQL & " Where cdProcesso = " & CLng(Val(mskCdProcesso.Text))
			glbSQL = glbSQL & " and nmTabela = '" & Replace(snpProcessoTabela("nmTabela").Value & "", "'", "''") & "'"
			glbSQL = glbSQL & " and inSeleciona = -1"
			glbSQL = glbSQL & " Order By nmTabela, nmTabelaEstrangeira, cdChaveComposta, sqChaveComposta DESC"
			
			' CriaInsert is called while snpEstrangeira is open, and the recordset is closed right
			' after. It holds only selected rows (inSeleciona = -1) for the current table.
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.sbmSnapShot, glbPlataforma, snpEstrangeira) Then
				
				Exit Sub
				
			End If
			
			Call CriaInsert(snpProcessoTabela("nmTabela").Value)
			snpEstrangeira.Close()
			
			snpProcessoTabela.MoveNext()
			
			' The cancel flag is checked after each table, so a cancel leaves the file without its
			' de/para section.
			If glbRelatorioCancelado Then
				Exit Sub
			End If
			
		Loop 
		
		snpProcessoTabela.Close()
		
		glbSQL = "Select * from " & locTabelaTemp & " Order by nmTabelaEstrangeira, nmCampoEstrangeira"
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.sbmSnapShot, glbPlataforma) Then
			
			Exit Sub
			
		End If
		
		' Saves the byte position where the de/para section begins, so it can be written at the
		' front of the file.
		locPosicaoDePara = VB6FileMethods.FileSeek6(locArquivo)
		
		Cd = 0
		VB6FileMethods.FilePrintLine6(locArquivo, Encode("----------- Tabela Estrangeira ---------------", Cd))
		
		If glbRelatorioCancelado Then
			Exit Sub
		End If
		
		Do While Not glbSnapShot.EOF
			
			Cd = 0
			
			' Each de/para row becomes one encoded line. Its fields are separated by @1# through
			' @8# in a fixed order, and the reading side depends on that order.
			VB6FileMethods.FilePrintLine6(locArquivo, Encode(glbSnapShot("nmTabela").Value & "@1#" & glbSnapShot("nmCampo").Value & "@2#" & glbSnapShot("vlCampoOrigem").Value & "@3#" & glbSnapShot("nmTabelaEstrangeira").Value & "@4#" & glbSnapShot("nmCampoEstrangeira").Value & "@5#" & glbSnapShot("nmVisualiza").Value & "@6#" & glbSnapShot("SQL").Value & "@7#" & glbSnapShot("dsVisualizaOrigem").Value & "@8#", Cd))
			
			glbSnapShot.MoveNext()
			
		Loop 
		
		glbSnapShot.Close()
		
		' Seeks back to byte 1 and overwrites the start of the header with "S" or "N" for
		' locTemArquivoBinario, then "@" and the de/para offset.
		VB6FileMethods.FileSeek6(locArquivo, 1)
		cd = 0
		glbSQL = Encode(If(locTemArquivoBinario, "S", "N") & "@" & locPosicaoDePara, cd)
		VB6FileMethods.FilePrintLine6(locArquivo, glbSQL)
		
		Call supSMsgBox("Término da Exportação", 64)
		
	End Sub
	
	Private Sub Form_Load()
		
		Try 
			
			pnlAviso.Top = 2755
			pnlAviso.Left = 1020
			
			cmdCancelaProcesso.Top = pnlAviso.Top
			cmdCancelaProcesso.Left = pnlAviso.Left + pnlAviso.Width
			
			locCarregou = 0
			
			Call ajustaPropriedadesPadrao(Me)
			
			modComum.glbParametro1 = "Importa"
			
			trgEstrangeira.ColumnButton(3) = True
			
			For x = 1 To trgEstrangeira.Columns
				
				trgEstrangeira.ColumnCellAttrs(x) = True
				
			Next x
			
			' Adds a backslash only when the path lacks one, so "C:\Dados" and "C:\Dados\" both
			' lead to "C:\Dados\GPWork.mdb".
			locCaminhoWork = glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & "GPWork.mdb"
			
			trgEstrangeira.Clear()
			' Timer counts seconds since midnight, so a timer of 3724 gives WorkExporta003724.
			' Instances opened in different seconds therefore get different table names.
			locTabelaTemp = "WorkExporta" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
			
			If Not CriaTabelaTemp() Then
				
				Call supSMsgBox("Ocorreu erro na criação da tabela temporária", 48)
				
				Exit Sub
				
			End If
			
			ReDim ArrayDePara(0)
			
			sbbButtonBar.ButtonVisible("Exporta") = False
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Errors are ignored so that the form can still close when the temporary table was never
	''' created.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		
On Error Resume Next
		
		glbSQL = "Drop Table " & locTabelaTemp
		Call supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.sbmExecute, glbPlataforma)
		
	End Sub
	
	''' <summary>
	''' Looks up the first row of PTabelaEstrangeira matching PWhere. It adds one de/para row unless
	''' a row with the same foreign table, foreign field, origin field and displayed description
	''' already exists.
	''' </summary>
	Private Sub GravaTemporaria(ByVal PTabelaOrigem As Object, ByVal PCampoOrigem As Object, ByVal PTabelaEstrangeira As Object, ByVal PWhere As Object, ByVal PCampoEstrangeira As Object, ByVal PVisualiza As Object)
		
		glbSQL = "Select * from " & PTabelaEstrangeira & " " & PWhere
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.sbmSnapShot, glbPlataforma, snpWork) Then
			
			Exit Sub
			
		End If
		
		' No matching foreign row means there is nothing to map, so the routine records nothing.
		If snpWork.EOF Then
			
			snpWork.Close()
			
			Exit Sub
			
		End If
		
		glbSQL = "Select * from " & locTabelaTemp
		glbSQL = glbSQL & " Where nmTabelaEstrangeira = '" & Replace(PTabelaEstrangeira & "", "'", "''") & "'"
		glbSQL = glbSQL & " and nmCampoEstrangeira = '" & Replace(PCampoEstrangeira & "", "'", "''") & "'"
		glbSQL = glbSQL & " and nmCampo = '" & Replace(PCampoOrigem & "", "'", "''") & "'"
		' dsVisualizaOrigem is compared inside double quotes, with quotes doubled by
		' supDuplicaAspas. The other keys use single quotes with doubled apostrophes.
		glbSQL = glbSQL & " and dsVisualizaOrigem = " & Chr(34) & supDuplicaAspas(snpWork(PVisualiza).Value) & Chr(34)
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.sbmSnapShot, glbPlataforma) Then
			
			Exit Sub
			
		End If
		
		If glbSnapShot.EOF Then
			
			glbSQL = "Insert into " & locTabelaTemp
			glbSQL = glbSQL & " (nmTabela, nmCampo, nmTabelaEstrangeira, nmCampoEstrangeira, nmVisualiza, sql, vlCampoOrigem, dsVisualizaOrigem, vlCampoDestino) Values ("
			glbSQL = glbSQL & "'" & Replace(PTabelaOrigem & "", "'", "''") & "',"
			glbSQL = glbSQL & "'" & Replace(PCampoOrigem & "", "'", "''") & "',"
			glbSQL = glbSQL & "'" & Replace(PTabelaEstrangeira & "", "'", "''") & "',"
			glbSQL = glbSQL & "'" & Replace(PCampoEstrangeira & "", "'", "''") & "',"
			glbSQL = glbSQL & "'" & Replace(PVisualiza & "", "'", "''") & "',"
			' The WHERE clause is stored in the sql column, and Exportacao writes it into the file
			' as the seventh field.
			glbSQL = glbSQL & "'" & Replace(PWhere & "", "'", "''") & "',"
			glbSQL = glbSQL & "'" & Replace(snpWork(PCampoEstrangeira).Value & "", "'", "''") & "',"
			glbSQL = glbSQL & Chr(34) & supDuplicaAspas(snpWork(PVisualiza).Value) & Chr(34) & ","
			' vlCampoDestino gets a single space instead of an empty value, which satisfies the
			' NOT NULL column created when glbPlataforma is not 1.
			glbSQL = glbSQL & Chr(34) & supDuplicaAspas(" ") & Chr(34)
			glbSQL = glbSQL & ")"
			
			Call supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.sbmExecute, glbPlataforma)
			
		End If
		
		glbSnapShot.Close()
		
		snpWork.Close()
		
	End Sub
End Class
