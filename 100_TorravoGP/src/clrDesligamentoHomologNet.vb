' Maintains a code-and-description table of dismissal reasons through an editable grid. Leitura
' loads the table into the 1-based array locArray, and Fetch serves grid cells from that array.
' CellValidate and KeyPress check each edit and write it back into the array. Code renames are
' queued in Localatera. sbbButtonBar_Grava then, in one transaction, replaces the whole table with
' the array contents and carries each queued rename into DeParaDesligamentoHomologanet. RowDelete
' refuses to drop a code that already has rows in that mapping table.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary
Public Class clrDesligamentoHomologNet
    Inherits SULibrary.SUControlador

    Dim LoccdMatricula As String = ""
    Dim locLen As Short
    ''' <summary>
    ''' Grid backing store, indexed from 1 to match grid rows; slot 0 is never shown. campo1 holds
    ''' the code and campo2 holds the description.
    ''' </summary>
    Dim locArray() As typQualquer
    ''' <summary>
    ''' Queue of code renames collected by CellValidate: campo1 is the old code and campo2 is the
    ''' new one. It is replayed in order when saving, and slot 0 is unused.
    ''' </summary>
    Dim Localatera() As typQualquer
    Dim locColunaFocu As Short
    Dim locColunaAnt As Short
    Dim locColuna As Short
    Dim locColunaF As Short
    Dim Coluna As Short
    Dim locControleAbandona As Short
    Dim glfVoltaCelulaSemPreencher
    ''' <summary>
    ''' True right after load or clear so that the first cell move is not blocked by CellWillChange.
    ''' A click or a validation message sets it back to False.
    ''' </summary>
    Dim locPrimeiraVez

    Public WithEvents GrdTipoDesligamento As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Before removing a row, looks for mapping rows that use its code and aborts if any exist.
    ''' Otherwise it shifts the later entries up one slot and shrinks the array. Example: with 3
    ''' rows and row 2 deleted, entry 3 is copied into slot 2 and the upper bound drops to 2.
    ''' </summary>
    Public Sub GrdTipoDesligamento_RowDelete(ByVal Row As Integer)
        Dim i As Short
        Dim rs As DAORecordset
        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            glbSQL = "SELECT * FROM DeParaDesligamentoHomologanet"
            glbSQL = glbSQL & " WHERE CdMotivoDesligamento = '" & Replace(Trim(locArray(Row).campo1), "'", "''") & "'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.RecordCount > 0 Then
                supSMsgBox("Não foi possível excluir este registro, pois o mesmo já possui De-Para.", MsgBoxStyle.Information)
                rs.Close()
                GrdTipoDesligamento.Refresh(0)
                Exit Sub
            End If
            rs.Close()

            ' Desloca de baixo para cima
            If GrdTipoDesligamento.RowIndex > 0 Then
                For i = GrdTipoDesligamento.RowIndex + 1 To GrdTipoDesligamento.Rows
                    locArray(i - 1).campo1 = locArray(i).campo1
                    locArray(i - 1).campo2 = locArray(i).campo2
                Next i
                ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) - 1)
                ' Emptying the array would leave the grid with zero rows, so one blank row is kept
                ' for typing.
                If VB6ArrayMethods.UBound6(locArray, 1) = 0 Then
                    ReDim Preserve locArray(1)
                End If
            Else
                ReDim Preserve locArray(1)
            End If

            GrdTipoDesligamento.Rows = VB6ArrayMethods.UBound6(locArray, 1)
            GrdTipoDesligamento.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Always appends an empty slot at the end, whatever Row is, and grows the grid to match.
    ''' </summary>
    Public Sub GrdTipoDesligamento_RowInsert(ByVal Row As Integer)
        Try
            ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
            GrdTipoDesligamento.Rows = VB6ArrayMethods.UBound6(locArray, 1)
            GrdTipoDesligamento.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Desktop only: this stops the user leaving an empty code cell to move back into column 1 of a
    ''' row that already has a description. locPrimeiraVez lets the first move after load or clear
    ''' through.
    ''' </summary>
    Public Sub GrdTipoDesligamento_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
        Try
            If Not supAmbienteDesktop() Then Exit Sub
            If GrdTipoDesligamento.ColumnIndex = 0 Then Exit Sub

            If (col = 1) And (Proxima = False) And (GrdTipoDesligamento.Text = "") Then
                glfVoltaCelulaSemPreencher = True
                If (GrdTipoDesligamento.ColumnAtPoint = 1) And _
                   (locArray(GrdTipoDesligamento.RowIndex).campo2 <> "") And _
                   (locPrimeiraVez = False) Then
                    Cancel = True
                Else
                    locPrimeiraVez = False
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that every row with a code also has a description. Then it deletes all rows and
    ''' inserts every array entry again, which makes the array the full new contents. Last, it
    ''' replays the queued renames on the mapping table. Delete, inserts and updates share one
    ''' transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo trata_erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu(), "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim i As Short

        ' The first row found with a code but no description gets a message. Focus goes to that
        ' row's description column and the save stops.
        For i = 1 To VB6ArrayMethods.UBound6(locArray, 1)
            If Trim(locArray(i).campo2) = "" And Trim(locArray(i).campo1) <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                GrdTipoDesligamento.RowIndex = i
                GrdTipoDesligamento.ColumnIndex = 2
                supVoltaCampo(GrdTipoDesligamento)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        Next i

        Call supBeginTrans()

        glbSQL = "DELETE from MotivoDesligamentoHomologanet"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo trata_erro
        End If

        For i = 1 To VB6ArrayMethods.UBound6(locArray, 1)
            glbSQL = "INSERT into MotivoDesligamentoHomologanet (cdMotivoDesligamento,dscMotivoDesligamento) "
            glbSQL = glbSQL & "Values ("
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locArray(i).campo1) & Chr(34) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locArray(i).campo2) & Chr(34) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo trata_erro
            End If
        Next i

        ' Renames run in the order they were recorded, so chained edits carry through. Example:
        ' A→B and then B→C first update the mapping rows from A to B, then from B to C.
        For i = 1 To VB6ArrayMethods.UBound6(Localatera, 1)
            glbSQL = " Update DeParaDesligamentoHomologanet  "
            glbSQL = glbSQL & " set CdMotivoDesligamento =  " & Chr(34) & _
                             supDuplicaAspas(Localatera(i).campo2) & Chr(34)
            glbSQL = glbSQL & " WHERE CdMotivoDesligamento = " & Chr(34) & _
                             supDuplicaAspas(Localatera(i).campo1) & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo trata_erro
            End If
        Next


        Call supCommitTrans()

        sbbButtonBar.Buttons("Grava").Enabled = False

        Call VB6Methods.DoEvents6()

        ' After a save, selection moves up one row unless it is already on the first row.
        If GrdTipoDesligamento.RowIndex > 1 Then
            GrdTipoDesligamento.RowIndex -= 1
        End If

        locControleAbandona = 0

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

