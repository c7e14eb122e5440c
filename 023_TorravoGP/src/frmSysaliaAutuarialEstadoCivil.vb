' Lets the user pair each marital status in EstadoCivil with one of five SYSALIA actuarial codes,
' and stores the pairs in SysaliaEstadoCivilAtuarial. Leitura loads each status and its saved code
' into the 1-based locEstadoCivil array, and the grid reads that array through its Fetch event.
' Column 3 edits are written back into the array in CellValidate. Grava replaces the whole link
' table with the array contents in one transaction, Exclui empties the table, and both then
' reload. locControleAbandona marks unsaved edits so that Limpa can ask before it discards them.
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSUSQL

''' <summary>
''' Screen that pairs each row of EstadoCivil with one of the five SYSALIA actuarial codes, kept in
''' SysaliaEstadoCivilAtuarial.
''' </summary>
Friend Class frmSysaliaAutuarialEstadoCivil
	Inherits frmBase
	
	Dim locCdMatricula As String
	Dim locLen As Short
	''' <summary>
	''' Grid backing store, indexed from 1 to match grid rows, with index 0 left empty: campo1 is
	''' cdEstadoCivil, campo2 is the description, and campo3 is the displayed code text such as "2 -
	''' Casado", or an empty string when there is no link.
	''' </summary>
	Dim locEstadoCivil() As typQualquer
	
	Dim snpEstadoCivil As VBLibrary.DAORecordset
	
	''' <summary>
	''' Pending-edit flag: 0 when clean, and set to True (stored as -1 in a Short) by CellValidate,
	''' which is the value Limpa tests for.
	''' </summary>
	Dim locControleAbandona As Short
	Dim locVolta As Short
	
	Dim locOnPoint As Boolean
	''' <summary>
	''' Set by CellValidate when column 3 receives a value that differs from the stored one.
	''' </summary>
	Dim locConteudoAlterado As Boolean
	
	''' <summary>
	''' When no edit is pending, Grava is disabled while the form closes.
	''' </summary>
	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

		On Error GoTo Trata_Erro

		If locControleAbandona = 0 Then
			sbbButtonBar.ButtonEnabled("Grava") = False
		End If

        Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

		On Error GoTo Trata_Erro

        'Código de Exclusão 

        If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' The pointer is reset on this early exit because the shared reset at the end of the
            ' method is skipped.
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The DELETE below has no WHERE clause, so every saved link is removed and not only
            ' the link for the current row.
            supBeginTrans()

            'cdEstadoCivil é chave primária na tabela EstadoCivil, mas é que faz o 
            'vínculo com a tabela Pessoal, E EstCivSysalia com cdEstadoCivil
            glbSQL = "DELETE from SysaliaEstadoCivilAtuarial"

            ' A failed DELETE is rolled back, but the grid is still reloaded so that it shows what
            ' the table actually holds.
            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If

            Leitura()
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' supVerificaErro chooses the recovery: 1 retries the failing statement through Resume, and 2
' clears the form.
Trata_Erro: Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
	End Sub
	
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

		Dim i As Short

		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		On Error GoTo Trata_Erro

		' Saving is refused if any status lacks a code, so after the save every status in the
		' array has exactly one link row.
		For i = 1 To UBound6(locEstadoCivil, 1)
			If Trim(locEstadoCivil(i).campo3) = "" Then
				supSMsgBox("Existe estado civil sem associação!", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)

				VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
		Next 

		If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		supBeginTrans()

       'cdEstadoCivil é chave primária na tabela EstadoCivil, mas é que faz o 
       'vínculo com a tabela Pessoal, E EstCivSysalia com cdEstadoCivil
        glbSQL = "DELETE from SysaliaEstadoCivilAtuarial"

        ' The table is emptied and then fully rewritten inside the same transaction, which keeps
        ' the earlier rows if a later step fails before commit.
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then
            GoTo Trata_Erro
        End If

		For i = 1 To UBound6(locEstadoCivil, 1)
			If Trim(locEstadoCivil(i).campo3) <> "" Then
				glbSQL = "INSERT into SysaliaEstadoCivilAtuarial (cdEstadoCivil,cdEstadoCivilSysaliaAtuarial) "
				' Only the first character of the display text is stored as the code, so for
				' campo1 = 3 and campo3 = "2 - Casado" the SQL ends with "Values (3,2)". Both
				' values are concatenated without quotes, so they must be numeric.
				glbSQL = glbSQL & "Values (" & locEstadoCivil(i).campo1 & "," & Mid(locEstadoCivil(i).campo3, 1, 1) & ")"

                If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then
                    GoTo Trata_Erro
                End If
			End If
		Next 

		' After commit, the grid is rebuilt from the database, so what the user sees is the stored
		' result and not the edited array.
		supCommitTrans()
		supSMsgBox("Gravação bem sucedida.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
		Leitura()
		sbbButtonBar.ButtonEnabled("Grava") = False

		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Trata_Erro: 
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

		On Error GoTo Trata_Erro

		DoEvents6()

		' Confirmation is asked only when Grava is enabled and CellValidate has flagged an edit;
		' otherwise the grid is reset without a prompt.
		If sbbButtonBar.ButtonEnabled("Grava") And locControleAbandona = -1 Then
			If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior?", vbQuestion + vbYesNo, 0) = vbYes Then
				Limpa_Form()
				Leitura()
			Else
				' Declining keeps the edits and puts focus back on the grid.
				supVoltaCampo(Me.trgEstadoCivil)
			End If
		Else
			' Clears and then reloads, and resets the buttons and the flag afterwards, because
			' Leitura can re-enable Exclui.
			Limpa_Form()
			Leitura()
			DoEvents6()
			sbbButtonBar.ButtonEnabled("Grava") = False
			sbbButtonBar.ButtonEnabled("Exclui") = False
			locControleAbandona = 0
			locVolta = 100
		End If

		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub Form_Load()

		On Error GoTo Trata_Erro

		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ajustaPropriedadesPadrao(Me)

        ' Column 3, the actuarial code, gets a cell button so the user can pick one of the codes.
        trgEstadoCivil.ColumnButton(3) = True

		Leitura()

		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short)
	End Sub
	
	''' <summary>
	''' Has no error handler of its own, so errors go to the handler of the calling event. Statuses
	''' come from glbDatabase, but links come from the company database.
	''' </summary>
	Private Sub Leitura()

		ReDim locEstadoCivil(0)
		trgEstadoCivil.Clear()
		trgEstadoCivil.Refresh(0)

        glbSQL = "Select * from EstadoCivil order by cdEstadoCivil"

        ' If the query fails, the method exits with an empty array and grid.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForward_Only, glbPlataforma, snpEstadoCivil) Then
            Exit Sub
        End If

        ReDim locEstadoCivil(0)

        If Not snpEstadoCivil.EOF Then
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False)

            While Not snpEstadoCivil.EOF
                ' Each record is appended at UBound + 1, so the first status lands at index 1,
                ' which is the row number the grid passes to Fetch.
                ReDim Preserve locEstadoCivil(UBound6(locEstadoCivil, 1) + 1)
                locEstadoCivil(UBound6(locEstadoCivil, 1)).campo1 = snpEstadoCivil("cdEstadoCivil").Value
                locEstadoCivil(UBound6(locEstadoCivil, 1)).campo2 = snpEstadoCivil("DSEstadoCivil").Value

                glbSQL = "Select * from SysaliaEstadoCivilAtuarial Where cdEstadoCivil = " & snpEstadoCivil("cdEstadoCivil").Value

                ' A failed query or a missing link row both give an empty campo3, which Grava
                ' later rejects.
                If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForward_Only, glbPlataforma) Then
                    locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = ""
                Else
                    If SULibrary.modSUSQL.glbSnapShot.EOF Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = ""
                    Else
                        ' Codes 1 to 5 become "n - label" text, whose first character Grava writes
                        ' back. Any other stored value leaves campo3 without a value from this
                        ' loop.
                        Select Case SULibrary.modSUSQL.glbSnapShot("cdEstadoCivilSysaliaAtuarial").Value
                            Case 1
                                locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "1 - Solteiro"
                            Case 2
                                locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "2 - Casado"
                            Case 3
                                locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "3 - Divorciado"
                            Case 4
                                locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "4 - Viúvo"
                            Case 5
                                locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "5 - Outros"
                        End Select
                    End If
                End If

                ' The per-status snapshot is closed before the next query reuses glbSnapShot.
                SULibrary.modSUSQL.glbSnapShot.Close()
                snpEstadoCivil.MoveNext()
            End While

            ' The row count equals the number of statuses loaded, because index 0 is not counted.
            trgEstadoCivil.Rows = UBound6(locEstadoCivil, 1)

            ' Keeps the previous row index as text in Tag before moving to row 1 and the first
            ' editable column.
            trgEstadoCivil.Tag = Trim(Str6(trgEstadoCivil.RowIndex))
            trgEstadoCivil.RowIndex = 1
            trgEstadoCivil.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgEstadoCivil)
            trgEstadoCivil.Refresh(0)
        End If
	End Sub
	
	''' <summary>
	''' Resets the state, the buttons and the grid without reloading; callers run Leitura
	''' afterwards.
	''' </summary>
	Private Sub Limpa_Form()

		On Error GoTo Trata_Erro

		sbbButtonBar.ButtonEnabled("Grava") = False
		sbbButtonBar.ButtonEnabled("Exclui") = False
		locControleAbandona = 0
		ReDim locEstadoCivil(0)

		trgEstadoCivil.Clear()
        trgEstadoCivil.Refresh(0)


        Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Works like Limpa_Form but also reloads only the statuses, from the company database and
	''' without ORDER BY, so every campo3 is left empty and the grid starts at row 0.
	''' </summary>
	Private Sub Limpa_form2()

		On Error GoTo Trata_Erro

		sbbButtonBar.ButtonEnabled("Grava") = False
		sbbButtonBar.ButtonEnabled("Exclui") = False
		locControleAbandona = 0
		ReDim locEstadoCivil(0)

		trgEstadoCivil.Clear()

		glbSQL = "Select cdEstadoCivil, dsEstadoCivil from EstadoCivil"

        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForward_Only, glbPlataforma, snpEstadoCivil) Then
            Exit Sub
        End If

		Do While Not snpEstadoCivil.EOF
			
			ReDim Preserve locEstadoCivil(UBound6(locEstadoCivil, 1) + 1)
			locEstadoCivil(UBound6(locEstadoCivil, 1)).campo1 = snpEstadoCivil("cdEstadoCivil").Value
			locEstadoCivil(UBound6(locEstadoCivil, 1)).campo2 = snpEstadoCivil("DSEstadoCivil").Value
			snpEstadoCivil.MoveNext()
		Loop 

		snpEstadoCivil.Close()

		trgEstadoCivil.Rows = UBound6(locEstadoCivil, 1)

		trgEstadoCivil.Tag = Trim(Str6(trgEstadoCivil.RowIndex))
		trgEstadoCivil.RowIndex = 0
		trgEstadoCivil.Refresh(0)

		locVolta = 100

		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub trgEstadoCivil_CellChange() Handles trgEstadoCivil.CellChange

		On Error GoTo Trata_Erro

        supTGCellChange(trgEstadoCivil)

		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click

		On Error GoTo Trata_Erro

		' Any click moves the cursor to column 3, the only column whose value this form stores.
		trgEstadoCivil.ColumnIndex = 3

		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub trgEstadoCivil_ColumnChange() Handles trgEstadoCivil.ColumnChange

		On Error GoTo Trata_Erro

		' Only the code column gets a help topic; the other columns clear it.
		Select Case trgEstadoCivil.ColumnIndex
			Case 1
				trgEstadoCivil.HelpContextID = 0
			Case 2
				trgEstadoCivil.HelpContextID = 0
            Case 3
                trgEstadoCivil.HelpContextID = 541003
        End Select

        Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' The grid asks for each cell on demand; column numbers 1 to 3 map directly to campo1 to
	''' campo3 of the array element at Row.
	''' </summary>
	Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch

		On Error GoTo Trata_Erro

		Select Case col
			Case 1
				Value = locEstadoCivil(Row).campo1
			Case 2
				Value = locEstadoCivil(Row).campo2
			Case 3
				Value = locEstadoCivil(Row).campo3
		End Select

		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub trgEstadoCivil_Enter() Handles trgEstadoCivil.Enter

		On Error GoTo Trata_Erro

        supTGGotFocus(trgEstadoCivil)

		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub trgEstadoCivil_RowInsert(ByVal Row As Integer) Handles trgEstadoCivil.RowInsert
	End Sub
	
	''' <summary>
	''' Deleting a row keeps the status and only clears its link, so Grava refuses to save until a
	''' code is picked again.
	''' </summary>
	Private Sub trgEstadoCivil_RowDelete(ByVal Row As Integer) Handles trgEstadoCivil.RowDelete

		On Error GoTo Trata_Erro

        locEstadoCivil(Row).campo3 = ""
        trgEstadoCivil.Refresh(0)
		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
	
	Private Sub trgEstadoCivil_RowChange() Handles trgEstadoCivil.RowChange

		On Error GoTo Trata_Erro

        supTGRowChange(trgEstadoCivil)

		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub

	Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate

		On Error GoTo Trata_Erro

		' If the library validation fails, the array keeps its old value.
		If Not supValidaCampo(trgEstadoCivil) Then
			Exit Sub
		End If

		Select Case col
			Case 3
				sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)


                ' Checks whether any link row is already saved; Exclui is enabled only then, since
                ' it deletes saved rows.
                glbSQL = "Select top 1 * from SysaliaEstadoCivilAtuarial "
                If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpForward_Only, glbPlataforma) Then
                End If

				If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
					sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False)
				End If
				
				' The change flag is compared before the assignment below, which would otherwise
				' make the old and new values equal.
				If locEstadoCivil(Row).campo3 <> Value Then
					locConteudoAlterado = True
				End If
				
				locEstadoCivil(Row).campo3 = Value
				
				' True becomes -1 in this Short field, which is the value Limpa uses to detect
				' pending edits.
				locControleAbandona = True
		End Select

		trgEstadoCivil.Refresh(0)

		Exit Sub

Trata_Erro: supTrataErro(Err, Nothing)
	End Sub
End Class
