' Event handlers for a report-options form controller. Three virtual grids (trgDatas,
' trgMotivoAfastamento and trgVerbas) read their cells from the arrays LocDatas,
' locMotivoAfastamento and locVerbas through Fetch. They write back through CellValidate, which
' checks and normalizes the typed value before storing it. Lookup buttons fill global query
' settings, open a search dialog and copy the chosen item in glbItemSelect into the grid.
' SSTab1_Click switches which group of options is editable, and VerificaOpcoesAlteradas compares
' the current options, including those arrays, with the copies kept in ArraySalvaOpcoes.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports GP.Global
Imports GP.Toast
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model
Imports GP.Calculo
Imports GARMETIX.GP.Utils
Imports GP.DAO
Imports GP.Dominio
Imports GP.Extensoes
Imports System.Linq
Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' PreviousTab is the tab being left. The first call, while locPrimeiraVez is still True, only
    ''' clears the flag and changes no control.
    ''' </summary>
    Public Sub SSTab1_Click(ByRef PreviousTab As Short)

        Try

            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                Exit Sub
            End If

            ' Leaving tab 0 turns on the payment-form checkboxes and turns off the listing
            ' options; leaving tab 1 does the reverse, so only one group is editable at a time.
            If PreviousTab = 0 Then
                chkDinheiro.Enabled = True
                chkCheque.Enabled = True
                chkCredito.Enabled = True
                chkListarBase.Enabled = False
                chkTotalFuncVerbas.Enabled = False
                optTodas.Enabled = False
                supVoltaCampo(chkDinheiro)
            ElseIf PreviousTab = 1 Then
                chkListarBase.Enabled = True
                chkTotalFuncVerbas.Enabled = True
                optTodas.Enabled = True
                ' Focus follows the code in the verbas list. With an upper bound of 3 it reads row
                ' 2, and with an upper bound of 1 it reads row 1. A code of 0 or blank (Val gives
                ' 0) focuses optTodas, any other code focuses optSeleciona, and an empty list
                ' focuses optTodas.
                If VB6ArrayMethods.UBound6(locVerbas, 1) > 0 Then
                    If Val(locVerbas(If(VB6ArrayMethods.UBound6(locVerbas, 1) > 1, VB6ArrayMethods.UBound6(locVerbas, 1) - 1, VB6ArrayMethods.UBound6(locVerbas, 1))).campo1) = 0 Then
                        supVoltaCampo(optTodas)
                    Else
                        supVoltaCampo(optSeleciona)
                    End If
                Else
                    supVoltaCampo(optTodas)
                End If
                chkDinheiro.Enabled = False
                chkCheque.Enabled = False
                chkCredito.Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub trgDatas_CellChange()

        Try
            supTGCellChange(trgDatas)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cells are supplied on demand from LocDatas: column 1 is the trimmed text, and column 2 is
    ''' the flag written by trgDatas_CellValidate.
    ''' </summary>
    Public Sub trgDatas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDatas.Fetch

        Try

            Select Case Col
                Case 1
                    Value = Trim(LocDatas(Row).campo1)
                Case 2
                    Value = LocDatas(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgDatas_Enter()

        Try

            supTGGotFocus(trgDatas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgDatas_Leave()

        Try

            supValidaCampo(trgDatas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 2 accepts S, N, A or blank, in any case. A and blank become "S", and N becomes a
    ''' single space, so the stored flag is normally "S" or " ". A lowercase "s" passes the check
    ''' but is stored as typed. Any other entry shows a message and cancels, leaving LocDatas
    ''' unchanged.
    ''' </summary>
    Public Sub trgDatas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDatas.CellValidate

        Try

            Select Case Col
                Case 2
                    If UCase(Trim(Value)) = "A" Then
                        Value = "S"
                    End If
                    If UCase(Trim(Value)) = "" Then
                        Value = "S"
                    End If
                    If UCase(Trim(Value)) = "N" Then
                        Value = " "
                    End If
                    ' A typed N has already become " ", whose trimmed form is empty, so it passes
                    ' this test.
                    If UCase(Trim(Value)) <> "N" And UCase(Trim(Value)) <> "S" And UCase(Trim(Value)) <> "" Then
                        supSMsgBox("Opção inválida.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    LocDatas(Row).campo2 = Value
            End Select

            trgDatas.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the grid Tag to "1", then opens the Afastamento lookup against the company database. A
    ''' non-empty glbItemSelect is the chosen item, which is copied into the grid before TAB moves
    ''' focus on. glbItemSelect is reset whether or not anything was chosen.
    ''' </summary>
    Public Sub trgMotivoAfastamento_ButtonClick()

        Try

            trgMotivoAfastamento.Tag = "1"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            modGPLIB.ConsultaTabela("Afastamento", "")
            If glbItemSelect <> "" Then
                supTGItemSelect(trgMotivoAfastamento)
                SendKeys("{TAB}", False)
            End If
            glbItemSelect = VB6VariantMethods.Null6

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgMotivoAfastamento_RowDelete(ByVal Row As Integer)

        Try

            ExcluiLinhaMotivo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgMotivoAfastamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgMotivoAfastamento.Fetch
        Try
            Select Case Col
                Case 1
                    If locMotivoAfastamento(Row).campo1 = "" And Row = 1 Then
                        Value = Val(locMotivoAfastamento(Row).campo1)
                    Else
                        Value = locMotivoAfastamento(Row).campo1
                    End If
                Case 2
                    If locMotivoAfastamento(Row).campo1 = "" And Row = 1 Then
                        locMotivoAfastamento(Row).campo2 = "(Todos)"
                    End If
                    Value = locMotivoAfastamento(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMotivoAfastamento_Enter()

        Try

            modRotinasForms.TrocaTab(SSTab1, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMotivoAfastamento_RowInsert(ByVal Row As Integer)

        Try

            IncluiNovaLinhaMotivo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub trgMotivoAfastamento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMotivoAfastamento.CellValidate

        Dim locI As Short
        Dim codContador As String = ""

        Try

            Select Case Col
                Case 1
                    For locI = 1 To VB6ArrayMethods.UBound6(locMotivoAfastamento, 1)
                        ' Example: typing 15 while row 3 already holds 15 shows "Motivo de
                        ' afastamento já informado." and cancels the edit.
                        If Val(locMotivoAfastamento(locI).campo1) = VB6Methods.Format6(Val(Value), "0", 0, 0) And locI <> Row Then
                            If Val(locMotivoAfastamento(locI - 1).campo1) = Val(Value) And Val(Value) = 0 Then
                                Exit For
                            Else
                                If Val(locMotivoAfastamento(locI - 1).campo1) <> Val(Value) And Val(Value) = 0 Then
                                    locMotivoAfastamento(locI - 1).campo1 = Val(Value)
                                    Exit For
                                Else
                                    supSMsgBox("Motivo de afastamento já informado.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    Next locI
                    ' Returning here also skips the row-count update and the refresh below.
                    If Val(Value) = 0 And Row > 1 Then Exit Sub
                    If Val(Value) = 0 Then
                        locMotivoAfastamento(Row).campo2 = "(Todos)"
                    Else
                        codContador = BuscaDescricao("MotivoAfastamento", Value, "cdAfastamento", "dsAfastamento", "")
                        If Trim(codContador) <> "" Then
                            locMotivoAfastamento(Row).campo2 = codContador
                        Else
                            supSMsgBox("Motivo de Afastamento não cadastrado.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' The code is stored through Val, so typing "007" keeps "7".
                    locMotivoAfastamento(Row).campo1 = Val(Value)

            End Select

            ' Keeps the grid row count equal to the array's upper bound before redrawing the
            ' edited row.
            trgMotivoAfastamento.Rows = VB6ArrayMethods.UBound6(locMotivoAfastamento, 1)
            trgMotivoAfastamento.Refresh(Row)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub trgVerbas_CellChange()

        Try

            supTGCellChange(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVerbas_Click()
        'Evita o click na celula de exibição que não faz nada

        Try

            If trgVerbas.ColumnIndex = 2 Then trgVerbas.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the global settings read by supConsultaTabela: the title, table, searchable fields,
    ''' column headings and returned field (cdVerba). The query lists every verba ordered by
    ''' description. glbItemSelect is cleared only when something was chosen.
    ''' </summary>
    Public Sub trgVerbas_ButtonClick()

        Try

            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
            glbSQL = glbSQL & " ORDER BY dsVerba"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                supTGItemSelect(trgVerbas)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 3 is redirected to column 2. With an empty verbas list the column is left as it is.
    ''' </summary>
    Public Sub trgVerbas_ColumnChange()

        Try

            If VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then Exit Sub
            If trgVerbas.ColumnIndex = 3 Then trgVerbas.ColumnIndex = 2

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Column 1 shows the trimmed verba code and column 2 its description, both from locVerbas.
    ''' </summary>
    Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerbas.Fetch

        Try

            Select Case Col
                Case 1
                    Value = Trim(locVerbas(Row).campo1)
                Case 2
                    Value = locVerbas(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVerbas_Enter()

        Try

            supTGGotFocus(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVerbas_RowInsert(ByVal Row As Integer)

        Try

            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)

        Try

            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVerbas_Leave()

        Try

            supValidaCampo(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Column 1 needs a non-zero verba code. Blank or "0" shows the mandatory-field message, brings
    ''' tab 0 to the front and cancels. A code already on another row, or one Procuraverba returns
    ''' no description for, is rejected. Otherwise the description goes to column 2 and the code is
    ''' stored as typed.
    ''' </summary>
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate

        Try

            If MyBase.Form.ActiveControl6 Is optTodas Then
                'Mesmo que seja uma opcao não ha necessidade da validacao
                Exit Sub
            End If

            Select Case Col
                Case 1
                    If Trim(Value) <> "" And Trim(Value) <> "0" Then
                        ' CShort throws on non-numeric text, which ends in supTrataErro instead of
                        ' a message. A value such as "00" passes the earlier test, reaches the
                        ' Else branch and clears the description.
                        If CShort(Value) <> 0 Then
                            Dim locI As Short
                            For locI = 1 To VB6ArrayMethods.UBound6(locVerbas, 1)
                                ' The stored code is compared as text with the new value formatted
                                ' by Format6 using mask "0".
                                If locVerbas(locI).campo1 = VB6Methods.Format6(Value, "0", 0, 0) And locI <> Row Then
                                    supSMsgBox("Verba já informada.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next locI

                            locVerbas(Row).campo2 = Procuraverba(CShort(Value), "")
                            If locVerbas(Row).campo2 = "" Then
                                supSMsgBox("Verba não cadastrada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            locVerbas(Row).campo2 = ""
                        End If
                    Else
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        If SSTab1.Tab <> 0 Then
                            modRotinasForms.TrocaTab(SSTab1, 0)
                        End If
                        Cancel = True
                        Exit Sub
                    End If
                    locVerbas(Row).campo1 = Value
            End Select

            trgVerbas.Refresh(0)

        Catch ex As Exception
            ' An exception in this handler leaves Cancel False, so the grid does not treat the
            ' edit as refused.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True (-1) as soon as any option differs from its saved entry in ArraySalvaOpcoes. It
    ''' returns False (0) only when entries 1 to 25 all match, checked in index order. The saved
    ''' entries are text, so most numeric options are compared through Val.
    ''' </summary>
    Private Function VerificaOpcoesAlteradas() As Short


        VerificaOpcoesAlteradas = True

        If cboTpCalculo.ListIndex <> Val(ArraySalvaOpcoes(1)) Then Exit Function
        ' Only the first 59 characters of the process type text, trimmed, are compared with entry
        ' 2.
        If Trim(VB.Left(cboTipoProcesso.Text, 59)) <> ArraySalvaOpcoes(2) Then Exit Function
        If CStr(optTodas.Value) <> ArraySalvaOpcoes(3) Then Exit Function
        If chkFormadora.Value <> Val(ArraySalvaOpcoes(4)) Then Exit Function
        If chkinAssinatura.Value <> Val(ArraySalvaOpcoes(5)) Then Exit Function
        If cboClassificacaoVerbas.ListIndex <> Val(ArraySalvaOpcoes(6)) Then Exit Function
        If cboTipoValor.ListIndex <> Val(ArraySalvaOpcoes(7)) Then Exit Function
        If chkListarBase.Value <> Val(ArraySalvaOpcoes(8)) Then Exit Function
        If chkListarComplemento.Value <> Val(ArraySalvaOpcoes(9)) Then Exit Function
        If chkIndice.Value <> Val(ArraySalvaOpcoes(10)) Then Exit Function
        If chkSepararDemitidos.Value <> Val(ArraySalvaOpcoes(11)) Then Exit Function

        ' glbParametro is reused as scratch space, so its earlier global value is overwritten. The
        ' flags of every LocDatas row are joined in order, so flags S, space, S give "S S". Both
        ' sides are trimmed before comparing with entry 12.
        glbParametro = ""
        Dim locI As Short
        For locI = 1 To VB6ArrayMethods.UBound6(LocDatas, 1)
            glbParametro = glbParametro & LocDatas(locI).campo2
        Next locI
        If Trim(glbParametro) <> Trim(ArraySalvaOpcoes(12)) Then Exit Function

        ' Only non-blank verba codes are joined, without separators: codes 10 and 25 give "1025".
        ' This comparison with entry 13 is not trimmed.
        glbParametro = ""
        For locI = 1 To VB6ArrayMethods.UBound6(locVerbas, 1)
            If Trim(locVerbas(locI).campo1) <> "" Then
                glbParametro = glbParametro & locVerbas(locI).campo1
            End If
        Next locI
        If glbParametro <> ArraySalvaOpcoes(13) Then Exit Function

        If Val(msknrBanco.Text) <> Val(ArraySalvaOpcoes(14)) Then Exit Function
        If Val(msknrAgencia.Text) <> Val(ArraySalvaOpcoes(15)) Then Exit Function
        If chkDinheiro.Value <> Val(ArraySalvaOpcoes(16)) Then Exit Function
        If chkCheque.Value <> Val(ArraySalvaOpcoes(17)) Then Exit Function
        If chkCredito.Value <> Val(ArraySalvaOpcoes(18)) Then Exit Function
        If chkListarFuncionarios.Value <> Val(ArraySalvaOpcoes(19)) Then Exit Function
        If chkLado.Value <> Val(ArraySalvaOpcoes(20)) Then Exit Function
        If chkTotalFuncVerbas.Value <> Val(ArraySalvaOpcoes(21)) Then Exit Function
        If chkImprimeTotaisInferior.Value <> Val(ArraySalvaOpcoes(22)) Then Exit Function
        If chkSepararAfastados.Value <> Val(ArraySalvaOpcoes(23)) Then Exit Function
        ' Absence codes are joined the same way as the verba codes and compared with entry 24.
        glbParametro = ""
        For locI = 1 To VB6ArrayMethods.UBound6(locMotivoAfastamento, 1)
            If Trim(locMotivoAfastamento(locI).campo1) <> "" Then
                glbParametro = glbParametro & locMotivoAfastamento(locI).campo1
            End If
        Next locI
        If glbParametro <> ArraySalvaOpcoes(24) Then Exit Function
        ' Entry 25 is compared with the checkbox value directly, without Val.
        If chkOrgContabil.Value <> ArraySalvaOpcoes(25) Then Exit Function


        ' Reached only when no earlier check exited, meaning nothing differs from the saved
        ' options.
        VerificaOpcoesAlteradas = False


    End Function
End Class
