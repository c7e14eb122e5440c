' Maintains a mapping between each occurrence of the event glbcdEventoInstrucao and a school-type
' code, shown in a three-column grid. Form_Load fills the value list of grid column 3 from
' SOLLERIO_TipoEscolaridade, then calls Limpa_form, which runs Leitura to build the shared array
' glfRegEscolaridade from the occurrences and their current mappings. The grid keeps no data of
' its own: Fetch reads each cell from that array, and CellValidate writes edits back into it.
' Grava rebuilds the whole mapping table from the array in one transaction, Exclui empties it, and
' both reload the grid afterwards.
Imports SULibrary
Imports SULibrary.TipoRecordset
Imports VBLibrary

Public Class clrTipoEscolaridadeDePara

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Grid rows, indexed from 1, with slot 0 left unfilled. campo1 holds the occurrence code,
    ''' campo2 its description and campo3 the mapped school-type code, which is blank when the
    ''' occurrence has no mapping.
    ''' </summary>
    Dim glfRegEscolaridade() As typQualquer

    Public Sub sbbButtonBar_Exclui()


        Try

            ' The user confirms before the authorization check runs, so an unauthorized user sees
            ' the question before being refused.
            If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Return

            Dim SQL As String

            ' Removes every mapping at once, not just the selected row; if the delete fails, the
            ' transaction is rolled back.
            SQL = "DELETE from SOLLERIO_TipoEscolaridade_GP"

            supBeginTrans()

            Try

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                supCommitTrans()

                ' Reloads from the now empty table, so every campo3 comes back blank and Leitura
                ' disables Exclui.
                Leitura()

            Catch exTrans As Exception
                ' Rolls back before rethrowing, so the outer handler reports the error and no
                ' partial change is kept.
                Call supRollback()
                Throw
            End Try

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()


        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Return

            supBeginTrans()

            Try

                Dim SQL As String

                Dim iIndice As Short

                ' The table is cleared and refilled inside one transaction, so any failed insert
                ' rolls back to the previous mapping.
                SQL = "DELETE FROM SOLLERIO_TipoEscolaridade_GP"

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                For iIndice = 1 To VB6ArrayMethods.UBound6(glfRegEscolaridade, 1)

                    ' Rows with a blank campo3 get no record, so clearing a cell removes its
                    ' mapping. For example, campo1 "5" and campo3 "2" give VALUES (5,2).
                    If Trim(glfRegEscolaridade(iIndice).campo3) <> "" Then

                        SQL = "INSERT into SOLLERIO_TipoEscolaridade_GP (cdGrauInstrucaoGP, cdTipoEscolaridade) "
                        SQL = SQL & "VALUES (" & CLng(glfRegEscolaridade(iIndice).campo1) & "," & CLng(glfRegEscolaridade(iIndice).campo3) & ")"

                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                            Call supRollback()
                            Exit Sub
                        End If

                    End If

                Next

                supCommitTrans()

                ' Reloads the array and grid from what was just saved.
                Limpa_form()

            Catch exTrans As Exception
                Call supRollback()
                Throw
            End Try

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            Call Limpa_form()
            supVoltaCampo(Me.trgTpEscolaridadeDePara)
            ' Puts the cursor on the description column, as Form_Load does.
            trgTpEscolaridadeDePara.ColumnIndex = 2

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Fills the drop-down list of grid column 3. Entry X gets the code as its data and "code -
    ''' description" as its text, numbered from 1 in recordset order.
    ''' </summary>
    Private Sub subLoadVListGrid()

        Dim rs As DAORecordset
        Dim X As Short

        If Not supCreateRecordset("SELECT * FROM SOLLERIO_TipoEscolaridade", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) Then Exit Sub

        Try

            If rs.RecordCount > 0 Then

                X = 0

                rs.MoveFirst()

                Do While Not rs.EOF

                    X = X + 1

                    trgTpEscolaridadeDePara.VListData(X) = rs.Item("CdTipoEscolaridade").Value
                    trgTpEscolaridadeDePara.VListText(X) = CStr(rs.Item("CdTipoEscolaridade").Value) & " - " & CStr(rs.Item("dsTipoEscolaridade").Value)

                    rs.MoveNext()

                Loop

            End If

        Catch ex As Exception

            rs.Close()

        End Try

    End Sub
    Public Sub Form_Load()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(CType(Me.Form, VBLibrary.VB6Form))
            ' Makes column 3 pick its values from the list that subLoadVListGrid fills next.
            Me.trgTpEscolaridadeDePara.VListColumn = 3
            Me.trgTpEscolaridadeDePara.VListStyle = 17

            Call subLoadVListGrid()

            Call Limpa_form()

            supVoltaCampo(Me.trgTpEscolaridadeDePara)

            trgTpEscolaridadeDePara.ColumnIndex = 2

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds glfRegEscolaridade with one element per occurrence of glbcdEventoInstrucao, looks
    ''' up each occurrence's mapping, then resizes and repaints the grid and sets the Exclui and
    ''' Grava buttons.
    ''' </summary>
    Private Sub Leitura()

        Dim rs As DAORecordset
        Dim rs1 As DAORecordset
        Dim cont As Short

        cont = 0

        sbbButtonBar.Buttons("Exclui").Enabled = False

        If Not supCreateRecordset("SELECT * FROM EVENTOOCORRENCIA WHERE CDEVENTO = " & glbcdEventoInstrucao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) Then Exit Sub

        ' Resets the array to the single unused slot 0, so each occurrence is appended from index
        ' 1 onward.
        ReDim glfRegEscolaridade(0)

        If rs.RecordCount > 0 Then

            rs.MoveFirst()

            Do While Not rs.EOF

                ReDim Preserve glfRegEscolaridade(VB6ArrayMethods.UBound6(glfRegEscolaridade, 1) + 1)

                glfRegEscolaridade(VB6ArrayMethods.UBound6(glfRegEscolaridade, 1)).campo1 = rs.Item("cdOcorrencia").Value
                glfRegEscolaridade(VB6ArrayMethods.UBound6(glfRegEscolaridade, 1)).campo2 = rs.Item("Dsocorrencia").Value

                ' Runs one query per occurrence. If several mappings exist, only the first row's
                ' code is placed in campo3.
                If Not supCreateRecordset("SELECT * FROM SOLLERIO_TipoEscolaridade_GP WHERE cdGrauInstrucaoGP = " & rs.Item("cdOcorrencia").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs1) Then Exit Sub

                Try

                    If Not rs1.EOF Then
                        glfRegEscolaridade(VB6ArrayMethods.UBound6(glfRegEscolaridade, 1)).campo3 = rs1.Item("CdTipoEscolaridade").Value
                    End If

                    ' cont is set when any occurrence has a mapping, which enables Exclui after
                    ' the loop.
                    If rs1.RecordCount > 0 Then
                        cont = 1
                    End If

                Finally

                    rs1.Close()

                End Try

                rs.MoveNext()

            Loop

        End If

        If cont = 1 Then
            sbbButtonBar.Buttons("Exclui").Enabled = True
        End If


        trgTpEscolaridadeDePara.Clear()
        ' The row count equals the upper bound. For example, three occurrences give array slots
        ' 0..3, and Fetch is asked for rows 1..3.
        trgTpEscolaridadeDePara.Rows = VB6ArrayMethods.UBound6(glfRegEscolaridade, 1)
        trgTpEscolaridadeDePara.Refresh(0)
        trgTpEscolaridadeDePara.RowIndex = 1

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

    End Sub

    Private Sub Limpa_form()

        Try

            ' Leitura then sets Grava from supPermiteGravacao. If Leitura exits before reaching
            ' that line, Grava stays disabled.
            Me.sbbButtonBar.Buttons("Grava").Enabled = False

            Call Leitura()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgTpEscolaridadeDePara_Click()

        Try

            trgTpEscolaridadeDePara.ColumnIndex = 3

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Serves each cell from the array. Row is used directly as the array index, which matches the
    ''' 1-based layout built by Leitura.
    ''' </summary>
    Public Sub trgTpEscolaridadeDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTpEscolaridadeDePara.Fetch
        Try

            Select Case col

                Case 1

                    Value = glfRegEscolaridade(Row).campo1

                Case 2

                    Value = glfRegEscolaridade(Row).campo2

                Case 3

                    Value = glfRegEscolaridade(Row).campo3

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgTpEscolaridadeDePara_Leave()

        Try

            supValidaCampo(Me.trgTpEscolaridadeDePara)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgTpEscolaridadeDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTpEscolaridadeDePara.CellValidate

        Try

            ' Stores the edited value in campo3 of the row, which Grava later reads. The refresh
            ' then repaints the grid through Fetch.
            glfRegEscolaridade(Row).campo3 = Value
            trgTpEscolaridadeDePara.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgTpEscolaridadeDePara As SUControls.ISUGrid
End Class
