' Maintains a table that maps each marital-status code in EstadoCivil to one target code from a
' fixed list, shown in a three-column grid. Leitura loads every EstadoCivil row into
' locEstadoCivil, looks up its current target in AtSaseEstadoCivil, and the grid's Fetch event
' reads cells straight from that array. Cell edits and row deletes change only the array and set
' locControleAbandona as an unsaved-changes flag. Grava replaces the whole AtSaseEstadoCivil table
' from the array inside one transaction, and Exclui empties it. Both then reset the buttons, and
' Exclui also reloads the grid.
Option Explicit On
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Friend Class frmAtSaEstadoCivil
    Inherits frmBase

    Dim LoccdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' Slot 0 is left empty and grid row N reads slot N. campo1 holds the code, campo2 the
    ''' description, and campo3 the chosen target as "code - label" text, or "" when there is none.
    ''' </summary>
    Dim locEstadoCivil() As typQualquer
    Dim locChama As String
    ''' <summary>
    ''' Unsaved-changes flag. Edits store True, which is -1 in a Short, so tests must compare with
    ''' True or 0 rather than 1.
    ''' </summary>
    Dim locControleAbandona As Short
    ''' <summary>
    ''' Row index where the grid was last left. Leitura sets it to 100 so the next Enter does not
    ''' move the cursor.
    ''' </summary>
    Dim locVolta As Short

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            ' With no pending changes, Grava is disabled before the form closes.
            If locControleAbandona = 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo sbbButtonBar_Exclui_Error

        Dim locRet As Integer

        locRet = supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0)

        If locRet = vbYes Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Permission is checked before the transaction opens, so a refusal leaves nothing to
            ' roll back.
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' Removes every mapping, not only the selected row.
            glbSQL = "DELETE from AtSaseEstadoCivil"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoForwardOnly, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If

            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False

            ' After the reload every row's campo3 is blank, because the table is now empty.
            Limpa_form()
            Leitura()

            locControleAbandona = 0

        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

sbbButtonBar_Exclui_Error:

        Select Case supVerificaErro(Err)
            Case 1 'Transação abortada por um deadlock para resolve-lo
                ' Resume runs the statement that raised the error again, for example the DELETE.
                Resume

            Case 2 'Transação abortada por um deadlock não resolvido
                supLimpaForm(Me)
        End Select

        Exit Sub

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim locI As Short

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo SBBVB_GRAVA_Error

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        supBeginTrans()

        ' The table is wiped and rebuilt in one transaction, so after a commit it holds exactly
        ' the non-blank rows of the array. Any failed statement jumps to the handler.
        glbSQL = "DELETE from AtSaseEstadoCivil"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoForwardOnly, glbPlataforma) Then GoTo SBBVB_GRAVA_Error

        For locI = 0 To UBound6(locEstadoCivil, 1)
            ' Rows whose target was cleared through RowDelete or never chosen are skipped, so they
            ' simply end up unmapped.
            If Trim(locEstadoCivil(locI).campo3) <> "" Then
                glbSQL = "INSERT into AtSaseEstadoCivil (CdEstadoCivil, CdEstadoCivilPara) "
                glbSQL = glbSQL & " Values ( "
                glbSQL = glbSQL & locEstadoCivil(locI).campo1 & ","
                ' Takes the leading digits of the label. For example, "4 - Separado (a)
                ' Judicialmente" gives Mid$ = "4 ", and Val gives 4.
                glbSQL = glbSQL & Val(Mid$(locEstadoCivil(locI).campo3, 1, 2))
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoForwardOnly, glbPlataforma) Then GoTo SBBVB_GRAVA_Error
            End If
        Next

        supCommitTrans()

        sbbButtonBar.ButtonEnabled("Grava") = False
        ' Exclui is offered again because the table now holds the saved rows, subject to the
        ' delete permission.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        DoEvents6()

        locControleAbandona = 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

