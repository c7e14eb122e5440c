' Drives an editable grid of employees for a registration-maintenance form, keeping every cell in
' the LocMovimento array indexed as (column, row): column 1 holds the registration in the ######-#
' mask, column 2 the contract sequence, column 3 the name, columns 4 and 5 a position code and
' description, and column 15 a "Sim" flag for repeated registration/contract pairs. Lookup
' buttons, column changes and cell validation all write into that array and then refresh the row,
' while Fetch reads it back for display. Lookups talk to shared helpers through glb* globals,
' where GlbDarExitSub left empty means the user confirmed a choice. The option buttons select the
' grid mode.
Imports SUControls.Components
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmRMIPManutCadastral
    Inherits Torravo.GP.frmBase

    'Required by the Windows Form Designer

    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Try

            ' While selection mode is on with generate or replace checked, the lookup buttons do
            ' nothing; KeyPress blocks typing in column 1 under the same condition.
            If optSeleciona.Value And (chkgera.Value Or chkSubstitui.Value) Then
                Exit Sub
            End If

            ' Platform 1 queries through the named company database with no connect string; any
            ' other platform uses the ODBC connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Select Case trgMovimento.ColumnIndex
                Case 1
                    ' Clears the globals the registration lookup fills, so a cancelled lookup
                    ' leaves them empty and the row is not overwritten.
                    glbCdMatricula = "" : glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    Objeto_cmdBotaoConsultaMatricula(Me, 0, "Grid")
                    glbItemSelect = glbCdMatricula
                    If glbItemSelect <> "" Then
                        If BuscaInformacaoFuncionario(glbCdMatricula, CType(glbSqContrato, String), "dtRescisao") <> "" Then
                            supSMsgBox("Funcionário demitido !", vbExclamation)
                            trgMovimento.Refresh(0)
                            Exit Sub
                        End If
                    End If


                    ' Val of an empty registration gives 0, which ColumnChange reads as no
                    ' employee selected.
                    LoccdMatricula = Val(glbCdMatricula)
                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                        trgMovimento.Text = Format6(glbCdMatricula, "######-#", 0, 0)

                        ' The same masked text goes both to the editor and to the array, since
                        ' Fetch redraws the grid from the array.
                        LocMovimento(1, trgMovimento.RowIndex) = Format6(glbCdMatricula, "######-#", 0, 0)
                        LocMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                        LocMovimento(3, trgMovimento.RowIndex) = glbnmFuncionario
                        'VERIFICA SE É PARA VERIFICAR O PRIMEIRO CONTRATO DA MATRICULA CASO INFORMADO COM '-'
                        SendKeys(glbSqContrato & "{TAB}", False)
                        trgMovimento.RefreshRow = trgMovimento.RowIndex
                        glbItemSelect = Null6
                    End If
                Case 2
                    If InStr(LocMovimento(1, trgMovimento.RowIndex), "-") Then
                        ' Removes the mask hyphen by keeping everything before the last two
                        ' characters plus the final digit, e.g. "12345-6" becomes "123456".
                        glbCdMatricula = Mid(LocMovimento(1, trgMovimento.RowIndex), 1, Len6(LocMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(LocMovimento(1, trgMovimento.RowIndex), Len6(LocMovimento(1, trgMovimento.RowIndex)), 1)
                    Else
                        glbCdMatricula = LocMovimento(1, trgMovimento.RowIndex)
                    End If
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    Objeto_Relacionar_Contratos_Da_Matrícula(Me)
                    LoccdMatricula = Val(glbCdMatricula)
                    glbItemSelect = glbCdMatricula

                    If GlbDarExitSub = "" Then
                        LocMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                        trgMovimento.Text = glbSqContrato
                        trgMovimento.RefreshRow = trgMovimento.RowIndex
                        glbItemSelect = Null6
                    End If
                Case 4
                    ' Configures the generic table lookup: table, title, displayed fields, column
                    ' headers and widths, the returned fields and the query ordered by code.
                    glbNomeTabela = "RMIPCargoComConf" : glbTituloConsulta = "Forma que Exerce Cargo" : glbCampo = "@[cdCargo]@[dsCargo]" : glbNomeColunas = "[Código][Descrição]"
                    glbRetorno = "cdCargo dsCargo" : glbTamanhoColunas = "6 50" : glbSQL = "Select * from RMIPCargoComConf order by  cdCargo"
                    ConsultaTabela("", "")
                    If glbItemSelect <> "" Then
                        ' supRetiraRetorno supplies the code for column 4 and glbItemSelect the
                        ' description for column 5.
                        LocMovimento(4, trgMovimento.RowIndex) = supRetiraRetorno()
                        LocMovimento(5, trgMovimento.RowIndex) = glbItemSelect
                        trgMovimento.Text = LocMovimento(4, trgMovimento.RowIndex)
                        trgMovimento.RefreshRow = trgMovimento.RowIndex
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets column help IDs, supplies a default contract, and warns about dismissed or away
    ''' employees whenever the current column changes.
    ''' </summary>
    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Try
            ' Processes pending messages first, so ColumnIndex and RowIndex reflect the move that
            ' raised the event.
            DoEvents6()
            Select Case trgMovimento.ColumnIndex
                Case 1
                    trgMovimento.HelpContextID = 99920
                Case 3
                    trgMovimento.HelpContextID = 99921
                Case 4
                    trgMovimento.HelpContextID = 99922
            End Select
            If trgMovimento.ColumnIndex = 2 Then
                If LocMovimento(1, trgMovimento.RowIndex) <> "" Then
                    ' Entering column 2 with a registration but no contract fills in contract "1"
                    ' and stops, skipping the checks below for this move.
                    If LocMovimento(2, trgMovimento.RowIndex) = "" Then
                        LocMovimento(2, trgMovimento.RowIndex) = "1"
                        trgMovimento.RefreshRow = trgMovimento.RowIndex
                        Exit Sub
                    End If
                Else
                    ' With no registration in the row, the user is sent back to column 1, because
                    ' a contract needs a registration first.
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If
            End If
            If LoccdMatricula <> 0 Then
                If LocMovimento(3, trgMovimento.RowIndex) <> "" Then
                    'VERIFICA SE O FUNCIONARIO FOI DEMITIDO
                    If BuscaInformacaoFuncionario(CStr(LoccdMatricula), CType(glbSqContrato, String), "dtRescisao") <> "" Then
                        supSMsgBox("Funcionário demitido !", vbExclamation)
                        LocMovimento(1, trgMovimento.RowIndex) = "" : LocMovimento(2, trgMovimento.RowIndex) = "" : LocMovimento(3, trgMovimento.RowIndex) = ""
                        trgMovimento.RefreshRow = trgMovimento.RowIndex
                    End If
                    'VERIFICA SE O FUNCIONARIO ESTA AFASTADO
                    If (LocMovimento(3, trgMovimento.RowIndex) <> "") And trgMovimento.ColumnIndex = 2 Then
                        ' VerificaFuncAfastamento returns 0 when a leave is found; the warning
                        ' leaves the row unchanged and runs only on column 2.
                        If VerificaFuncAfastamento(LoccdMatricula, glbSqContrato, glbDtRef, (glbDtRef)) = 0 Then
                            supSMsgBox("Funcionário Afastado!", vbExclamation)
                            trgMovimento.RefreshRow = trgMovimento.RowIndex
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Virtual-mode callback: the grid asks for each cell's text, answered from LocMovimento(col,
    ''' Row) for columns 1 to 5; other columns keep the Value passed in.
    ''' </summary>
    Private Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch
        Try
            Select Case col
                Case 1
                    Value = LocMovimento(1, Row)
                Case 2
                    Value = LocMovimento(2, Row)
                Case 3
                    Value = LocMovimento(3, Row)
                Case 4
                    Value = LocMovimento(4, Row)
                Case 5
                    Value = LocMovimento(5, Row)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Try
            ' In registration mode the grid is entered directly at the position column.
            If trgMovimento.ColumnIndex = 1 And optMatricula.Value Then trgMovimento.ColumnIndex = 4
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Try
            ' New rows are created only in the exercise-position mode; deletions below always go
            ' through ExcluiLinha.
            If optExerceCargo.Value Then IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Try
            ExcluiLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Try
            If optSeleciona.Value And (chkgera.Value Or chkSubstitui.Value) Then
                If trgMovimento.ColumnIndex = 1 Then
                    ' Zeroing KeyAscii discards the keystroke.
                    KeyAscii = 0
                    Exit Sub
                End If
            End If
            UBound6(LocMovimento, 2)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Try
            supValidaCampo(trgMovimento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
        Try
            ' Resets the contract before validating, so the column 1 branch runs the contract
            ' lookup for the new registration.
            glbSqContrato = 0
            DoEvents6()
            'VALIDA DADOS DIGITADOS
            If supValidaCampo(trgMovimento) = False Then Exit Sub
            Select Case col
                Case 1
                    If Value <> "" Then
                        ' Re-validating an unchanged registration is skipped, avoiding a second
                        ' contract lookup.
                        If LocMovimento(1, Row) = Value Then
                            Exit Sub
                        End If
                        If InStr(Value, "-") Then
                            glbParametro = Mid(Value, 1, Len6(Value) - 2) & Mid(Value, Len6(Value), 1)
                        Else
                            glbParametro = Value
                        End If
                        'VERIFICA SE A MATRICULA EXISTE
                        locNomePessoa = ProcuraPessoa(glbParametro)
                        If locNomePessoa <> "" Then
                            ' Converting the stripped registration to Integer throws on
                            ' non-numeric input, which falls to supTrataErro.
                            LoccdMatricula = CType(glbParametro, Integer)
                            LocMovimento(3, Row) = locNomePessoa
                            LocMovimento(1, Row) = Format6(Value, "######-#", 0, 0)
                            'PROCURA TODOS CONTRATOS ATIVOS DA MATRICULA INFORMADA
                            If glbSqContrato = 0 Then
                                glbCdMatricula = CType(LoccdMatricula, String)
                                GlbDarExitSub = ""
                                Relacionar_Todos_Contratos_da_Matricula(Me)
                                ' The contract is stored only when the contract list was
                                ' confirmed; cancelling leaves column 2 as it was.
                                If GlbDarExitSub = "" Then LocMovimento(2, Row) = CStr(glbSqContrato)
                            End If
                            ' Clears the shared globals so later lookups do not reuse this
                            ' registration.
                            glbCdMatricula = "" : glbSqContrato = 0
                        Else
                            supSMsgBox("Matrícula não cadastrada!", vbExclamation)
                            ' Cancel keeps the editor in the cell until a registered number is
                            ' typed.
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    trgMovimento.RefreshRow = trgMovimento.RowIndex
                Case 2
                    If Value <> "" Then
                        ' Rebuilds the unmasked registration from column 1 by dropping the hyphen,
                        ' as in ButtonClick.
                        LoccdMatricula = CType(Mid(LocMovimento(1, Row), 1, Len6(LocMovimento(1, Row)) - 2) & Mid(LocMovimento(1, Row), Len6(LocMovimento(1, Row)), 1), Integer)
                        If ProcuraFuncionario(CStr(LoccdMatricula), CType(Value, Short)) <> "" Then
                            ' Marks every other row holding the same registration and contract in
                            ' column 15, except in exercise-position mode; the typed contract is
                            ' compared after conversion to Short and back to trimmed text.
                            For Lwfrom As Short = 1 To UBound6(LocMovimento, 2)
                                If LocMovimento(1, Lwfrom) = LocMovimento(1, Row) And LocMovimento(2, Lwfrom) = Trim(Str6(CType(Value, Short))) And Lwfrom <> Row Then
                                    If optExerceCargo.Value = False Then LocMovimento(15, Lwfrom) = "Sim"
                                End If
                            Next
                        Else
                            supSMsgBox("Matrícula/Contrato inválido!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The contract is written before the dismissal check, which then clears
                        ' columns 1 to 3 again if the employee is dismissed.
                        LocMovimento(2, Row) = Value
                        'VERIFICA SE O FUNCIONARIO FOI DEMITIDO
                        If BuscaInformacaoFuncionario(CStr(LoccdMatricula), Value, "dtRescisao") <> "" Then
                            supSMsgBox("Funcionário demitido!", vbExclamation)
                            LocMovimento(1, trgMovimento.RowIndex) = "" : LocMovimento(2, trgMovimento.RowIndex) = "" : LocMovimento(3, trgMovimento.RowIndex) = ""
                            Cancel = True
                            Exit Sub
                        End If
                        ' Being away only warns; the contract stays accepted.
                        If VerificaFuncAfastamento(LoccdMatricula, Value, glbDtRef, (glbDtRef)) = 0 Then
                            supSMsgBox("Funcionário Afastado!", vbExclamation)
                        End If
                        If optExerceCargo.Value Then
                            ' In exercise-position mode the position code is the combo's
                            ' ListIndex, and its description is looked up from RMIPCargoComConf.
                            LocMovimento(4, Row) = cboExerceCargo.ListIndex 'campo Cargo para relatório
                            LocMovimento(5, Row) = BuscaDescricao("RMIPCargoComConf", LocMovimento(4, Row), "cdCargo", "dsCargo", "")
                        End If
                        VerificaSituacao(CStr(LoccdMatricula), Value, glbDtRef, (glbDtRef))
                        trgMovimento.RefreshRow = trgMovimento.RowIndex
                    End If
                Case 4
                    ' An empty description means the typed code is not in RMIPCargoComConf; the
                    ' code is stored only after it is found.
                    LocMovimento(5, Row) = BuscaDescricao("RMIPCargoComConf", Value, "cdCargo", "dsCargo", "")
                    If LocMovimento(5, Row) = "" Then
                        supSMsgBox("Código Inválido", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocMovimento(4, Row) = Value
                    trgMovimento.RefreshRow = trgMovimento.RowIndex
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        Try
            Objeto_txtCdMatricula_Enter(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        Try
            Objeto_txtCdMatricula_KeyDown(Me, KeyCode)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
        Try
            ' Backspace (8) always passes; otherwise only digits 48 to 57 are kept.
            If KeyAscii = 8 Then
                Exit Sub
            End If
            If ((KeyAscii < 48 Or KeyAscii > 57)) Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        Try
            ' Moving to the specific-query button skips the consistency check, so the lookup can
            ' open without validating a partial entry.
            If Me.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub
            Objeto_Consistir_Campo_TxtCdMatricula(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        Try
            Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        Try
            ' Same exception as for the registration box: the name is not checked when focus goes
            ' to the query button.
            If Me.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub
            Objeto_TxtNmFuncionario(Me, 0, "MV Variavel")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Looks for leave records of one registration and contract overlapping PDtDe to PDtAte,
    ''' returning 0 when at least one exists and -1 when none does.
    ''' </summary>
    Private Function VerificaFuncAfastamento(PMatricula, PContrato, PDtDe, PDtAte) As Short
        '  retorna 0 se achou
        '  retorna -1 se não achou

        glbSQL = "SELECT * FROM HistoricoAfastamento, MotivoAfastamento"
        ' The contract passes through Val, so an empty contract is queried as 0.
        glbSQL = glbSQL & " WHERE (cdMatricula = " & PMatricula & " And sqContrato = " & Val(PContrato) & ")"

        ' Dates are written as #mm/dd/yyyy# literals; the OR groups match a leave that starts
        ' inside the period, ends inside it or has no end date, or starts before and ends after
        ' it.
        glbSQL = glbSQL & " and ((dtinicioafastamento between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " or (dtfimafastamento between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or dtfimafastamento is null) "

        glbSQL = glbSQL & " or (dtInicioAfastamento < #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and dtFimAfastamento > #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
        ' Joins each leave to its reason table by code.
        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"
        glbSQL = glbSQL & " order by dtInicioAfastamento DESC"

        Dim rsAfastamento As DAORecordset
        ' Only the EOF test decides the result: any matching row gives 0, an empty recordset -1.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsAfastamento)) = 0 Then
            If rsAfastamento.EOF = False Then
                VerificaFuncAfastamento = 0
            Else
                VerificaFuncAfastamento = -1
            End If
        End If
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
