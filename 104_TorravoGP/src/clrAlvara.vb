' Maintains the set of employee/contract pairs in RaisFuncionario that are flagged InAlvara = "S",
' shown in a three-column grid of registration number, contract sequence and person name. The rows
' live in locTabelaCampo, a 1-based array whose upper bound always equals the grid's row count;
' the grid pulls cell text from it through tgrnrCampo_Fetch, and CellValidate writes edits back
' into it. Loading happens once on the first Paint after Form_Load, and again on Limpa. Grava
' validates every row, then deletes the whole table and reinserts the array inside one
' transaction; Exclui deletes the whole table.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports VB = VBLibrary
Imports Torravo.SULibrary

Public Class clrAlvara
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Set to True in Form_Load and cleared on the first Paint, so the initial database read runs
	''' only once, after the form is on screen.
	''' </summary>
	Private locPrimeiraVez As Short
	
	
	''' <summary>
	''' Recordset opened by LeituraRaisFuncionario and closed in its Finally block.
	''' </summary>
	Private snpRaisFuncionario As DAORecordset
	Dim locTabItens() As String
	
	''' <summary>
	''' Grid backing store: campo1 holds the registration number without its dash, campo2 the
	''' contract sequence, campo3 the person name. Index 0 is never used, and the last entry is
	''' normally a blank row for new input.
	''' </summary>
	Private locTabelaCampo() As typQualquer
	
	''' <summary>
	''' Shared between methods: CellValidate column 1 leaves the typed registration here, and column
	''' 2 validation then uses it to check the sequence.
	''' </summary>
	Private locCdMatricula As String
	Private LocSqMatricula As String
	Private locsqContrato As String
	Private locLen As Short
	''' <summary>
	''' Loop counter shared by Grava and excluilinha, so neither may call the other inside its loop.
	''' </summary>
	Private X As Short
	Private locContador As Short
	
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents tgrnrCampo As ISUGrid
	
	
	Public Sub sbbButtonBar_Exclui()
		'------------------------------------------------------------------------------------
		' Exclui os funcionários/alvará
		'------------------------------------------------------------------------------------
		Const NomeDaRotina As String = "sbbButtonBar_Exclui"
		
		
		Dim prMsg As String = ""
		Dim prSQL As String = ""
		
		' The prompt text is set only when the array has rows.
		If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
			prMsg = "Confirma a exclusão de todos os funcionários/alvará ?"
		End If
		
		' vbYes lets the delete go ahead; any other answer skips to restoring the pointer and
		' disabling Grava.
		If supFMsgBox(prMsg, vbYesNo + vbQuestion, 0) = vbYes Then
			On Error GoTo DeuProblema
			
			'Verifica se o usuário tem autorização para continuar
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
				Exit Sub
			End If
			
			Call supBeginTrans()
			
			If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
				' No WHERE clause: every row of RaisFuncionario is removed, not only those with
				' InAlvara = "S".
				prSQL = "DELETE FROM RaisFuncionario"
				
				If Not supCreateRecordset(prSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma) Then
					GoTo DeuProblema
				End If
			End If
			
			' The log entry and commit run even when the array was empty and no DELETE was issued.
			Call supLogAtualizacao(sbbButtonBar.Menu, "EXC RaisFuncionario:")
			
			Call supCommitTrans()
			
			supLimpaForm(MyBase.Form)
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		sbbButtonBar.Buttons("Grava").Enabled = False
		
		Exit Sub
DeuProblema: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
		' clears the form, and any other value just leaves the routine.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(MyBase.Form)
		End Select
	End Sub
	
	''' <summary>
	''' Runs in two passes over the grid rows: first every registration is checked against the
	''' person lookup, and only if all pass is the table rewritten.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		'------------------------------------------------------------------------------------
		' Grava o form
		'------------------------------------------------------------------------------------
		Const NomeDaRotina As String = "sbbButtonBar_Grava"
		
		If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
			' Rows are read up to the first empty registration, which is normally the trailing
			' blank row.
			For X = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
				If locTabelaCampo(X).campo1 = "" Then Exit For
				If InStr(locTabelaCampo(X).campo1, "-") Then
					' Removes the dash before the check digit by joining everything except the
					' last two characters with the last one: "12345-6" becomes "12345" & "6" =
					' "123456".
					locCdMatricula = Mid(locTabelaCampo(X).campo1, 1, VB6Methods.Len6(locTabelaCampo(X).campo1) - 2) & Mid(locTabelaCampo(X).campo1, VB6Methods.Len6(locTabelaCampo(X).campo1), 1)
				Else
					locCdMatricula = locTabelaCampo(X).campo1
				End If
				
				' glbSQL is used here as the lookup result and as the failure marker. An empty
				' result turns it into "ERRO" and stops the loop at the first unknown employee.
				glbSQL = ProcuraPessoa(locCdMatricula)
				If glbSQL = "" Then
					glbSQL = "ERRO"
					Exit For
				End If
			Next 
		End If
		
		If glbSQL = "ERRO" Then
			glbSQL = "Funcionário não cadastrado"
			supSMsgBox(glbSQL, vbExclamation)
			' Focus goes back to the grid so the bad row can be corrected; nothing is written.
			supVoltaCampo(tgrnrCampo)
		Else
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                'Verifica se o usuário tem autorização para continuar
                On Error GoTo DeuProblema

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                    Exit Sub
                End If

                supBeginTrans()

                If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
                    ' The table is emptied and refilled inside one transaction, so a failed insert
                    ' rolls back the delete as well and the old rows survive.
                    glbSQL = "DELETE FROM  RaisFuncionario"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma) Then
                        ' On failure the routine rolls back and jumps past the commit to
                        ' GravaCampo, which only resets the button and pointer.
                        supRollback()
                        GoTo GravaCampo
                    End If


                    For X = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                        If locTabelaCampo(X).campo1 = "" Then Exit For
                        If InStr(locTabelaCampo(X).campo1, "-") Then
                            locCdMatricula = Mid(locTabelaCampo(X).campo1, 1, VB6Methods.Len6(locTabelaCampo(X).campo1) - 2) & Mid(locTabelaCampo(X).campo1, VB6Methods.Len6(locTabelaCampo(X).campo1), 1)
                        Else
                            locCdMatricula = locTabelaCampo(X).campo1
                        End If

                        glbSQL = "INSERT INTO RaisFuncionario ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "SqContrato, "
                        glbSQL = glbSQL & "inAlvara) VALUES ("
                        ' The registration is written unquoted as a number, so it must be all
                        ' digits once the dash is removed; "123456" is inserted as 123456.
                        glbSQL = glbSQL & CDbl(locCdMatricula) & ", "
                        ' Val turns an empty or non-numeric sequence into 0 rather than raising an
                        ' error.
                        glbSQL = glbSQL & Val(locTabelaCampo(X).campo2) & ", "
                        ' Chr(34) wraps S in double quotes, the same quoting
                        ' LeituraRaisFuncionario uses to read the flag back.
                        glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma) Then
                            supRollback()
                            GoTo GravaCampo
                        End If
                    Next
                End If

                supCommitTrans()

