' Maps each employment-link code read from VinculoEmpregaticio to a Siprev link code chosen in the
' trgEstadoCivil grid, and saves or deletes that whole mapping in SiprevVinculoEmpregaticio.
' leitura rebuilds the shared locArray from the database. The grid pulls its cells from that array
' through Fetch, and CellValidate writes edits back into it, so grid row N is array slot N. Grava
' rewrites the table from the array inside one transaction, while Exclui empties it and reloads.
' Form_Load fills the column-3 value list and then calls leitura for the first load.
Imports System.Windows.Forms
Imports SULibrary
Imports SULibrary.Rotinas
Imports SULibrary.TabelaCompartilhada.TabelaGP
Imports VBLibrary
Imports SULibrary.modSUGRID
Partial Friend Class frmSiprevVinculo
    Inherits frmBase

    Dim locCdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' Backing rows for the grid: campo1 holds cdVinculoEmpregaticio, campo2 the description and
    ''' campo3 the Siprev code as text, empty when no mapping exists. leitura creates slot 0 empty
    ''' and never fills it, so data starts at index 1 to match the grid's row numbers.
    ''' </summary>
    Dim locArray() As typQualquer

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo ROT_ERRO

        ' The user confirms before the authorization check runs; answering No jumps to the label
        ' that restores the cursor.
        If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) <> vbYes Then
            GoTo FIM_EXCLUI
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            GoTo FIM_EXCLUI
        End If

        supBeginTrans()

        ' With no WHERE clause, every mapping is removed, not only the selected row.
        glbSQL = "DELETE from SiprevVinculoEmpregaticio"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_CREATE_RECORDSET, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If

        ' After the delete, the grid is reset and leitura rebuilds the array, which now has every
        ' campo3 empty; Limpa_form then runs leitura once more.
        trgEstadoCivil.Refresh(0)
        trgEstadoCivil.RowIndex = 1
        trgEstadoCivil.VListColumn = 3
        trgEstadoCivil.VListStyle = 17

        leitura()
        Limpa_form()

FIM_EXCLUI:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ROT_ERRO:
        Select Case supVerificaErro(Err)
            Case 1 'Usuário clicou em retry
                ' Resume re-executes the statement that raised the error.
                Resume
            Case 2 'Usuário clicou em abort
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim locIndice As Short

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo ROT_ERRO

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            GoTo FIM_GRAVA
        End If


        supBeginTrans()
        ' The table is emptied first and rebuilt from locArray, so a save writes the whole grid,
        ' not only changed rows. The delete and the inserts share the transaction opened above,
        ' and the commit is reached only after every insert succeeds.
        glbSQL = "DELETE from SiprevVinculoEmpregaticio"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_CREATE_RECORDSET, glbPlataforma) Then
            GoTo ROT_ERRO
        End If

        ' Only entries whose campo3 is not blank are written. Picking the blank list item stores
        ' "0", which is not blank, so it is saved as code 0; only rows that were never mapped stay
        ' out of the table.
        For locIndice = 0 To VB6ArrayMethods.UBound6(locArray, 1)
            If Trim(locArray(locIndice).campo3) <> "" Then
                glbSQL = "INSERT into SiprevVinculoEmpregaticio (cdVinculoEmpregaticio,cdVinculoEmpregaticioSiprev) "
                ' CLng converts both text codes; for example, campo1 "3" and campo3 "99" produce
                ' Values (3,99).
                glbSQL = glbSQL & "Values (" & CLng(locArray(locIndice).campo1) & "," & CLng(locArray(locIndice).campo3) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_CREATE_RECORDSET, glbPlataforma) Then
                    GoTo ROT_ERRO
                End If
            End If
        Next locIndice

        supCommitTrans()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Grava stays disabled until a click on the grid enables it again.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub

ROT_ERRO:
        Select Case supVerificaErro(Err)
            Case 1 'usuário escolheu RETRY
                Resume
            Case 2 'usuário escolheu cancel
                GoTo FIM_GRAVA
        End Select
        Exit Sub

FIM_GRAVA:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            VB6Methods.DoEvents6()

            ' Answering No skips only Limpa_form; the grid is still resized and reloaded below.
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                Limpa_form()
            End If
            ' The grid is sized to the current array before leitura reloads it.
            trgEstadoCivil.Rows = VB6ArrayMethods.UBound6(locArray, 1)
            trgEstadoCivil.RowIndex = 0
            ' Tag records row index 0 as trimmed text before the row is moved to 1.
            trgEstadoCivil.Tag = Trim(VB6Methods.Str6(trgEstadoCivil.RowIndex))
            trgEstadoCivil.RowIndex = 1
            trgEstadoCivil.Refresh(0)
            leitura()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            ' Column 3 shows these texts but stores the matching VListData value in campo3; the
            ' blank entry stores "0".
            trgEstadoCivil.VListColumn = 3
            trgEstadoCivil.VListStyle = 17
            trgEstadoCivil.VListData(1) = "0"
            trgEstadoCivil.VListText(1) = " "
            trgEstadoCivil.VListData(2) = "1"
            trgEstadoCivil.VListText(2) = "1 - Servidor(a) de Cargo Efetivo"
            trgEstadoCivil.VListData(3) = "2"
            trgEstadoCivil.VListText(3) = "2 - Servidor(a) Estável (Outras Situações)"
            trgEstadoCivil.VListData(4) = "3"
            trgEstadoCivil.VListText(4) = "3 - Servidor(a) em Cargo Temporário"
            trgEstadoCivil.VListData(5) = "4"
            trgEstadoCivil.VListText(5) = "4 - Servidor(a) em Cargo Comissionado Exclusivo"
            trgEstadoCivil.VListData(6) = "5"
            trgEstadoCivil.VListText(6) = "5 - Servidor(a) Exercendo Mandato Eletivo"
            trgEstadoCivil.VListData(7) = "6"
            trgEstadoCivil.VListText(7) = "6 - Empregado(a) Público (CLT)"
            trgEstadoCivil.VListData(8) = "7"
            trgEstadoCivil.VListText(8) = "7 - Servidor(a) Estável não Efetivo na Forma do Art. 19 do ADCT"
            trgEstadoCivil.VListData(9) = "8"
            trgEstadoCivil.VListText(9) = "8 - Servidor(a) - Militar"
            trgEstadoCivil.VListData(10) = "99"
            trgEstadoCivil.VListText(10) = "99 - Outros"


            leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub leitura()

        ' Permissions are applied before the query, so the buttons are set even when the query
        ' fails or returns nothing.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)


        glbSQL = "Select * from VinculoEmpregaticio order by cdvinculoEmpregaticio"

        Dim locRecordset As VBLibrary.DAORecordset = Nothing
        ' On failure the method exits early, leaving the previous locArray and grid contents as
        ' they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_OPEN_RECORDSET, glbPlataforma, locRecordset) Then
            Exit Sub
        End If

        ' Resets the array to the single unused slot 0 before rows are appended.
        ReDim locArray(0)

        With locRecordset
            If .EOF = False Then
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                Do While Not .EOF
                    ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = !cdVinculoEmpregaticio.Value
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = !DsVinculoEmpregaticio.Value


                    ' This is a per-record lookup of the existing mapping. No recordset variable
                    ' is passed, so the result is read from the global glbSnapShot.
                    glbSQL = "Select * from SiprevVinculoEmpregaticio Where cdVinculoEmpregaticio = " & !cdVinculoEmpregaticio.Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_OPEN_RECORDSET, glbPlataforma) Then
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                    Else
                        If glbSnapShot.EOF Then
                            locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                        Else
                            ' Known codes are copied as text. Any other stored value, for example
                            ' 42, becomes "0", which shows as the blank list item.
                            Select Case glbSnapShot!cdVinculoEmpregaticioSiprev.Value
                                Case 0
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "0"
                                Case 1
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "1"
                                Case 2
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "2"
                                Case 3
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "3"
                                Case 4
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "4"
                                Case 5
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "5"
                                Case 6
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "6"
                                Case 7
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "7"
                                Case 8
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "8"
                                Case 9
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "9"
                                Case 99
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "99"

                                Case Else
                                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = "0"
                            End Select
                        End If
                    End If
                    glbSnapShot.Close()
                    .MoveNext()
                Loop

                ' Rows equals UBound because slot 0 is unused; five records give UBound 5 and five
                ' grid rows. This runs only when the query returned records; otherwise the grid
                ' keeps its previous row count.
                trgEstadoCivil.Rows = VB6ArrayMethods.UBound6(locArray, 1)
                trgEstadoCivil.Refresh(0)
                trgEstadoCivil.RowIndex = 1
                trgEstadoCivil.VListColumn = 3
                trgEstadoCivil.VListStyle = 17
            End If
        End With


    End Sub

    Private Sub Limpa_form()
        Try
            ' Resetting the form means rereading everything from the database; errors are passed
            ' to supTrataErro.
            Call leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click
        Try
            ' Every click moves focus to column 3 and enables Grava, even when nothing has
            ' changed.
            trgEstadoCivil.ColumnIndex = 3
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEstadoCivil.Fetch
        Try
            ' Row indexes locArray directly, so row 1 reads slot 1.
            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_RowInsert(ByVal Row As Integer) Handles trgEstadoCivil.RowInsert
    End Sub

    Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave
        Try
            ' When supTGLostFocus returns 1, supVoltaCampo is called for the grid.
            If supTGLostFocus(Me.trgEstadoCivil) = 1 Then
                Call supVoltaCampo(Me.trgEstadoCivil)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgEstadoCivil_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstadoCivil.CellValidate
        Try
            ' When validation fails, the edited value is not copied into locArray.
            If supValidaCampo(Me.trgEstadoCivil) = False Then
                Exit Sub
            End If

            Select Case col
                Case 3
                    ' Only column 3 is written back; Value is the list data, for example "6" for
                    ' the CLT entry, and Grava later saves it.
                    locArray(Row).campo3 = Value
            End Select

            trgEstadoCivil.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
