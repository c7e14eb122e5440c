' Backs an editable two-column grid of regime codes and descriptions with an in-memory array and
' saves it to PELDEVEXRegimeJuridico. Leitura fills glfArray from the table, the grid pulls cell
' text from it through Fetch, and CellValidate writes edits back while logging code renames in
' glfAltera. Grava replaces the whole table with the array contents and applies the logged renames
' to PELDEVEXDeParaRegimeJuridico inside one transaction. Deletions, in the grid and through the
' button bar, are refused for codes that already have De-Para rows. Form_Load must run first,
' because it clears the grid and performs the first read.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrRegimeJuridicoPELDEVEX
    Inherits SULibrary.SUControlador

    ' DECLARAÇÃO DE VARIÁVEIS
    Dim glfArray() As typQualquer
    ''' <summary>
    ''' Log of code renames made in the grid. Each entry holds the old code in campo1 and the new
    ''' code in campo2, starting at index 1, and Grava replays the entries as updates on the De-Para
    ''' table.
    ''' </summary>
    Dim glfAltera() As typQualquer
    ''' <summary>
    ''' Reset to zero by Grava and Limpa_form.
    ''' </summary>
    Dim glfControleAbandona As Short
    ''' <summary>
    ''' Set by CellWillChange when column 1 is left empty.
    ''' </summary>
    Dim glfVoltaCelulaSemPreencher
    ''' <summary>
    ''' Set to True at the end of Form_Load and cleared by clicks and validation. While it is True,
    ''' CellWillChange does not block leaving an empty code cell.
    ''' </summary>
    Dim glfPrimeiraVez

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgRegimePELDEVEX As ISUGrid

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ' DECLARAÇÃO DE PROCEDIMENTOS EXTERNOS DO FORMULÁRIO
    Public Sub sbbButtonBar_Exclui()

        ' Walks every row of PELDEVEXRegimeJuridico in code order and deletes each one that has no
        ' De-Para rows. A row that has De-Para rows produces a message and is kept.
        Dim rcLocal As DAORecordset
        Dim strClausula As String

        Try

            'consistencia para perguntar ao usuario se deseja realmente excluir
            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub

            'consiste se tem autorização para alterar o formulário
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            'seleciona o codigo a apagar
            strClausula = "SELECT * FROM PELDEVEXRegimeJuridico " & _
                          "ORDER BY cdRegimePELDEVEX"

            ' Cria o recordset
            If supCreateRecordset(strClausula, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rcLocal) Then

                ' The Finally block closes the outer recordset, including on the early exits
                ' inside this block.
                Try

                    'se não encontrar o registro inclusão
                    If rcLocal.EOF Then Exit Sub

                    While Not rcLocal.EOF

                        ' The code is concatenated unquoted, so this query is built as a numeric
                        ' comparison.
                        strClausula = "SELECT * FROM PELDEVEXDeParaRegimeJuridico " & _
                                      "WHERE cdRegimeJuridicoPELDEVEX = " & rcLocal("cdRegimePELDEVEX").Value

                        If Not supCreateRecordset(strClausula, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1) Then Exit Sub

                        Try

                            If snpWork1.RecordCount > 0 Then
                                Call supSMsgBox("Não foi possível excluir o registro :  " & rcLocal("cdRegimePELDEVEX").Value & _
                                                " - " & rcLocal("dsRegimePELDEVEX").Value & _
                                                " , pois o mesmo já possui De-Para.", vbExclamation)
                            Else

                                ' Each deletion runs in its own transaction, so rows deleted
                                ' before a failure stay deleted.
                                strClausula = "DELETE from PELDEVEXRegimeJuridico " & _
                                              "Where cdRegimePELDEVEX = " & rcLocal("cdRegimePELDEVEX").Value

                                Call supBeginTrans()
                                Try
                                    If Not supCreateRecordset(strClausula, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                                        Call supRollback()
                                        Exit Sub
                                    End If
                                    Call supCommitTrans()
                                Catch
                                    Call supRollback()
                                    Throw
                                End Try
                            End If

                        Finally
                            snpWork1.Close()
                        End Try

                        rcLocal.MoveNext()
                    End While

                Finally
                    rcLocal.Close()
                End Try

            End If

            ' The grid and array are reloaded from the table so they show what the deletions left.
            trgRegimePELDEVEX.Refresh(0)
            Leitura()

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Removes a grid row from glfArray once no De-Para rows use its code. Nothing reaches the
    ''' database until Grava rewrites the table.
    ''' </summary>
    Public Sub trgRegimePELDEVEX_RowDelete(ByVal Row As Integer)

        Dim i As Short
        Dim rcLocal As DAORecordset

        Try

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            Dim strClausulaWhere As String
            Dim strClausula As String

            ' The code is trimmed and its single quotes are doubled, so it can be embedded as an
            ' SQL string literal.
            strClausulaWhere = "'" & Replace(Trim(glfArray(Row).campo1), "'", "''") & "'"

            'Seleciona na tabela principal para verificar se o codigo existe
            strClausula = "SELECT * " & _
                            "FROM PELDEVEXDeParaRegimeJuridico " & _
                           "WHERE CdRegimeJuridicoPELDEVEX = " & strClausulaWhere

            ' Cria o recordset
            If Not supCreateRecordset(strClausula, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rcLocal) Then Exit Sub

            Try

                If rcLocal.RecordCount > 0 Then

                    Call supSMsgBox("Não foi possível excluir este registro, pois o mesmo já possui De-Para!", vbInformation)
                    trgRegimePELDEVEX.Refresh(0)
                    Exit Sub

                End If

            Finally
                rcLocal.Close()
            End Try

            ' The rows after the current one are shifted down by one slot and the last slot is
            ' dropped. For example, with three rows and RowIndex 2, entry 3 is copied into 2 and
            ' the array shrinks to upper bound 2.
            If trgRegimePELDEVEX.RowIndex > 0 Then

                For i = trgRegimePELDEVEX.RowIndex + 1 To trgRegimePELDEVEX.Rows 'Loop para copiar as linhas seguintes para cima
                    glfArray(i - 1).campo1 = glfArray(i).campo1
                    glfArray(i - 1).campo2 = glfArray(i).campo2
                Next

                ReDim Preserve glfArray(VB6ArrayMethods.UBound6(glfArray, 1) - 1) 'Redimensiona o vetor
                ' The array keeps at least slot 1, so the grid always shows at least one, possibly
                ' empty, row.
                If VB6ArrayMethods.UBound6(glfArray, 1) = 0 Then ReDim Preserve glfArray(1) 'Se só tem uma linha na grid o vetor vai ficar zerado então para não dar problema de ubound não reconhecer o vetor acima
            Else
                ReDim Preserve glfArray(1) 'Se só tem uma linha na grid o vetor vai ficar zerado então para não dar problema de ubound não reconhecer o vetor acima

            End If

            ' The grid row count always follows the upper bound of glfArray, because slot 0 is
            ' never shown.
            trgRegimePELDEVEX.Rows = VB6ArrayMethods.UBound6(glfArray, 1)
            trgRegimePELDEVEX.Refresh(0)

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Appends one empty slot to glfArray and grows the grid to match. Fetch then returns blank
    ''' text for the new row.
    ''' </summary>
    Private Sub IncluiLinha()

        ReDim Preserve glfArray(VB6ArrayMethods.UBound6(glfArray, 1) + 1)
        trgRegimePELDEVEX.Rows = VB6ArrayMethods.UBound6(glfArray, 1)
        trgRegimePELDEVEX.Refresh(0)

    End Sub

    Public Sub trgRegimePELDEVEX_RowInsert(ByVal Row As Integer)
        Try

            IncluiLinha()

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Runs only when the user leaves column 1 without moving to the next cell, and only if the
    ''' cell is empty. On the desktop, it cancels the move if the pointer is over column 1, the row
    ''' already has a description, and glfPrimeiraVez is False. Otherwise it clears glfPrimeiraVez,
    ''' so only the first such move is let through.
    ''' </summary>
    Public Sub trgRegimePELDEVEX_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)

        Try

            If trgRegimePELDEVEX.ColumnIndex = 0 Then Exit Sub

            If col = 1 Then
                If Not Proxima Then
                    If trgRegimePELDEVEX.Text = "" Then
                        glfVoltaCelulaSemPreencher = True
                        If supAmbienteDesktop() Then
                            If CObj(trgRegimePELDEVEX).ColumnAtPoint = 1 And glfArray(trgRegimePELDEVEX.RowIndex).campo2 <> "" And Not glfPrimeiraVez Then
                                Cancel = True
                            Else
                                glfPrimeiraVez = False
                            End If
                        End If
                    End If
                End If
            End If


        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Saves the grid by emptying the table and inserting every row of glfArray again. The renames
    ''' logged in glfAltera are then applied to the De-Para table, all in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim i As Short

        Try

            'verifica permissão de inclusao e alteração
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            ' A row with a code but no description stops the save before any SQL runs. The cursor
            ' is placed in that row's description column.
            For i = 1 To VB6ArrayMethods.UBound6(glfArray, 1)
                If glfArray(i).campo2 = "" And glfArray(i).campo1 <> "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    trgRegimePELDEVEX.RowIndex = i
                    trgRegimePELDEVEX.ColumnIndex = 2
                    Call supVoltaCampo(trgRegimePELDEVEX)
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Sub
                End If
            Next

            Call supBeginTrans()

            Try

                ' The whole table is emptied, so any row missing from glfArray disappears from the
                ' database when the transaction commits.
                If Not supCreateRecordset("DELETE from PELDEVEXRegimeJuridico", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    Call supRollback()
                    Exit Sub

                End If

                ' Slot 0 is skipped because it is never used.
                For i = 1 To VB6ArrayMethods.UBound6(glfArray, 1)
                    'grava na tabela a seguir
                    If Not supCreateRecordset("INSERT into PELDEVEXRegimeJuridico (cdRegimePELDEVEX,dsRegimePELDEVEX) " & _
                                              "Values (" & """" & supDuplicaAspas(glfArray(i).campo1) & """," & _
                                                           """" & supDuplicaAspas(glfArray(i).campo2) & """)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        Call supRollback()
                        Exit Sub
                    End If
                Next

                'Grava as alterações de código na tabela PELDEVEXDeParaRegimeJuridico 
                For i = 1 To VB6ArrayMethods.UBound6(glfAltera, 1)
                    ' The renames are replayed in the order they were logged. If A1 was renamed to
                    ' B2 and then B2 to C3, De-Para rows move from A1 to B2 and then on to C3.
                    If Not supCreateRecordset(" Update PELDEVEXDeParaRegimeJuridico  " & _
                                              " set " & _
                                              "CdRegimeJuridicoPELDEVEX =  " & """" & supDuplicaAspas(glfAltera(i).campo2) & """" & _
                                              " WHERE CdRegimeJuridicoPELDEVEX = " & """" & supDuplicaAspas(glfAltera(i).campo1) & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        Call supRollback()
                        Exit Sub
                    End If
                Next

                Call supCommitTrans()

            Catch
                Call supRollback()
                Throw
            End Try

            ' Saving is disabled until the next edit enables it again.
            sbbButtonBar.Buttons("Grava").Enabled = False

            ' Posiciona um antes do final, pois a tela atualiza sozinha no evento Row Changed
            If trgRegimePELDEVEX.RowIndex > 1 Then
                trgRegimePELDEVEX.RowIndex -= 1
            End If

            glfControleAbandona = 0

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' If the user confirms, the grid and array are cleared and then reloaded from the table.
    ''' Unsaved edits are lost, and Grava is disabled again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            VB6Methods.DoEvents6()
            If supFMsgBox("Deseja abandonar as alterações para retornar a " & _
                          "situação anterior? - Confirma?", vbYesNo + vbQuestion, 0) = vbYes Then

                Call Limpa_form()

            Else

                Exit Sub

            End If

            Call Leitura()
            sbbButtonBar.Buttons("Grava").Enabled = False

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Setup order: the default properties are applied, then the grid is cleared and filled, then
    ''' the first-time flag is set and the rename log is reset. The buttons are enabled last,
    ''' according to the form's permissions.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Form)
            trgRegimePELDEVEX.VListColumn = 2 'Correção para corrigir erro na poposição do cursor na grid que estava errado.
            Call Limpa_form()
            Call Leitura()
            glfPrimeiraVez = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ReDim glfAltera(0)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds glfArray from the table in code order, starting at slot 1. Rows whose description
    ''' is blank are skipped. If the table is empty, one blank row is added so the grid stays
    ''' editable.
    ''' </summary>
    Private Sub Leitura()

        Dim rcLocal As DAORecordset ' Initialize to Nothing by default.
        Dim strClausula As String

        ' Slot 0 is a placeholder, so the first record lands in slot 1, which matches grid row 1.
        ReDim glfArray(0)

        VB6Methods.DoEvents6()

        strClausula = "SELECT * " & _
                      "FROM PELDEVEXRegimeJuridico " & _
                      "ORDER BY cdRegimePELDEVEX"

        ' Cria o recordset
        If Not supCreateRecordset(strClausula, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rcLocal) Then Exit Sub

        '   Obtém a linha como um array.
        Try

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            While Not rcLocal.EOF
                If Trim(rcLocal("dsRegimePELDEVEX").Value) <> "" Then
                    ReDim Preserve glfArray(VB6ArrayMethods.UBound6(glfArray, 1) + 1)
                    glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo1 = rcLocal("cdRegimePELDEVEX").Value
                    glfArray(VB6ArrayMethods.UBound6(glfArray, 1)).campo2 = rcLocal("dsRegimePELDEVEX").Value
                End If
                rcLocal.MoveNext()
            End While

            ' The check uses the recordset's count, not the array's. When the table has rows but
            ' all of them are skipped, no blank row is added.
            If rcLocal.RecordCount = 0 Then

                Call IncluiLinha()

            End If

        Finally

            rcLocal.Close()

        End Try

        trgRegimePELDEVEX.Rows = VB6ArrayMethods.UBound6(glfArray, 1)

        ' The row index from before the reload is kept as text in the grid's Tag, and then the
        ' grid jumps to the first row.
        trgRegimePELDEVEX.Tag = Trim(VB6Methods.Str6(trgRegimePELDEVEX.RowIndex))
        trgRegimePELDEVEX.RowIndex = 1

        trgRegimePELDEVEX.Refresh(0)
        supTGPosicionaUltimaLinha(trgRegimePELDEVEX)

        ' A TAB keystroke is sent to the active window after the grid has been positioned on its
        ' last row.
        Call SendKeys("{TAB}", False)

    End Sub

    Private Sub Limpa_form()

        Try

            ReDim glfArray(0)
            trgRegimePELDEVEX.Clear()
            trgRegimePELDEVEX.Refresh(0)
            glfControleAbandona = 0
        Catch objException As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the grid clears the first-time flag and puts the cursor in the description column.
    ''' </summary>
    Public Sub trgRegimePELDEVEX_Click()

        Try
            glfPrimeiraVez = False
            trgRegimePELDEVEX.ColumnIndex = 2 'Correção para quando acontecer interferencia na validação por causa do clique na grid.

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid pulls each cell's text from glfArray by row number. Column 1 shows the trimmed code
    ''' and column 2 shows the raw description.
    ''' </summary>
    Public Sub trgRegimePELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRegimePELDEVEX.Fetch

        Try

            Select Case col

                Case 1
                    Value = Trim(glfArray(Row).campo1)

                Case 2
                    Value = glfArray(Row).campo2

            End Select

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' In the code column, each character is uppercased, and anything other than a digit, an
    ''' uppercase letter or backspace is turned into 0 and discarded. For example, "a" (97) becomes
    ''' "A" (65) and is kept, while "-" (45) is dropped.
    ''' </summary>
    Public Sub trgRegimePELDEVEX_keyPress(ByRef KeyAscii As Short)

        Try

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            If trgRegimePELDEVEX.ColumnIndex = 1 Then
                KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))
                ' The allowed ranges are 48 to 57 for digits, 65 to 90 for letters, and 8 for
                ' backspace.
                If (KeyAscii < 48 And KeyAscii <> 8) Or (KeyAscii > 57 And KeyAscii < 65) Or KeyAscii > 90 Then KeyAscii = 0
            End If

        Catch objException As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgRegimePELDEVEX_Leave()

        Try
            Call supValidaCampo(trgRegimePELDEVEX)
        Catch objException As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Grava stays disabled while a cell fails validation. It is re-enabled, subject to permission,
    ''' only when a value is accepted.
    ''' </summary>
    Public Sub trgRegimePELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRegimePELDEVEX.CellValidate

        Dim i As Short

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            Select Case col

                Case 1 '[cdRegimePELDEVEX]

                    ' Codes are cut to their first 3 characters before they are checked.
                    If VB6Methods.Len6(Value) > 3 Then Value = Mid(Value, 1, 3)

                    If Value = "0" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If IsNull(Value) Or Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Codes must be unique regardless of case. Only the row being edited is
                    ' excluded from the comparison, so re-entering a row's own code passes.
                    For i = 1 To VB6ArrayMethods.UBound6(glfArray, 1)
                        If i <> Row Then
                            If UCase(glfArray(i).campo1) = UCase(Value) Then
                                Call supSMsgBox("Não foi possível incluir este registro, pois o mesmo já está cadastrado!", vbInformation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next i

                    ' A changed code is logged as an old-to-new pair for Grava. Editing a new row
                    ' logs its empty old code as well.
                    If glfArray(Row).campo1 <> Value Then
                        'tratamento para o De-Para de código / controle de alteração 
                        ReDim Preserve glfAltera(VB6ArrayMethods.UBound6(glfAltera, 1) + 1)
                        glfAltera(VB6ArrayMethods.UBound6(glfAltera, 1)).campo1 = glfArray(Row).campo1
                        glfAltera(VB6ArrayMethods.UBound6(glfAltera, 1)).campo2 = Value
                    End If

                    glfArray(Row).campo1 = Value
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

                Case 2 '[dsRegimePELDEVEX]

                    ' Descriptions are cut to 50 characters.
                    If VB6Methods.Len6(Value) > 50 Then Value = Mid(Value, 1, 50)

                    If IsNull(Value) Or Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        glfPrimeiraVez = False
                        If supAmbienteDesktop() Then
                            ' On the desktop, an empty description cancels the edit only when the
                            ' pointer is over a column to the left of the current one. Otherwise
                            ' only the message is shown and the cell is left as it was.
                            If CObj(trgRegimePELDEVEX).ColumnAtPoint < trgRegimePELDEVEX.ColumnIndex Then
                                Cancel = True
                                glfPrimeiraVez = False
                            End If
                        End If
                        Exit Sub
                    End If

                    glfArray(Row).campo2 = Value
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            End Select
            ' The grid is redrawn so Fetch picks up the value just stored in glfArray.
            trgRegimePELDEVEX.Refresh(0)
        Catch objException As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

End Class