trata_erro:
        ' A result of 1 resumes at the statement that failed. A result of 2 only restores the
        ' mouse pointer.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Rereads the table, which throws away unsaved edits. It then places the cursor on the code
    ''' column of the last row, ready for typing.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Call VB6Methods.DoEvents6()

            Call Limpa_form()
            Call Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            sbbButtonBar.Buttons("Grava").Enabled = False

            ' prepara grid para digitar uma linha
            locPrimeiraVez = True
            GrdTipoDesligamento.ColumnIndex = 1
            GrdTipoDesligamento.RowIndex = VB6ArrayMethods.UBound6(locArray, 1)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me.Form)

            GrdTipoDesligamento.VListColumn = 2

            Call Limpa_form()
            Call Leitura()

            ' prepara grid para digitar uma linha
            locPrimeiraVez = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Sized to just the unused slot 0, so the rename queue starts empty.
            ReDim Localatera(0)

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            ' This runs right after the permission check, so Grava always starts disabled until an
            ' edit enables it again.
            sbbButtonBar.Buttons("Grava").Enabled = False

            supTGPosicionaUltimaLinha(GrdTipoDesligamento)

            GrdTipoDesligamento.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds locArray from the table in code order. Records whose description is blank are
    ''' skipped, so they never reach the grid. The grid row count is set from the array's upper
    ''' bound.
    ''' </summary>
    Private Sub Leitura()

        ReDim locArray(0)

        VB6Methods.DoEvents6()

        glbSQL = "Select * from MotivoDesligamentoHomologanet order by cdMotivoDesligamento"
        Dim rs As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then Exit Sub
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        Do While rs.EOF = False
            If Trim(rs("DscMotivoDesligamento").Value) <> "" Then
                ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = rs("cdMotivoDesligamento").Value
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = rs("DscMotivoDesligamento").Value

            End If
            rs.MoveNext()
        Loop
        rs.Close()

        GrdTipoDesligamento.Rows = VB6ArrayMethods.UBound6(locArray, 1)

        ' Stores the current row index as text in the grid's Tag.
        Me.GrdTipoDesligamento.Tag = Trim(VB6Methods.Str6(GrdTipoDesligamento.RowIndex))

        supTGPosicionaUltimaLinha(Me.GrdTipoDesligamento)

    End Sub

    Private Sub Limpa_form()
        Try
            ReDim locArray(0)
            GrdTipoDesligamento.Clear()
            GrdTipoDesligamento.Refresh(0)
            locControleAbandona = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub GrdTipoDesligamento_Click()
        Try
            locPrimeiraVez = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 is trimmed on display, while column 2 is shown exactly as stored.
    ''' </summary>
    Public Sub GrdTipoDesligamento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles GrdTipoDesligamento.Fetch
        Try
            Select Case col
                Case 1
                    Value = (Trim(locArray(Row).campo1))
                Case 2
                    Value = (locArray(Row).campo2)
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' In the code column, keys are uppercased and only 0-9, A-Z and backspace (8) are kept.
    ''' Example: 'a' (97) becomes 'A' (65) and is accepted, while '-' (45) is below 48 and not 8, so
    ''' it becomes 0 and is dropped.
    ''' </summary>
    Public Sub GrdTipoDesligamento_keyPress(ByRef KeyAscii As Short)

        Try
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            If GrdTipoDesligamento.ColumnIndex = 1 Then
                KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))
                If (KeyAscii < 48 And KeyAscii <> 8) Or (KeyAscii > 57 And _
                                                       KeyAscii < 65) Or KeyAscii > 90 Then
                    KeyAscii = 0
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Grava stays disabled unless a value is accepted and stored in locArray.
    ''' </summary>
    Public Sub GrdTipoDesligamento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles GrdTipoDesligamento.CellValidate

        ' Validação de cada coluna do grid

        Dim i As Short

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False

            Select Case col
                Case 1
                    ' Codes are cut to 3 characters before the required-value and duplicate
                    ' checks.
                    If VB6Methods.Len6(Value) > 3 Then
                        Value = Mid(Value, 1, 3)
                    End If

                    If IsNull((Value)) Or Value = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Uniqueness ignores case and skips the row being edited, so validating a row
                    ' again with its own code passes.
                    For i = 1 To VB6ArrayMethods.UBound6(locArray, 1)
                        If i <> Row Then
                            If UCase(locArray(i).campo1) = UCase(Value) Then
                                supSMsgBox("Código já informado.", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next i

                    ' A changed code is queued as old→new for the mapping update on save. For a
                    ' newly inserted row the old code is empty, so the queued pair is empty→new
                    ' code.
                    If locArray(Row).campo1 <> Value Then
                        ReDim Preserve Localatera(VB6ArrayMethods.UBound6(Localatera, 1) + 1)
                        Localatera(VB6ArrayMethods.UBound6(Localatera, 1)).campo1 = locArray(Row).campo1
                        Localatera(VB6ArrayMethods.UBound6(Localatera, 1)).campo2 = Value
                    End If

                    locArray(Row).campo1 = Value

                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                Case 2
                    ' Descriptions are cut to 150 characters. A blank one is never stored.
                    If VB6Methods.Len6(Value) > 150 Then
                        Value = Mid(Value, 1, 150)
                    End If

                    If IsNull((Value)) Or Trim(Value) = "" Then

                        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)

                        locPrimeiraVez = False

                        ' On desktop, the edit is cancelled only when the pointer is over a column
                        ' to the left of the current one. Otherwise the cell may be left without
                        ' storing the value. Outside desktop, a blank value always cancels.
                        If supAmbienteDesktop() Then
                            If GrdTipoDesligamento.ColumnAtPoint < GrdTipoDesligamento.ColumnIndex Then
                                Cancel = True
                                locPrimeiraVez = False
                                Exit Sub
                            End If
                        Else
                            Cancel = True
                        End If
                        Exit Sub
                    Else
                        locArray(Row).campo2 = Value
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                    End If
            End Select
            GrdTipoDesligamento.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


End Class
