' Event handlers for a form that edits functional-indicator movements in two grids, each backed by
' a form-level array indexed as (column, row). trgIndicadores keeps indicator codes and
' descriptions in glfIndicadores, and trgMovimento keeps the rows of glfMovimento. The fetch
' handler copies array cells into the grid, and the CellValidate handlers check the typed values
' against the database before writing them back. ButtonClick opens lookup dialogs by filling
' shared glb* globals and reads the choice back from glbItemSelect. The optMatricula and optValor
' options decide which columns are pre-filled and which duplicate rules apply.
Imports GP.Comum
Imports GP.Dominio
Imports SULibrary.modSUDIALOG
Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.DAO
Imports LayoutsESocial.modCNABUtil
Imports VB = Microsoft.VisualBasic
Imports LayoutsESocial
Imports GP.DAO
Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Only column 1 is handled: the code must be unique among the other rows and must resolve to a
    ''' description, which goes into row 2 of glfIndicadores. A blank value skips both checks and is
    ''' stored as-is, which clears the cell.
    ''' </summary>
    Public Sub trgIndicadores_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try
            ' When the generic field check fails, the handler returns without setting Cancel and
            ' without touching the array.
            If Not supValidaCampo(trgIndicadores) Then
                Exit Sub
            End If
            Dim I As Short
            Select Case Col
                Case 1
                    If Trim(Value) <> "" Then
                        ' The upper bound of dimension 2 is the row count, and the edited row is
                        ' skipped. If row 3 already holds code 5, typing 5 again in row 3 passes,
                        ' but typing 5 in row 4 is rejected.
                        For I = 1 To VB6ArrayMethods.UBound6(glfIndicadores, 2)
                            If glfIndicadores(1, I) = VB6Methods.Format6(Value, "0", 0, 0) And Not (I = Row) Then
                                supSMsgBox("Indicador já informado.", 48)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        ' CShort raises an error on non-numeric text or values over 32767, and the
                        ' outer Catch hands that error to supTrataErro. An empty description means
                        ' the code is not registered.
                        glfIndicadores(2, Row) = modComum.BuscaDescricao("IndicadorFuncional", CStr(CShort(Value)), "cdIndicador", "dsIndicador", "")
                        If glfIndicadores(2, Row) = "" Then
                            supSMsgBox("Indicador não cadastrado.", 48)
                            modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    glfIndicadores(1, Row) = Value
            End Select
            trgIndicadores.Refresh(0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup for the current column: registration (1), contract (2), indicator (6) or
    ''' indicator sequence (8). Each selection is written into the active cell.
    ''' </summary>
    Public Sub trgMovimento_ButtonClick()
        Try
            ' Lookups are blocked in value mode while either the generate or the substitute
            ' checkbox is set, which matches the keypress block on column 1.
            If optValor.Value AndAlso (chkGera.Value Or chkSubstitui.Value) <> 0 Then
                Exit Sub
            End If
            Select Case trgMovimento.ColumnIndex
                Case 1
                    ' The globals are reset first because the lookup reports its result through
                    ' them. A non-empty GlbDarExitSub afterwards means nothing was chosen.
                    modComum.glbCdMatricula = ""
                    modComum.glbSqContrato = 0
                    modGPLIB.GlbDarExitSub = ""
                    modGPLIB.glbnmFuncionario = ""
                    modGPLIB.Objeto_cmdBotaoConsultaMatricula(Me.Form, 0, "Grid")
                    If modComum.glbCdMatricula <> "" And modGPLIB.GlbDarExitSub = "" Then
                        trgMovimento.Text = modComum.glbCdMatricula
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If
                Case 2
                    ' For a dashed registration, all but the last two characters are kept and the
                    ' last character is appended, dropping the character before it. For example,
                    ' "1234-5" becomes "12345".
                    If InStr(CStr(glfMovimento(1, trgMovimento.RowIndex)), "-") <> 0 Then
                        modComum.glbCdMatricula = Mid(CStr(glfMovimento(1, trgMovimento.RowIndex)), 1, VB6Methods.Len6(glfMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(CStr(glfMovimento(1, trgMovimento.RowIndex)), VB6Methods.Len6(glfMovimento(1, trgMovimento.RowIndex)), 1)
                    Else
                        modComum.glbCdMatricula = CStr(glfMovimento(1, trgMovimento.RowIndex))
                    End If
                    modComum.glbSqContrato = 0
                    modGPLIB.GlbDarExitSub = ""
                    modGPLIB.Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)
                    If modGPLIB.GlbDarExitSub = "" Then
                        ' The chosen item is copied into the cell, and TAB moves focus on.
                        ' glbItemSelect is then reset to Null6 so the next lookup does not reuse a
                        ' stale choice.
                        trgMovimento.Text = glbItemSelect
                        modRotinas.SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
                ' Configures the generic table lookup through globals: glbCampo and glbNomeColunas
                ' pair fields with headers in bracketed lists, and glbRetorno names the field
                ' returned in glbItemSelect.
                Case 6
                    glbNomeDatabase = ""
                    glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Indicador Funcional"
                    glbNomeTabela = "IndicadorFuncional"
                    glbCampo = "[cdIndicador][dsIndicador]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdIndicador"
                    glbSQL = "Select * from IndicadorFuncional "
                    glbSQL &= " order by dsIndicador"
                    supConsultaTabela("", Nothing)
                    If glbItemSelect <> "" Then
                        trgMovimento.Text = glbItemSelect
                        modRotinas.SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
                Case 8
                    glbNomeDatabase = ""
                    glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Sequência Indicador Funcional"
                    glbNomeTabela = "IndicadorFuncionalSequencia"
                    glbCampo = "[nrSequencia][dsSequencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "nrSequencia"
                    glbSQL = "Select * from IndicadorFuncionalSequencia "
                    ' The sequence list is limited to the indicator in column 6 of the current
                    ' row. Val turns a blank indicator into 0.
                    glbSQL = glbSQL & " where cdIndicador =" & Val(glfMovimento(6, trgMovimento.RowIndex))
                    glbSQL &= " order by dsSequencia"
                    supConsultaTabela("", Nothing)
                    If glbItemSelect <> "" Then
                        trgMovimento.Text = glbItemSelect
                        modRotinas.SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select
            trgMovimento.Refresh(0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each grid cell on demand: column c of row r is glfMovimento(c, r). Only column 9,
    ''' the sequence description, is trimmed. Column 10 is filled during validation but never shown.
    ''' </summary>
    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            Select Case Col
                Case 1
                    Value = CStr(glfMovimento(1, Row))
                Case 2
                    Value = CStr(glfMovimento(2, Row))
                Case 3
                    Value = CStr(glfMovimento(3, Row))
                Case 4
                    Value = CStr(glfMovimento(4, Row))
                Case 5
                    Value = CStr(glfMovimento(5, Row))
                Case 6
                    Value = CStr(glfMovimento(6, Row))
                Case 7
                    Value = CStr(glfMovimento(7, Row))
                Case 8
                    Value = CStr(glfMovimento(8, Row))
                Case 9
                    Value = Trim(CStr(glfMovimento(9, Row)))
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_Enter()
        Try
            ' In registration mode the cursor skips from column 1 to column 4, because
            ' registration and contract are stamped from the header fields.
            If trgMovimento.ColumnIndex = 1 AndAlso optMatricula.Value Then
                trgMovimento.ColumnIndex = 4
            End If
            supTGGotFocus(trgMovimento)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_RowInsert(ByVal Row As Integer)
        Try
            ' Row creation is delegated to IncluiNovaLinha, which sizes and seeds the new array
            ' row.
            IncluiNovaLinha()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_RowDelete(ByVal Row As Integer)
        Try
            ' Deletion through the grid follows the toolbar: when the Exclui button is disabled,
            ' the delete is ignored.
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If
            excluilinha()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Setting KeyAscii to 0 swallows the keystroke, so column 1 cannot be typed in value
            ' mode while generate or substitute is checked.
            If (optValor.Value And (chkGera.Value Or chkSubstitui.Value)) <> 0 AndAlso trgMovimento.ColumnIndex = 1 Then
                KeyAscii = 0
                Exit Sub
            End If
            VB6ArrayMethods.UBound6(glfMovimento, 2)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a typed movement cell and, on success, writes it into glfMovimento. On failure it
    ''' shows a warning, sends HOME to the grid and sets Cancel so the edit stays in the cell.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim I As Short
        Dim rs As DAORecordset = Nothing
        Try
            ' The contract global is cleared before anything else because the registration branch
            ' checks it after the person lookup to decide whether to run the contract chooser.
            modComum.glbSqContrato = 0
            If Not supValidaCampo(trgMovimento) Then
                Exit Sub
            End If
            Select Case Col
                Case 1
                    ' An unchanged value needs no lookups.
                    If glfMovimento(1, Row) = Value Then
                        Exit Sub
                    End If
                    If Value = "" Then
                        ' Clearing the registration is accepted on any row above the last. On the
                        ' last row, a blank value falls through so the header defaults are stamped
                        ' again.
                        If Row < VB6ArrayMethods.UBound6(glfMovimento, 2) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        If InStr(Value, "-") <> 0 Then
                            ' A dashed registration is stripped the same way as in ButtonClick
                            ' before conversion, and CInt raises an error on non-numeric input.
                            glfCdMatricula = CInt(Mid(Value, 1, VB6Methods.Len6(Value) - 2) & Mid(Value, VB6Methods.Len6(Value), 1))
                        Else
                            glfCdMatricula = CInt(Value)
                        End If
                        glfNomePessoa = modGPLIB.ProcuraPessoa(CStr(glfCdMatricula))
                        If glfNomePessoa <> "" Then
                            glfMovimento(3, Row) = glfNomePessoa
                            glfMovimento(1, Row) = Value
                            ' The contract chooser opens only while glbSqContrato is still 0 after
                            ' the person lookup. The chosen contract is stored in column 2 and
                            ' also typed into the grid.
                            If modComum.glbSqContrato = 0 Then
                                modComum.glbCdMatricula = CStr(glfCdMatricula)
                                modGPLIB.GlbDarExitSub = ""
                                modGPLIB.Relacionar_Todos_Contratos_da_Matricula(Me.Form)
                                If modGPLIB.GlbDarExitSub = "" Then
                                    glfMovimento(2, Row) = CStr(modComum.glbSqContrato)
                                    modRotinas.SendKeys(CStr(modComum.glbSqContrato), False)
                                End If
                            End If
                            ' The shared registration and contract globals are emptied so later
                            ' lookups start clean.
                            modComum.glbCdMatricula = ""
                            modComum.glbSqContrato = 0
                        Else
                            supSMsgBox("Matrícula não cadastrada.", 48)
                            modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' After every accepted registration edit, the last array row, not the edited
                    ' one, is re-stamped from the header fields. Registration mode copies the
                    ' registration and contract; value mode copies the indicator code, its
                    ' description, the value and the matching sequence description.
                    If optMatricula.Value Then
                        glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2)) = txtCdMatricula.Text
                        glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2)) = mskSqContrato.Text
                    Else
                        glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2)) = mskcdIndicador.Text
                        glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2)) = modComum.BuscaDescricao("IndicadorFuncional", CStr(Val(mskcdIndicador.Text)), "cdIndicador", "dsIndicador", "")
                        glfMovimento(8, VB6ArrayMethods.UBound6(glfMovimento, 2)) = Val(txtValor.Text)
                        glfMovimento(9, VB6ArrayMethods.UBound6(glfMovimento, 2)) = modGPLIB.BuscaSequenciaIndicador(CStr(Val(mskcdIndicador.Text)), CStr(Val(txtValor.Text)))
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 2
                    ' The contract is checked against the registration already in column 1. A
                    ' rescission date only triggers a warning, and the person code returned for
                    ' the contract is kept in hidden column 10.
                    If Value <> "" Then
                        If InStr(CStr(glfMovimento(1, Row)), "-") <> 0 Then
                            glfCdMatricula = CInt(Mid(CStr(glfMovimento(1, Row)), 1, VB6Methods.Len6(glfMovimento(1, Row)) - 2) & Mid(CStr(glfMovimento(1, Row)), VB6Methods.Len6(glfMovimento(1, Row)), 1))
                        Else
                            glfCdMatricula = CInt(glfMovimento(1, Row))
                        End If
                        If modGPLIB.ProcuraFuncionario(CStr(glfCdMatricula), CStr(CShort(Value))) = "" Then
                            supSMsgBox("Matrícula/Contrato inválido.", 48)
                            modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        glfMovimento(2, Row) = Value
                        If modComum.BuscaInformacaoFuncionario(CStr(glfCdMatricula), Value, "dtRescisao") <> "" Then
                            supSMsgBox("Funcionário demitido.", 48)
                        End If
                        glfMovimento(10, Row) = modComum.BuscaInformacaoFuncionario(CStr(glfCdMatricula), Value, "cdPessoa")
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If
                Case 6
                    If Trim(Value) <> "" Then
                        ' Only registration mode forbids the same indicator code in two rows.
                        If optMatricula.Value Then
                            For I = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
                                If Not (I = Row) And Value = CStr(glfMovimento(6, I)) Then
                                    supSMsgBox("Indicador já informado.", 48)
                                    modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next
                        End If
                        ' Val reduces the input to a number before it is embedded in the query. If
                        ' the recordset cannot be created, the handler returns without a message.
                        If Not supCreateRecordset(String.Format("SELECT * FROM IndicadorFuncional WHERE cdIndicador = {0}", Val(Value)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                            Exit Sub
                        End If
                        Try
                            If Not rs.EOF Then
                                ' Indicators flagged as mandatory for employees are shown with a
                                ' trailing "*" on their description.
                                If CBool(rs("inObrigatorioFuncionario").Value) Then
                                    glfMovimento(7, Row) = rs("dsIndicador").Value & "*"
                                Else
                                    glfMovimento(7, Row) = rs("dsIndicador").Value
                                End If
                            End If
                        Finally
                            ' Finally closes the recordset even when reading a field raises an
                            ' error.
                            rs.Close()
                        End Try
                        ' A blank description after the query is treated as an unknown indicator.
                        If Trim(CStr(glfMovimento(7, Row))) = "" Then
                            supSMsgBox("Indicador inválido.", 48)
                            modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            trgMovimento.Refresh(0)
                            Exit Sub
                        End If
                        glfMovimento(6, Row) = Value
                    Else
                        ' A blank code clears both the code and its description.
                        glfMovimento(6, Row) = ""
                        glfMovimento(7, Row) = ""
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 8
                    ' In registration mode the sequence is optional, but the same indicator and
                    ' sequence pair may not repeat. If row 2 has indicator 7 with sequence 1,
                    ' entering 1 for indicator 7 on row 4 is rejected.
                    If optMatricula.Value Then
                        If Trim(Value) <> "" Then
                            If optMatricula.Value Then
                                For I = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
                                    If Not (I = Row) And glfMovimento(6, Row) = CStr(glfMovimento(6, I)) And CStr(glfMovimento(8, I)) = Value Then
                                        supSMsgBox("Sequência já informada.", 48)
                                        modRotinas.SendKeys("{HOME}", False)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                Next
                            End If
                            glfMovimento(8, Row) = Value
                            ' The sequence is resolved to its description for this row's
                            ' indicator, and an empty result marks the sequence as invalid.
                            glfMovimento(9, Row) = modGPLIB.BuscaSequenciaIndicador(CStr(glfMovimento(6, Row)), CStr(Val(Value)))
                            If Trim(CStr(glfMovimento(9, Row))) = "" Then
                                supSMsgBox("Sequência inválida.", 48)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            glfMovimento(8, Row) = ""
                            glfMovimento(9, Row) = ""
                        End If
                    Else
                        ' In value mode the sequence is required. A duplicate here means
                        ' registration, contract, indicator and sequence all match another row.
                        If Trim(Value) = "" Then
                            supSMsgBox("Informe a Sequência.", 48)
                            modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        For I = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
                            If Not (I = Row) And glfMovimento(1, Row) = CStr(glfMovimento(1, I)) And glfMovimento(2, Row) = CStr(glfMovimento(2, I)) And glfMovimento(6, Row) = CStr(glfMovimento(6, I)) And CStr(glfMovimento(8, I)) = Value Then
                                supSMsgBox("Movimento já informado.", 48)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        glfMovimento(8, Row) = Value
                        glfMovimento(9, Row) = modGPLIB.BuscaSequenciaIndicador(CStr(glfMovimento(6, Row)), CStr(Val(Value)))
                        If Trim(CStr(glfMovimento(9, Row))) = "" Then
                            supSMsgBox("Sequência inválida.", 48)
                            modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtIntervaloAte_Enter()
        Try
            ' On entry the mask is removed so the raw value can be edited, and glfRetorno is
            ' passed along for the unmasking.
            txtIntervaloAte.Text = supTiraMascara(txtIntervaloAte.Text, glfRetorno)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtIntervaloAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Special keys are routed to the shared handler for this field.
            supVerificaTeclasEspeciais(txtIntervaloAte, KeyCode)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtIntervaloAte_Leave()
        Try
            ' On exit the value goes through the generic field validation, whose result is not
            ' used here.
            supValidaCampo(txtIntervaloAte)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtIntervaloDe_Enter()
        Try
            ' Mirrors the entry handling of the upper interval field.
            txtIntervaloDe.Text = supTiraMascara(txtIntervaloDe.Text, glfRetorno)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
