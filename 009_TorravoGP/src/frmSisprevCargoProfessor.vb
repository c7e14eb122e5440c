' Edits the list of cargo codes stored in table SisprevCargosGPxProfessor, each shown beside its
' description from table Cargo. The module array glfArray holds the grid's data, and the grid
' reads cells from it through Fetch. Row N of the grid is element N of the array, and element 0 is
' never filled. SubLeitura appends the saved rows from the database, so callers reset the array to
' ReDim(0) first. Grava replaces the whole table with the array's non-blank codes, and Exclui
' empties the table and reloads.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary.modSUREPORT
Imports GP.modGPLIB
Imports GP.modComum

Friend Class frmSisprevCargoProfessor
	Inherits frmBase
	'****************************
	' Module Level Common Declares
	'****************************
	
	Private glfCdMatricula As String
	Private glflocLen As Short
	''' <summary>
	''' Element N holds grid row N: campo1 is the cargo code as typed and campo2 its description.
	''' UBound always equals the grid's row count.
	''' </summary>
	Private glfArray() As typQualquer
	''' <summary>
	''' Recordset that SubLeitura reads from and closes once the loop ends.
	''' </summary>
	Private snfCargoProfessor As DAORecordset
	''' <summary>
	''' Loop counter shared by Grava and Subexcluilinha; both walk the array with it through the
	''' With Me blocks.
	''' </summary>
	Private glfIndice As Short
	
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Try 
			If supFMsgBox("Confirma a exclusão ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
				Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then 
					Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				' Deletes every row of the table, not just the selected one. The transaction is
				' committed only if the DELETE succeeds and is rolled back otherwise.
				supBeginTrans()
				
				glbSQL = "DELETE from SisprevCargosGPxProfessor"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then 
					supRollback()
				Else
					supCommitTrans()
					
					' Clearing the grid and resetting the array before SubLeitura matters, because
					' SubLeitura appends to whatever the array holds. With the table now empty it
					' adds one blank row.
					trgCargoProfessor.Clear()
					trgCargoProfessor.Rows = 0
					trgCargoProfessor.RowIndex = 0
					trgCargoProfessor.ColumnIndex = 1
					
					'Verifica se existe algum valor na trgCargoProfessor
					ReDim glfArray(0)
					trgCargoProfessor.Rows = 0
					trgCargoProfessor.Refresh(0)
					SubLeitura()
				End If
			End If
			
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
			sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		Catch excecao As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		On Error GoTo TrataErro
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then 
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		' Saving is a full replace. All rows are deleted, then each non-blank campo1 is inserted
		' inside the same transaction.
		supBeginTrans()
		
		glbSQL = "DELETE FROM SisprevCargosGPxProfessor"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then 
			GoTo TrataErro
		End If
		With Me
			' The loop starts at slot 0, which nothing here fills, so the blank test skips it. Val
			' turns a code such as "12" into the numeric literal 12 in the INSERT.
			For .glfIndice = 0 To UBound(.glfArray)
				If Trim(.glfArray(.glfIndice).campo1) <> "" Then
					glbSQL = "INSERT into SisprevCargosGPxProfessor (cdCargoGP) "
					glbSQL = glbSQL & "Values (" & Val(.glfArray(.glfIndice).campo1) & ")"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then 
						GoTo TrataErro
					End If
				End If
			Next 
		End With
		supCommitTrans()
		
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		sbbButtonBar.ButtonEnabled("Grava") = False
		Exit Sub

TrataErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
	End Sub
	
	''' <summary>
	''' Discards unsaved grid edits by rebuilding the array from the database after the user
	''' confirms.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Try 
			DoEvents6()
			If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then 
				ReDim glfArray(0)
				trgCargoProfessor.Clear()
				
				SubLeitura()
			End If
			
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub Form_Load()
		Try 
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			ajustaPropriedadesPadrao(Me)
			' Turns on the cell button in column 1, which raises ButtonClick to open the Cargo
			' lookup.
			trgCargoProfessor.ColumnButton(1) = True
			LimpaFormNovo(Me)
			
			'Verifica se existe algum valor na trgCargoProfessor
			ReDim glfArray(0)
			trgCargoProfessor.Rows = 0
			trgCargoProfessor.Refresh(0)
			SubLeitura()
			
			'Verifica se tem como Gravar
			sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
			
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short)
	End Sub
	
	''' <summary>
	''' Reads the saved codes in code order, growing glfArray by one element per record and filling
	''' the description through ProcuraCargo. When the table is empty it adds one blank row so there
	''' is a line to type into.
	''' </summary>
	Private Sub SubLeitura()
		glbSQL = "SELECT * FROM SisprevCargosGPxProfessor"
		
		glbSQL =  glbSQL & " ORDER BY cdCargoGP "
		
		' When supCreateRecordset returns True, Not gives False, which equals 0, so this branch
		' runs only when the query succeeds.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snfCargoProfessor)) = 0 Then 
			If Not snfCargoProfessor.EOF Then
				sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
				Do While Not snfCargoProfessor.EOF
					ReDim Preserve glfArray(UBound(glfArray) + 1)
					glfArray(UBound(glfArray)).campo1 = snfCargoProfessor("cdCargoGP").Value
					glfArray(UBound(glfArray)).campo2 = ProcuraCargo(snfCargoProfessor("cdCargoGP").Value)
					trgCargoProfessor.Rows = UBound(glfArray)
					trgCargoProfessor.RowIndex = UBound(glfArray)
					snfCargoProfessor.MoveNext()
				Loop 
				trgCargoProfessor.Rows = UBound(glfArray)
				trgCargoProfessor.Refresh(0)
			Else
				SubIncluiNovaLinha()
			End If
			snfCargoProfessor.Close()
		End If
	End Sub
	
	''' <summary>
	''' Grows the array by one blank element and sets the grid to the same count, keeping UBound
	''' equal to Rows.
	''' </summary>
	Private Sub SubIncluiNovaLinha()
		ReDim Preserve glfArray(UBound(glfArray) + 1)
		trgCargoProfessor.Rows = UBound(glfArray)
		trgCargoProfessor.Refresh(0)
	End Sub
	
	Private Sub SubLimpa_form()
		Try 
			SubLeitura()
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub trgCargoProfessor_CellChange() Handles trgCargoProfessor.CellChange
		Try 
			supTGCellChange(trgCargoProfessor)
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub TrgCargoProfessor_Click() Handles trgCargoProfessor.Click
		Try 
			trgCargoProfessor.ColumnIndex = 1
			
			sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
			sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
			
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Fills the shared lookup settings for supConsultaTabela, listing CdCargo and DsCargo from
	''' Cargo. Platform 1 passes the database name, and any other platform passes the ODBC connect
	''' string.
	''' </summary>
	Private Sub TrgCargoProfessor_ButtonClick() Handles trgCargoProfessor.ButtonClick
		Try 
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			If glbPlataforma = 1 Then 
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			
			glbTituloConsulta = "Cargo"
			glbNomeTabela = "Cargo"
			glbCampo = "[CdCargo] [DsCargo]"
			glbNomeColunas = "[Código] [Nome]"
			glbTamanhoColunas = "7, 30 "
			glbRetorno = "CdCargo"
			glbSQL = "Select * From Cargo order by cdCargo "
			supConsultaTabela("", Nothing)
			
			' A non-empty glbItemSelect means a code was chosen. It is placed into the current
			' cell, TAB is sent to move off the cell, and the selection is cleared so it is not
			' reused.
			If glbItemSelect <> "" Then 
				supTGItemSelect(trgCargoProfessor)
				modRotinas.SendKeys("{TAB}", False)
				glbItemSelect = VB6VariantMethods.Null6
			End If
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub TrgCargoProfessor_ColumnChange() Handles trgCargoProfessor.ColumnChange
		Try 
			Select Case trgCargoProfessor.ColumnIndex
				Case 1
					trgCargoProfessor.HelpContextID = 627001
				Case 2
					trgCargoProfessor.HelpContextID = 627002
			End Select
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub trgCargoProfessor_RowDelete(Row As Integer) Handles trgCargoProfessor.RowDelete
		Try 
			Subexcluilinha()
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The grid pulls each cell's text from here. Row is used directly as the array index, which
	''' relies on slot 0 being unused.
	''' </summary>
	Private Sub TrgCargoProfessor_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgCargoProfessor.Fetch
		Try 
			Select Case col
				Case 1
					Value = glfArray(Row).campo1
				Case 2
					Value = glfArray(Row).campo2
			End Select
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub trgCargoProfessor_Enter() Handles trgCargoProfessor.Enter
		Try 
			supTGGotFocus(trgCargoProfessor)
			sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
			sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub trgCargoProfessor_RowInsert(Row As Integer) Handles trgCargoProfessor.RowInsert
		Try 
			SubIncluiNovaLinha()
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub TrgCargoProfessor_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgCargoProfessor.KeyDown
		Try 
			' supTGKeyDown maps the key to an action code. Code 1000 inserts a row and 1100
			' deletes the current one; the other listed codes do nothing here.
			Select Case supTGKeyDown(Me.trgCargoProfessor, KeyCode, Shift)
				Case 1000
					SubIncluiNovaLinha()
				Case 1100
					Subexcluilinha()
				Case 800
				Case 900
				Case 1200
			End Select
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub trgCargoProfessor_keyPress(ByRef KeyAscii As Short) Handles trgCargoProfessor.KeyPress
		Try 
			supTGKeyPress(trgCargoProfessor, KeyAscii)
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub TrgCargoProfessor_Leave() Handles trgCargoProfessor.Leave
		Try 
			If supTGLostFocus(trgCargoProfessor) = 1 Then 
				supVoltaCampo(trgCargoProfessor)
			End If
			supValidaCampo(trgCargoProfessor)
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Returns dsCargo for the given code. It returns an empty string when the code is missing or
	''' the query fails, and CellValidate treats that as "not registered".
	''' </summary>
	Function ProcuraCargo(pCargo As Object) As String
		Dim lsfSQL As String
		Dim lsfDescricao As String
		Dim lfsRecordset As DAORecordset
		
		lsfSQL = "SELECT * FROM Cargo WHERE cdCargo = " & Val(pCargo)
		lsfDescricao = ""
		
		If (Not supCreateRecordset(lsfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, lfsRecordset)) = 0 Then 
			If Not lfsRecordset.EOF Then 
				lsfDescricao = lfsRecordset("dsCargo").Value
			End If
		End If
		
		ProcuraCargo = lsfDescricao
	End Function
	
	Private Sub trgCargoProfessor_RowChange() Handles trgCargoProfessor.RowChange
		Try 
			supTGRowChange(Me.trgCargoProfessor)
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Removes the current row by shifting later elements up one place, then trimming the last
	''' element. Example: with 3 rows, deleting row 2 copies row 3 into row 2 and shrinks UBound to
	''' 2. Deleting the only row leaves UBound 0, so a blank row is added back.
	''' </summary>
	Private Sub Subexcluilinha()
		If trgCargoProfessor.RowIndex > 0 Then
			With Me
				For .glfIndice = trgCargoProfessor.RowIndex + 1 To trgCargoProfessor.Rows
					.glfArray(.glfIndice - 1).campo1 = .glfArray(.glfIndice).campo1
					.glfArray(.glfIndice - 1).campo2 = .glfArray(.glfIndice).campo2
				Next 
			End With
			ReDim Preserve glfArray(UBound(glfArray) - 1)
			If UBound(glfArray) = 0 Then 
				SubIncluiNovaLinha()
			Else
				trgCargoProfessor.Rows = UBound(glfArray)
				trgCargoProfessor.Refresh(0)
			End If
		End If
	End Sub
	
	Private Sub TrgCargoProfessor_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCargoProfessor.CellValidate
		Try 
			
			Dim lfsContador As Short
			
			With trgCargoProfessor
				Select Case col
					Case 1
						
						' An emptied cell above the last row deletes that row. An emptied last row
						' falls through and stores the empty code.
						If Value = "" Then
							If Row < UBound(glfArray) Then
								Cancel = False
								Subexcluilinha()
								Exit Sub
							End If
						Else
							' Rejects a code already used on another row. Codes are compared with
							' Val, so "05" and "5" count as duplicates.
							For lfsContador = 1 To UBound(glfArray)
								If Val(glfArray(lfsContador).campo1) = Val(Value) And lfsContador <> Row Then
									supSMsgBox("Cargo já informado!", MsgBoxStyle.Exclamation)
									modRotinas.SendKeys("{HOME}", False)
									Cancel = True
									Exit Sub
								End If
							Next 
							
							' The description is looked up before the code is stored, so an
							' unknown code cancels the edit and leaves campo1 unchanged.
							glfArray(Row).campo2 = ProcuraCargo(Val(Value))
							If glfArray(Row).campo2 = "" Then
								supSMsgBox("Cargo não cadastrado!", MsgBoxStyle.Exclamation)
								modRotinas.SendKeys("{HOME}", False)
								Cancel = True
								Exit Sub
							Else
								trgCargoProfessor.Refresh(0)
							End If
							
						End If
						' The code is stored as typed; Grava converts it with Val when it writes.
						glfArray(Row).campo1 = Value
				End Select
			End With
			
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
