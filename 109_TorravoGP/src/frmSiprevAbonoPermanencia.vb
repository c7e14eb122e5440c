' Maintains the list of verba codes stored in table SiprevAbonoPermanencia through a virtual grid
' that draws every cell from the form-level array locArraySiprev. Loading joins the table with
' Verba to fill the array, and each grid event (fetch, validate, insert, delete, lookup button)
' reads or changes that same array. Saving replaces the whole table inside one transaction: it
' deletes all rows, then inserts each non-zero code from the array. The grid row number is used
' directly as the array index, so every routine that resizes one must keep the other in step.
Imports SULibrary
Imports VBLibrary

Friend Class frmSiprevAbonoPermanencia
    Inherits frmBase

    ''' <summary>
    ''' Backing store for the grid, used from slot 1: slot 0 is never filled, grid row N reads slot
    ''' N, and after each resize routine the upper bound equals the grid's Rows.
    ''' </summary>
    Dim locArraySiprev() As typSiprevAbonoPermanencia

    ''' <summary>
    ''' Shows the hourglass while the form's default properties are applied and the stored codes are
    ''' loaded.
    ''' </summary>
    Private Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me)
            leitura()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the array from the database, dropping any unsaved edits, and ends with one blank row
    ''' for new input. Example: two stored codes fill slots 1 and 2, IncluiNovaLinha adds slot 3,
    ''' and the grid shows three rows.
    ''' </summary>
    Private Sub leitura()

        'variaveis locais
        Dim rrs As DAORecordset

        'limpa o grid
        trgSiprevAbonoPermanencia.Clear()

        'Desabilita temporariamente allterações de botões
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        ' Resets the array to slot 0 only, so the first record read lands in slot 1.
        ReDim locArraySiprev(0)

        trgSiprevAbonoPermanencia.Rows = 0

        'Monta a SQL de pesquisa
        glbSQL = "SELECT SiprevAbonoPermanencia.cdVerba, Verba.dsVerba FROM SiprevAbonoPermanencia, Verba"
        ' The join keeps only codes that exist in Verba, so each loaded row also gets its
        ' description.
        glbSQL = glbSQL & " WHERE SiprevAbonoPermanencia.cdVerba = VERBA.cdVerba"

        ' If the query cannot be opened, the routine leaves the array at slot 0 and the grid at
        ' zero rows, without the blank row.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rrs) Then Exit Sub

        Do While Not rrs.EOF

            'Redimensiona o array
            ReDim Preserve locArraySiprev(VB6ArrayMethods.UBound6(locArraySiprev, 1) + 1)

            ' Each record grows the array by one and fills the new last slot.
            locArraySiprev(VB6ArrayMethods.UBound6(locArraySiprev, 1)).cdVerba = rrs("cdVerba").Value
            locArraySiprev(VB6ArrayMethods.UBound6(locArraySiprev, 1)).dsVerba = rrs("dsVerba").Value

            rrs.MoveNext()

        Loop

        rrs.Close()

        IncluiNovaLinha()

    End Sub

    ''' <summary>
    ''' Deletes every row of SiprevAbonoPermanencia, not only the selected grid row, after
    ''' confirmation and authorization; the reload then leaves just the blank row.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Trata_Erro

        If supFMsgBox("Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbYes Then

            'Controle de autorizações.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            'Inicia a transação
            supBeginTrans()

            'Monta a SQL de exclusão
            glbSQL = "DELETE FROM SiprevAbonoPermanencia"

            ' On failure the transaction is rolled back before the shared error handling runs.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo Trata_Erro
            End If

            'Grava a transação
            supCommitTrans()

            'Faz a leitura do Siprev
            leitura()

            'posiciona na "primeira" linha em branco
            trgSiprevAbonoPermanencia.SetFocus()
            ' Puts the cursor on the last row, the blank one added by leitura, in the code column.
            trgSiprevAbonoPermanencia.RowIndex = trgSiprevAbonoPermanencia.Rows
            trgSiprevAbonoPermanencia.ColumnIndex = 1

        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' clears the form, and any other value ends the routine.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Call supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Saves by replacing the table's contents: one delete of all rows, then one insert per filled
    ''' slot, committed only after the last insert.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Excecao

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else

            'Inicia a transação
            supBeginTrans()

            'Monta a SQL de atualização
            glbSQL = "DELETE from SiprevAbonoPermanencia"

            'atualiza o registro na base de dados
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

            'Inclui as verbas no SiprevAbonoPermanencia
            Dim I As Short
            ' Slot 0 is skipped, and a slot is written only when Val of its code is non-zero, so
            ' blank rows are never inserted. Example: slots holding "12" and "" produce one INSERT
            ' with value 12.
            For I = 1 To VB6ArrayMethods.UBound6(locArraySiprev, 1)
                'Verifica se a verba foi informada para não permitir gravar em branco
                If Val(locArraySiprev(I).cdVerba) Then
                    'Monta a SQL de atualização
                    glbSQL = "INSERT INTO SiprevAbonoPermanencia  ("
                    glbSQL = glbSQL & "cdVerba)"
                    glbSQL = glbSQL & "VALUES ("
                    ' Val turns the stored text into a number, so the code is written unquoted.
                    glbSQL = glbSQL & Val(locArraySiprev(I).cdVerba)
                    glbSQL = glbSQL & ")"

                    'atualiza o registro na base de dados
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Trata_Erro

                End If
            Next I

            'Grava a transação
            supCommitTrans()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' After a successful save the button stays off until the lookup button enables it
            ' again.
            sbbButtonBar.ButtonEnabled("Grava") = False

            Exit Sub

        End If

' Reached only by the explicit GoTo after a failed statement; runtime errors go to Trata_Excecao,
' the active handler, and every case here leaves before that label.
Trata_Erro:

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case Else

                Exit Sub

        End Select

Trata_Excecao:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Discards edits by reloading from the database and moves focus to the blank last row.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            leitura()
            trgSiprevAbonoPermanencia.SetFocus()
            trgSiprevAbonoPermanencia.RowIndex = trgSiprevAbonoPermanencia.Rows
            trgSiprevAbonoPermanencia.ColumnIndex = 1
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The shared glb variables are set before supConsultaTabela is called; glbItemSelect is
    ''' cleared first, so a non-empty value afterwards means an item was chosen. Grava is enabled
    ''' even when nothing was chosen.
    ''' </summary>
    Private Sub trgSiprevAbonoPermanencia_ButtonClick() Handles trgSiprevAbonoPermanencia.ButtonClick
        Try
            'retorno da consulta de tabelas
            glbItemSelect = ""

            Dim col As Integer

            col = trgSiprevAbonoPermanencia.ColumnIndex

            Select Case col

                Case 1 'verba 
                    'configurações de vizualização
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Verba"
                    glbNomeTabela = "OperadoraPlanoFaixas"
                    glbCampo = "cdVerba @dsVerba"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "10 20"
                    glbRetorno = "cdVerba"

                    'SQL de busca
                    glbSQL = "SELECT cdVerba, dsVerba FROM Verba"

            End Select

            ' For any column other than 1, the glb values left by earlier calls are used as they
            ' stand.
            supConsultaTabela("", Nothing)

            'insere o item selecionado na tabela.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgSiprevAbonoPermanencia)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            'habilita o botão grava
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row by moving each later slot down one place and dropping the
    ''' last. Example: slots 1 to 3 with row 2 selected copies slot 3 into slot 2 and shrinks to 1
    ''' to 2; a RowIndex of 0 or less changes nothing.
    ''' </summary>
    Private Sub excluilinha()
        Dim I As Short

        'Exclui linha no array:
        If trgSiprevAbonoPermanencia.RowIndex > 0 Then
            For I = trgSiprevAbonoPermanencia.RowIndex + 1 To trgSiprevAbonoPermanencia.Rows
                locArraySiprev(I - 1) = locArraySiprev(I)
            Next I

            ReDim Preserve locArraySiprev(VB6ArrayMethods.UBound6(locArraySiprev, 1) - 1)

            ' If no rows remain, a blank row is added so the grid never ends empty; otherwise the
            ' grid is shrunk to match.
            If VB6ArrayMethods.UBound6(locArraySiprev, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgSiprevAbonoPermanencia.Rows = VB6ArrayMethods.UBound6(locArraySiprev, 1)
                trgSiprevAbonoPermanencia.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends an empty slot and sets the grid's row count to the new upper bound, keeping rows and
    ''' slots one to one.
    ''' </summary>
    Public Sub IncluiNovaLinha()

        'Redimensiona o array
        ReDim Preserve locArraySiprev(VB6ArrayMethods.UBound6(locArraySiprev, 1) + 1)

        'Atualiza o grid
        trgSiprevAbonoPermanencia.Rows = VB6ArrayMethods.UBound6(locArraySiprev, 1)

    End Sub

    ''' <summary>
    ''' Deletion acts on the grid's RowIndex, not on the Row argument.
    ''' </summary>
    Private Sub trgSiprevAbonoPermanencia_RowDelete(ByVal Row As Integer) Handles trgSiprevAbonoPermanencia.RowDelete
        Try
            Call excluilinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand from the slot with the same number as the row; other columns
    ''' leave Value unchanged.
    ''' </summary>
    Private Sub trgSiprevAbonoPermanencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSiprevAbonoPermanencia.Fetch
        Try
            Select Case col

                Case 1 'cdVerba
                    Value = locArraySiprev(Row).cdVerba

                Case 2 'dsVerba
                    Value = locArraySiprev(Row).dsVerba

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any insert request appends a blank slot at the end, whatever Row is passed.
    ''' </summary>
    Private Sub trgSiprevAbonoPermanencia_RowInsert(ByVal Row As Integer) Handles trgSiprevAbonoPermanencia.RowInsert
        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgSiprevAbonoPermanencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSiprevAbonoPermanencia.CellValidate
        Try

            Dim actualrow As Short

            Select Case col

                Case 1 'cdVerba

                    'Verifica se a verba já foi informada
                    For actualrow = 1 To VB6ArrayMethods.UBound6(locArraySiprev, 1)
                        ' Compares the typed text with each stored code, skipping the row being
                        ' edited so re-entering its own code is allowed.
                        If locArraySiprev(actualrow).cdVerba = Value And actualrow <> trgSiprevAbonoPermanencia.RowIndex Then
                            Call supSMsgBox("Verba já foi informada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next actualrow

                    ' Val makes the lookup numeric, so text that is not a number searches for code
                    ' 0.
                    glbSQL = "SELECT cdVerba, dsVerba FROM Verba WHERE cdVerba = " & Val(Value)

                    ' If the query cannot be opened, the routine exits without cancelling and the
                    ' slot keeps its old values.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    Else

                        ' The lookup result is read from glbSnapShot, since no recordset is passed
                        ' to the call.
                        If Not glbSnapShot.EOF Then

                            locArraySiprev(Row).cdVerba = glbSnapShot("cdVerba").Value
                            locArraySiprev(Row).dsVerba = glbSnapShot("dsVerba").Value
                        Else
                            Call supSMsgBox("Verba não encontrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

            End Select

            ' Redraws the edited row so the newly filled description appears.
            trgSiprevAbonoPermanencia.RefreshRow = trgSiprevAbonoPermanencia.RowIndex

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' One grid row: the verba code kept as text, converted with Val when saved or looked up, and
    ''' its description shown in column 2.
    ''' </summary>
    Friend Structure typSiprevAbonoPermanencia
        Dim cdVerba As String
        Dim dsVerba As String
    End Structure
End Class
