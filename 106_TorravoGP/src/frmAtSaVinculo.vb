' Keeps a table that gives each employment-link code from VinculoEmpregaticio one of four
' categories, stored as code pairs in AtSaseVinculoEmpregaticio. Leitura loads every link code and
' its current category text into locArray. The grid draws its rows from that array through the
' Fetch event, so edits change only the array until saving. Grava rebuilds the whole mapping table
' from the array, and Exclui empties it. Both, like Limpa, use locControleAbandona to know whether
' unsaved edits exist, while locVolta steers where focus lands when the grid is entered again.
Option Strict Off
Option Explicit On

Imports SUControls
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary.modSUFILE
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GP.modGPLIB
Imports GP.modComum
Imports SULibrary
Friend Class frmAtSaVinculo
	Inherits frmBase
	
	Dim LoccdMatricula As String 'local copy
	Dim locLen As Short
	''' <summary>
	''' Entry 0 is left blank. Rows 1..n hold campo1 = link code, campo2 = description and campo3 =
	''' category text such as "3 - Estável", or an empty string when no category is assigned.
	''' </summary>
	Dim locArray() As typQualquer
    Dim locChama As String
   	''' <summary>
   	''' Nonzero means the grid has unsaved edits. It is set to True, which this Short holds as -1,
   	''' and is reset to 0 after loading, saving or clearing.
   	''' </summary>
   	Dim locControleAbandona As Short 'local copy
	''' <summary>
	''' Holds 100 right after a load so the Enter handler does nothing. After the user leaves the
	''' grid, it holds the row index they left on.
	''' </summary>
	Dim locVolta As Short 'local copy
	''' <summary>
	''' With no pending edits, the Save button is turned off as the form closes.
	''' </summary>
	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If locControleAbandona = 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	''' <summary>
	''' Asks for confirmation and permission, then deletes every row of the mapping table, not just
	''' the current one. It commits on success and rolls back if the statement fails, then clears
	''' and reloads the form so all categories show empty.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		
		On Error GoTo TrataErro
        If supFMsgBox("Confirma a exclusão ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Call supBeginTrans()
            glbSQL = "DELETE from AtSaseVinculoEmpregaticio"
            If Not supCreateRecordset(glbSQL, enumSUSQLPrepareStmt.sqlNoPrepareStmt, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSet, glbPlataforma) Then
                Call supRollback()
            Else
                Call supCommitTrans()
            End If
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False
            Call Limpa_form()
            Call Leitura()
            locControleAbandona = 0
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' On error, ResumeOk retries the failing statement and Cancelado clears the form.
TrataErro: 
        Select Case supVerificaErro(Err)
            Case enumSUErros.ResumeOk
                Resume
            Case enumSUErros.Cancelado
                Call supLimpaForm(Me)
        End Select
	End Sub
	
	''' <summary>
	''' Saving replaces the whole mapping. All existing rows are deleted, then one row is inserted
	''' for each link that has a category, all between supBeginTrans and supCommitTrans.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		'--------- checa autorizacao do usuario na ocorrencia ------------
		On Error GoTo TrataErro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
		
        Call supBeginTrans()
        glbSQL = "DELETE from AtSaseVinculoEmpregaticio"
        ' If the initial delete fails, control goes straight to the error handler and no inserts
        ' run.
        If Not supCreateRecordset(glbSQL, enumSUSQLPrepareStmt.sqlNoPrepareStmt, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSet, glbPlataforma) Then GoTo TrataErro


        ' Starts at index 0, whose campo3 is never filled, so the blank test skips that entry.
        For locIndice As Short = 0 To UBound6(locArray, 1)
            If Trim(locArray(locIndice).campo3) <> "" Then
                glbSQL = "INSERT into AtSaseVinculoEmpregaticio (cdVinculoEmpregaticio,cdVinculoEmpregaticioPara) "
                ' The category number is the first character of the display text, so "2 - Servidor
                ' Efetivo Ocupante de Cargo em Comissão" stores 2. Val keeps the link code numeric
                ' in the SQL.
                glbSQL = glbSQL & "Values (" & Val(locArray(locIndice).campo1) & "," & Val(Mid(locArray(locIndice).campo3, 1, 1)) & ")"
                If Not supCreateRecordset(glbSQL, enumSUSQLPrepareStmt.sqlNoPrepareStmt, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenDynaSet, glbPlataforma) Then GoTo TrataErro
            End If
        Next
			
		Call supCommitTrans()

        sbbButtonBar.ButtonEnabled("Grava") = False
        ' After saving, Delete is offered only as far as supPermiteExclusao allows.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		Call DoEvents6()
		locControleAbandona = 0
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
		Select Case supVerificaErro(Err)
			Case enumSUErros.ResumeOk
				Resume
			Case enumSUErros.Cancelado
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Select
	End Sub
	
	''' <summary>
	''' When Save is enabled and edits are pending, asks whether to discard them. Yes reloads from
	''' the database, and No returns focus to the grid with the edits kept. With nothing pending, it
	''' reloads straight away.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Dim Resposta As Short
		
        Try
            If sbbButtonBar.ButtonEnabled("Grava") And locControleAbandona = True Then
                Resposta = supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Nothing)
                If Resposta = MsgBoxResult.Yes Then
                    Call Limpa_form()
                    Call Leitura()
                Else
                    Call supVoltaCampo(trgEstadoCivil)
                End If
            Else
                Call Limpa_form()
                Call Leitura()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	'----------------------------------------------
	
	Private Sub Form_Load()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)
            ' Column 3, the category, gets a drop-down button. Columns 1 and 2 show the code and
            ' description from locArray.
            trgEstadoCivil.ColumnButton(3) = True
            trgEstadoCivil.Clear()
            Call Leitura()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short)
		
	End Sub
	
	''' <summary>
	''' Rebuilds locArray with one entry per link code, in code order. For each link it runs a
	''' second query on the mapping table and turns the stored number into the category text.
	''' Numbers outside 1 to 4, a missing row or a failed query all leave the text empty. This query
	''' passes no recordset to supCreateRecordset, and its result is read through glbSnapShot.
	''' </summary>
	Private Sub Leitura()
		
		Dim recVinculoEmpregaticio As DAORecordset
		glbSQL = "Select * from VinculoEmpregaticio order by cdvinculoEmpregaticio"
        If supCreateRecordset(glbSQL, enumSUSQLPrepareStmt.sqlNoPrepareStmt, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, recVinculoEmpregaticio) Then
            ReDim locArray(0)
			Do While Not recVinculoEmpregaticio.EOF
                ' Grows the array by one for each record, so the first link lands at index 1. For
                ' example, three links give UBound 3 and three grid rows.
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = recVinculoEmpregaticio("cdVinculoEmpregaticio").Value
                locArray(UBound6(locArray, 1)).campo2 = recVinculoEmpregaticio("DsVinculoEmpregaticio").Value
                ' Val makes sure the code goes into the WHERE clause as a number.
                glbSQL = "Select * from AtSaseVinculoEmpregaticio Where cdVinculoEmpregaticio = " & Val(recVinculoEmpregaticio("cdVinculoEmpregaticio").Value)
                If Not supCreateRecordset(glbSQL, enumSUSQLPrepareStmt.sqlNoPrepareStmt, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma) Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    If glbSnapShot.EOF Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        Select Case glbSnapShot("cdVinculoEmpregaticioPara").Value
                            Case 1
                                locArray(UBound6(locArray, 1)).campo3 = "1 - Servidor Efetivo"
                            Case 2
                                locArray(UBound6(locArray, 1)).campo3 = "2 - Servidor Efetivo Ocupante de Cargo em Comissão"
                            Case 3
                                locArray(UBound6(locArray, 1)).campo3 = "3 - Estável"
                            Case 4
                                locArray(UBound6(locArray, 1)).campo3 = "4 - Outros"
                            Case Else
                                locArray(UBound6(locArray, 1)).campo3 = ""
                        End Select
                        ' Delete is enabled as soon as any link already has a stored mapping.
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If
                End If
                glbSnapShot.Close()
                recVinculoEmpregaticio.MoveNext()
            Loop
            ' Marks the form as freshly loaded so the grid's Enter handler leaves the cursor where
            ' it is.
            locVolta = 100
            ' The row count equals UBound, so grid rows 1..n line up with array entries 1..n and
            ' entry 0 is never shown.
            trgEstadoCivil.Rows = UBound6(locArray, 1)
            trgEstadoCivil.Tag = Trim(Str6(trgEstadoCivil.RowIndex))
            trgEstadoCivil.Refresh(0)
			
            Call supTGPosicionaUltimaLinha(trgEstadoCivil)
            ' After positioning on the last row, sends a Tab keystroke.
            Call modRotinas.SendKeys("{TAB}", False)
		End If
	End Sub
	
	Private Sub Limpa_form()
		
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            locControleAbandona = 0
            ReDim locArray(0)
            trgEstadoCivil.Clear()
            trgEstadoCivil.Refresh(0)
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Private Sub trgEstadoCivil_CellChange() Handles trgEstadoCivil.CellChange
        Try
            Call supTGCellChange(trgEstadoCivil)
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub

    ''' <summary>
    ''' Any click moves the cursor to column 3, the one column the user edits.
    ''' </summary>
    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click
        Try
            trgEstadoCivil.ColumnIndex = 3
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Private Sub trgEstadoCivil_ButtonClick() Handles trgEstadoCivil.ButtonClick
		Dim ColumnIndex As Integer
		
        Try
            ColumnIndex = trgEstadoCivil.ColumnIndex
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	''' <summary>
	''' Sets help topic ids for columns 1 and 2 only. Moving to column 3 leaves the previous id in
	''' place.
	''' </summary>
	Private Sub trgEstadoCivil_ColumnChange() Handles trgEstadoCivil.ColumnChange
        Try
            Select Case trgEstadoCivil.ColumnIndex
                Case 1
                    trgEstadoCivil.HelpContextID = 210010
                Case 2
                    trgEstadoCivil.HelpContextID = 210020
            End Select
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	''' <summary>
	''' Virtual-grid callback. Row maps directly to the locArray index, and Col 1 to 3 map to campo1
	''' to campo3.
	''' </summary>
	Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch
		
        Try
            Select Case Col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	''' <summary>
	''' Wraps focus when the grid is entered again. Leaving from the last row restarts at row 1 on
	''' the first editable column, and a stored 0 jumps to the last row on the last editable column.
	''' Any other value, including the 100 set by Leitura, leaves the position unchanged.
	''' </summary>
	Private Sub trgEstadoCivil_Enter() Handles trgEstadoCivil.Enter
		
        Try
            If locVolta = 100 Then Exit Sub

            If locVolta = UBound6(locArray, 1) Then
                trgEstadoCivil.RowIndex = 1
                locVolta = 1
                trgEstadoCivil.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgEstadoCivil)
            ElseIf Val(locVolta) = 0 Then
                trgEstadoCivil.RowIndex = UBound6(locArray, 1)
                locVolta = UBound6(locArray, 1)
                trgEstadoCivil.ColumnIndex = supTGRetornaUltimaColunaEditavel(trgEstadoCivil)
            End If
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	''' <summary>
	''' supTGKeyDown returns an action code. Only 1200 is acted on, opening the column button as a
	''' click would, and the other codes are ignored.
	''' </summary>
	Private Sub trgEstadoCivil_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEstadoCivil.KeyDown
		
        Try
            Select Case supTGKeyDown(trgEstadoCivil, KeyCode, Shift)

                Case 1200
                    Call trgEstadoCivil_ButtonClick()

                Case 1100
                Case 800
                Case 900
                Case 1000

            End Select
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Private Sub trgEstadoCivil_RowInsert(ByVal Row As Integer) Handles trgEstadoCivil.RowInsert
		
	End Sub
	
	''' <summary>
	''' Deleting a row does not remove the link. It clears the link's category so the next save
	''' omits it, and marks the grid as changed.
	''' </summary>
	Private Sub trgEstadoCivil_RowDelete(ByVal Row As Integer) Handles trgEstadoCivil.RowDelete
		
        Try
            locArray(Row).campo3 = ""
            trgEstadoCivil.Refresh(0)
            locControleAbandona = True
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	''' <summary>
	''' Remembers the row being left, for use by the Enter handler. Nothing is stored when the field
	''' fails validation.
	''' </summary>
	Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave
		
        Try
            If Not supValidaCampo(trgEstadoCivil) Then Exit Sub
            locVolta = trgEstadoCivil.RowIndex
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	Private Sub trgEstadoCivil_RowChange() Handles trgEstadoCivil.RowChange
		
        Try
            Call supTGRowChange(trgEstadoCivil)
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
	End Sub
	
	''' <summary>
	''' For the category column, enables Save according to permission, and enables Delete when the
	''' mapping table already has any row. It copies the new text into locArray only when it
	''' differs, marking the form as changed. An unchanged value exits before the row refresh.
	''' </summary>
	Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate
        Try
            If Not supValidaCampo(trgEstadoCivil) Then Exit Sub
            Select Case Col
                Case 3
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    glbSQL = "Select top 1 * from AtSaseVinculoEmpregaticio"
                    If Not supCreateRecordset(glbSQL, enumSUSQLPrepareStmt.sqlNoPrepareStmt, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma) Then
                    End If
                    If Not glbSnapShot.EOF Then
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If
                    ' teste de alteração:
                    If locArray(Row).campo3 <> Value Then
                        locArray(Row).campo3 = Value
                        locControleAbandona = True
                    Else
                        Exit Sub
                    End If
            End Select
            trgEstadoCivil.RefreshRow = 0
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
