' Event handlers for a form that keeps several per-category lists of verba codes in grids, chooses
' file names and credit dates per tab, and routes toolbar commands to the select and generate
' buttons. Every verba grid works on the shared buffer locVerbas: a tab click copies one category
' array into it, Fetch reads from it, and RowInsert and CellValidate copy it back into the
' category array chosen by the grid index. Lookups go through ConsultaTabela and return their pick
' in glbItemSelect, which each caller resets to Null after use so a later lookup does not reuse
' it. Errors in most handlers go to supTrataErro, while the file pickers use On Error Resume Next
' and check Err.Number.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports GP.Dominio
Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SUControls
Imports GP.DAO
Imports VBLibrary

Partial Public Class frmGeraContracheque
    Inherits frmBase

    ''' <summary>
    ''' On tabs 1 through 6, the category array is cloned into locVerbas before the grid is shown. A
    ''' category whose upper bound is 0 has no data rows yet, so one empty row is added first. The
    ''' grid is then moved to its last row.
    ''' </summary>
    Private Sub picTabsVerbasBradesco_Click(ByRef PreviousTab As Short) Handles picTabsVerbasBradesco.Click
        Try

            Select Case picTabsVerbasBradesco.Tab
                Case 0
                    If VB6ArrayMethods.UBound6(locVerbasSB, 1) = 0 Then
                        IncluiNovaLinha(0)
                    End If
                    supTGPosicionaUltimaLinha(trgVerbas(1))
                Case 1
                    locVerbas = VB6Support.CloneArray6(locVerbasINSS, False)
                    If VB6ArrayMethods.UBound6(locVerbasINSS, 1) = 0 Then
                        IncluiNovaLinha(1)
                    End If
                    supTGPosicionaUltimaLinha(trgVerbas(1))
                Case 2
                    locVerbas = VB6Support.CloneArray6(locVerbasFGTS, False)
                    If VB6ArrayMethods.UBound6(locVerbasFGTS, 1) = 0 Then
                        IncluiNovaLinha(2)
                    End If
                    supTGPosicionaUltimaLinha(trgVerbas(2))
                Case 3
                    locVerbas = VB6Support.CloneArray6(locVerbasIRRF, False)
                    If VB6ArrayMethods.UBound6(locVerbasIRRF, 1) = 0 Then
                        IncluiNovaLinha(3)
                    End If
                    supTGPosicionaUltimaLinha(trgVerbas(3))
                Case 4
                    locVerbas = VB6Support.CloneArray6(locVerbasFgtsR, False)
                    If VB6ArrayMethods.UBound6(locVerbasFgtsR, 1) = 0 Then
                        IncluiNovaLinha(4)
                    End If
                    supTGPosicionaUltimaLinha(trgVerbas(4))
                Case 5
                    locVerbas = VB6Support.CloneArray6(locVerbasDepSF, False)
                    If VB6ArrayMethods.UBound6(locVerbasDepSF, 1) = 0 Then
                        IncluiNovaLinha(5)
                    End If
                    supTGPosicionaUltimaLinha(trgVerbas(5))
                Case 6
                    locVerbas = VB6Support.CloneArray6(locVerbasDepIR, False)
                    If VB6ArrayMethods.UBound6(locVerbasDepIR, 1) = 0 Then
                        IncluiNovaLinha(6)
                    End If
                    supTGPosicionaUltimaLinha(trgVerbas(6))
            End Select

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' On tabs 1 to 3, LeituraInstalacaoVerba(-1) runs before focus moves to that tab's credit date
    ''' field. Tab 0 only moves the focus.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Try


            Select Case picTabs.Tab
                Case 0
                    supVoltaCampo(mskDtCredito(0))
                Case 1
                    LeituraInstalacaoVerba(-1)
                    supVoltaCampo(mskDtCredito(1))
                Case 2
                    LeituraInstalacaoVerba(-1)
                    supVoltaCampo(mskDtCredito(2))
                Case 3
                    LeituraInstalacaoVerba(-1)
                    supVoltaCampo(mskDtCredito(3))
            End Select

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only the strings "Seleciona" and "Gera" are acted on. Any other event name falls through
    ''' without doing anything.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    cmdGrava_Click()
            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_CellChange(ByRef Index As Short)
        Try

            supTGCellChange(trgVerbas.Item(Index))

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_Click(ByRef Index As Short)
        Try

            ' Column 2 holds the description that CellValidate fills from the verba lookup. A
            ' click there is moved back to column 1, where the code is typed.
            If trgVerbas(Index).ColumnIndex = 2 Then trgVerbas(Index).ColumnIndex = 1

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' ConsultaTabela is called with glbParametro set to "Descrição" and leaves the chosen item in
    ''' glbItemSelect. An empty result means nothing was chosen, and the grid is left unchanged.
    ''' </summary>
    Private Sub trgVerbas_ButtonClick(ByRef Index As Short)
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbParametro = "Descrição"


            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(trgVerbas(Index))
                ' Tab is sent to leave the cell, so the picked code goes through the grid's own
                ' validation.
                SendKeys("{TAB}", False)
                ' Resetting to Null stops a later lookup from seeing this selection again.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_ColumnChange(ByRef Index As Short)
        Try
            VB6Methods.DoEvents6()

            Dim itens As Integer = VB6ArrayMethods.UBound6(locVerbas, 1)
        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_RowDelete(ByRef Index As Short, ByVal Row As Integer)
        Try
            VB6Methods.DoEvents6()
            excluilinha(Index)
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The grid pulls its cell text from locVerbas, using Row as the array index. Data rows start
    ''' at 1, as the loop in CellValidate shows. An upper bound of 0 therefore means no rows, and
    ''' Value is left as it came in.
    ''' </summary>
    Private Sub trgVerbas_Fetch(ByRef Index As Short, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            If VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then Exit Sub

            Select Case Col
                Case 1
                    Value = Trim(locVerbas(Row).campo1)
                Case 2
                    Value = locVerbas(Row).campo2
            End Select

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_Enter(ByRef Index As Short)
        Try

            supTGGotFocus(trgVerbas(Index))

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' IncluiNovaLinha adds the row to the shared buffer. The result is then cloned back into one
    ''' category array. Grid indexes pair up so that each pair sums to 13: 0 or 13 go to SB, 1 or 12
    ''' to INSS, and so on, down to 6 or 7 for DepIR.
    ''' </summary>
    Private Sub trgVerbas_RowInsert(ByRef Index As Short, ByVal Row As Integer)
        Try

            IncluiNovaLinha(Index)

            If Index = 0 Or Index = 13 Then
                locVerbasSB = VB6Support.CloneArray6(locVerbas, False)
            End If

            If Index = 1 Or Index = 12 Then
                locVerbasINSS = VB6Support.CloneArray6(locVerbas, False)
            End If

            If Index = 2 Or Index = 11 Then
                locVerbasFGTS = VB6Support.CloneArray6(locVerbas, False)
            End If

            If Index = 3 Or Index = 10 Then
                locVerbasIRRF = VB6Support.CloneArray6(locVerbas, False)
            End If

            If Index = 4 Or Index = 9 Then
                locVerbasFgtsR = VB6Support.CloneArray6(locVerbas, False)
            End If

            If Index = 5 Or Index = 8 Then
                locVerbasDepSF = VB6Support.CloneArray6(locVerbas, False)
            End If

            If Index = 6 Or Index = 7 Then
                locVerbasDepIR = VB6Support.CloneArray6(locVerbas, False)
            End If

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_Leave(ByRef Index As Short)
        Try

            supValidaCampo(trgVerbas(Index))

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only column 1, the verba code, is checked here. A blank value is stored as typed. A value of
    ''' 0 clears the description. Any other value must not repeat another row's code and must exist
    ''' in the verba table. A value that CShort cannot convert raises an exception, which goes to
    ''' supTrataErro without setting Cancel.
    ''' </summary>
    Private Sub trgVerbas_CellValidate(ByRef Index As Short, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try
            VB6Methods.DoEvents6()

            Dim Y As Short

            Select Case Col
                Case 1
                    If Trim(Value) <> "" Then
                        If CShort(Value) = 0 Then
                            locVerbas(Row).campo2 = ""
                        Else


                            ' This duplicate scan compares each row's stored code with the value
                            ' formatted through "0". The current row is skipped, so re-entering
                            ' the same code in place is allowed. For example, typing "15" in row 3
                            ' while row 1 already holds "15" shows the message and cancels the
                            ' edit.
                            For Y = 1 To VB6ArrayMethods.UBound6(locVerbas, 1)

                                If locVerbas(Y).campo1 = VB6Methods.Format6(Value, "0", 0, 0) And Y <> Row Then
                                    supSMsgBox("Verba já informada!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If

                            Next

                            ' Procuraverba returns the verba's description. An empty string is
                            ' treated as "not registered".
                            locVerbas(Row).campo2 = Procuraverba(CStr(CShort(Value)), "")

                            If locVerbas(Row).campo2 = "" Then
                                supSMsgBox("Verba não cadastrada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    locVerbas(Row).campo1 = Value


            End Select


            ' Copies the buffer back into the category array, using the same index pairs as
            ' RowInsert. Any index not listed, including 6 and 7, falls to DepIR. A cancelled edit
            ' leaves through Exit Sub above and skips this copy.
            If Index = 0 Or Index = 13 Then
                locVerbasSB = VB6Support.CloneArray6(locVerbas, False)

            ElseIf Index = 1 Or Index = 12 Then
                locVerbasINSS = VB6Support.CloneArray6(locVerbas, False)

            ElseIf Index = 2 Or Index = 11 Then
                locVerbasFGTS = VB6Support.CloneArray6(locVerbas, False)

            ElseIf Index = 3 Or Index = 10 Then
                locVerbasIRRF = VB6Support.CloneArray6(locVerbas, False)

            ElseIf Index = 4 Or Index = 9 Then
                locVerbasFgtsR = VB6Support.CloneArray6(locVerbas, False)

            ElseIf Index = 5 Or Index = 8 Then
                locVerbasDepSF = VB6Support.CloneArray6(locVerbas, False)

            Else
                locVerbasDepIR = VB6Support.CloneArray6(locVerbas, False)

            End If

            ' Redraws the grid so the description just looked up appears in column 2.
            trgVerbas(Index).Refresh(0)
            trgVerbas(Index).RefreshRow = 0

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TxtAgencia_Leave() Handles TxtAgencia.Leave
        Try

            ' supCampoPreenchidoTab is called with tab 3 only when the field passes validation.
            ' The same pattern is used for bank code, agreement code and account.
            If Not supValidaCampo(TxtAgencia) Then Exit Sub
            supCampoPreenchidoTab(TxtAgencia, picTabs, 3)

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub txtArquivoRetorno_ButtonClick() Handles txtArquivoRetorno.ButtonClick
        ' CancelError is True, so cancelling the dialog raises an error. On Error Resume Next lets
        ' the code carry on, and a nonzero Err.Number then clears the field instead of keeping a
        ' stale path.
        On Error Resume Next
        If picTabs.Tab = 3 Then
            cmdAchaArquivo.FileName = "CCheSB*."
            cmdAchaArquivo.Filter = "Arquivos de Retorno Bancário (*.*)|*.*"
        End If

        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ""
        cmdAchaArquivo.InitDir = VB6VariantMethods.CurDir6("") & "\"
        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Abrir"
        ' Setting Action opens the common dialog. Control returns here once the user confirms or
        ' cancels.
        cmdAchaArquivo.Action = 2

        If Err.Number = 0 Then
            txtArquivoRetorno.Text = cmdAchaArquivo.FileName
        Else
            txtArquivoRetorno.Text = ""
        End If

        supVoltaCampo(txtArquivoRetorno)
    End Sub

    Private Sub txtCodBanco_Leave() Handles txtCodBanco.Leave
        Try

            If Not supValidaCampo(txtCodBanco) Then Exit Sub
            supCampoPreenchidoTab(txtCodBanco, picTabs, 3)

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TxtCodConvenio_Leave() Handles TxtCodConvenio.Leave
        Try

            If Not supValidaCampo(TxtCodConvenio) Then Exit Sub
            supCampoPreenchidoTab(TxtCodConvenio, picTabs, 3)

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub txtConta_Leave() Handles txtConta.Leave
        Try

            If Not supValidaCampo(txtConta) Then Exit Sub
            supCampoPreenchidoTab(txtConta, picTabs, 3)

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub txtMensagemL2_Leave() Handles txtMensagemL2.Leave
        Try

            ' Leaving the second message line sends focus back to the output file name field.
            supVoltaCampo(txtNmArquivo)

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Each tab sets its own file-name pattern and filter. Tabs 1 to 3 also record the pattern and
    ''' the application path in locnmArquivoBradesco and locdsCaminhoBradesco. Tab 3 records them in
    ''' the SB variables as well. Tab 0 sets only the dialog pattern and filter.
    ''' </summary>
    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        On Error Resume Next
        If picTabs.Tab = 0 Then
            cmdAchaArquivo.FileName = "EDO*."
            cmdAchaArquivo.Filter = "Arquivos EDO*(*.*)|*.*"
        End If


        If picTabs.Tab = 1 Then

            cmdAchaArquivo.FileName = "CCheBrad*."
            locnmArquivoBradesco = "CCheBrad*."
            locdsCaminhoBradesco = VB6Methods.App6.Path
            cmdAchaArquivo.Filter = "Arquivos CCheBrad*(*.*)|*.*"
        End If


        If picTabs.Tab = 2 Then
            cmdAchaArquivo.FileName = "CCheCEF*."
            locnmArquivoBradesco = "CCheCEF*."
            locdsCaminhoBradesco = VB6Methods.App6.Path
            cmdAchaArquivo.Filter = "Arquivos CCheCEF*(*.*)|*.*"
        End If

        If picTabs.Tab = 3 Then
            cmdAchaArquivo.FileName = "CCheSB*."
            locnmArquivoSB = "CCheSB*."
            locdsCaminhoSB = VB6Methods.App6.Path
            locnmArquivoBradesco = "CCheSB*."
            locdsCaminhoBradesco = VB6Methods.App6.Path
            cmdAchaArquivo.Filter = "Arquivos CCheSB*(*.*)|*.*"
        End If


        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ""
        cmdAchaArquivo.InitDir = VB6VariantMethods.CurDir6("") & "\"
        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Salvar Como"
        cmdAchaArquivo.Action = 2

        If Err.Number = 0 Then
            txtNmArquivo.Text = cmdAchaArquivo.FileName
        Else
            txtNmArquivo.Text = ""
        End If

        supVoltaCampo(txtNmArquivo)
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Try

            ' glbRelatorioCancelado is set only when the user answers Yes. This handler never sets
            ' it back to False.
            If supFMsgBox("Confirma Cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then glbRelatorioCancelado = True

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub mskDtCredito_ButtonClick(ByRef Index As Short)
        Dim Mouse As POINTAPI
        Try

            ' GetCursorPos returns the cursor position in pixels. It is multiplied by
            ' TwipsPerPixel to get the twips that frmCalendario reads from glbLeftCalendario and
            ' glbTopCalendario. For example, x = 100 at 15 twips per pixel gives 1500.
            GetCursorPos(Mouse)

            glbLeftCalendario = CInt(Mouse.X * VB6Methods.Screen6.TwipsPerPixelX)
            glbTopCalendario = CInt(Mouse.Y * VB6Methods.Screen6.TwipsPerPixelY)

            ' Show with 1 opens the calendar modally, so glbdtCalendario is already set when the
            ' next line runs. An empty value means no date was picked, and the field is kept as it
            ' was.
            GPForms.frmCalendario.Show(1, Nothing)

            If glbdtCalendario <> "" Then mskDtCredito.Item(Index).Text = CStr(glbdtCalendario)

            ' Index is used both as the date control's index and as the tab passed to
            ' supVoltaCampoComSSTab, so date field n belongs to tab n.
            supVoltaCampoComSSTab(picTabs, mskDtCredito(Index), Index)
            SendKeys("{TAB}", False)

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub mskCdRelatorio_ButtonClick() Handles mskCdRelatorio.ButtonClick
        Try
            VB6Methods.DoEvents6()

            ' ConsultaTabela is called on the "Contracheque" table. Focus goes back to the report
            ' code on tab 0 before any result is copied in. Tab is then sent so the new code is
            ' validated like a typed one.
            ConsultaTabela("Contracheque", "")


            supVoltaCampoComSSTab(picTabs, mskCdRelatorio, 0)
            If glbItemSelect <> "" Then
                mskCdRelatorio.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
