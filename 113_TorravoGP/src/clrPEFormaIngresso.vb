' Keeps the table FormaIngressoTCEPE, which pairs each of 18 fixed entry codes (CdFormaIngresso)
' with a chosen target code (CdFormaIngressoPara), in step with an editable grid. Form_Load sets
' up the grid's value list and calls Leitura, which rebuilds the array glfGrau from the fixed list
' plus one lookup per code. The grid reads that array through trgGrau_Fetch and writes its third
' column back through trgGrau_CellValidate. Saving replaces the whole table from the array inside
' one transaction, and deleting empties the table. Both then reload through Leitura, so the array,
' the grid and the table stay aligned.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary


Public Class clrPEFormaIngresso
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Rows shown in the grid: campo1 is the entry code, campo2 its label, and campo3 the chosen
    ''' target code as text or blank. Leitura leaves slot 0 unfilled and fills slots 1 to 18, so
    ''' grid row n is slot n.
    ''' </summary>
    Private glfGrau() As typQualquer



    ''' <summary>
    ''' Empties the whole mapping table, not only the selected row. A refused confirmation or a
    ''' failed permission check returns without touching the database.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try


            If modSULIB.supFMsgBox("Confirma a exclusão ?", 36, 0) = MsgBoxResult.No Then Exit Sub
            If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub


            Dim sql As String = "DELETE FROM FormaIngressoTCEPE"

            ' The delete runs in a transaction. A false return or an exception rolls it back, and
            ' the exception is rethrown so the outer handler reports it.
            modSUSQL.supBeginTrans()
            Try
                If Not modSUSQL.supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Qualquer, modSUSQL.glbPlataforma) Then
                    modSUSQL.supRollback()
                    Exit Sub
                End If
                modSUSQL.supCommitTrans()
            Catch
                modSUSQL.supRollback()
                Throw
            End Try

            ' Reloads so the grid shows every code with the third column as now stored.
            Leitura()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves by replacing: every row is deleted, then one row is inserted per array entry whose
    ''' campo3 is not blank. All of this runs in one transaction, so a failed insert also undoes the
    ''' delete and leaves the previous mapping in place.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try

            If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub


            modSUSQL.supBeginTrans()
            Try

                Dim sql As String
                Dim Icont As Short


                sql = "DELETE FROM FormaIngressoTCEPE"
                If Not modSUSQL.supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Qualquer, modSUSQL.glbPlataforma) Then
                    modSUSQL.supRollback()
                    Exit Sub
                End If


                ' Example: if only code 5 has campo3 "3", the table ends up with the single row
                ' (5, 3). Codes left blank get no row.
                For Icont = 0 To VB6ArrayMethods.UBound6(glfGrau, 1)
                    If Trim(glfGrau(Icont).campo3) <> "" Then
                        sql = "INSERT into FormaIngressoTCEPE (CdFormaIngresso,CdFormaIngressoPara) "
                        ' CLng makes a non-numeric campo3 throw. That lands in the Catch below,
                        ' which rolls back the earlier delete as well and rethrows.
                        sql = sql & "Values (" & glfGrau(Icont).campo1 & "," & CLng(glfGrau(Icont).campo3) & ")"

                        If Not modSUSQL.supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Qualquer, modSUSQL.glbPlataforma) Then
                            modSUSQL.supRollback()
                            Exit Sub
                        End If
                    End If

                Next Icont
                modSUSQL.supCommitTrans()
            Catch
                modSUSQL.supRollback()
                Throw
            End Try

            ' Limpa reloads from the table, so after saving the grid shows what was actually
            ' stored.
            sbbButtonBar_Limpa()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try

            modGPLIB.ajustaPropriedadesPadrao(MyBase.Form)

            ' Attaches a value list of four choices to column 3. Each entry pairs a data value
            ' with the text the grid displays.
            trgGrau.VListColumn = 3
            trgGrau.VListStyle = 17
            trgGrau.VListData(1) = "1"
            trgGrau.VListData(2) = "2"
            trgGrau.VListData(3) = "3"
            trgGrau.VListData(4) = "4"
            trgGrau.VListText(1) = "1 - Comissão"
            trgGrau.VListText(2) = "2 - Efetivo"
            trgGrau.VListText(3) = "3 - Contratado"
            trgGrau.VListText(4) = "4 - Outros"

            ' Loads the array and the grid before the mouse pointer is restored.
            Leitura()

            VB6Methods.Screen6.MousePointer = 0
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds glfGrau from scratch and resizes the grid to match. It also re-derives both button
    ''' states from the form's permissions, which is what re-enables them after Limpa_form disables
    ''' them.
    ''' </summary>
    Private Sub Leitura()
        Dim idx As Object
        Dim rsFormaIngresso As DAORecordset

        sbbButtonBar.Buttons.Item("Exclui").Enabled = modSULIB.supPermiteExclusao(MyBase.Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = modSULIB.supPermiteGravacao(MyBase.Form, False, False)

        ReDim glfGrau(0)

        ' Each pass appends one slot, so pass idx fills slot idx with its fixed code and label,
        ' and after the loop the upper bound is 18.
        For idx = 1 To 18
            ReDim Preserve glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1) + 1)
            If idx = 1 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "1"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Concurso (efetivo)"
            End If
            If idx = 2 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "2"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Sem Concurso (efetivo)"
            End If
            If idx = 3 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "3"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Concursado (Celetista)"
            End If
            If idx = 4 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "4"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Sem Concursado (Celetista)"
            End If
            If idx = 5 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "5"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Comissionado"
            End If
            If idx = 6 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "6"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Substituição de Cargo"
            End If
            If idx = 7 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "7"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Contratado Temporariamente"
            End If
            If idx = 8 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "8"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Mandato Eletivo"
            End If
            If idx = 9 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "9"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "À Disposição"
            End If
            If idx = 10 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "10"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Estagiário"
            End If
            If idx = 11 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "11"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Pensionista"
            End If
            If idx = 12 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "12"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Outros"
            End If
            If idx = 13 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "13"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Enquadramento"
            End If
            If idx = 14 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "14"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Readaptação"
            End If
            If idx = 15 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "15"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Reversão"
            End If
            If idx = 16 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "16"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Aproveitamento"
            End If
            If idx = 17 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "17"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Reintegração"
            End If
            If idx = 18 Then
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo1 = "18"
                glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo2 = "Recondução"
            End If
            ' Runs one lookup per code. When a row exists, its CdFormaIngressoPara becomes campo3;
            ' otherwise campo3 stays as the fresh slot left it. The recordset is closed in Finally
            ' only when the call opened it.
            If modSUSQL.supCreateRecordset("SELECT * FROM FormaIngressoTCEPE WHERE CdFormaIngresso = " & idx, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Leitura, modSUSQL.glbPlataforma, rsFormaIngresso) Then
                Try
                    If Not rsFormaIngresso.EOF Then
                        glfGrau(VB6ArrayMethods.UBound6(glfGrau, 1)).campo3 = CStr(rsFormaIngresso("CdFormaIngressoPara").Value)
                    End If
                Finally
                    rsFormaIngresso.Close()
                End Try
            End If
        Next idx

        trgGrau.Clear()
        ' Rows equals the upper bound, 18, not the array length of 19, because slot 0 is never
        ' shown and grid rows start at 1.
        trgGrau.Rows = VB6ArrayMethods.UBound6(glfGrau, 1)
        trgGrau.Refresh(0)
        trgGrau.RowIndex = 1
    End Sub

    ''' <summary>
    ''' Disables both buttons and reloads. Leitura then sets them again from permissions, so the net
    ''' effect is a fresh read of the table.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            Leitura()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Moves the cursor to column 3, the only column the value list is attached to.
    ''' </summary>
    Public Sub trgGrau_Click()
        Try

            trgGrau.ColumnIndex = 3

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls cell text on demand. Row indexes glfGrau directly, relying on row n being
    ''' slot n, and col picks which field is returned through the ByRef Value.
    ''' </summary>
    Public Sub trgGrau_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgGrau.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(glfGrau(Row).campo1)
                Case 2
                    Value = glfGrau(Row).campo2
                Case 3
                    Value = glfGrau(Row).campo3
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgGrau_Leave()
        Try

            modSULIB.supValidaCampo(trgGrau)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the edited value into campo3, the field Grava reads, whatever col is. Cancel is left
    ''' unchanged, so the edit is accepted, and the refresh makes the grid fetch again from the
    ''' array.
    ''' </summary>
    Public Sub trgGrau_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrau.CellValidate
        Try

            glfGrau(Row).campo3 = Value
            trgGrau.Refresh(0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Button bar whose Exclui and Grava buttons run the handlers above. Leitura enables those
    ''' buttons according to the form's permissions.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Grid backed by glfGrau, read through Fetch and written through CellValidate.
    ''' </summary>
    Public WithEvents trgGrau As SUControls.ISUGrid
End Class