' Reached after a commit and after a rollback, so Grava is disabled in both cases until the grid
' is entered again.
GravaCampo:
            sbbButtonBar.Buttons("Grava").Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
DeuProblema: 
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			' Case 2 falls through to supLimpaForm below; any other value leaves the form as it
			' is.
			Select Case supVerificaErro(Err)
				Case 1
					Resume
                Case 2
				Case Else
					Exit Sub
			End Select
			supLimpaForm(MyBase.Form)
		End If
	End Sub
	
	Public Sub sbbButtonBar_Limpa()
		'------------------------------------------------------------------------------------
		' Limpa o form
		'------------------------------------------------------------------------------------
		Const NomeDaRotina As String = "sbbButtonBar_Limpa"
		
		Try
			' Limpa stays disabled during the reload so it cannot be clicked again while the grid
			' is being rebuilt.
			sbbButtonBar.Buttons("Limpa").Enabled = False
			
			' The array and the grid row count are emptied together before the reload, keeping the
			' bound equal to the row count.
			ReDim locTabelaCampo(0)
			
			tgrnrCampo.Rows = 0
			
			LeituraRaisFuncionario()
			
			tgrnrCampo.Refresh(0)
			
			sbbButtonBar.Buttons("Limpa").Enabled = True
			
			' Focus goes to the button bar afterwards, overriding the grid focus set at the end of
			' LeituraRaisFuncionario.
			supVoltaCampo(sbbButtonBar)
			
			Exit Sub
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
			Exit Sub
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub
	
	''' <summary>
	''' Removes the current grid row by shifting each later entry up one slot, then shrinking the
	''' array. With 3 rows and row 2 selected, entry 3 is copied to 2 and the array shrinks to bound
	''' 2. Row 0 or no selection does nothing.
	''' </summary>
	Private Sub excluilinha()
		' ------------------------------------------------------------------------------------
		' move linhas da tabela
		' ------------------------------------------------------------------------------------
		If tgrnrCampo.RowIndex > 0 Then
			For X = (tgrnrCampo.RowIndex + 1) To tgrnrCampo.Rows
				locTabelaCampo(X - 1).campo1 = locTabelaCampo(X).campo1
				locTabelaCampo(X - 1).campo2 = locTabelaCampo(X).campo2
				locTabelaCampo(X - 1).campo3 = locTabelaCampo(X).campo3
			Next 
			
			ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) - 1)
			' When the last row is deleted, a blank row is added back so the grid always has a
			' line to type into.
			If VB6ArrayMethods.UBound6(locTabelaCampo, 1) = 0 Then
				Call IncluiNovaLinha()
			Else
				tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
				tgrnrCampo.Refresh(0)
			End If
		End If
	End Sub
	
	Public Sub Form_Load()
		'------------------------------------------------------------------------------------
		' Rotina que ajusta o formulário na tela , bem como suas propriedades principais
		'------------------------------------------------------------------------------------
		Const NomeDaRotina As String = "Form_Load"
		
		Try
			Call ajustaPropriedadesPadrao(MyBase.Form)
			
			locPrimeiraVez = True
			' Enables the lookup button on the registration column; tgrnrCampo_ButtonClick handles
			' the click.
			tgrnrCampo.Column(1).HelpButton = True
			
			' Lets pending window messages run so the form can draw before Form_Paint starts
			' loading data.
			VB6Methods.DoEvents6()
			
			Exit Sub
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
			Exit Sub
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub
	
	Public Sub Form_Paint()
		'------------------------------------------------------------------------------------
		' Evento Paint do formulário
		'------------------------------------------------------------------------------------
		Try
			' Loading is deferred to the first Paint rather than Load, and the flag keeps later
			' repaints from reloading and discarding edits.
			If locPrimeiraVez = True Then
				locPrimeiraVez = False
				
				supLimpaForm(MyBase.Form)
				
				Call LeituraRaisFuncionario()
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Grows the array by one empty entry and makes the grid row count match the new upper bound.
	''' </summary>
	Private Sub IncluiNovaLinha()
		'------------------------------------------------------------------------------------
		'Inclui nova linha no grid e atualiza o mesmo
		'------------------------------------------------------------------------------------
		ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
		
		tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
		
		tgrnrCampo.Refresh(0)
	End Sub
	
	''' <summary>
	''' Rebuilds locTabelaCampo and the grid from every row flagged InAlvara = "S", sorted by
	''' registration and contract, and ends with one blank row for new input.
	''' </summary>
	Private Sub LeituraRaisFuncionario()
		'------------------------------------------------------------------------------------
		' Leitura da tabela RaisFuncionario
		'------------------------------------------------------------------------------------
		Const NomeDaRotina As String = "LeituraRaisFuncionario"
		
		Try
			' ------------------------------------------------------------------------------------
			' limpa o grid e as matrizes principais
			' ------------------------------------------------------------------------------------
			ReDim locTabelaCampo(0)
			tgrnrCampo.Rows = 0
			
			' ------------------------------------------------------------------------------------
			' Monta a Consulta SQL ao Banco de Dados
			' ------------------------------------------------------------------------------------
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' The flag value goes through supDuplicaAspas and is wrapped in double quotes, the
			' same way Grava writes it. A failed query leaves the grid empty with no blank row.
			If Not supCreateRecordset("SELECT * FROM RaisFuncionario" & " WHERE InAlvara = " & Chr(34) & supDuplicaAspas("S") & Chr(34) & " ORDER BY cdMatricula, SqContrato ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_DYNASET, glbPlataforma, snpRaisFuncionario) Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If snpRaisFuncionario.EOF = False Then
				Do Until snpRaisFuncionario.EOF
					' One entry is appended per record, so the last index is always the row just
					' read.
					ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
					
					locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo1 = CStr(snpRaisFuncionario("cdMatricula").Value)
					locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo2 = CStr(snpRaisFuncionario("sqContrato").Value)
					
					' The name column is filled by a separate ProcuraPessoa lookup for each
					' record, using the stored registration number.
					locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo3 = ProcuraPessoa(CStr(snpRaisFuncionario("cdMatricula").Value))
					
					tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
					' Rows and RowIndex follow the array as each record is read, so the grid ends
					' positioned on the last loaded row.
					tgrnrCampo.RowIndex = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
					
					snpRaisFuncionario.MoveNext()
				Loop 
				
				tgrnrCampo.Refresh(0)
				' Adds the trailing blank row after the loaded data; an empty result gets the same
				' single blank row.
				Call IncluiNovaLinha()
			Else
				Call IncluiNovaLinha()
			End If
			
			supVoltaCampo(tgrnrCampo)
			
			Exit Sub
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
			Exit Sub
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			' Runs on every exit path, including the early return when the query fails.
			snpRaisFuncionario.Close()
		End Try
	End Sub
	
    Public Sub tgrnrCampo_Click()
		'------------------------------------------------------------------------------------
		'EVENTO CLIC NO GRID
		'------------------------------------------------------------------------------------
        Try
            ' Column 3 shows the name from the lookup and is not edited, so clicks there are moved
            ' to the registration column.
            If tgrnrCampo.ColumnIndex = 3 Then
                tgrnrCampo.ColumnIndex = 1
            End If

            ' The sequence column is accepted only once the row has a registration; otherwise
            ' focus goes back to column 1.
            If tgrnrCampo.ColumnIndex = 2 Then
                If locTabelaCampo(tgrnrCampo.RowIndex).campo1 = "" Then
                    tgrnrCampo.ColumnIndex = 1
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Public Sub tgrnrCampo_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The lookup dialogs return their choice through globals, so the name global is
            ' cleared before either dialog opens.
            glbnmFuncionario = ""

            Select Case tgrnrCampo.ColumnIndex
                Case 1
                    ' Opens the registration lookup; the chosen number comes back in
                    ' glbCdMatricula.
                    Objeto_cmdBotaoConsultaMatricula(MyBase.Form, 0, "Grid")
                    glbItemSelect = glbCdMatricula
                Case 2
                    ' Falls back to this row's registration when no global one is set, so the
                    ' contract list opens for the right employee.
                    If glbCdMatricula = "" Then glbCdMatricula = locTabelaCampo(tgrnrCampo.RowIndex).campo1
                    Objeto_Relacionar_Contratos_Da_Matrícula(MyBase.Form)
                    glbItemSelect = glbSqContrato
            End Select

            If glbItemSelect <> "" Then
                tgrnrCampo.Text = glbItemSelect
                ' The chosen value is put in the cell and TAB moves on, which makes the grid run
                ' CellValidate on it as if it had been typed.
                SendKeys("{TAB}", False)
                ' Reset so a stale selection is not written into the next cell that opens a
                ' lookup.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
	End Sub
	
    ''' <summary>
    ''' Called by the grid for each visible cell; Row indexes locTabelaCampo directly, so the row
    ''' count must never exceed the array bound.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
		'------------------------------------------------------------------------------------
		' Rotina para preencher o Grid do Form
		'------------------------------------------------------------------------------------
        Try
            Select Case col
                Case 1
                    If InStr(locTabelaCampo(Row).campo1, "-") Then
                        ' Any dashed value left in the array is normalised in place to digits
                        ' only, so later comparisons see the same form Grava writes.
                        locTabelaCampo(Row).campo1 = Mid(locTabelaCampo(Row).campo1, 1, VB6Methods.Len6(locTabelaCampo(Row).campo1) - 2) & Mid(locTabelaCampo(Row).campo1, VB6Methods.Len6(locTabelaCampo(Row).campo1), 1)
                    End If
                    ' Shows the stored digits with the check digit split off: "123456" is
                    ' displayed as "12345-6".
                    Value = VB6Methods.Format6(locTabelaCampo(Row).campo1, "######-#", 0, 0)
                Case 2
                    Value = locTabelaCampo(Row).campo2
                Case 3
                    Value = locTabelaCampo(Row).campo3

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Public Sub tgrnrCampo_Enter()
		'------------------------------------------------------------------------------------
		' Evento Enter do grid
		'------------------------------------------------------------------------------------
        Try
            sbbButtonBar.Buttons("Grava").Enabled = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)
		'------------------------------------------------------------------------------------
		'Inclusão de nova Linha
		'------------------------------------------------------------------------------------
        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)
        '------------------------------------------------------------------------------------
        'EXCLUSÃO DE LINHA SELECIONADA
        '------------------------------------------------------------------------------------
        Try
            If sbbButtonBar.Buttons("Exclui").Enabled = False Then Exit Sub

            excluilinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short)
        'Somente números
        Try
            ' Backspace (8) is let through so the user can still delete characters.
            If KeyAscii = 8 Then Exit Sub
            ' Anything outside the ASCII digit range 48 to 57 is cancelled by setting the key to
            ' 0, so the dash in a registration is never typed; it comes only from Fetch's display
            ' format.
            If KeyAscii < 48 Or KeyAscii > 57 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_Leave()
        Try
            supValidaCampo(tgrnrCampo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks an edited cell before the grid accepts it; Cancel = True keeps the user in the cell.
    ''' Column 1 resolves the registration and its contract, and column 2 checks the sequence
    ''' against the registration saved by column 1.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        '------------------------------------------------------------------------------------
        'VALIDAÇÃO DO CAMPO DO GRID
        '------------------------------------------------------------------------------------
        Const NomeDaRotina As String = "tgrnrCampo_CellValidate"

        Dim prCdMatricula As String = ""

        Try
            Select Case col
                Case 1

                    If Value <> "" Then
                        If InStr(Value, "-") Then
                            ' Removes the dash the same way as in Grava: "12345-6" becomes
                            ' "123456".
                            locCdMatricula = Mid(Value, 1, VB6Methods.Len6(Value) - 2) & Mid(Value, VB6Methods.Len6(Value), 1)
                        Else
                            ' Val drops leading zeros and non-numeric trailing text, so "00123" is
                            ' stored as "123".
                            locCdMatricula = Val(Value)
                        End If

                        ' The name is looked up first; an empty result means the registration is
                        ' rejected as invalid.
                        locTabelaCampo(Row).campo3 = ProcuraPessoa(locCdMatricula)

                        If locTabelaCampo(Row).campo3 <> "" Then
                            locsqContrato = ProcuraNumeroSequencia(locCdMatricula)

                            ' ProcuraNumeroSequencia returns "F", "S" or a sequence number; "F"
                            ' rejects the cell.
                            If locsqContrato = "F" Then
                                supSMsgBox("Funcionário não Encontrado!", vbExclamation)
                                Cancel = True
                            Else

                                ' For "S", the typed value is stored as it was, with no sequence,
                                ' and F2 is sent to the grid; the sequence is left for the user to
                                ' fill in column 2.
                                If locsqContrato = "S" Then
                                    locTabelaCampo(Row).campo1 = Value
                                    SendKeys("{F2}", False)
                                Else
                                    ' The duplicate check on registration plus sequence across
                                    ' other rows is skipped when focus has moved to the button
                                    ' bar; the cell text is cleared instead.
                                    If MyBase.Form.ActiveControl6.Name <> "sbbButtonBar" Then
                                        For locContador = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                                            If locTabelaCampo(locContador).campo1 = locCdMatricula And locTabelaCampo(locContador).campo2 = locsqContrato And locContador <> Row Then
                                                supSMsgBox("Matrícula já informada!", vbExclamation)
                                                Cancel = True
                                                Exit Sub
                                            End If
                                        Next
                                    Else
                                        tgrnrCampo.Text = ""
                                    End If

                                    ' The registration and the sequence found are saved together,
                                    ' and glbCdMatricula is set so the contract lookup button in
                                    ' column 2 uses this employee.
                                    locTabelaCampo(Row).campo1 = locCdMatricula
                                    locTabelaCampo(Row).campo2 = locsqContrato
                                    glbCdMatricula = locCdMatricula

                                    tgrnrCampo.Refresh(tgrnrCampo.RowIndex)
                                End If
                            End If
                        Else
                            supSMsgBox("Matrícula Inválida!", vbExclamation)
                            Cancel = True
                        End If
                    End If
                Case 2
                    If Value <> "" Then
                        ' CShort raises an error for text that is not a number in the Short range,
                        ' which ends in supTrataErro instead of a message. The employee check uses
                        ' locCdMatricula left by the last column 1 validation.
                        If ProcuraFuncionario(locCdMatricula, CStr(CShort(Value))) <> "" Then

                            For locContador = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                                prCdMatricula = locTabelaCampo(locContador).campo1

                                If InStr(prCdMatricula, "-") Then
                                    prCdMatricula = Mid(prCdMatricula, 1, VB6Methods.Len6(prCdMatricula) - 2) & Mid(prCdMatricula, VB6Methods.Len6(prCdMatricula), 1)
                                End If

                                ' Str6 puts a leading space before positive numbers, so Trim is
                                ' needed: "02" becomes " 2" and then "2" before comparing with
                                ' each other row's sequence.
                                If prCdMatricula = locTabelaCampo(Row).campo1 And locTabelaCampo(locContador).campo2 = Trim(VB6Methods.Str6(CShort(Value))) And locContador <> Row Then
                                    supSMsgBox("Matrícula já informada!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next
                        Else
                            supSMsgBox("Seqüência Inválida!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' The sequence is stored as typed, without the CShort normalisation used
                        ' in the duplicate check.
                        locsqContrato = Value
                        locTabelaCampo(Row).campo2 = Value
                        tgrnrCampo.Refresh(tgrnrCampo.RowIndex)
                        tgrnrCampo.Refresh(0)
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form is passed to the base controller, and the shared registration and contract strings
    ''' start empty rather than Nothing so the string comparisons in CellValidate work on first use.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
        locCdMatricula = ""
        LocSqMatricula = ""
        locsqContrato = ""
    End Sub

End Class