SBBVB_GRAVA_Error:

        Select Case supVerificaErro(Err)
            Case 1 'Transação abortada por um deadlock para resolve-lo
                Resume

            Case 2 'Transação abortada por um deadlock não resolvido
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Select

        Exit Sub

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ' Confirmation is asked only when there are edits (flag True) that could still be
            ' saved. Otherwise the grid is simply reloaded.
            If sbbButtonBar.ButtonEnabled("Grava") = True And locControleAbandona = True Then
                If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior?", vbYesNo + vbQuestion, 0) = vbYes Then
                    Limpa_form()
                    Leitura()
                Else
                    ' Keeping the edits returns focus to the grid.
                    supVoltaCampo(trgEstadoCivil)
                End If
            Else
                Limpa_form()
                Leitura()
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    Private Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            ' The grid is cleared before Leitura sets its row count.
            trgEstadoCivil.Clear()

            Leitura()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub Leitura()
        Dim Rst As VBLibrary.DAORecordset
        Dim locI As Object

        glbSQL = "Select * from EstadoCivil order by CdEstadoCivil"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoDynaset, glbPlataforma, Rst) Then Exit Sub

        ' Resets the array to the single unused slot 0, so the first record lands in slot 1.
        ReDim locEstadoCivil(0)

        While Not Rst.EOF

            ReDim Preserve locEstadoCivil(UBound6(locEstadoCivil, 1) + 1)

            locEstadoCivil(UBound6(locEstadoCivil, 1)).campo1 = Rst("CdEstadoCivil").Value
            locEstadoCivil(UBound6(locEstadoCivil, 1)).campo2 = Rst("DsEstadoCivil").Value


            ' The lookup result is read from glbSnapShot below, since no recordset variable is
            ' passed here.
            glbSQL = "Select * from AtSaseEstadoCivil Where CdEstadoCivil = " & Rst("CdEstadoCivil").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoDynaset, glbPlataforma) Then
                locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = ""
            Else

                If glbSnapShot.EOF Then
                    locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = ""
                    locEstadoCivil(UBound6(locEstadoCivil, 1)).campo4 = ""
                Else
                    ' Codes 1 to 6 and 9 get labels. Any other stored value leaves campo3 as it
                    ' was after the ReDim Preserve.
                    locI = glbSnapShot("CdEstadoCivilPara").Value
                    If locI = 1 Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "1 - Solteiro (a)"
                    ElseIf locI = 2 Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "2 - Casado (a)"
                    ElseIf locI = 3 Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "3 - Viúvo(a)"
                    ElseIf locI = 4 Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "4 - Separado (a) Judicialmente"
                    ElseIf locI = 5 Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "5 - Divorciado (a)"
                    ElseIf locI = 6 Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "6 - União Estável"
                    ElseIf locI = 9 Then
                        locEstadoCivil(UBound6(locEstadoCivil, 1)).campo3 = "9 - Outros"
                    End If
                    ' Exclui becomes available once at least one stored mapping is found, subject
                    ' to permission.
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                End If
            End If

            glbSnapShot.Close()

            Rst.MoveNext()

        End While

        locVolta = 100
        ' The row count equals the top index. With 3 records the array spans 0..3 and the grid
        ' shows rows 1..3.
        trgEstadoCivil.Rows = UBound6(locEstadoCivil, 1)
        trgEstadoCivil.Tag = Trim(Str6(trgEstadoCivil.RowIndex))
        trgEstadoCivil.Refresh(0)
        supTGPosicionaUltimaLinha(trgEstadoCivil)

        ' Sends a TAB keystroke after loading, so focus moves on from the current control.
        SendKeys("{TAB}", False)

    End Sub

    Private Sub Limpa_form()

        Try

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            locControleAbandona = 0
            ' Empties the array down to slot 0, which matches the cleared grid.
            ReDim locEstadoCivil(0)
            trgEstadoCivil.Clear()
            trgEstadoCivil.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub


    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click

        Try

            ' Any click moves the cursor to column 3, the target column.
            trgEstadoCivil.ColumnIndex = 3
        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Private Sub trgEstadoCivil_ButtonClick() Handles trgEstadoCivil.ButtonClick

        Try

            Select Case trgEstadoCivil.ColumnIndex
                Case 3

                End Select
        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Private Sub trgEstadoCivil_ColumnChange() Handles trgEstadoCivil.ColumnChange

        Try

            Select Case trgEstadoCivil.ColumnIndex
                Case 1
                    ' Column 1 and column 2 each set their own help context. Column 3 keeps
                    ' whichever context was set last.
                    trgEstadoCivil.HelpContextID = 270010
                Case 2
                    trgEstadoCivil.HelpContextID = 270020
            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch

        Try

            Select Case Col
                Case 1
                    ' Row is used directly as the array index, which relies on slot N matching
                    ' grid row N as Leitura sets it up.
                    Value = Trim(locEstadoCivil(Row).campo1)
                Case 2
                    Value = locEstadoCivil(Row).campo2
                Case 3
                    Value = locEstadoCivil(Row).campo3
            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    Private Sub trgEstadoCivil_Enter() Handles trgEstadoCivil.Enter

        Try
            ' The value 100 means the grid was just loaded, so the cursor stays where Leitura
            ' placed it.
            If locVolta = 100 Then
            ElseIf locVolta = UBound6(locEstadoCivil, 1) Then
                ' Leaving from the last row and coming back wraps to row 1. For example, with 7
                ' rows, leaving at row 7 resumes at row 1, first editable column.
                trgEstadoCivil.RowIndex = 1
                locVolta = 1
                trgEstadoCivil.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgEstadoCivil)
            ElseIf Val(locVolta) = 0 Then
                ' A stored row of 0 wraps to the last row and its last editable column.
                trgEstadoCivil.RowIndex = UBound6(locEstadoCivil, 1)
                locVolta = UBound6(locEstadoCivil, 1)
                trgEstadoCivil.ColumnIndex = supTGRetornaUltimaColunaEditavel(trgEstadoCivil)
            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub trgEstadoCivil_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEstadoCivil.KeyDown

        Try

            ' supTGKeyDown turns the key into an action code. Code 1200 runs the same handler as
            ' the cell button.
            Select Case supTGKeyDown(trgEstadoCivil, KeyCode, Shift)
                Case 1200
                    trgEstadoCivil_ButtonClick()

                Case 800

                Case 900

                Case 1000

                Case 1100

            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub


    Private Sub trgEstadoCivil_RowInsert(ByVal Row As Integer) Handles trgEstadoCivil.RowInsert

    End Sub


    Private Sub trgEstadoCivil_RowDelete(ByVal Row As Integer) Handles trgEstadoCivil.RowDelete

        Try

            ' The row is not removed; only its target is cleared. The code stays listed and Grava
            ' then skips it.
            locEstadoCivil(Row).campo3 = ""
            trgEstadoCivil.Refresh(0)
            locControleAbandona = True

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave

        Try
            If Not (supValidaCampo(trgEstadoCivil)) Then Exit Sub
            ' Stored for trgEstadoCivil_Enter, which uses it to decide whether to wrap around.
            locVolta = trgEstadoCivil.RowIndex
        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate

        Try
            If Not (supValidaCampo(trgEstadoCivil)) Then Exit Sub

            Select Case Col
                Case 3
                    ' Any validated edit in column 3 makes Grava available, subject to permission.
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                    ' Checks whether the table holds any mapping, so Exclui is offered only when
                    ' there is something to delete.
                    glbSQL = "Select top 1 * from AtSaseEstadoCivil"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoDynaset, glbPlataforma) Then
                    End If

                    If Not glbSnapShot.EOF Then
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If

                    ' An unchanged value returns early. The row is not marked dirty, and the
                    ' RefreshRow reset below is skipped.
                    If locEstadoCivil(Row).campo3 = Value Then Exit Sub
                    locEstadoCivil(Row).campo3 = Value
                    ' Marks unsaved changes, so that Limpa asks for confirmation before discarding
                    ' them.
                    locControleAbandona = True

            End Select
            trgEstadoCivil.RefreshRow = 0

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
