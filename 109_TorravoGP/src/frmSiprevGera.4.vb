' Builds the Siprev export files that are ticked on the form (ORG, CRR, CRG, PLN, VNC, SR1, SR2,
' DPN, CPV, TMP) by running one generator per file in a fixed order. sbbButtonBar_Grava drives the
' run. Between steps it checks the shared flag locCancela, which the cancel button and the Escape
' key set while a run is in progress. SelecionaSiprev must succeed before the person-based files;
' it fills snpWork, whose current row CarregaEndereco uses to load an address into snpEndereco.
' The remaining handlers keep the selection fields, competence date and checkboxes consistent
' between runs.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Friend Class frmSiprevGera
    Inherits frmBase

    ''' <summary>
    ''' Loads the address for the current snpWork row into snpEndereco. A zero cdLogradouro means
    ''' there is no registered street, so the address is read as free text from EnderecoPessoa. Any
    ''' other value reads the registered street segment from PosicaoLogradouro. The snpWork values
    ''' are inserted into the SQL without quotes, so they must be numeric codes.
    ''' </summary>
    Private Sub CarregaEndereco()
        '------------------------------------------
        'Carrega dados do endereco
        '------------------------------------------

        If snpWork("cdLogradouro").Value = 0 Then
            glbSQL = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco,"
            glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
            glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.cdSiafi,"
            ' These literal columns give the free-text branch the same column names as the street
            ' branch (cdLogradouro, nrSegmento, dsSegmento, cdTipoLogradouro), so readers of
            ' snpEndereco can use those fields whichever branch ran.
            glbSQL = glbSQL & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as NaTipoLogradouro"
            glbSQL = glbSQL & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio "
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = " & snpWork("Pessoa").Value
            glbSQL = glbSQL & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
            glbSQL = glbSQL & " and Pessoa.cdPais = Pais.cdPais"
            ' A state is identified by its code together with the country, and a municipality by
            ' code, state and country, so every part of the composite key is matched against the
            ' person's own fields.
            glbSQL = glbSQL & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
            glbSQL = glbSQL & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
            glbSQL = glbSQL & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
            glbSQL = glbSQL & " and  Municipio.cdUF = Pessoa.cdUF"
            glbSQL = glbSQL & " and  Municipio.cdPais = Pessoa.cdPais)"
        Else
            glbSQL = "Select Pais.*, TipoLogradouro.*,"
            glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
            glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.cdSiafi,"
            glbSQL = glbSQL & " Logradouro.cdLogradouro, Logradouro.nmLogradouro as nmLogradouro, Logradouro.naLogradouro,"
            glbSQL = glbSQL & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
            glbSQL = glbSQL & " Bairro.cdBairro, Bairro.nmBairro "
            glbSQL = glbSQL & " from Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
            ' Selects exactly one street segment: the country, state, municipality, street and
            ' segment number all come from the current snpWork row.
            glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = " & snpWork("cdPais").Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdUF = " & snpWork("cdUF").Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdMunicipio = " & snpWork("cdMunicipio").Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.cdLogradouro = " & snpWork("cdLogradouro").Value
            glbSQL = glbSQL & " and   PosicaoLogradouro.nrSegmento = " & snpWork("nrSegmento").Value
            glbSQL = glbSQL & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
            glbSQL = glbSQL & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
            glbSQL = glbSQL & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL = glbSQL & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
            glbSQL = glbSQL & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL = glbSQL & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
            ' The street is matched on its location keys through PosicaoLogradouro, while its code
            ' repeats the snpWork value already used as a filter above.
            glbSQL = glbSQL & " and   Logradouro.cdLogradouro = " & snpWork("cdLogradouro").Value & ")"
            glbSQL = glbSQL & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
            ' The neighbourhood code alone is not unique, so it is matched together with state,
            ' municipality and country.
            glbSQL = glbSQL & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
            glbSQL = glbSQL & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
            glbSQL = glbSQL & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            glbSQL = glbSQL & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
        End If
        ' Opens the query as a snapshot on the company database, with snpEndereco as the output
        ' recordset.
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEndereco)
    End Sub

    Private Sub cboTipoRemessa_Enter() Handles cboTipoRemessa.Enter
        Try
            ' Selects the first entry when nothing is chosen, so the remittance type always has a
            ' value once the combo has been entered.
            If cboTipoRemessa.ListIndex = -1 Then cboTipoRemessa.ListIndex = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboTipoRemessa_Leave() Handles cboTipoRemessa.Leave
        Try
            ' Every Leave handler below runs field validation on the control that loses focus, and
            ' routes any error to the common handler instead of raising it.
            Call supValidaCampo(cboTipoRemessa)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkCargo_Leave() Handles chkCargo.Leave
        Try
            Call supValidaCampo(chkCargo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkCarreiras_Leave() Handles chkCarreiras.Leave
        Try
            Call supValidaCampo(chkCarreiras)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkdependente_Leave() Handles chkdependente.Leave
        Try
            Call supValidaCampo(chkdependente)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkOrgao_Leave() Handles chkOrgao.Leave
        Try
            Call supValidaCampo(chkOrgao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkPlano_Leave() Handles chkPlano.Leave
        Try
            Call supValidaCampo(chkPlano)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkRemuneracao_Leave() Handles chkRemuneracao.Leave
        Try
            Call supValidaCampo(chkRemuneracao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkServidor_Leave() Handles chkServidor.Leave
        Try
            Call supValidaCampo(chkServidor)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkServidor2_Leave() Handles chkServidor2.Leave
        Try
            Call supValidaCampo(chkServidor2)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkTempos_Click() Handles chkTempos.Click
        Try
            ' Unlike the other checkboxes, chkTempos is validated on Click rather than on Leave.
            Call supValidaCampo(chkTempos)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkVinculo_Leave() Handles chkVinculo.Leave
        Try
            Call supValidaCampo(chkVinculo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdAchaArquivo_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
        Try
            ' Only a left-button press sets Value to True on the control that currently holds
            ' focus.
            If Button = MouseButtonConstants.vbLeftButton Then ActiveControl6.Value = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Routes the button bar's custom events: "Seleciona" opens employee selection, and
            ' "Gera" runs the same path as the Grava button. Errors here are shown as a translated
            ' message box.
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
                Case "Gera"
                    sbbButtonBar_Grava()
            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub cmdCancela_Click()
        Try
            locCancela = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Try
            ' Yes sets the cancel flag, which the generation steps test. No resets it to 0, so an
            ' unconfirmed click does not stop the run.
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then locCancela = True Else locCancela = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try
            ' Restores the default pointer whenever the mouse moves over the cancel button.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs each ticked generator in order: ORG, CRR, CRG, PLN, VNC, then the employee selection,
    ''' then SR1, SR2, DPN, CPV and TMP. A failure that was not caused by cancelling shows an error
    ''' and jumps to Sair. A failure caused by cancelling skips the message and exits at the next
    ''' locCancela check.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If Not ValidaTela() Then Exit Sub

        pnlAviso.Caption = "Aguarde... Gerando Arquivo Siprev."
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        ' Both flags are reset before any step, so a cancel or selection left over from an earlier
        ' run cannot stop or affect this one.
        locCancela = 0
        locSelecionou = 0

        ' When no end date is set, it becomes the last day of dtDe's month. For a dtDe in April,
        ' "01/04" plus one month is "01/05", and minus one day gives "30/04".
        If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)))

        If chkOrgao.Value <> CheckBoxConstants.vbUnchecked Then

            pnlAviso.Caption = "Aguarde... Gerando Arquivo ORG."
            If Not GeraOrgao() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo ORG !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        If chkCarreiras.Value <> CheckBoxConstants.vbUnchecked Then
            pnlAviso.Caption = "Aguarde... Gerando Arquivo CRR."
            If Not GeraCarreiras() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo CRR !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        If chkCargo.Value <> CheckBoxConstants.vbUnchecked Then
            pnlAviso.Caption = "Aguarde... Gerando Arquivo CRG."
            If Not GeraCargo() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo CRG !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        If chkPlano.Value <> CheckBoxConstants.vbUnchecked Then
            ' PLN and VNC do not change pnlAviso.Caption, so the panel keeps showing the text of
            ' the previous step.
            If Not GeraPlano() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo PLN !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        If chkVinculo.Value <> CheckBoxConstants.vbUnchecked Then
            If Not GeraVinculo() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo VNC !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        ' Checkbox values are 0, 1 or 2, so the Or of their values is nonzero when any
        ' person-based file is ticked. The selection then runs once, shared by all those files.
        If chkServidor.Value Or chkServidor2.Value Or chkdependente.Value Or chkRemuneracao.Value Or chkTempos.Value Then
            If Not SelecionaSiprev() Then
                If Not locCancela Then
                    locSelecionou = 0
                    Call supSMsgBox("Ocorreu erro na seleção Siprev !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            Else
                ' Records that snpWork was opened, so that both the success path and Sair close it
                ' exactly when the selection ran.
                locSelecionou = True
            End If
        End If

        If chkServidor.Value <> CheckBoxConstants.vbUnchecked Then
            If Not GeraServidor() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo SR1 !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        If chkServidor2.Value <> CheckBoxConstants.vbUnchecked Then
            If Not GeraServidor2() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo SR2 !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        If chkdependente.Value <> CheckBoxConstants.vbUnchecked Then
            If Not GeraDependente() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo DPN !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        If chkRemuneracao.Value <> CheckBoxConstants.vbUnchecked Then
            If Not GeraRemuneracaoCPV() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo CPV !" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        If chkTempos.Value <> CheckBoxConstants.vbUnchecked Then
            If Not GeraTempos() Then
                If Not locCancela Then
                    Call supSMsgBox("Ocorreu erro na geração do Arquivo TMP!" & Chr(13) & "Processo Cancelado!", vbExclamation + vbOKOnly)
                    GoTo Sair
                End If
            End If
        End If

        If locCancela Then GoTo Sair

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        If locSelecionou Then snpWork.Close()

        ' Offers to show the file named in locNmArquivo, which holds the name of the last file
        ' generated.
        If supFMsgBox("Processo concluído.Deseja Viualizar Arquivo?", vbQuestion + vbYesNo, 0) = vbYes Then
            glbNomeArquivoDisco = locNmArquivo
            supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
            VB6Methods.DoEvents6()
            SetFocus()
        End If

        ' Clears the file name and both flags so the next run starts from a clean state.
        VB6Methods.DoEvents6()
        locTxtNomeArq = ""
        txtNMArquivo.Text = ""
        locSelecionou = 0
        locCancela = 0
        Exit Sub
' Cleanup after a failure or a cancel. With On Error Resume Next, a file that is already closed or
' missing does not stop the rest of the cleanup. The partly written file locNmArquivo is closed
' and deleted.
Sair:

        If locSelecionou Then snpWork.Close()

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        On Error Resume Next
        VB6FileMethods.FileClose6(locNroArquivo)
        Kill(locNmArquivo)

        ' When the file being written was SR2, the SR1 file from the same run is deleted too. Its
        ' name comes from locCdSiafi padded to six digits with the first digit dropped: for
        ' example, 1234 becomes "001234", then "01234SR1.txt". A backslash is added to the
        ' directory only when it is missing.
        If InStr(locNmArquivo, "SR2") Then
            Kill(locNmDiretorio & If(Strings.Right(locNmDiretorio, 1) = "\", "", "\") & Mid(VB6Methods.Format6(locCdSiafi, "000000", 0, 0), 2) & "SR1.txt")
        End If
        locTxtNomeArq = ""
        txtNMArquivo.Text = ""
        locSelecionou = 0
        locCancela = 0

    End Sub

    ''' <summary>
    ''' Resets the form to its initial state: the remittance type goes back to the first entry, the
    ''' file name and counters are emptied, and every file checkbox is cleared.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Call LimpaFormNovo(Me)

            ' The competence shows dtDe as mm/yyyy and is locked; it can only change through the
            ' selection screen. locDtRef keeps the full date.
            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            locDtRef = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            mskdtCompetencia.Enabled = False

            cboTipoRemessa.ListIndex = 0
            locArquivo.Value = ""
            LocTotalReg = 0
            locTxtNomeArq = ""
            txtNMArquivo.Text = ""
            locSelecionou = 0
            chkOrgao.Value = CheckBoxConstants.vbUnchecked
            chkCargo.Value = CheckBoxConstants.vbUnchecked
            chkPlano.Value = CheckBoxConstants.vbUnchecked
            chkVinculo.Value = CheckBoxConstants.vbUnchecked
            chkServidor.Value = CheckBoxConstants.vbUnchecked
            chkServidor2.Value = CheckBoxConstants.vbUnchecked
            chkdependente.Value = CheckBoxConstants.vbUnchecked
            chkRemuneracao.Value = CheckBoxConstants.vbUnchecked
            chkTempos.Value = CheckBoxConstants.vbUnchecked
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Configures the selection screen to include dismissed employees without offering them as an
    ''' option, and hides the cedence, function, date-range and other screens. It then shows the
    ''' screen and reads the competence back from the dtDe it returns.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            ' locDtCompetencia is the first day of the chosen competence month, in dd/mm/yyyy
            ' form.
            locDtCompetencia = "01/" & mskdtCompetencia.FormattedText
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the mm/yyyy competence and returns True (-1) or False in a Short; parNomeCampo is
    ''' not used. Each failed check shows a message, returns focus to the Seleciona button and stops
    ''' at the first failure.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = True

        ' Prefixing "01/" turns mm/yyyy into a full date, so invalid input such as an incomplete
        ' mask fails here.
        If Not VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
            Call supSMsgBox("Data referência inválida!", vbExclamation + vbOKOnly)
            ConsisteData = False
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        End If

        ' An explicit month bound is checked because the date test alone may accept a value such
        ' as 13 under some date orders.
        If Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
            Call supSMsgBox("Data referência fora do limite", vbExclamation + vbOKOnly)
            ConsisteData = False
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        End If

        ' Characters 4 to 7 of "mm/yyyy" are the year. A year later than the current one is
        ' rejected, while a later month within the current year passes.
        If Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            Call supSMsgBox("Ano referência maior que ano corrente", vbExclamation + vbOKOnly)
            ConsisteData = False
            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        End If
    End Function

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = Keys.Escape Then
                ' Escape sets the cancel flag only while the notice panel has a caption and the
                ' flag is not already set. Because Grava resets the flag when it starts, an Escape
                ' pressed outside a run does not carry into the next one.
                If pnlAviso.Caption <> "" And Not locCancela Then locCancela = True
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
