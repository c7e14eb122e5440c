' Maps each tipoaposentadoria row to a code from SOLLERIO_TipoInativacao and stores the pairs in
' SOLLERIO_TipoInativacao_GP. Leitura loads every tipoaposentadoria row into locInativacao
' together with its saved mapping. The grid reads that array through Fetch and CellValidate writes
' edits into it. Grava replaces the whole mapping table from the array in one transaction, and
' Exclui empties the table. Form_Load fills the third column's drop-down list, whose first entry
' is blank, before loading rows.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Grid controller that maps each tipoaposentadoria row to a code from SOLLERIO_TipoInativacao.
''' Mappings are kept in SOLLERIO_TipoInativacao_GP.
''' </summary>
Public Class clrTiposInativacaoDePara
    Inherits SUControlador

    ''' <summary>
    ''' Slot 0 is a placeholder, and slots 1..UBound hold campo1 as the tipoaposentadoria code,
    ''' campo2 as its description and campo3 as the mapped code text, which is empty when unmapped.
    ''' </summary>
    Private locInativacao() As typQualquer
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgTpInativacaoDePara As SUControls.ISUGrid
    Public Sub sbbButtonBar_Exclui()
        Try

            ' Confirmation comes first and authorization second, so declining skips the permission
            ' check.
            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            Dim strSQL As String

            ' Without a WHERE clause, every mapping row is deleted.
            strSQL = "DELETE FROM SOLLERIO_TipoInativacao_GP"

            supBeginTrans()
            Try
                ' A failed delete is rolled back without reloading the grid; an exception is
                ' rolled back and rethrown to the outer handler.
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()

                    Exit Sub
                End If
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' Reloading shows every row without a mapping.
            Call Leitura()

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub sbbButtonBar_Grava()
        Try

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

            Dim strSQL As String
            Dim Seq As Short


            ' All mappings are deleted and then one row is inserted per mapped entry, so picking
            ' the blank list entry removes that row's mapping on save.
            strSQL = "DELETE FROM SOLLERIO_TipoInativacao_GP"

            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Starts at 1 to skip placeholder slot 0; the Short counter limits this to 32767
                ' entries.
                For Seq = 1 To VB6ArrayMethods.UBound6(locInativacao, 1)

                    ' Blank or space-only mappings, including the blank list choice, produce no
                    ' row.
                    If Trim(locInativacao(Seq).campo3) <> "" Then
                        strSQL = "INSERT INTO SOLLERIO_TipoInativacao_GP (cdTipoInativacaoGP, cdTipoInativacao) "
                        ' CLng turns " 7 " into 7; text that is not a number raises an error,
                        ' which is rolled back and rethrown.
                        strSQL = strSQL & "Values (" & locInativacao(Seq).campo1 & "," & CLng(Trim(locInativacao(Seq).campo3)) & ")"
                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If

                Next Seq

                ' After the commit, the array and grid keep the edited values and are not reread
                ' from the database.
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub sbbButtonBar_Limpa()

        Try
            Call Limpa_form()
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Builds the drop-down list with an empty first entry, then entries 2..n+1 holding the code as
    ''' data and "code - description" as text, so with two codes the list has three entries; an
    ''' empty table adds nothing, not even the blank entry.
    ''' </summary>
    Private Sub subLoadVListGrid()
        Dim rclTabela As DAORecordset
        Dim Seq As Short

        If Not supCreateRecordset("SELECT * FROM SOLLERIO_TipoInativacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rclTabela) Then Exit Sub
        With rclTabela
            Try

                If .RecordCount > 0 Then
                    Seq = 0
                    Seq = Seq + 1
                    ' The empty entry lets the user clear a mapping.
                    Me.trgTpInativacaoDePara.VListData(Seq) = ""
                    Me.trgTpInativacaoDePara.VListText(Seq) = ""
                    .MoveFirst()

                    Do While Not .EOF

                        Seq = Seq + 1
                        Me.trgTpInativacaoDePara.VListData(Seq) = CStr(!cdTipoInativacao.Value)
                        Me.trgTpInativacaoDePara.VListText(Seq) = CStr(!cdTipoInativacao.Value) & " - " & CStr(!dsTipoInativacao.Value)
                        .MoveNext()
                    Loop
                End If

            Finally
                .Close()
            End Try

        End With

    End Sub
    ''' <summary>
    ''' The list is prepared before Leitura loads rows, so column 3 offers the choices on first
    ''' display; Leitura also sets both buttons.
    ''' </summary>
    Public Sub Form_Load()

        Try


            ajustaPropriedadesPadrao(Form)

            Me.trgTpInativacaoDePara.VListColumn = 3
            Me.trgTpInativacaoDePara.VListStyle = 17

            subLoadVListGrid()

            Call Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds locInativacao from tipoaposentadoria with one mapping lookup per row, then resizes
    ''' the grid and sets Exclui and Grava from the permission checks, whether or not any mapping
    ''' exists.
    ''' </summary>
    Private Sub Leitura()
        Dim rclInativacao As DAORecordset
        Dim rclDePara As DAORecordset

        If Not supCreateRecordset("SELECT * FROM tipoaposentadoria", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rclInativacao) Then Exit Sub

        With rclInativacao
            ' Resetting to the placeholder slot keeps reloads from appending to earlier rows.
            ReDim locInativacao(0)
            Try

                If .RecordCount > 0 Then
                    .MoveFirst()

                    Do While Not .EOF

                        ' Each record adds one slot, and the new upper bound is the slot being
                        ' filled.
                        ReDim Preserve locInativacao(VB6ArrayMethods.UBound6(locInativacao, 1) + 1)
                        locInativacao(VB6ArrayMethods.UBound6(locInativacao, 1)).campo1 = !CdTipoaposentadoria.Value
                        locInativacao(VB6ArrayMethods.UBound6(locInativacao, 1)).campo2 = !DsTipoaposentadoria.Value

                        ' A failed lookup exits before the grid and buttons are updated; the outer
                        ' Finally still closes rclInativacao.
                        If Not supCreateRecordset("SELECT * FROM SOLLERIO_TipoInativacao_GP WHERE cdTipoInativacaoGP = " & !CdTipoaposentadoria.Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rclDePara) Then Exit Sub
                        With rclDePara
                            Try

                                ' The first matching row supplies the mapping; with none, campo3
                                ' stays empty.
                                If Not .EOF Then
                                    locInativacao(VB6ArrayMethods.UBound6(locInativacao, 1)).campo3 = !cdTipoInativacao.Value
                                End If
                            Finally
                                .Close()
                            End Try
                        End With
                        .MoveNext()
                    Loop
                End If
            Finally
                .Close()
            End Try
        End With
        Me.trgTpInativacaoDePara.Clear()
        ' Grid rows equal the number of records, so row n shows slot n.
        Me.trgTpInativacaoDePara.Rows = VB6ArrayMethods.UBound6(locInativacao, 1)
        Me.trgTpInativacaoDePara.Refresh(0)
        Me.trgTpInativacaoDePara.RowIndex = 1
        Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

    End Sub
    ''' <summary>
    ''' The buttons are disabled first and then set again by Leitura from permissions.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Leitura()

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub trgTpInativacaoDePara_Click()

        Try
            ' A click always moves the cursor to the mapping column.
            Me.trgTpInativacaoDePara.ColumnIndex = 3

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid row indexes the array directly, and column numbers other than 1 to 3 leave Value
    ''' unchanged.
    ''' </summary>
    Public Sub trgTpInativacaoDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try
            Select Case col
                Case 1
                    Value = locInativacao(Row).campo1
                Case 2
                    Value = locInativacao(Row).campo2

                Case 3
                    Value = locInativacao(Row).campo3

            End Select

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgTpInativacaoDePara_Leave()

        Try
            supValidaCampo(Me.trgTpInativacaoDePara)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The value is written to campo3 regardless of col, and Cancel is never set, so the edit is
    ''' kept until Grava converts it.
    ''' </summary>
    Public Sub trgTpInativacaoDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            locInativacao(Row).campo3 = Value

            Me.trgTpInativacaoDePara.Refresh(0)

        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
