' Controller logic for a form that links an employee to transport lines and their fares. The grid
' TgrTarifa has no storage of its own: it reads and writes the glfTarifa array through its Fetch
' and CellValidate events. Each grid column maps to a field of the row's glfTarifa entry. Picking
' an employee loads the employee and fills the grid, and focus then moves to the card number. The
' card number is checked against other people before the grid is entered. Every handler sends
' exceptions to supTrataErro, so a failure shows an error instead of propagating out of the event.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFuncionarioLinha
        Inherits SUControlador

    Dim dadosSelecaoFuncionario As New Seleciona

    Dim glfMascara As String = ""
    Dim glfCdLotacao As String = ""
    Dim glfcdMatricula As String = ""
    Dim glfTeste As String = ""
    Dim glfNaLotacao As String = ""

    ''' <summary>
    ''' Card number used as the baseline in txtnrCartao_Leave; the duplicate-card query runs only
    ''' when the typed number differs from it by numeric value.
    ''' </summary>
    Dim glfNrCartaoLeitura As String = ""

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Supplies the display text for each grid cell from the matching glfTarifa row, trimmed.
    ''' Columns 10 and 11 are crossed: column 10 shows campo11, the month count, and column 11 shows
    ''' campo10, the end date. CellValidate uses the same crossed mapping, so changing one mapping
    ''' without the other would mismatch what is shown and what is stored.
    ''' </summary>
    Public Sub TgrTarifa_Fetch(ByRef Row As System.Int32, ByRef Col As System.Int16, ByRef Value As System.String) Handles TgrTarifa.Fetch

        Try

            Select Case Col
                Case 1
                    Value = Trim(glfTarifa(Row).campo1)
                Case 2
                    Value = Trim(glfTarifa(Row).campo2)
                Case 3
                    Value = Trim(glfTarifa(Row).campo3)
                Case 4
                    Value = Trim(glfTarifa(Row).campo4)
                Case 5
                    Value = Trim(glfTarifa(Row).campo5)
                Case 6
                    Value = Trim(glfTarifa(Row).campo6)
                Case 7
                    Value = Trim(glfTarifa(Row).campo7)
                Case 8
                    Value = Trim(glfTarifa(Row).campo8)
                Case 9
                    Value = Trim(glfTarifa(Row).campo9)
                Case 10
                    Value = Trim(glfTarifa(Row).campo11)
                Case 11
                    Value = Trim(glfTarifa(Row).campo10)
                Case 12
                    Value = Trim(glfTarifa(Row).campo12)
                Case 13
                    Value = Trim(glfTarifa(Row).campo13)
                Case 14
                    Value = Trim(glfTarifa(Row).campo14)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub
    Public Sub TgrTarifa_Enter()
        Try
            ' Passes the grid to the shared focus handler when the grid is entered.
            supTGGotFocus(TgrTarifa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TgrTarifa_RowInsert(ByVal Row As Integer)

        Try
            ' Adding a grid row always appends through IncluiNovaLinha; the Row argument is
            ' ignored.
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub TgrTarifa_RowDelete(ByVal Row As Integer)

        Try
            ' Deleting is allowed only while the toolbar's delete button is enabled, so the grid
            ' cannot get around the form's permission state.
            If Not sbbButtonBar.Buttons.Item("Exclui").Enabled Then Exit Sub
            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Checks each edited cell and copies the accepted value into glfTarifa(Row). Setting Cancel =
    ''' True rejects the edit and leaves the stored field unchanged. Validation is skipped entirely
    ''' when supValidaCampo returns False for the grid.
    ''' </summary>
    Public Sub TgrTarifa_CellValidate(ByRef Row As System.Int32, ByRef Col As System.Int16, ByRef Value As System.String, ByRef Cancel As System.Boolean) Handles TgrTarifa.CellValidate

        Try

            If Not supValidaCampo(TgrTarifa) Then Exit Sub

            Select Case Col
                Case 1
                    If Value <> "" Then
                        ' A company code is accepted only if the lookup returns a non-empty name,
                        ' which is stored in campo2. Clearing the code clears the name but leaves
                        ' campo1 as it was.
                        glfTarifa(Row).campo2 = Ler_Empresa_Transp(Value)
                        If glfTarifa(Row).campo2 = "" Then
                            supSMsgBox("Empresa não cadastrada.", vbExclamation)
                            Cancel = True : Exit Sub
                        Else
                            glfTarifa(Row).campo1 = Value
                        End If
                    Else
                        glfTarifa(Row).campo2 = ""
                    End If
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                Case 3
                    ' An entry of "0" counts as empty here; the line description is cleared and
                    ' the edit is rejected as required.
                    If Value <> "0" Then
                        glfTarifa(Row).campo4 = Ler_Linha_Transporte(glfTarifa(Row).campo1, Value)
                        If glfTarifa(Row).campo4 = "" Then
                            supSMsgBox("Linha não cadastrada.", vbExclamation)
                            Cancel = True : Exit Sub
                        Else
                            For glfContador = 1 To VB6ArrayMethods.UBound6(glfTarifa, 1)
                                If glfTarifa(glfContador).campo1 = glfTarifa(Row).campo1 And glfTarifa(glfContador).campo3 = Value And glfContador <> Row Then
                                    supSMsgBox("Linha já informada.", vbExclamation)
                                    Cancel = True
                                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                                    Exit Sub
                                End If
                            Next glfContador
                            glfTarifa(Row).campo3 = Value
                        End If

                    Else
                        glfTarifa(Row).campo4 = ""
                        Value = ""
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        TgrTarifa.Refresh(0)
                        Cancel = True
                        Exit Sub
                    End If
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)
                Case 5
                    ' Empty numeric entries in columns 5 to 8 are stored as "0" instead of blank.
                    If Value = "" Then Value = "0"
                    glfTarifa(Row).campo5 = Value
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)
                Case 6
                    If Value = "" Then Value = "0"
                    glfTarifa(Row).campo6 = Value
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)
                Case 7
                    If Value = "" Then Value = "0"
                    glfTarifa(Row).campo7 = Value
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)
                Case 8
                    If Value = "" Then Value = "0"
                    glfTarifa(Row).campo8 = Value
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    TgrTarifa.Refresh(0)
                Case 9

                    ' Val reads only the leading digits, so an empty entry or one starting with
                    ' zero counts as missing. The year-month check turns the date into a yyyymm
                    ' number and compares it with the lowest allowed year-month.
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Cancel = True : Exit Sub
                        Else
                            If VB6Methods.Format6(Value, "yyyymm", 0, 0) < 175301 Then
                                supSMsgBox("Validade não pode ser menor que 01/1753 (" & Value & ").", vbExclamation)
                                Cancel = True : TgrTarifa.Refresh(0) : Exit Sub
                            End If

                            ' The start date cannot fall before the admission date. That date is
                            ' read for the current matrícula and contract, and the result is left
                            ' in the shared glbItemSelect.
                            glbItemSelect = BuscaInformacaoFuncionario(glfcdMatricula, mskSqContrato.Text, "dtAdmissao")
                            If VB6Methods.CDate6(Value) < VB6Methods.CDate6(glbItemSelect) Then
                                supSMsgBox("Data de Início menor que Data de Admissão.", vbExclamation)
                                Cancel = True : Exit Sub
                            End If

                            TgrTarifa.Refresh(0)
                        End If
                    Else
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True : Exit Sub
                    End If
                    glfTarifa(Row).campo9 = Value
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                Case 10
                    ' A zero or non-numeric month count is rejected, and the previous count is put
                    ' back into the cell.
                    If Val(Value) = 0 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Value = glfTarifa(Row).campo11
                        TgrTarifa.Refresh(0)
                        Exit Sub
                    End If

                    ' The end date is recomputed only when a month count already existed. If
                    ' campo10 holds a date that differs from campo14, it is treated as entered by
                    ' hand and kept. The computed end is the start plus the months, minus one day.
                    ' For example, a start on the 1st of a month with 3 months gives the last day
                    ' of the third month.
                    If Val(Value) > 0 And glfTarifa(Row).campo11 > 0 Then
                        If VB6Methods.IsDate6(glfTarifa(Row).campo10) Then
                            If VB6Methods.CDate6(glfTarifa(Row).campo10) = VB6Methods.CDate6(glfTarifa(Row).campo14) Then
                                glfTarifa(Row).campo10 = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", CShort(Value), glfTarifa(Row).campo9), "dd/mm/yyyy", 0, 0)
                                glfTarifa(Row).campo10 = VB6VariantMethods.DateAdd6("d", -1, glfTarifa(Row).campo10)
                                ' campo14 records the last computed end date, so a later
                                ' comparison can tell whether campo10 has since been changed by
                                ' hand.
                                glfTarifa(Row).campo14 = glfTarifa(Row).campo10
                            End If
                        Else
                            glfTarifa(Row).campo10 = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", CShort(Value), glfTarifa(Row).campo9), "dd/mm/yyyy", 0, 0)
                            glfTarifa(Row).campo10 = VB6VariantMethods.DateAdd6("d", -1, glfTarifa(Row).campo10)
                            glfTarifa(Row).campo14 = glfTarifa(Row).campo10
                        End If
                    End If
                    glfTarifa(Row).campo11 = Value
                    TgrTarifa.Refresh(0)
                Case 11
                    ' A typed end date must be a real date, must not be below the year-month
                    ' floor, and must not be before the start date in campo9. The first and third
                    ' failures put the start date back into the cell.
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Cancel = True : Value = glfTarifa(Row).campo9 : TgrTarifa.Refresh(0) : Exit Sub
                        Else
                            If VB6Methods.Format6(Value, "yyyymm", 0, 0) < 175301 Then
                                supSMsgBox("Fim do Movimento não pode ser menor que 01/1753 (" & Value & ").", vbExclamation)
                                Cancel = True : TgrTarifa.Refresh(0) : Exit Sub
                            Else
                                If VB6Methods.CDate6(Value) < VB6Methods.CDate6(glfTarifa(Row).campo9) Then
                                    supSMsgBox("Fim do Movimento (" & Value & ") não pode ser menor que Validade (" & glfTarifa(Row).campo9 & ") para o campo Fim do Movimento.", vbExclamation)
                                    Cancel = True
                                    Value = glfTarifa(Row).campo9 : TgrTarifa.Refresh(0) : Exit Sub
                                End If
                            End If
                        End If

                    Else
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True : Exit Sub
                    End If
                    glfTarifa(Row).campo10 = Value
                    ' The month count is derived from the end date as calendar months between
                    ' start and end plus one. An end in the same month as the start gives 1, and
                    ' an end two months later gives 3.
                    glfTarifa(Row).campo11 = VB6VariantMethods.DateDiff6("m", glfTarifa(Row).campo9, glfTarifa(Row).campo10, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    ' Finishing an end date defaults the suspended flag to "N" if it has not been
                    ' set yet.
                    If Trim(glfTarifa(Row).campo12) = "" Then glfTarifa(Row).campo12 = "N"
                    TgrTarifa.Refresh(0)
                    TgrTarifa.Refresh(TgrTarifa.RowIndex)
                Case 12
                    ' The suspended flag is uppercased and must be S or N, with blank treated as
                    ' N. Setting N clears the suspension end date in campo13.
                    If Value = "" Then Value = "N"
                    Value = UCase(Value)
                    If Trim(Value) <> "S" And Trim(Value) <> "N" Then
                        supSMsgBox("Informe indicador de suspenso(N=Não S=Sim).", vbApplicationModal + vbExclamation)
                        Cancel = True : Exit Sub
                    Else
                        glfTarifa(Row).campo12 = Value
                        If Trim(Value) = "N" Then glfTarifa(Row).campo13 = ""
                        TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    End If
                Case 13
                    ' The suspension end date is validated and stored only while the row is marked
                    ' suspended. Otherwise the edit is ignored, without being cancelled.
                    If glfTarifa(Row).campo12 = "S" Then
                        If Trim(Value) <> "" And Val(Value) > 0 Then
                            If Not VB6Methods.IsDate6(Value) Then
                                supSMsgBox("Data de Fim Inválida.", vbExclamation + vbApplicationModal)
                                Cancel = True
                                TgrTarifa.Refresh(0)
                                Exit Sub
                            Else

                                If VB6Methods.Format6(Value, "yyyymm", 0, 0) < 175302 Then
                                    supSMsgBox("Dt Fim Suspenso não pode ser menor que 01/1753 (" & Value & ").", vbExclamation)
                                    Cancel = True : Exit Sub
                                End If

                            End If
                        Else
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                            Cancel = True : Exit Sub
                        End If
                        glfTarifa(Row).campo13 = Value
                        TgrTarifa.Refresh(0)
                        TgrTarifa.Refresh(TgrTarifa.RowIndex)
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtnrCartao_Enter()

        Try
            ' The card number cannot be entered before an employee is identified. A matrícula with
            ' no name loaded means the lookup failed, and focus returns to the matrícula field.
            If txtCdMatricula.Text = "" And txtNmFuncionario.Text = "" And mskSqContrato.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtCdMatricula)
            Else
                If txtCdMatricula.Text <> "" And txtNmFuncionario.Text = "" Then
                    supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
                    supVoltaCampo(txtCdMatricula)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtnrCartao_KeyDown(ByRef KeyCode As System.Int16, ByRef Shift As System.Int16)
        Try
            supVerificaTeclasEspeciais(txtnrCartao, KeyCode)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtnrCartao_Leave()

        Dim snpCartao As DAORecordset
        Try
            If Not supValidaCampo(txtnrCartao) Then Exit Sub
            ' The query runs only for a positive card number that differs from glfNrCartaoLeitura.
            ' It looks for other people, meaning cdPessoa different from glfcdpessoa, who already
            ' hold this card.
            If Val(glfNrCartaoLeitura) <> Val(txtnrCartao.Text) And Val(txtnrCartao.Text) > 0 Then
                Dim defs As String = String.Format("SELECT cdMatricula, sqContrato " & vbNewLine & _
                        "                                 FROM Funcionario " & vbNewLine & _
                        "                                WHERE nrCartaoValeTransp = {0}" & vbNewLine & _
                        "                                  AND (cdPessoa <> {1})", Val(txtnrCartao.Text), glfcdpessoa)
                If Not supCreateRecordset(defs, 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpCartao) Then
                    Exit Sub
                End If
                ' glbItemSelect collects one message listing every matrícula/contract that holds
                ' the card. If it is still empty after the loop, no conflict was found and the
                ' flow goes on.
                glbItemSelect = ""
                If Not snpCartao.EOF Then
                    glbItemSelect = "Número do Cartão já cadastrado para a Matrícula/Contrato"
                End If
                Do While Not snpCartao.EOF
                    glbItemSelect &= " - " & snpCartao!cdMatricula.Value & "/" & snpCartao!sqContrato.Value & "."
                    snpCartao.MoveNext()
                Loop
                snpCartao.Close()
                ' On a conflict, the message is shown and focus returns to the card field, so the
                ' grid stays unreachable until the number is changed.
                If Trim(glbItemSelect & "") <> "" Then
                    supSMsgBox(glbItemSelect, vbExclamation)
                    supVoltaCampo(txtnrCartao)
                    Exit Sub
                End If
            End If
            If TgrTarifa.Enabled Then
                ' When the grid is editable, it always has at least one row on entry, and the
                ' cursor moves to the last row.
                If VB6ArrayMethods.UBound6(glfTarifa, 1) = 0 Then IncluiNovaLinha()
                supTGPosicionaUltimaLinha(TgrTarifa)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after an employee is picked. It stores the chosen matrícula and person code, then loads
    ''' the employee.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            glfcdMatricula = SelecaoFuncionario.Matricula
            glfcdpessoa = SelecaoFuncionario.Codigo
            Ler_Funcionario()

            ' When glfInQuebraVale is positive, the employee must have a lotação. Without one, the
            ' selection fields are re-enabled, focus returns to the matrícula, and
            ' GlbSnpFuncionario is closed. The grid is not loaded.
            If glfInQuebraVale > 0 And glfCdLotacao = "" Then
                supSMsgBox("Falta relacionar este Funcionário a uma lotação.", vbExclamation)
                Me.txtNmFuncionario.Enabled = True
                Me.txtCdMatricula.Enabled = True
                supVoltaCampo(Me.txtCdMatricula)
                GlbSnpFuncionario.Close()
                Exit Sub
            End If

            ' Saving is enabled according to the form's write permission, and only after the
            ' lotação check has passed.
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            CarregaGrid()

            ' Once an employee is loaded, the specific query button is disabled and focus moves to
            ' the card number. That runs the checks in txtnrCartao_Enter and txtnrCartao_Leave
            ' next.
            Me.CmdBotaoConsultaEspecifica.Enabled = False
            supVoltaCampo(txtnrCartao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            ' The mouse pointer is reset in Finally, so it goes back to default on success, on
            ' early exit and on error.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

End Class
