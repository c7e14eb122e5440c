' Controls a form that edits the consignable-margin setup: a base-salary verba code, a limit verba
' code, the origin of the consigned value picked from a two-item combo, and a grid list of verba
' codes. Form_Load fills the combo and flags the first paint, and Form_Paint then runs
' Inicializacao_de_Campos, which resets the grid and lets Leitura load the
' InstalacaoMargemConsignavel row and every MargemConsignavelVerbas row into the controls and the
' locVerba array. The grid reads its cells from locVerba through tgrVerba_Fetch, and edits reach
' that array through CellValidate and the row insert and delete handlers. sbbButtonBar_Grava
' checks the header fields, then deletes all rows of both tables and writes them again inside one
' transaction.
Imports SULibrary
Imports VBLibrary

Public Class clrLibDescFolhaVerbas
    Inherits SUControlador

    ''' <summary>
    ''' Work recordset used only by Leitura, which closes it after each of its two queries.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset
    ''' <summary>
    ''' Backing store for tgrVerba, where campo1 holds the verba code and campo2 its description.
    ''' Index 0 is never shown, so grid row N maps to locVerba(N) and tgrVerba.Rows is kept equal to
    ''' the array's upper bound.
    ''' </summary>
    Private locVerba() As typQualquer
    ''' <summary>
    ''' Set in Form_Load and cleared after the first Form_Paint, so that field initialization and
    ''' the database read run only once per form.
    ''' </summary>
    Private locPrimeiraVez As Boolean

    Public WithEvents cboOrigemValorConsignado As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtCdVerbaSalarioBase As SUControls.ISUMask
    Public WithEvents txtVerbaLimiteCredito As SUControls.ISUMask
    Public WithEvents tgrVerba As SUControls.ISUGrid

    Public Sub cboOrigemValorConsignado_Leave()
        On Error GoTo L1
        ' A failed validation or an empty combo simply ends the handler, with no message of its
        ' own.
        If Not supValidaCampo(cboOrigemValorConsignado) Then Exit Sub
        If Not supCampoPreenchido(cboOrigemValorConsignado) Then Exit Sub
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub Form_Paint()
        On Error GoTo L1
        ' Initialization is deferred to the first paint, not done in Form_Load.
        If locPrimeiraVez Then
            Call Inicializacao_de_Campos()
            locPrimeiraVez = False
        End If
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub sbbButtonBar_Grava()
        On Error GoTo L1

        ' Val turns empty or non-numeric text into 0, so both blank and zero codes stop the save
        ' here.
        If Val(txtCdVerbaSalarioBase.Text) <= 0 Then
            supSMsgBox("Informe Verba do Salário Base.", 48)
            Exit Sub
        End If

        If Val(txtVerbaLimiteCredito.Text) <= 0 Then
            supSMsgBox("Informe Verba do Salário Base.", 48)
            Exit Sub
        End If

        ' The combo's ListIndex (0 or 1, in the order Form_Load adds the items) is the value
        ' stored in inOrigemValorConsignado, so a save needs a selection.
        If cboOrigemValorConsignado.ListIndex = -1 Then
            supSMsgBox("Selecione a origem do valor consignado.", 48)
            Exit Sub
        End If

        ' Both header codes must exist in the verba table before anything is written. The bitwise
        ' Not in the next test makes the handler exit unless supCreateRecordset returns True (-1).
        glbSQL = "select cdverba from verba where cdverba=" & Val(txtVerbaLimiteCredito.Text)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODO_ABRIR, glbPlataforma)) <> 0 Then Exit Sub
        With glbSnapShot
            If .RecordCount <= 0 Then
                supSMsgBox("Verba do % Limite Inexistente.", 48)
                supVoltaCampo(txtVerbaLimiteCredito)
                Exit Sub
            End If
        End With

        glbSQL = "select cdverba from verba where cdverba=" & Val(txtCdVerbaSalarioBase.Text)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODO_ABRIR, glbPlataforma)) <> 0 Then Exit Sub
        With glbSnapShot
            If .RecordCount <= 0 Then
                supSMsgBox("Verba do Salário Base Inexistente.", 48)
                supVoltaCampo(txtCdVerbaSalarioBase)
                Exit Sub
            End If
        End With

        ' Authorization is checked only after all input checks pass, and before the transaction
        ' begins.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()

        ' The setup table is emptied and then gets exactly one row, so it always holds the latest
        ' saved configuration.
        glbSQL = "DELETE From InstalacaoMargemConsignavel "
        ' A failed delete or insert jumps to L0, not to L1.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODO_EXECUTAR, glbPlataforma)) <> 0 Then GoTo L0

        glbSQL = "Insert Into InstalacaoMargemConsignavel (cdVerbasalarioBase,cdverbapercentual,inOrigemvalorConsignado) Values (" & Val(txtCdVerbaSalarioBase.Text) & "," & Val(txtVerbaLimiteCredito.Text) & "," & cboOrigemValorConsignado.ListIndex & ")  "
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODO_EXECUTAR, glbPlataforma)) <> 0 Then GoTo L0

        ' The verba list is replaced as a whole: every existing row is deleted and the grid rows
        ' are inserted again.
        glbSQL = "DELETE from MargemConsignavelVerbas "
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODO_EXECUTAR, glbPlataforma)) <> 0 Then GoTo L0

        ' Starts at 1 because locVerba(0) is never a grid row. The trailing blank entry-row has an
        ' empty campo1 and is skipped, so blank rows are never stored.
        For i As Short = 1 To VB6ArrayMethods.UBound6(locVerba, 1)
            If locVerba(i).campo1 <> "" Then
                glbSQL = "INSERT INTO MargemConsignavelVerbas ("
                glbSQL = glbSQL & "CdVerba) "
                glbSQL = glbSQL & " VALUES ("

                glbSQL = glbSQL & Val(locVerba(i).campo1) & ") "


                ' A failed insert rolls back the whole transaction, including the setup-table
                ' rewrite above.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODO_EXECUTAR, glbPlataforma)) <> 0 Then
                    supRollback()
                    Exit Sub
                End If
            End If
        Next i

        supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASlibcred")
        supCommitTrans()
        Exit Sub

L0:
        ' Reached only by a failed delete or insert, after the hourglass that other handlers may
        ' have set is reset. supVerificaErro then decides: 1 resumes, 2 clears the form through
        ' supLimpaForm, and any other result just exits.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub sbbButtonBar_Limpa()
        On Error GoTo L1
        Call Inicializacao_de_Campos()
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Removes the grid's current row from locVerba by shifting each following entry up by one and
    ''' shrinking the array. For example, with Rows = 4 and row 2 current, entries 3 and 4 move to 2
    ''' and 3, the upper bound becomes 3, and the grid shows 3 rows.
    ''' </summary>
    Private Sub excluilinha()
        If tgrVerba.RowIndex <= 0 Then Exit Sub
        For i As Short = tgrVerba.RowIndex + 1 To tgrVerba.Rows
            locVerba(i - 1).campo1 = locVerba(i).campo1
            locVerba(i - 1).campo2 = locVerba(i).campo2

        Next

        ReDim Preserve locVerba(VB6ArrayMethods.UBound6(locVerba, 1) - 1)

        ' If the last row was deleted, a fresh blank row is added so that the grid always keeps at
        ' least one row to type into.
        If VB6ArrayMethods.UBound6(locVerba, 1) = 0 Then
            IncluiNovaLinha()
        Else
            tgrVerba.Rows = VB6ArrayMethods.UBound6(locVerba, 1)
            tgrVerba.Refresh(0)
        End If

    End Sub

    Public Sub Form_Load()
        On Error GoTo L1
        Call ajustaPropriedadesPadrao(Form)

        ' The insertion order fixes the ListIndex values that Grava saves and Leitura restores: 0
        ' for the first item, 1 for the second.
        cboOrigemValorConsignado.AddItem("Ficha Financeira", -1)
        cboOrigemValorConsignado.AddItem("Movimento Fixo e Reserva", -1)

        ' Only column 1 (the code) gets a lookup button, which tgrVerba_ButtonClick handles.
        tgrVerba.Column(1).HelpButton = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        locPrimeiraVez = True
        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Closes the shared glbSnapShot that Grava's existence checks opened. Any error, such as a
        ' snapshot that was never opened, is ignored.
        On Error Resume Next
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Appends one empty entry to locVerba and grows the grid to match. Leitura uses it for the
    ''' trailing blank row where new codes are typed.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locVerba(0 To VB6ArrayMethods.UBound6(locVerba, 1) + 1)

        tgrVerba.Rows = VB6ArrayMethods.UBound6(locVerba, 1)
        tgrVerba.Refresh(0)

    End Sub

    ''' <summary>
    ''' The array is reset to index 0 only (upper bound 0, zero grid rows) before Leitura appends
    ''' the stored verbas and the blank row.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        tgrVerba.Clear()
        ReDim locVerba(0)
        tgrVerba.Rows = 0
        tgrVerba.Refresh(0)
        Call Leitura()
        supVoltaCampo(txtCdVerbaSalarioBase)

    End Sub

    Private Sub Leitura()

        glbSQL = "SELECT * FROM InstalacaoMargemConsignavel"
        ' Here the bitwise Not means the block runs only when supCreateRecordset returns True
        ' (-1). If this query fails, the grid is left empty with no blank row.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODO_ABRIR, glbPlataforma, snpWk)) = 0 Then
            If Not snpWk.EOF Then
                txtCdVerbaSalarioBase.Text = snpWk("cdVerbasalarioBase").Value
                txtVerbaLimiteCredito.Text = snpWk("cdverbapercentual").Value
                txtCdVerbaSalarioBase.Description = Procuraverba(snpWk("cdVerbasalarioBase").Value, "N")
                txtVerbaLimiteCredito.Description = Procuraverba(snpWk("cdverbapercentual").Value, "N")
                ' Restores the combo from the stored index, matching the order of the items added
                ' in Form_Load.
                cboOrigemValorConsignado.ListIndex = snpWk("inOrigemValorConsignado").Value

            End If
            snpWk.Close()

            glbSQL = "SELECT * FROM MargemConsignavelVerbas "
            glbSQL = glbSQL & " ORDER BY cdVerba "

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODO_ABRIR, glbPlataforma, snpWk)) = 0 Then
                If Not snpWk.EOF Then
                    While Not snpWk.EOF
                        ' Each stored verba grows the array by one and fills the new last slot.
                        ' Three stored codes give entries 1 to 3, sorted by cdVerba.
                        ReDim Preserve locVerba(0 To VB6ArrayMethods.UBound6(locVerba, 1) + 1)
                        locVerba(VB6ArrayMethods.UBound6(locVerba, 1)).campo1 = snpWk("cdverba").Value
                        locVerba(VB6ArrayMethods.UBound6(locVerba, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
                        snpWk.MoveNext()
                    End While
                Else
                    ' An empty verba list also clears the header fields and the combo, even if the
                    ' setup row above filled them.
                    txtCdVerbaSalarioBase.Clear()
                    txtVerbaLimiteCredito.Clear()
                    txtCdVerbaSalarioBase.Description = ""
                    txtVerbaLimiteCredito.Description = ""

                    cboOrigemValorConsignado.ListIndex = -1
                End If

                snpWk.Close()

                ' Adds the blank row after the stored ones. With three stored codes, the grid
                ' shows 4 rows and positions on row 4.
                Call IncluiNovaLinha()
                supTGPosicionaUltimaLinha(tgrVerba)

                ' Saving, and through tgrVerba_RowDelete also row deletion, is enabled or disabled
                ' by the result of supPermiteGravacao.
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End If
        End If

    End Sub

    Public Sub tgrVerba_CellChange()
        On Error GoTo L1
        supTGCellChange(tgrVerba)
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub tgrVerba_Click()
        On Error GoTo L1
        ' The description column can be reached only after the row has a code. Otherwise focus
        ' returns to column 1.
        Select Case tgrVerba.ColumnIndex
            Case 2
                If locVerba(tgrVerba.RowIndex).campo1 = "" Then
                    tgrVerba.ColumnIndex = 1
                End If
        End Select
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub tgrVerba_ButtonClick()
        On Error GoTo L1
        If tgrVerba.ColumnIndex = 1 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Verba", "")

            ' ConsultaTabela leaves the chosen code in glbItemSelect. It is copied into the grid,
            ' and then reset to Null6 so that a later lookup cannot reuse it.
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrVerba)
                ' Sends TAB to move focus off the filled cell.
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Supplies each displayed cell from locVerba using the grid row as the array index, so the
    ''' array must always have at least tgrVerba.Rows entries above 0.
    ''' </summary>
    Public Sub tgrVerba_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrVerba.Fetch
        On Error GoTo L1
        Select Case Col
            Case 1
                Value = locVerba(Row).campo1
            Case 2
                Value = locVerba(Row).campo2
        End Select
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub tgrVerba_Enter()
        On Error GoTo L1
        supTGGotFocus(tgrVerba)
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub tgrVerba_RowInsert(ByVal Row As Integer)
        On Error GoTo L1
        Call IncluiNovaLinha()
        Exit Sub
L1:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub tgrVerba_RowDelete(ByVal Row As Integer)
        On Error GoTo L1
        ' Row deletion follows the same permission as saving.
        If Not sbbButtonBar.Buttons("Grava").Enabled Then Exit Sub
        Call excluilinha()
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub tgrVerba_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo L1
        supTGKeyPress(tgrVerba, KeyAscii)
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub tgrVerba_Leave()
        On Error GoTo L1
        If supTGLostFocus(tgrVerba) = 1 Then
            supVoltaCampo(tgrVerba)
        End If
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub tgrVerba_RowChange() Handles tgrVerba.RowChange
        On Error GoTo L1
        supTGRowChange(tgrVerba)
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Column 1 is validated against locVerba. A rejected value sets Cancel = True, and an accepted
    ''' one is stored in campo1 with its description in campo2.
    ''' </summary>
    Public Sub tgrVerba_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrVerba.CellValidate
        On Error GoTo L1

        If Not supValidaCampo(tgrVerba) Then Exit Sub

        Select Case Col
            Case 1
                ' Values are compared numerically, so changing "12" to "012" counts as no change
                ' and leaves the array untouched.
                If Val(locVerba(Row).campo1) = Val(Value) Then Exit Sub

                If Value = "" Then
                    ' Clearing a code on any row but the last is accepted without changing
                    ' locVerba.
                    If Row < VB6ArrayMethods.UBound6(locVerba, 1) Then
                        Cancel = False
                        Exit Sub
                    End If
                Else
                    ' Each other row is checked for the same numeric code. Entering 15 when
                    ' another row already holds "15" is rejected.
                    For i As Short = 1 To VB6ArrayMethods.UBound6(locVerba, 1)
                        If Val(locVerba(i).campo1) = Val(Value) And Not i = Row Then
                            supSMsgBox("Verba já informada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' The description is looked up before the code is stored. An empty description
                    ' means the verba does not exist, and the row keeps its old code.
                    locVerba(Row).campo2 = Procuraverba(Val(Value), " ")
                    If locVerba(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    locVerba(Row).campo1 = Value
                End If
        End Select

        tgrVerba.Refresh(0)

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtCdVerbaSalarioBase_ButtonClick()
        On Error GoTo L1
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            ' The code is placed in the field, and the TAB that follows moves focus on, which lets
            ' the Leave handler validate it and fill its description.
            txtCdVerbaSalarioBase.Text = glbItemSelect
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtCdVerbaSalarioBase_Leave()
        On Error GoTo L1
        If Not supValidaCampo(txtCdVerbaSalarioBase) Then Exit Sub
        If Not supCampoPreenchido(txtCdVerbaSalarioBase) Then Exit Sub
        ' An empty description means the code has no verba; focus then goes back to the field.
        txtCdVerbaSalarioBase.Description = Procuraverba(txtCdVerbaSalarioBase.Text, "N")
        If Trim(txtCdVerbaSalarioBase.Description) = "" Then
            supSMsgBox("Verba não cadastrada.", 48)
            supVoltaCampo(txtCdVerbaSalarioBase)
        End If
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVerbaLimiteCredito_ButtonClick()
        On Error GoTo L1
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            txtVerbaLimiteCredito.Text = glbItemSelect
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub txtVerbaLimiteCredito_Leave()
        On Error GoTo L1
        If Not supValidaCampo(txtVerbaLimiteCredito) Then Exit Sub
        If Not supCampoPreenchido(txtVerbaLimiteCredito) Then Exit Sub
        ' Same rule as for the base-salary field: an empty description means the code has no
        ' verba, and focus goes back to the field.
        txtVerbaLimiteCredito.Description = Procuraverba(txtVerbaLimiteCredito.Text, "N")
        If Trim(txtVerbaLimiteCredito.Description) = "" Then
            supSMsgBox("Verba não cadastrada.", 48)
            supVoltaCampo(txtVerbaLimiteCredito)
        End If

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The form is passed to the SUControlador base, where the handlers above reach it as Form.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
