' Maps each row of the CARGO table to an optional code picked from a fixed dropdown list, and
' stores the pairs in LANVILIX_CARGO. Leitura reads every cargo into locArray, looks up its stored
' code with BuscaValorCargoTC, and the grid then pulls cell text from locArray through Fetch and
' writes column 3 edits back through CellValidate. Grava deletes the whole LANVILIX_CARGO table
' and re-inserts it from locArray inside one transaction, Exclui only deletes, and both reload
' afterwards so the grid matches what was committed. locArray is the state the grid events and the
' save path share, so Leitura must fill it before the grid is used.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports VBLibrary


Public Class clrLANVILIXCargo
    Inherits SUControlador

    ''' <summary>
    ''' Slot 0 is created empty by ReDim locArray(0) and never filled, and cargos are added from
    ''' index 1, so UBound equals the number of cargos. campo1 holds the cargo code, campo2 its
    ''' description, and campo3 the mapped code as text, blank when there is none.
    ''' </summary>
    Private locArray() As typQualquer

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgVinculo As ISUGrid

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Dim strSQL As String
        Try

            ' The confirmation is asked before the permission check, and a result of 7 leaves the
            ' table untouched.
            If supFMsgBox("Confirma a exclusão ?", 36, 0) = 7 Then

                Exit Sub

            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' No WHERE clause, so every mapping is removed, not only the selected row; the CARGO
            ' table itself is not touched.
            strSQL = "DELETE FROM LANVILIX_CARGO"

            supBeginTrans()

            Try
                ' If the delete reports failure it is rolled back and the method exits without
                ' reloading, so the grid keeps showing the old values; an exception is rolled back
                ' and rethrown to the outer handler.
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch e As Exception
                supRollback()
                Throw
            End Try

            ' Reload so the code column shows as blank for every cargo.
            Leitura()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()

        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim strSQL As String

            Dim intPos As Int16

            ' Deleting everything first means a cargo whose code was cleared in the grid ends up
            ' with no code once its row is re-inserted without one.
            strSQL = "DELETE from LANVILIX_CARGO"

            supBeginTrans()

            Try

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The loop includes slot 0, but its campo1 trims to an empty string, so neither
                ' branch matches and it is skipped.
                For intPos = 0 To VB6ArrayMethods.UBound6(locArray, 1)

                    ' For campo1 "12" and campo3 "3" the statement becomes INSERT into
                    ' LANVILIX_CARGO (CD_CARGO ,CD_CARGO_TC) Values (12,3); campo1 is concatenated
                    ' as-is, so it must already be numeric text, while campo3 goes through Val.
                    If Trim(locArray(intPos).campo1) <> "" And Trim(locArray(intPos).campo3) <> "" Then
                        strSQL = "INSERT into LANVILIX_CARGO (CD_CARGO ,CD_CARGO_TC) "
                        strSQL = strSQL & "Values (" & locArray(intPos).campo1 & "," & Val(locArray(intPos).campo3) & ")"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            ' Rolling back here also undoes the delete above, so a failed insert
                            ' leaves the table as it was before Grava.
                            supRollback()
                            Exit Sub
                        End If
                    ElseIf Trim(locArray(intPos).campo1) <> "" And Trim(locArray(intPos).campo3) = "" Then
                        strSQL = "INSERT into LANVILIX_CARGO (CD_CARGO) "
                        strSQL = strSQL & "Values (" & locArray(intPos).campo1 & ")"

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                    End If

                Next


                supCommitTrans()

            Catch e As Exception
                supRollback()
                Throw
            End Try

            ' Re-reads from the database after commit, so the grid shows exactly what was stored.
            Leitura()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Clearing means discarding unsaved grid edits by reloading locArray from the
            ' database.
            Limpa_form()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me.Form)
            ' Column 3 is the one bound to the dropdown list filled by CarregaComboBox.
            trgVinculo.VListColumn = 3 ' indica a quantidade de colunas
            trgVinculo.VListStyle = 17
            ' Leitura must run first, because subPosicionaCursor scans the locArray it fills.
            Leitura()
            subPosicionaCursor()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the cursor on column 3 of the first cargo that has no code yet; for example, if rows 1
    ''' and 2 have codes and row 3 is blank, RowIndex becomes 3. If every cargo has a code the
    ''' cursor is left where it is.
    ''' </summary>
    Private Sub subPosicionaCursor()

        Dim pos As Int16

        For pos = 0 To VB6ArrayMethods.UBound6(locArray, 1)
            If locArray(pos).campo1 <> "" And locArray(pos).campo3 = "" Then
                trgVinculo.RowIndex = pos
                trgVinculo.ColumnIndex = 3
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills 31 list positions, 1 to 31, because each index i writes slot i + 1. Position 1 is the
    ''' blank choice with data "-1", and positions 2 to 31 carry codes 0 to 29, with text such as
    ''' "7-Enfermeiro" for code 7. Code 0 is written as the literal "0" because Format(0, "###")
    ''' yields an empty string.
    ''' </summary>
    Private Sub CarregaComboBox()
        Dim intCont1 As Int16

        For intCont1 = 0 To 30
            Select Case intCont1
                Case 0
                    trgVinculo.VListData(intCont1 + 1) = "-1"
                    trgVinculo.VListText(intCont1 + 1) = ""
                Case 1
                    trgVinculo.VListData(intCont1 + 1) = "0"
                    trgVinculo.VListText(intCont1 + 1) = "0" & "-" & "Professor"
                Case 2
                    trgVinculo.VListData(intCont1 + 1) = Format(1, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(1, "###") & "-" & "Advogado"
                Case 3
                    trgVinculo.VListData(intCont1 + 1) = Format(2, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(2, "###") & "-" & "Procurador"
                Case 4
                    trgVinculo.VListData(intCont1 + 1) = Format(3, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(3, "###") & "-" & "Engenheiro"
                Case 5
                    trgVinculo.VListData(intCont1 + 1) = Format(4, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(4, "###") & "-" & "Médico"
                Case 6
                    trgVinculo.VListData(intCont1 + 1) = Format(5, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(5, "###") & "-" & "Fisioterapeuta"
                Case 7
                    trgVinculo.VListData(intCont1 + 1) = Format(6, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(6, "###") & "-" & "Dentista"
                Case 8
                    trgVinculo.VListData(intCont1 + 1) = Format(7, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(7, "###") & "-" & "Enfermeiro"
                Case 9
                    trgVinculo.VListData(intCont1 + 1) = Format(8, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(8, "###") & "-" & "Técnico de enfermagem"
                Case 10
                    trgVinculo.VListData(intCont1 + 1) = Format(9, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(9, "###") & "-" & "Técnico de enfermagem"
                Case 11
                    trgVinculo.VListData(intCont1 + 1) = Format(10, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(10, "###") & "-" & "Agente administrativo"
                Case 12
                    trgVinculo.VListData(intCont1 + 1) = Format(11, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(11, "###") & "-" & "Técnico de enfermagem"
                Case 13
                    trgVinculo.VListData(intCont1 + 1) = Format(12, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(12, "###") & "-" & "Contador"
                Case 14
                    trgVinculo.VListData(intCont1 + 1) = Format(13, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(13, "###") & "-" & "Fiscal"
                Case 15
                    trgVinculo.VListData(intCont1 + 1) = Format(14, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(14, "###") & "-" & "Arquiteto"
                Case 16
                    trgVinculo.VListData(intCont1 + 1) = Format(15, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(15, "###") & "-" & "Analista de Sistemas"
                Case 17
                    trgVinculo.VListData(intCont1 + 1) = Format(16, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(16, "###") & "-" & "Técnico em informática"
                Case 18
                    trgVinculo.VListData(intCont1 + 1) = Format(17, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(17, "###") & "-" & "Programador"
                Case 19
                    trgVinculo.VListData(intCont1 + 1) = Format(18, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(18, "###") & "-" & "Inspetor escolar"
                Case 20
                    trgVinculo.VListData(intCont1 + 1) = Format(19, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(19, "###") & "-" & "Farmacêutico"
                Case 21
                    trgVinculo.VListData(intCont1 + 1) = Format(20, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(20, "###") & "-" & "Outros"
                Case 22
                    trgVinculo.VListData(intCont1 + 1) = Format(21, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(21, "###") & "-" & "Odontólogo"
                Case 23
                    trgVinculo.VListData(intCont1 + 1) = Format(22, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(22, "###") & "-" & "Veterinário"
                Case 24
                    trgVinculo.VListData(intCont1 + 1) = Format(23, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(23, "###") & "-" & "Assistente Social"
                Case 25
                    trgVinculo.VListData(intCont1 + 1) = Format(24, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(24, "###") & "-" & "Psicólogo"
                Case 26
                    trgVinculo.VListData(intCont1 + 1) = Format(25, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(25, "###") & "-" & "Nutricionista"
                Case 27
                    trgVinculo.VListData(intCont1 + 1) = Format(26, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(26, "###") & "-" & "Fisioterapeuta"
                Case 28
                    trgVinculo.VListData(intCont1 + 1) = Format(27, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(27, "###") & "-" & "Terapeuta Ocupacional"
                Case 29
                    trgVinculo.VListData(intCont1 + 1) = Format(28, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(28, "###") & "-" & "Biomédico"
                Case 30
                    trgVinculo.VListData(intCont1 + 1) = Format(29, "###")
                    trgVinculo.VListText(intCont1 + 1) = Format(29, "###") & "-" & "Fonoaudiólogo"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Returns the stored code for one cargo, or -1 when the query reports failure or no row has a
    ''' non-null CD_CARGO_TC. Only the first matching row is read, and the Finally block closes the
    ''' recordset even on the early Return. Leitura calls it once per cargo, so each cargo costs one
    ''' extra query.
    ''' </summary>
    Private Function BuscaValorCargoTC(pcdCargo As Int16) As Int16
        Dim objRecordset As DAORecordset
        Dim strSQL As String

        strSQL = String.Format("SELECT 
                CD_CARGO_TC 
            FROM LANVILIX_CARGO 
            WHERE CD_CARGO = {0}
                AND CD_CARGO_TC IS NOT NULL", pcdCargo)

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly,
                glbPlataforma, objRecordset) Then
            Return -1
        Else
            Try
                If Not objRecordset.EOF Then
                    Return objRecordset("CD_CARGO_TC").Value
                End If
            Finally
                objRecordset.Close()
            End Try

            Return -1
        End If
    End Function

    Private Sub Leitura()

        Dim objRecordset As DAORecordset
        Dim strSQL As String
        Dim intCdCargoTC As Int16


        ' The grid is cleared and the dropdown list rebuilt before locArray is reset, so the grid
        ' never reads stale rows together with the new list.
        trgVinculo.Clear()
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False)
        CarregaComboBox()

        ' Drops all previous rows and leaves only the empty slot 0.
        ReDim locArray(0)

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False)

        strSQL = "SELECT CdCargo,DsCargo FROM CARGO Order by CdCargo "

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly,
            glbPlataforma, objRecordset) Then
            ' On failure locArray holds only slot 0, and the grid row count is not updated.
            Exit Sub
        End If

        Try
            While Not objRecordset.EOF

                ' Grows by one per record, so after N cargos UBound(locArray) is N.
                ReDim Preserve locArray(UBound(locArray) + 1)
                locArray(UBound(locArray)).campo1 = objRecordset("cdCargo").Value
                locArray(UBound(locArray)).campo2 = objRecordset("dsCargo").Value

                intCdCargoTC = BuscaValorCargoTC(objRecordset("cdCargo").Value)
                ' -1 means no code and shows as blank. Zero needs the literal "0" because
                ' Format(0, "###") is empty, and other codes format plainly, e.g. 12 becomes "12".
                ' These strings match the VListData values, so the cell lines up with a list
                ' entry.
                If intCdCargoTC < 0 Then
                    locArray(UBound(locArray)).campo3 = ""
                ElseIf intCdCargoTC = 0 Then
                    locArray(UBound(locArray)).campo3 = "0"
                Else
                    locArray(UBound(locArray)).campo3 = Format(intCdCargoTC, "###")
                End If

                objRecordset.MoveNext()
            End While

        Finally
            objRecordset.Close()
        End Try

        ' Slot 0 is not counted, so the row count equals the number of cargos read.
        trgVinculo.Rows = UBound(locArray)
        trgVinculo.Refresh()

    End Sub

    Private Sub Limpa_form()
        Try
            Leitura()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgVinculo_Click()
        Try
            ' Any click moves focus to column 3, the only column whose edits are kept.
            trgVinculo.ColumnIndex = 3
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for each cell's text here instead of holding the data; columns 1 to 3 read
    ''' campo1 to campo3, with the code trimmed, and any other column leaves Value unchanged.
    ''' </summary>
    Public Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub trgVinculo_Leave()
        Try
            ' Errors raised while validating are reported through supTrataErro rather than passed
            ' to the grid.
            supValidaCampo(Me.trgVinculo)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Only column 3 edits are copied into locArray, so edits to other columns are lost on the next
    ''' Fetch. Cancel is never set, so every value is accepted, and nothing reaches the database
    ''' until Grava runs.
    ''' </summary>
    Public Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            Select Case col
                Case 3
                    locArray(Row).campo3 = Value
            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
