' Maintains the list of verba codes stored in the InstalacaoVerbasTCEXML table through a virtual
' grid whose rows live in the 1-based array locTabelaAtivoXML, where slot 0 is unused and the
' fields campo1 to campo4 hold the code, its description, the + or - operation and the type 1 or
' 2. Loading reads the table ordered by code into the array and then appends one blank row for
' input. The grid pulls cell text from the array through Fetch and pushes edits back through
' CellValidate. Saving checks the filled rows, then in one transaction deletes every stored row
' and inserts the array rows up to the first blank code, each tagged with the entity code read at
' form load.
Imports VBLibrary.VB6VariantSupport
Imports VBLibrary.VB6FormSupport
Imports VBLibrary.VB6ControlSupport
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6CommandSupport
Imports VBLibrary.VB6ClipboardSupport
Imports VBLibrary.VB6ConstantSupport
Imports VBLibrary.VB6ConversionSupport
Imports VB = VBLibrary.VBSupport
Imports VBLibrary.VB6RichTextBoxSupport
Imports SULibrary.Serviço
Imports SULibrary.DAO
Imports SULibrary.General
Imports SUConsts
Imports SUControls
Imports SULibrary
Imports GP.Comum
Public Class clrParametrizacaoPELDEVEX
	Inherits SUControlador

	''' <summary>
	''' Index equals grid row; ReDim to 0 empties it, and every grow or shrink by one is followed by
	''' setting tgrVerbas.Rows to UBound so the grid and the array stay the same length.
	''' </summary>
	Dim locTabelaAtivoXML() As typQualquer
	''' <summary>
	''' Read once at load from any stored row, or 0 when the table is empty or the query fails;
	''' every row saved gets this same value.
	''' </summary>
	Dim locCdEntidade As Short 

	Public WithEvents tgrVerbas As ISUGrid

	Public WithEvents sbbButtonBar As ISUButtonBar

	''' <summary>
	''' TOP 1 without ORDER BY returns the cdEntidade of some single row; the result is 0 both when
	''' no row exists and when the recordset cannot be created.
	''' </summary>
	Private Function funGetCdEntidade() As Short
		Dim RS As DAORecordset
		
		If supCreateRecordset("SELECT TOP 1 CDENTIDADE FROM InstalacaoVerbasTCEXML ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, RS) Then
			With RS
				If Not .EOF Then
					funGetCdEntidade = CInt(.Fields("cdEntidade").Value)
				Else
					funGetCdEntidade = 0
				End If
				.Close()
			End With
		Else
			funGetCdEntidade = 0
		End If
		
	End Function
	
	''' <summary>
	''' Returning False with parCancel True rejects the edit and keeps the user in the cell;
	''' accepted values are copied into parArray so Fetch shows them.
	''' </summary>
	Private Function funValidaCelulaObrigatorias(ByVal parRow As Integer, ByVal parCol As Short, ByVal parValue As String, ByRef parCancel As Boolean, ByRef parArray() As typQualquer) As Boolean
		Dim locCnt As Short
		
		' With only one row, an empty or "0" entry on a row lacking description and type removes
		' the row, and excluilinha then adds a fresh blank row because the array becomes empty.
		If UBound(locTabelaAtivoXML) = 1 And (parValue = "" Or parValue = "0") And parArray(parRow).campo2 = "" And parArray(parRow).campo4 = "" Then
			parCancel = True
			excluilinha()
			funValidaCelulaObrigatorias = True
			Exit Function
		End If
		
		Select Case parCol
			
			Case 1
				If parValue = "" Then
					' Clearing the code on the trailing input row falls through and is stored as
					' blank; on any earlier row it deletes the grid's current row.
					If parRow >= UBound(parArray) Then
					Else
						parCancel = False
						excluilinha()
						funValidaCelulaObrigatorias = True
						Exit Function
					End If
				Else
					' Codes are compared with Val, so "07" and "7" count as duplicates; the row
					' being edited is skipped.
					For locCnt = 1 To UBound(parArray)
						If Val(parArray(locCnt).campo1) = Val(parValue) And locCnt <> parRow Then
							supSMsgBox("Verba já informada!", 48)
							parCancel = True
							funValidaCelulaObrigatorias = False
							Exit Function
						End If
					Next 
					' An empty description from Procuraverba means the code is not registered, and
					' the edit is rejected before campo1 changes.
					parArray(parRow).campo2 = Procuraverba(Val(parValue), " ")
					If parArray(parRow).campo2 = "" Then
						supSMsgBox("Verba não cadastrada!", 48)
						parCancel = True
						funValidaCelulaObrigatorias = False
						Exit Function
					Else
						tgrVerbas.Refresh(0)
					End If
				End If
				parArray(parRow).campo1 = parValue
				' New rows default to the "+" operation.
				If parArray(parRow).campo3 = "" Then
					parArray(parRow).campo3 = "+"
				End If
				tgrVerbas.Refresh(0)
			Case 3
				' A blank entry is accepted unchanged on any row but the last; on the last row it
				' reaches the invalid-operation message.
				If parValue = "" AndAlso parRow < UBound(parArray) Then
					parCancel = False
					funValidaCelulaObrigatorias = True
					Exit Function
				ElseIf parValue <> "-" And parValue <> "+" Then
					supSMsgBox("Operação inválida!", 48)
					parCancel = True
					funValidaCelulaObrigatorias = False
					Exit Function
				Else
					parArray(parRow).campo3 = parValue
					tgrVerbas.Refresh(0)
				End If
			Case 4
				' Only "1" or "2" are stored; a blank entry on an earlier row leaves the field as
				' it was.
				If parValue = "" AndAlso parRow < UBound(parArray) Then
					parCancel = False
					funValidaCelulaObrigatorias = False
					Exit Function
				ElseIf (UCase(parValue) <> "1" And UCase(parValue) <> "2") Then
					supSMsgBox("Este campo tem conteúdo obrigatório!", 48)
					parCancel = True
					funValidaCelulaObrigatorias = False
					Exit Function
				Else
					parArray(parRow).campo4 = UCase(parValue)
					tgrVerbas.Refresh(0)
				End If
		End Select
		
		funValidaCelulaObrigatorias = True
		
	End Function
	
	''' <summary>
	''' Rows are scanned until the first blank code, which marks the end of the data; the first row
	''' with a bad operation or type gets a message and the focus is moved to that cell.
	''' </summary>
	Private Function funValidaCamposObrigatorios(ByRef parArray() As typQualquer) As Boolean
		Dim locCnt As Short
		
		For locCnt = 1 To UBound(parArray)
			If parArray(locCnt).campo1 = "" Then Exit For
			
			If parArray(locCnt).campo3 <> "+" And parArray(locCnt).campo3 <> "-" Then
				supSMsgBox("Indique a operação(+/-).", 48)
				tgrVerbas.RowIndex = locCnt
				tgrVerbas.ColumnIndex = 3
				
				supVoltaCampo(tgrVerbas)
				funValidaCamposObrigatorios = False
				Exit Function
			End If
			If UCase(parArray(locCnt).campo4) <> "1" And UCase(parArray(locCnt).campo4) <> "2" Then
				supSMsgBox("Indique se a verba é de salário ou subsídio.", 48)
				tgrVerbas.RowIndex = locCnt
				tgrVerbas.ColumnIndex = 4
				
				supVoltaCampo(tgrVerbas)
				funValidaCamposObrigatorios = False
				Exit Function
			End If
		Next 
		funValidaCamposObrigatorios = True
	End Function
	
	''' <summary>
	''' Order is validation, permission check, then one transaction in which a delete-all followed
	''' by inserts makes the table mirror the array; any failed statement rolls back, so the
	''' previous rows remain.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Dim locCnt As Short 
		
		Try
			If Not funValidaCamposObrigatorios(locTabelaAtivoXML) Then Exit Sub
			
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
			
			Call supBeginTrans()
			Try
				
				If Not supCreateRecordset("DELETE FROM InstalacaoVerbasTCEXML", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
					Call supRollback()
					Exit Sub
				End If
				
				For locCnt = 1 To UBound(locTabelaAtivoXML)
					If locTabelaAtivoXML(locCnt).campo1 = "" Then Exit For
					
					' Code and type are written as numbers through Val and the operation as a
					' double-quoted literal, e.g. row "12", "+", "2" with entity 5 gives VALUES
					' (12, "+", 2, 5).
					If Not supCreateRecordset("INSERT INTO InstalacaoVerbasTCEXML (" & "cdverba, " & "inOperacao, " & "TpVerba, " & "cdEntidade" & ") VALUES (" & CStr(Val(locTabelaAtivoXML(locCnt).campo1)) & ", " & """" & supDuplicaAspas(locTabelaAtivoXML(locCnt).campo3) & """" & ", " & CStr(Val(supDuplicaAspas(locTabelaAtivoXML(locCnt).campo4))) & ", " & CStr(locCdEntidade) & ") ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
						Call supRollback()
						Exit Sub
					End If
					
					' One log entry is written for each inserted row.
					Call supLogAtualizacao(sbbButtonBar.Menu, "ALT InstalacaoVerbasTCEXML")
				Next 
				
				Call supCommitTrans()
				
			Catch ex As Exception
				' Rolls back and rethrows so the outer handler reports the error.
				Call supRollback()
				Throw
			End Try
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Discards unsaved edits by reloading from the table, then places the cursor on the blank last
	''' row.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		Try
			Call Inicializacao_de_Campos()
			Call LeituraTCE()
			
			Call supTGPosicionaUltimaLinha(tgrVerbas)
			Call supVoltaCampo(tgrVerbas)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Removes the grid's current row by copying each later row up one slot and shrinking the
	''' array; with rows 1 to 3 and row 2 current, row 3 moves to slot 2 and UBound becomes 2.
	''' Nothing happens when RowIndex is 0, and an emptied array gets a blank row back.
	''' </summary>
	Private Sub excluilinha() 
		Dim locCnt As Short 
		
		If tgrVerbas.RowIndex > 0 Then
			For locCnt = (tgrVerbas.RowIndex + 1) To tgrVerbas.Rows
				locTabelaAtivoXML(locCnt - 1).campo1 = locTabelaAtivoXML(locCnt).campo1
				locTabelaAtivoXML(locCnt - 1).campo2 = locTabelaAtivoXML(locCnt).campo2
				locTabelaAtivoXML(locCnt - 1).campo3 = locTabelaAtivoXML(locCnt).campo3
				locTabelaAtivoXML(locCnt - 1).campo4 = locTabelaAtivoXML(locCnt).campo4
			Next 
			ReDim Preserve locTabelaAtivoXML(UBound(locTabelaAtivoXML) - 1)
			If UBound(locTabelaAtivoXML) = 0 Then
				Call IncluiNovaLinha()
			Else
				tgrVerbas.Rows = UBound(locTabelaAtivoXML)
				tgrVerbas.Refresh(0)
			End If
		End If
	End Sub
	
	Public Sub Form_Load()
		Try
			Call ajustaPropriedadesPadrao(Form)
			Call LimpaFormNovo(Form)
			
			' The array must be reset before LeituraTCE appends to it, otherwise rows would be
			' doubled.
			Call Inicializacao_de_Campos()
			Call LeituraTCE()
			locCdEntidade = funGetCdEntidade
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			sbbButtonBar.Buttons.Item("Grava").Enabled = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Appends an empty row at the end; the grid's row count follows the array.
	''' </summary>
	Private Sub IncluiNovaLinha() 
		ReDim Preserve locTabelaAtivoXML(UBound(locTabelaAtivoXML) + 1)
		tgrVerbas.Rows = UBound(locTabelaAtivoXML)
		tgrVerbas.Refresh(0)
	End Sub
	
	Private Sub Inicializacao_de_Campos() 
		ReDim locTabelaAtivoXML(0)
		
		tgrVerbas.Clear()
		tgrVerbas.Rows = 0
		tgrVerbas.Refresh(0)
	End Sub
	
	''' <summary>
	''' Appends to the current array, so callers reset it first; a failed query leaves the grid with
	''' no rows, not even the blank one.
	''' </summary>
	Private Sub LeituraTCE() 
		Dim RSTabela As DAORecordset
		
		If supCreateRecordset("SELECT * FROM InstalacaoVerbasTCEXML ORDER BY cdVerba ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, RSTabela) Then
			With RSTabela
				If Not .EOF Then
					Do While Not .EOF
						ReDim Preserve locTabelaAtivoXML(UBound(locTabelaAtivoXML) + 1)
						locTabelaAtivoXML(UBound(locTabelaAtivoXML)).campo1 = CStr(.Fields("cdverba").Value)
						locTabelaAtivoXML(UBound(locTabelaAtivoXML)).campo2 = Procuraverba(.Fields("cdverba").Value, CStr(VBLibrary.VB6VariantMethods.Empty6))
						' A null operation is shown as "+".
						locTabelaAtivoXML(UBound(locTabelaAtivoXML)).campo3 = CStr(IIf(IsNull(.Fields("inOperacao").Value), "+", .Fields("inOperacao").Value))
						locTabelaAtivoXML(UBound(locTabelaAtivoXML)).campo4 = CStr(.Fields("tpVerba").Value)
						
						tgrVerbas.Rows = UBound(locTabelaAtivoXML)
						tgrVerbas.RowIndex = UBound(locTabelaAtivoXML)
						.MoveNext()
					Loop 
					tgrVerbas.Rows = UBound(locTabelaAtivoXML)
					tgrVerbas.Refresh(0)
					' The blank input row is added after the loaded rows, and in the empty-table
					' branch as well.
					Call IncluiNovaLinha()
					Call supTGPosicionaUltimaLinha(tgrVerbas)
				Else
					Call IncluiNovaLinha()
					Call supTGPosicionaUltimaLinha(tgrVerbas)
				End If
				.Close()
			End With
		End If
	End Sub
	
	''' <summary>
	''' Opens the verba lookup; a chosen value is put into the current cell, TAB moves on, and
	''' glbItemSelect is reset so the next lookup starts empty.
	''' </summary>
	Public Sub tgrVerbas_ButtonClick()
		Try
			glbParametro = "Descrição"
			
			ConsultaTabela("Verba", "")
			If glbItemSelect <> "" Then
				Call supTGItemSelect(tgrVerbas)
				
				SendKeys("{TAB}", False)
				glbItemSelect = VBLibrary.VB6VariantMethods.Null6
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub tgrVerbas_ColumnChange()
	End Sub
	
	''' <summary>
	''' The grid asks for each cell's text here; nothing is returned while the grid has no current
	''' row.
	''' </summary>
	Public Sub tgrVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrVerbas.Fetch
		Try
			If tgrVerbas.RowIndex = 0 Then Exit Sub
			
			Select Case col
				Case 1
					Value = locTabelaAtivoXML(Row).campo1
				Case 2
					Value = locTabelaAtivoXML(Row).campo2
				Case 3
					Value = locTabelaAtivoXML(Row).campo3
				Case 4
					Value = locTabelaAtivoXML(Row).campo4
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The Row argument is ignored; the new row always goes at the end.
	''' </summary>
	Public Sub tgrVerbas_RowInsert(ByVal Row As Integer)
		Try
			Call IncluiNovaLinha()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The Row argument is ignored; the grid's current row is the one removed.
	''' </summary>
	Public Sub tgrVerbas_RowDelete(ByVal Row As Integer)
		Try
			Call excluilinha()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub tgrVerbas_Leave()
		Try
			Call supValidaCampo(tgrVerbas)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Whether the edit stands depends on the Cancel value set by funValidaCelulaObrigatorias; its
	''' return value only ends the handler early.
	''' </summary>
	Public Sub tgrVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrVerbas.CellValidate
		Try
			If Not funValidaCelulaObrigatorias(Row, col, Value, Cancel, locTabelaAtivoXML) Then
				Exit Sub
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
