' Supports a printing screen by building up to four message lines for one printed layout field and
' by handling the leave, click and lookup events of its option, date, registration-range and
' report-code inputs. ChecaMensagem reads a birthday text, a general text, an employee-specific
' text and a web logon line from the database. It orders them by the entries of lstPrioridade and
' splits them by the width of the current front layout entry into the shared fields
' locPrimeiraMensagem through locQuartaMensagem. The lookup button handlers clear shared global
' selection variables, run a query screen and copy whatever it left in those globals back into the
' masks. Most handlers send errors to supTrataErro; the button bar dispatcher shows a translated
' message instead.
Imports GP.Dominio
Imports VbLibrary
Imports SULibrary
Imports SUControls


Partial Public Class clrImprimeContracheque
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' chkImprimeFormadoras controls whether txtDescricaoFormadoras is shown and whether it is
    ''' cleared, through the Click and Leave handlers below.
    ''' </summary>
    Public WithEvents chkImprimeFormadoras As SUControls.ISUCheckBox
    Public WithEvents txtDescricaoFormadoras As SUControls.ISUMask
    Public WithEvents DtCredito As SUControls.ISUMask
    ''' <summary>
    ''' File dialog opened by txtNmArquivo_ButtonClick to choose the output text file.
    ''' </summary>
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    ''' <summary>
    ''' Both registration masks are filled from the lookup globals by their ButtonClick handlers,
    ''' which also set loccdMatriculaInicial and loccdMatriculaFinal.
    ''' </summary>
    Public WithEvents txtMatriculaFinal As SUControls.ISUMask
    Public WithEvents txtMatriculaInicial As SUControls.ISUMask
    Public WithEvents mskSequenciaInicial As SUControls.ISUMask

    ''' <summary>
    ''' Produces its result only through the four shared loc message fields; a failed query exits at
    ''' once, leaving the fields as far as they had been filled.
    ''' </summary>
    Private Sub ChecaMensagem()

        Dim snpGeral As DAORecordset = Nothing
        Dim nrVar As Object = Nothing
        Dim MensagemAniversario As String = ""
        Dim MensagemGeral As String = ""
        Dim MensagemEspecifica As String = ""
        Dim vlLogonSenhaWEB As String = ""

        ' Four slots, indexes 0 to 3, one per position of lstPrioridade; a slot never assigned
        ' keeps length 0 and is treated as empty below.
        Dim strMensagem(3) As String
        Dim strTamMensagem(3) As Short
        Dim nrCont As Short
        Dim logonSenhaWEB As String = ""

        ' With no general, birthday or web message configured, nothing is read, and the previous
        ' message fields stay as they were.
        If locnrMensagemGeral = 0 And locnrMensagemAniversario = 0 And locMensagemCCWeb = 0 Then Exit Sub

        ' Cleared because the filling loop below puts each message into whichever field is still
        ' empty.
        locPrimeiraMensagem = ""
        locSegundaMensagem = ""
        locTerceiraMensagem = ""
        locQuartaMensagem = ""

        ' The period start is turned into dd/mm/yyyy text, and Month() reads it back, so the
        ' birthday test compares birth month with start month.
        nrVar = VBLibrary.VB6Methods.Format6(LocDtInicio, "dd/mm/yyyy", 0, 0)
        If Month(snpSelecao("DtNascimento").Value) = Month(nrVar) AndAlso locnrMensagemAniversario <> 0 Then
            glbSQL = "SELECT * FROM Texto WHERE cdTexto = " & locnrMensagemAniversario
            ' The birthday text is read from glbDatabase, while the general and specific texts
            ' below come from the company database.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpGeral) Then
                Exit Sub
            End If
            If Not snpGeral.EOF Then
                MensagemAniversario = snpGeral("dsTexto").Value
            Else
                MensagemAniversario = ""
            End If
            snpGeral.Close()
        End If
        If locnrMensagemGeral <> 0 Then
            glbSQL = "SELECT * FROM Texto WHERE cdTexto = " & locnrMensagemGeral
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpGeral) Then
                Exit Sub
            End If
            If Not snpGeral.EOF Then
                MensagemGeral = snpGeral("dsTexto").Value
            Else
                MensagemGeral = ""
            End If
            snpGeral.Close()
        End If

        If locMensagemCCWeb <> 0 Then
            glbSQL = "SELECT dsLogonIntranet FROM SenhaContraCheque "
            glbSQL = glbSQL & " WHERE CdMatricula = " & locMatricula & " AND sqContrato = " & locSqcontrato
            glbSQL = glbSQL & " AND cdEmpresa = " & glbCdEmpresa

            ' The logon query uses snpWork rather than snpGeral and closes it right after reading
            ' the single column.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If Not snpWork.EOF Then
                vlLogonSenhaWEB = snpWork("dsLogonIntranet").Value
            Else
                vlLogonSenhaWEB = ""
            End If
            snpWork.Close()

            If vlLogonSenhaWEB <> "" Then
                ' Built only when a logon exists, so an employee without a SenhaContraCheque row
                ' gets no web line at all.
                logonSenhaWEB = "Logon: " & vlLogonSenhaWEB & " Senha: " & RetornaSenhaContraChequeWeb(locMatricula, locSqcontrato)
            End If
        End If

        ' Only the first FuncionarioMensagem row for the registration and contract is considered.
        glbSQL = "SELECT * FROM FuncionarioMensagem WHERE cdMatricula = " & locMatricula & " AND sqContrato =" & locSqcontrato
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpGeral) Then
            Exit Sub
        End If

        If Not snpGeral.EOF Then
            ' Both dates are compared as yyyy/mm text; the four-digit year and zero-padded month
            ' make string order match date order, so a message still valid in the start month
            ' passes.
            If VBLibrary.VB6Methods.Format6(snpGeral("dtValidade").Value, "yyyy/mm", 0, 0) >= VBLibrary.VB6Methods.Format6(LocDtInicio, "yyyy/mm", 0, 0) Then
                ' cdTipoCalculo 0 accepts the message for any calculation type; any other value
                ' must equal locTpCalculo, otherwise the specific message is empty.
                If snpGeral("cdTipoCalculo").Value = 0 Then
                    ' A positive cdTexto points to a shared Texto row; otherwise the free text in
                    ' dsMensagem is used.
                    If snpGeral("cdTexto").Value > 0 Then
                        glbSQL = "SELECT * FROM Texto WHERE cdTexto = " & snpGeral("cdTexto").Value
                        ' This call leaves its rows in glbSnapShot, which is cloned into snpGeral
                        ' before being closed, so the Close after the If block acts on the Texto
                        ' rows.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
                        snpGeral.Close()
                        snpGeral = glbSnapShot.Clone
                        glbSnapShot.Close()
                        If Not snpGeral.EOF Then
                            MensagemEspecifica = snpGeral("dsTexto").Value
                        End If
                    Else
                        MensagemEspecifica = snpGeral("dsMensagem").Value
                    End If
                ElseIf snpGeral("cdTipoCalculo").Value = locTpCalculo Then
                    If snpGeral("cdTexto").Value > 0 Then
                        glbSQL = "SELECT * FROM Texto WHERE cdTexto = " & snpGeral("cdTexto").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
                        snpGeral.Close()
                        snpGeral = glbSnapShot.Clone
                        glbSnapShot.Close()
                        If Not snpGeral.EOF Then
                            MensagemEspecifica = snpGeral("dsTexto").Value
                        End If
                    Else
                        MensagemEspecifica = snpGeral("dsMensagem").Value
                    End If
                Else
                    MensagemEspecifica = ""
                End If
            End If
        Else
            MensagemEspecifica = ""
        End If
        snpGeral.Close()

        nrCont = 0

        ' Fields 217 to 220 receive the prioritized mix of all messages; fields 259 and 260
        ' receive only the specific message.
        If TabPosicaoCampoFrente(x).nrCampoBoletim = 217 Or TabPosicaoCampoFrente(x).nrCampoBoletim = 218 Or TabPosicaoCampoFrente(x).nrCampoBoletim = 219 Or TabPosicaoCampoFrente(x).nrCampoBoletim = 220 Then
            ' Slot index equals list position, so a priority entry whose message is blank leaves
            ' its slot empty, and the loop below skips past it.
            For nrCont = 0 To lstPrioridade.ListCount - 1
                If lstPrioridade.List(nrCont) = "Geral" And Trim(MensagemGeral) <> "" Then
                    strMensagem(nrCont) = MensagemGeral
                    strTamMensagem(nrCont) = VBLibrary.VB6Methods.Len6(strMensagem(nrCont))
                ElseIf lstPrioridade.List(nrCont) = "Específica" And Trim(MensagemEspecifica) <> "" Then
                    strMensagem(nrCont) = MensagemEspecifica
                    strTamMensagem(nrCont) = VBLibrary.VB6Methods.Len6(strMensagem(nrCont))
                    'Aniversário
                ElseIf lstPrioridade.List(nrCont) = "Aniversário" And Trim(MensagemAniversario) <> "" Then
                    strMensagem(nrCont) = MensagemAniversario
                    strTamMensagem(nrCont) = VBLibrary.VB6Methods.Len6(strMensagem(nrCont))
                ElseIf lstPrioridade.List(nrCont) = "SenhaContraCheque" And Trim(logonSenhaWEB) <> "" Then
                    strMensagem(nrCont) = logonSenhaWEB
                    strTamMensagem(nrCont) = VBLibrary.VB6Methods.Len6(strMensagem(nrCont))
                End If
            Next nrCont
        ElseIf TabPosicaoCampoFrente(x).nrCampoBoletim = 259 Or TabPosicaoCampoFrente(x).nrCampoBoletim = 260 Then
            ' nrCont is still 0 here, so the specific message always lands in slot 0.
            strMensagem(nrCont) = MensagemEspecifica
            strTamMensagem(nrCont) = VBLibrary.VB6Methods.Len6(strMensagem(nrCont))
        End If

        If TabPosicaoCampoFrente(x).nrCampoBoletim = 259 Or TabPosicaoCampoFrente(x).nrCampoBoletim = 260 Then
            ' Splits into chunks of vlTamanhoCampo characters; with width 40 and a 100-character
            ' message, the fields get characters 1–40, 41–80 and 81–100, and the fourth stays
            ' empty because 100 is not above 120.
            If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                locPrimeiraMensagem = Mid(strMensagem(nrCont), 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                locSegundaMensagem = Mid(strMensagem(nrCont), TabPosicaoCampoFrente(x).vlTamanhoCampo + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                If strTamMensagem(nrCont) > (TabPosicaoCampoFrente(x).vlTamanhoCampo * 2) Then
                    locTerceiraMensagem = Mid(strMensagem(nrCont), (TabPosicaoCampoFrente(x).vlTamanhoCampo * 2) + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                Else
                    locTerceiraMensagem = ""
                End If
                If strTamMensagem(nrCont) > (TabPosicaoCampoFrente(x).vlTamanhoCampo * 3) Then
                    locQuartaMensagem = Mid(strMensagem(nrCont), (TabPosicaoCampoFrente(x).vlTamanhoCampo * 3) + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                Else
                    locQuartaMensagem = ""
                End If
            Else
                locPrimeiraMensagem = strMensagem(nrCont)
                locSegundaMensagem = ""
                locTerceiraMensagem = ""
                locQuartaMensagem = ""
            End If
            ' Leaves here so the priority loop below never runs for fields 259 and 260.
            Exit Sub
        End If

        ' Each slot goes into the first field that is still empty, and a long slot spills into the
        ' following fields. With width 40, a 30-character slot 0 fills the first field. A
        ' 70-character slot 1 then fills the second field with characters 1–40 and the third with
        ' 41–70. A third slot then fills the fourth field.
        For nrCont = 0 To lstPrioridade.ListCount - 1
            If locPrimeiraMensagem = "" Then
                If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                    locPrimeiraMensagem = Mid(strMensagem(nrCont), 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    locSegundaMensagem = Mid(strMensagem(nrCont), TabPosicaoCampoFrente(x).vlTamanhoCampo + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                        locTerceiraMensagem = Mid(strMensagem(nrCont), (TabPosicaoCampoFrente(x).vlTamanhoCampo * 2) + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    Else
                        locTerceiraMensagem = ""
                    End If
                    If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                        locQuartaMensagem = Mid(strMensagem(nrCont), (TabPosicaoCampoFrente(x).vlTamanhoCampo * 3) + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    Else
                        locQuartaMensagem = ""
                    End If
                Else
                    locPrimeiraMensagem = strMensagem(nrCont)
                    locSegundaMensagem = ""
                    locTerceiraMensagem = ""
                    locQuartaMensagem = ""
                End If
            ElseIf locSegundaMensagem = "" Then
                If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                    locSegundaMensagem = Mid(strMensagem(nrCont), 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                        locTerceiraMensagem = Mid(strMensagem(nrCont), TabPosicaoCampoFrente(x).vlTamanhoCampo + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    Else
                        locTerceiraMensagem = ""
                    End If
                    If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                        locQuartaMensagem = Mid(strMensagem(nrCont), (TabPosicaoCampoFrente(x).vlTamanhoCampo * 2) + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    Else
                        locQuartaMensagem = ""
                    End If
                Else
                    locSegundaMensagem = strMensagem(nrCont)
                    locTerceiraMensagem = ""
                    locQuartaMensagem = ""
                End If
            ElseIf locTerceiraMensagem = "" Then
                If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                    locTerceiraMensagem = Mid(strMensagem(nrCont), 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    If strTamMensagem(nrCont) > TabPosicaoCampoFrente(x).vlTamanhoCampo Then
                        locQuartaMensagem = Mid(strMensagem(nrCont), TabPosicaoCampoFrente(x).vlTamanhoCampo + 1, TabPosicaoCampoFrente(x).vlTamanhoCampo)
                    Else
                        locQuartaMensagem = ""
                    End If
                Else
                    locTerceiraMensagem = strMensagem(nrCont)
                    locQuartaMensagem = ""
                End If
            ElseIf locQuartaMensagem = "" Then
                ' The fourth field takes the whole remaining message without cutting it to the
                ' field width.
                locQuartaMensagem = strMensagem(nrCont)
            End If
        Next nrCont
    End Sub

    Public Sub chkAcentuacao_Leave()
        Try
            ' Only validates the option; any error goes to the common error handler.
            supValidaCampo(chkAcentuacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkImprimeFormadoras_Click()
        Try


            ' Contracheque types L, 3 and 4 always hide the description; for other types it is
            ' visible whenever the checkbox value is nonzero.
            If locTipoContraCheque = "L" Or locTipoContraCheque = "3" Or locTipoContraCheque = "4" Then
                txtDescricaoFormadoras.Visible = False
            Else
                txtDescricaoFormadoras.Visible = chkImprimeFormadoras.Value
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkImprimeFormadoras_Leave()
        Try

            If chkImprimeFormadoras.Value = 1 Then
                txtDescricaoFormadoras.Enabled = True
            Else
                txtDescricaoFormadoras.Enabled = True
                ' When unchecked, the description text is removed before the checkbox is
                ' validated.
                txtDescricaoFormadoras.Clear()
            End If

            supValidaCampo(chkImprimeFormadoras)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub DtCredito_Leave()
        Try
            ' A failed generic validation stops here, so the date range checks run only on text
            ' that passed it.
            If supValidaCampo(DtCredito) = False Then
                Exit Sub
            End If

            If Trim(DtCredito.Text) <> "" Then
                ' The date is turned into a yyyymm number, so any year-month below 175302 is
                ' rejected and focus returns to the field.
                If CDbl(VBLibrary.VB6Methods.Format6(DtCredito.Text, "yyyymm", 0, 0)) < 175302 Then
                    supSMsgBox("Data do Crédito não pode ser menor que 01/01/1753 (" & DtCredito.Text & ").", MsgBoxStyle.Exclamation)
                    supVoltaCampo(DtCredito)
                    Exit Sub
                End If
                ' Mid from position 7 takes the year part of dd/mm/yyyy text, giving a second
                ' check on the year alone.
                If CDbl(Mid(DtCredito.Text, 7)) < 1753 Then
                    supSMsgBox("Data do Crédito não pode ser menor que 01/01/1753 (" & DtCredito.Text & ").", MsgBoxStyle.Exclamation)
                    supVoltaCampo(DtCredito)
                    Exit Sub
                End If
            End If

            ' For calculation type 11, focus is sent back to cboTpCalculo after the date is
            ' accepted.
            If locTpCalculo = 11 Then
                supVoltaCampo(cboTpCalculo)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            ' Maps button bar event names to the click handlers; any other name is ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()

                Case "Cancela"
                    cmdCancela_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub txtDescricaoFormadoras_Leave()
        Try

            supValidaCampo(txtDescricaoFormadoras)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmArquivo_ButtonClick()
        ' Resume Next is needed because CancelError makes a cancelled dialog raise an error, which
        ' the Err.Number test below turns into clearing the field.
        On Error Resume Next
        cmdAchaArquivo.FileName = "*.txt"
        cmdAchaArquivo.Filter = "Arquivos txt(*.txt)|*.txt"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = "txt"
        cmdAchaArquivo.InitDir = VBLibrary.VB6Methods.App6.Path
        cmdAchaArquivo.FileName = ""
        cmdAchaArquivo.DialogTitle = "Salvar Como"
        ' Action 2 shows the save dialog, matching the title set above.
        cmdAchaArquivo.Action = 2

        If Err.Number = 0 Then
            txtNmArquivo.Text = cmdAchaArquivo.FileName
        Else
            txtNmArquivo.Clear()
        End If
        supVoltaCampo(txtNmArquivo)
    End Sub

    Public Sub cmdCancela_Click()
        Try

            ' Only raises glbRelatorioCancelado; a report in progress must read that flag to stop.
            If supFMsgBox("Confirma o cancelamento?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                glbRelatorioCancelado = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtMatriculaFinal_ButtonClick()

        Try
            ' Lets pending UI messages run before the lookup screen opens.
            VBLibrary.VB6Methods.DoEvents6()

            ' Globals are cleared first, so an empty glbCdMatricula or a non-empty GlbDarExitSub
            ' after the lookup means nothing was chosen.
            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""

            glbnmFuncionario = ""

            ' The lookup reports its choice through glbCdMatricula and glbSqContrato.
            Objeto_cmdBotaoConsultaMatricula(MyBase.Form, 0, "Grid")
            If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                ' The final sequence description is cleared before the new contract number is
                ' written into it.
                mskSequenciaFinal.Description = ""
                txtMatriculaFinal.Text = glbCdMatricula
                mskSequenciaFinal.Text = glbSqContrato
                supVoltaCampo(mskSequenciaFinal)
            Else
                supVoltaCampo(txtMatriculaFinal)
                Exit Sub
            End If

            If glbCdMatricula = "" Then
                Exit Sub
            End If

            ' Goes through Double before Integer, so numeric text like 00123 becomes 123;
            ' non-numeric text raises an error handled by supTrataErro.
            loccdMatriculaFinal = CInt(CDbl(glbCdMatricula))
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtMatriculaInicial_ButtonClick()

        Try
            VBLibrary.VB6Methods.DoEvents6()

            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""
            ' Same flow as the final registration lookup, but glbnmFuncionario and the sequence
            ' description are left untouched.
            Objeto_cmdBotaoConsultaMatricula(MyBase.Form, 0, "Grid")
            If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                txtMatriculaInicial.Text = glbCdMatricula
                mskSequenciaInicial.Text = glbSqContrato
                supVoltaCampo(mskSequenciaInicial)
            Else
                supVoltaCampo(txtMatriculaInicial)
                Exit Sub
            End If

            If glbCdMatricula = "" Then
                Exit Sub
            End If

            loccdMatriculaInicial = CInt(CDbl(glbCdMatricula))
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdRelatorio_ButtonClick()

        Try
            VBLibrary.VB6Methods.DoEvents6()

            ' ConsultaTabela returns the chosen code in glbItemSelect.
            ConsultaTabela("Contracheque", "")

            ' Focus comes back to the code mask before it is filled, so the Tab sent below moves
            ' on from this field.
            supVoltaCampo(mskCdRelatorio)

            If glbItemSelect <> "" Then
                mskCdRelatorio.Text = glbItemSelect
                ' Reset so that a later lookup's result is not confused with this one.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
