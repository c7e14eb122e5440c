' Maintains the mapping between the company's own leave reasons, read from MotivoAfastamento, and
' Siprev leave codes, stored one row per reason in SiprevMotivoAfastamento. leitura fills the
' form-level array locArray with each reason's code, description and current Siprev code. The grid
' reads that array through its Fetch event and writes edits back through CellValidate. Saving
' deletes the whole mapping table and reinserts every row that has a Siprev code inside one
' transaction, while Exclui only deletes and then reloads.
Imports SULibrary.modSULIB
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modGPLIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports Torravo.GP.modComum

Friend Class frmSiprevMotivoAfastamento

    Dim locCdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' One entry per leave reason: campo1 holds cdAfastamento, campo2 its description and campo3
    ''' the Siprev code as text, empty when unmapped. leitura leaves index 0 unfilled, so reasons
    ''' sit at 1 to UBound and grid row numbers index the array directly.
    ''' </summary>
    Dim locArray() As typQualquer

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' On an error, a supVerificaErro result of 1 retries the failed statement with Resume, and
        ' a result of 2 clears the form.
        On Error GoTo TrataErro
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' With no WHERE clause every mapping row is removed, not only the selected one;
            ' MotivoAfastamento itself is untouched.
            glbSQL = "DELETE from SiprevMotivoAfastamento"

            If Not supCreateRecordset _
            (glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then

                supRollback()
            Else
                supCommitTrans()
            End If

            ' After a committed delete, reloading shows every reason with an empty Siprev column.
            leitura()
        End If


        Screen6.MousePointer = vbDefault

        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim i As Short

        Screen6.MousePointer = vbHourglass

        On Error GoTo TrataErro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' The table is rebuilt from the array rather than updated row by row; the delete and all
        ' inserts share the transaction opened above, so the commit below applies them together.
        glbSQL = "DELETE from SiprevMotivoAfastamento"

        If Not supCreateRecordset _
        (glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            GoTo TrataErro
        End If

        For i = 0 To UBound6(locArray, 1)
            ' Rows with a blank Siprev code are skipped, so an unmapped reason ends up with no row
            ' in SiprevMotivoAfastamento.
            If Trim(locArray(i).campo3) <> "" Then

                glbSQL = "INSERT into SiprevMotivoAfastamento (cdAfastamento,cdAfastamentoSiprev) "
                ' cdAfastamento is inserted as raw text and the Siprev code goes through CLng. For
                ' example, reason 15 mapped to "5" becomes Values (15,5). A code that CLng cannot
                ' convert raises an error that is handled at TrataErro.
                glbSQL = glbSQL & "Values (" & locArray(i).campo1 & "," & CLng(Trim(locArray(i).campo3)) & ")"

                If Not supCreateRecordset _
                (glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
        Next

        supCommitTrans()

        Screen6.MousePointer = vbDefault

        ' After a successful save, Grava stays disabled until a grid click enables it again.
        sbbButtonBar.ButtonEnabled("Grava") = False


        Exit Sub

TrataErro:
        ' A result of 1 retries the failing statement, and a result of 2 only restores the mouse
        ' pointer.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = vbDefault
        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Limpa_form()

            Screen6.MousePointer = vbDefault

        Catch EX As Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub


    Private Sub Form_Load()

        Try

            Screen6.MousePointer = vbHourglass

            ajustaPropriedadesPadrao(Me)

            ' The codes 0 to 13 listed below are the same values leitura writes into campo3, so
            ' every loaded mapping matches a list entry.
            trgEstadoCivil.VListColumn = 3
            trgEstadoCivil.VListStyle = 17

            'Motivos de Afastamento
            trgEstadoCivil.VListData(1) = "A"
            trgEstadoCivil.VListText(1) = ""

            trgEstadoCivil.VListData(2) = "O"
            trgEstadoCivil.VListText(2) = ""

            trgEstadoCivil.VListData(3) = "0"
            trgEstadoCivil.VListText(3) = "0 - Outros"

            trgEstadoCivil.VListData(4) = "1"
            trgEstadoCivil.VListText(4) = "1 - Aposentadoria por Invalidez"

            trgEstadoCivil.VListData(5) = "2"
            trgEstadoCivil.VListText(5) = "2 - Aposentadoria por Idade"

            trgEstadoCivil.VListData(6) = "3"
            trgEstadoCivil.VListText(6) = "3 - Aposentadoria por Tempo de Contribuição"

            trgEstadoCivil.VListData(7) = "4"
            trgEstadoCivil.VListText(7) = "4 - Aposentadoria Compulsória"

            trgEstadoCivil.VListData(8) = "5"
            trgEstadoCivil.VListText(8) = "5 - Auxílio Doença"

            trgEstadoCivil.VListData(9) = "6"
            trgEstadoCivil.VListText(9) = "6 - Auxílio Doença por Acidente de Trabalho"

            trgEstadoCivil.VListData(10) = "7"
            trgEstadoCivil.VListText(10) = "7 - Auxílio Acidente"

            trgEstadoCivil.VListData(11) = "8"
            trgEstadoCivil.VListText(11) = "8 - Auxílio Reclusão"

            trgEstadoCivil.VListData(12) = "9"
            trgEstadoCivil.VListText(12) = "9 - Salário Família"

            trgEstadoCivil.VListData(13) = "10"
            trgEstadoCivil.VListText(13) = "10 - Salário Maternidade"

            trgEstadoCivil.VListData(14) = "11"
            trgEstadoCivil.VListText(14) = "11 - Pensão por Morte de Segurado Ativo"

            trgEstadoCivil.VListData(15) = "12"
            trgEstadoCivil.VListText(15) = "12 - Pensão por Morte de Aposentado por Idade ou por tempo de Contribuição"

            trgEstadoCivil.VListData(16) = "13"
            trgEstadoCivil.VListText(16) = "13 - Pensão por Morte de Aposentado por Invlidez"


            leitura()

            Screen6.MousePointer = vbDefault
        Catch EX As Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub leitura()
        ' Buttons are set from the permission checks before reading; Limpa_form disables both
        ' first and relies on this call to restore them.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        ' Reasons are read in cdAfastamento order, which fixes the grid's row order.
        glbSQL = "Select * from MotivoAfastamento order by cdAfastamento"

        Dim rs As VBLibrary.DAORecordset

        If (Not supCreateRecordset _
        (glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs)) = 0 Then

            ' Resetting to a single element discards earlier rows. Because index 0 is never
            ' filled, with 3 reasons UBound ends at 3 and rows 1 to 3 hold them.
            ReDim locArray(0)
            If rs.EOF = False Then
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                While Not rs.EOF
                    ReDim Preserve locArray(UBound6(locArray, 1) + 1)

                    locArray(UBound6(locArray, 1)).campo1 = rs("cdAfastamento").Value
                    locArray(UBound6(locArray, 1)).campo2 = rs("dsAfastamento").Value

                    ' Runs one lookup per reason. cdAfastamento is concatenated unquoted, so it is
                    ' compared as a number. This form of the call leaves its result in
                    ' glbSnapShot.
                    glbSQL = "Select * from SiprevMotivoAfastamento Where cdAfastamento = " & rs("cdAfastamento").Value

                    If Not supCreateRecordset _
                    (glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        ' A reason without a mapping row gets an empty code, which Grava later
                        ' skips.
                        If glbSnapShot.EOF = True Then
                            locArray(UBound6(locArray, 1)).campo3 = ""
                        Else
                            ' Stored codes 0 to 13 keep their own text. Any other stored value
                            ' shows as "0", so a stored 20 is displayed as 0 and saved as 0 on the
                            ' next Grava.
                            Select Case glbSnapShot("cdAfastamentoSiprev").Value
                                Case 0
                                    locArray(UBound6(locArray, 1)).campo3 = "0"
                                Case 1
                                    locArray(UBound6(locArray, 1)).campo3 = "1"
                                Case 2
                                    locArray(UBound6(locArray, 1)).campo3 = "2"
                                Case 3
                                    locArray(UBound6(locArray, 1)).campo3 = "3"
                                Case 4
                                    locArray(UBound6(locArray, 1)).campo3 = "4"
                                Case 5
                                    locArray(UBound6(locArray, 1)).campo3 = "5"
                                Case 6
                                    locArray(UBound6(locArray, 1)).campo3 = "6"
                                Case 7
                                    locArray(UBound6(locArray, 1)).campo3 = "7"
                                Case 8
                                    locArray(UBound6(locArray, 1)).campo3 = "8"
                                Case 9
                                    locArray(UBound6(locArray, 1)).campo3 = "9"
                                Case 10
                                    locArray(UBound6(locArray, 1)).campo3 = "10"
                                Case 11
                                    locArray(UBound6(locArray, 1)).campo3 = "11"
                                Case 12
                                    locArray(UBound6(locArray, 1)).campo3 = "12"
                                Case 13
                                    locArray(UBound6(locArray, 1)).campo3 = "13"
                                Case Else
                                    locArray(UBound6(locArray, 1)).campo3 = "0"
                            End Select
                        End If
                    End If

                    ' The shared snapshot is closed on every pass so the next lookup can reopen
                    ' it.
                    glbSnapShot.Close()

                    rs.MoveNext()
                End While

                ' The row count equals UBound because index 0 holds no reason; with 3 reasons the
                ' grid gets 3 rows.
                trgEstadoCivil.Rows = UBound6(locArray, 1)
                trgEstadoCivil.Refresh(0)

            End If
        End If
    End Sub

    Private Sub Limpa_form()
        Try
            ' Both buttons are switched off here, and leitura then turns them back on according to
            ' the permission checks.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            leitura()

        Catch EX As Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click
        Try
            ' Clicking any cell moves to column 3, the only column CellValidate writes back, and
            ' enables Grava to mark the form as changed.
            trgEstadoCivil.ColumnIndex = 3
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch EX As Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch
        Try

            Select Case col
                Case 1
                    ' Row is used directly as the array index, matching the layout built by
                    ' leitura in which reasons start at 1.
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select

        Catch EX As Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave

        Try

            ' When supTGLostFocus returns 1, supVoltaCampo is called on the grid.
            If supTGLostFocus(trgEstadoCivil) = 1 Then
                supVoltaCampo(trgEstadoCivil)
            End If

        Catch EX As Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate
        Try

            ' Values that fail supValidaCampo are not copied into the array, so Grava will not
            ' save them.
            If supValidaCampo(trgEstadoCivil) = False Then Exit Sub

            Select Case col
                Case 3
                    ' Only column 3 is kept; edits to the code or description columns are not
                    ' stored in locArray.
                    locArray(Row).campo3 = Value
            End Select

            trgEstadoCivil.Refresh(0)

        Catch EX As Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

End Class
