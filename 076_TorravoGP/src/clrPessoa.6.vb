' Validates a person record entered across several form tabs and saves it. The save routine first
' runs mandatory-field checks in a fixed order, driven partly by each control's Required flag. On
' the first failure it switches to that field's tab, shows a message, returns focus to the field
' and exits. Next it fills blank fields with placeholder values, resolves coded lookups
' (nationality, marital status, city, street, schooling) and asks before saving a possible
' duplicate. The write opens a transaction covering the person data, the variable-registry grids
' and a trigger step. A second transaction then writes or deletes the address. Afterwards it may
' queue an eSocial change, logs a schooling change, clears the form and rebuilds navigation.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrPessoa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Each validation failure follows the same pattern: message, optional TrocaTab to the field's
    ''' tab, supVoltaCampo on the field, then Exit Sub. Because of this, the order of the checks
    ''' decides which single problem the user sees first.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()


        ' Loop index over objCadastrosVariavelVisual in the tab-6 save loop; as a Short it covers
        ' upper bounds up to 32767.
        Dim i As Short
        ' Created at the start but used only inside the tab-6 loop; it is set to Nothing right
        ' after that loop.
        Dim objCadastroVarGrava As New clsCadastroVariavelPessoa

        ' UCase makes the match case-insensitive, so any casing of this name forces loccdPessoa to
        ' 0. That zero later exempts the record from the missing-nationality check, which needs a
        ' nonzero loccdPessoa.
        If UCase(txtnmPessoa.Text) = "PESSOA PADRÃO" Then
            loccdPessoa = 0
        End If

        ' These checks form one ElseIf chain, so at most one of them is reported per save attempt,
        ' and later chain members run only when earlier ones pass.
        If Trim(txtnmPessoa.Text) = "" Then
            supSMsgBox("Falta informar o nome do Funcionário.", 48)
            supVoltaCampo(txtnmPessoa)
            Exit Sub
        ElseIf Trim(txtnmPessoaAbreviado.Text) = "" Then
            supSMsgBox("Falta informar o nome Reduzido.", 48)
            supVoltaCampo(txtnmPessoaAbreviado)
            Exit Sub
        ElseIf mskDtNascimento.Text = "" Or Not IsDate6(mskDtNascimento.Text) Then
            supSMsgBox("Falta informar a Data de Nascimento.", 48)
            supVoltaCampo(mskDtNascimento)
            Exit Sub
        ElseIf CDate6(mskDtNascimento.Text) > CDate6(Now) Then
            supSMsgBox("Data de Nascimento maior que a Data Atual.", 48)
            TrocaTab(picTabs, 0)
            supVoltaCampo(mskDtNascimento)
            Exit Sub
        ElseIf IsDate6(mskDtObito.Text) Then
            If CDate6(mskDtObito.Text) < CDate6(mskDtNascimento.Text) Then
                supSMsgBox("Data de Óbito não pode ser menor que a Data de Nascimento.", 48)
                TrocaTab(picTabs, 0)
                supVoltaCampo(mskDtObito)
                Exit Sub
            End If
        End If

        ' When partial information is allowed, this block enforces each control's Required flag in
        ' sequence. A failure switches to tab 0, 1, 3, 4 or 5 depending on the field, and only the
        ' first empty required field in this order is reported.
        If funPermiteInformacoesParciaisPessoa() Then

            ' These locals refer to the same control objects, so reading Required through them
            ' reads the controls' own flags.
            Dim cursorXData = mskDtNascimento
            Dim cursorXTexto = txtnmPessoaAbreviado
            Dim cursorXTextoDtObito = mskDtObito
            Dim cursorXTextoobs = txtDsObservacaoDeficiencia

            If (cursorXData.Required) Then
                If Trim(mskDtNascimento.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskDtNascimento)
                    Exit Sub
                End If
            End If

            If (cursorXTexto.Required) Then
                If Trim(txtnmPessoaAbreviado.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtnmPessoaAbreviado)
                    Exit Sub
                End If
            End If

            If (cursorXTextoDtObito.Required) Then
                If Trim(mskDtObito.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskDtObito)
                    Exit Sub
                End If
            End If

            If (txtNrRegistroObito.Required) Then
                If Trim(txtNrRegistroObito.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtNrRegistroObito)
                    Exit Sub
                End If
            End If

            If (txtdsApelido.Required) Then
                If Trim(txtdsApelido.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtdsApelido)
                    Exit Sub
                End If
            End If


            If (TxtCdCidadeNascimento.Required) Then
                If Trim(TxtCdCidadeNascimento.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(TxtCdCidadeNascimento)
                    Exit Sub
                End If
            End If

            If (mskcdNacionalidade.Required) Then
                If Trim(mskcdNacionalidade.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskcdNacionalidade)
                    Exit Sub
                End If
            End If

            If (TxtNmPai.Required) Then
                If Trim(TxtNmPai.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(TxtNmPai)
                    Exit Sub
                End If
            End If

            If (TxtNmMae.Required) Then
                If Trim(TxtNmMae.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(TxtNmMae)
                    Exit Sub
                End If
            End If


            If (mskCdEstadoCivil.Required) Then
                If Trim(mskCdEstadoCivil.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskCdEstadoCivil)
                    Exit Sub
                End If
            End If

            If (mskcdRegimeCasamento.Required) Then
                If Trim(mskcdRegimeCasamento.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskcdRegimeCasamento)
                    Exit Sub
                End If
            End If

            If (mskNrCpf.Required) Then
                ' A required CPF counts as missing when blank, numerically zero, or made entirely
                ' of nines. For example, text of eleven nines equals String6(11, "9") and is
                ' rejected. Here the message is shown before the tab switch, the reverse of the
                ' other checks.
                If Trim(mskNrCpf.Text) = "" Or Val(mskNrCpf.Text) = 0 Or mskNrCpf.Text = String6(Len6(mskNrCpf.Text), "9") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(mskNrCpf)
                    Exit Sub
                Else
                    ' A CPF that is present must also pass ValidaCPFIgual, otherwise it is
                    ' reported as invalid rather than missing.
                    If Not ValidaCPFIgual(mskNrCpf.Text) Then
                        supSMsgBox("Número do CPF é inválido.", 48)
                        TrocaTab(picTabs, 1)
                        supVoltaCampo(mskNrCpf)
                        Exit Sub
                    End If
                End If
            End If

            If (mskNrCI.Required) Then
                If Trim(mskNrCI.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskNrCI)
                    Exit Sub
                End If
            End If

            If (mskNrCarteiraprof.Required) Then
                If Trim(mskNrCarteiraprof.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskNrCarteiraprof)
                    Exit Sub
                End If
            End If


            If (txtNrSerieCarteiraProf.Required) Then
                If Trim(txtNrSerieCarteiraProf.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtNrSerieCarteiraProf)
                    Exit Sub
                End If
            End If

            If (txtSgEstadoCarteira.Required) Then
                If Trim(txtSgEstadoCarteira.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtSgEstadoCarteira)
                    Exit Sub
                End If
            End If

            If (mskNrPis.Required) Then
                ' PIS uses the same blank, zero or all-nines test as CPF but gets no further
                ' validation in this block.
                If Trim(mskNrPis.Text) = "" Or Val(mskNrPis.Text) = 0 Or mskNrPis.Text = String6(Len6(mskNrPis.Text), "9") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(mskNrPis)
                    Exit Sub
                End If
            End If

            If (MskDtCadastroPIS.Required) Then
                If Trim(MskDtCadastroPIS.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(MskDtCadastroPIS)
                    Exit Sub
                End If
            End If

            If (txtNrIdentidade.Required) Then
                If Trim(txtNrIdentidade.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtNrIdentidade)
                    Exit Sub
                End If
            End If

            If (MskDtExpedicaoIdentidade.Required) Then
                If Trim(MskDtExpedicaoIdentidade.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(MskDtExpedicaoIdentidade)
                    Exit Sub
                End If
            End If

            If (TxtNmOrgaoIdentidade.Required) Then
                If Trim(TxtNmOrgaoIdentidade.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(TxtNmOrgaoIdentidade)
                    Exit Sub
                End If
            End If

            If (txtSgEstadoIdentidade.Required) Then
                If Trim(txtSgEstadoIdentidade.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtSgEstadoIdentidade)
                    Exit Sub
                End If
            End If

            If (mskNrTituloEleitoral.Required) Then
                If Trim(mskNrTituloEleitoral.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskNrTituloEleitoral)
                    Exit Sub
                End If
            End If

            If (mskNrZonaEleitoral.Required) Then
                If Trim(mskNrZonaEleitoral.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskNrZonaEleitoral)
                    Exit Sub
                End If
            End If

            If (mskNrSecaoEleitoral.Required) Then
                If Trim(mskNrSecaoEleitoral.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskNrSecaoEleitoral)
                    Exit Sub
                End If
            End If

            If (txtCdCidadeTituloEleitoral.Required) Then
                If Trim(txtCdCidadeTituloEleitoral.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtCdCidadeTituloEleitoral)
                    Exit Sub
                End If
            End If

            If (MskDtEmissaoTitEleitoral.Required) Then
                If Trim(MskDtEmissaoTitEleitoral.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(MskDtEmissaoTitEleitoral)
                    Exit Sub
                End If
            End If

            If (txtNrCarteiraReservista.Required) Then
                If Trim(txtNrCarteiraReservista.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtNrCarteiraReservista)
                    Exit Sub
                End If
            End If

            If (txtCategoriaReservista.Required) Then
                If Trim(txtCategoriaReservista.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtCategoriaReservista)
                    Exit Sub
                End If
            End If

            If (txtCdCidadeCartReservista.Required) Then
                If Trim(txtCdCidadeCartReservista.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtCdCidadeCartReservista)
                    Exit Sub
                End If
            End If

            If (MskDtEmisCartReservista.Required) Then
                If Trim(MskDtEmisCartReservista.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(MskDtEmisCartReservista)
                    Exit Sub
                End If
            End If

            If (mskNrCarteiraHabilitacao.Required) Then
                If Trim(mskNrCarteiraHabilitacao.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskNrCarteiraHabilitacao)
                    Exit Sub
                End If
            End If

            ' The CNH state is demanded only when the licence number is numerically positive; a
            ' blank or "0" licence skips the state requirement even if the state control is
            ' flagged Required.
            If Val(mskNrCarteiraHabilitacao.Text) > 0 Then
                If (txtSgUFCNH.Required) Then
                    If Trim(txtSgUFCNH.Text) = "" Then
                        TrocaTab(picTabs, 1)
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        supVoltaCampo(txtSgUFCNH)
                        Exit Sub
                    End If
                End If
            End If

            If (txtnmCartorio.Required) Then
                If Trim(txtnmCartorio.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtnmCartorio)
                    Exit Sub
                End If
            End If

            If (msknrRegistro.Required) Then
                If Trim(msknrRegistro.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(msknrRegistro)
                    Exit Sub
                End If
            End If


            If (txtnrLivro.Required) Then
                If Trim(txtnrLivro.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtnrLivro)
                    Exit Sub
                End If
            End If


            If (txtnrFolha.Required) Then
                If Trim(txtnrFolha.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtnrFolha)
                    Exit Sub
                End If
            End If


            If (txtDsObservacaoDeficiencia.Required) Then
                If Trim(txtDsObservacaoDeficiencia.Text) = "" Then
                    TrocaTab(picTabs, 1)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtDsObservacaoDeficiencia)
                    Exit Sub
                End If
            End If

            If (txtCdCidadeLogradouro.Required) Then
                If Trim(txtCdCidadeLogradouro.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtCdCidadeLogradouro)
                    Exit Sub
                End If
            End If

            If (mskCdLogradouro.Required) Then
                If Trim(mskCdLogradouro.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskCdLogradouro)
                    Exit Sub
                End If
            End If

            If (txtDsComplLogradouro.Required) Then
                If Trim(txtDsComplLogradouro.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtDsComplLogradouro)
                    Exit Sub
                End If
            End If

            If (txtNrEndereco.Required) Then
                If Trim(txtNrEndereco.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtNrEndereco)
                    Exit Sub
                End If
            End If

            If (txtNrDDD.Required) Then
                If Trim(txtNrDDD.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtNrDDD)
                    Exit Sub
                End If
            End If

            If (txtNrTelefone.Required) Then
                If Trim(txtNrTelefone.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtNrTelefone)
                    Exit Sub
                End If
            End If

            If (txtnrCelular.Required) Then
                If Trim(txtnrCelular.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtnrCelular)
                    Exit Sub
                End If
            End If

            If (txtnrTelRecado.Required) Then
                If Trim(txtnrTelRecado.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtnrTelRecado)
                    Exit Sub
                End If
            End If

            If (txtEmail.Required) Then
                If Trim(txtEmail.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtEmail)
                    Exit Sub
                End If
            End If

            If (txtEmailPessoal.Required) Then
                If Trim(txtEmailPessoal.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtEmailPessoal)
                    Exit Sub
                End If
            End If

            If (txtLogonIntranet.Required) Then
                If Trim(txtLogonIntranet.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(txtLogonIntranet)
                    Exit Sub
                End If
            End If

            If (mskCdTipoLogradouro.Required) Then
                If Trim(mskCdTipoLogradouro.Text) = "" Then
                    TrocaTab(picTabs, 3)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskCdTipoLogradouro)
                    Exit Sub
                End If
            End If

            If (MskCdInstrucao.Required) Then
                If Trim(MskCdInstrucao.Text) = "" Then
                    TrocaTab(picTabs, 4)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(MskCdInstrucao)
                    Exit Sub
                End If
            End If
            If (mskdtInstrucao.Required) Then
                If Trim(mskdtInstrucao.Text) = "" Then
                    TrocaTab(picTabs, 4)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskdtInstrucao)
                    Exit Sub
                End If
            End If

            If (mskDtAnoChegada.Required) Then
                If Trim(mskDtAnoChegada.Text) = "" Then
                    TrocaTab(picTabs, 5)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskDtAnoChegada)
                    Exit Sub
                End If
            End If

            If (mskTpVisto.Required) Then
                ' For the visa type, "0" means empty, not a blank string. This check also calls
                ' cmdL_Click instead of TrocaTab before showing the message.
                If Trim(mskTpVisto.Text) = "0" Then
                    cmdL_Click()
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(mskTpVisto)
                    Exit Sub
                End If
            End If

            If (TxtNrCIde.Required) Then
                If Trim(TxtNrCIde.Text) = "" Then
                    TrocaTab(picTabs, 5)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(TxtNrCIde)
                    Exit Sub
                End If
            End If

            If (MskDtValidadeCIEstrang.Required) Then
                If Trim(MskDtValidadeCIEstrang.Text) = "" Then
                    TrocaTab(picTabs, 5)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(MskDtValidadeCIEstrang)
                    Exit Sub
                End If
            End If

            If (TxtNrCTPS.Required) Then
                If Trim(TxtNrCTPS.Text) = "" Then
                    TrocaTab(picTabs, 5)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(TxtNrCTPS)
                    Exit Sub
                End If
            End If

            If (TxtSerieCTPS.Required) Then
                If Trim(TxtSerieCTPS.Text) = "" Then
                    TrocaTab(picTabs, 5)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(TxtSerieCTPS)
                    Exit Sub
                End If
            End If

            If (MskDtValidadeCTPSEstrang.Required) Then
                If Trim(MskDtValidadeCTPSEstrang.Text) = "" Then
                    TrocaTab(picTabs, 5)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(MskDtValidadeCTPSEstrang)
                    Exit Sub
                End If
            End If

            If (MskDtExpedicaoCTPSEstran.Required) Then
                If Trim(MskDtExpedicaoCTPSEstran.Text) = "" Then
                    TrocaTab(picTabs, 5)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(MskDtExpedicaoCTPSEstran)
                    Exit Sub
                End If
            End If

        End If

        ' Recomputed on each save from the birth country, state and city code, whether or not the
        ' city changed.
        TxtCdCidadeNascimento.Description = ProcuraMunicipio(locCdPaisNascimento, locCdUFNascimento, Val(TxtCdCidadeNascimento.Text))

        ' Fills the local variable, not the control, with a fixed placeholder date when the
        ' schooling date is empty.
        If mskdtInstrucao.Text = "" Then LocdtInstrucao = "01/01/1900"

        ' Blank nationality and arrival fields become "0" so the Val-based tests below see a
        ' consistent zero.
        If mskcdNacionalidade.Text = "" Then mskcdNacionalidade.Text = "0"
        If mskDtAnoChegada.Text = "" Then mskDtAnoChegada.Text = "0"

        ' LeituraNacionalidade is expected to fill mskcdNacionalidade.Description; an empty
        ' description after the call means the code was not found.
        If Val(mskcdNacionalidade.Text) <> 0 Then
            LeituraNacionalidade()
            If mskcdNacionalidade.Description = "" Then
                supSMsgBox("Nacionalidade Inválida.", 48)
                TrocaTab(picTabs, 0)
                supVoltaCampo(mskcdNacionalidade)
                Exit Sub
            End If
        End If

        ' A zero nationality is accepted only while loccdPessoa is 0, for example after the
        ' default-person name reset at the top. Any other record must name a nationality.
        If Val(mskcdNacionalidade.Text) = 0 And loccdPessoa <> 0 Then
            supSMsgBox("Falta informar a Nacionalidade.", 48)
            TrocaTab(picTabs, 0)
            supVoltaCampo(mskcdNacionalidade)
            Exit Sub
        End If

        ' Marital status is demanded regardless of its Required flag. Blank and "0" both fail, and
        ' a nonzero code must then resolve to a description through LeituraEstadoCivil.
        If (mskCdEstadoCivil.Text = "") Or (Val(mskCdEstadoCivil.Text) = 0) Then
            supSMsgBox("Falta informar o Estado Civil", 48)
            TrocaTab(picTabs, 0)
            supSelecionaCampo(mskCdEstadoCivil)
            supVoltaCampo(mskCdEstadoCivil)
            Exit Sub
        End If

        LeituraEstadoCivil()
        If mskCdEstadoCivil.Description = "" Then
            supSMsgBox("Estado Civil Inválido.", 48)
            TrocaTab(picTabs, 0)
            supVoltaCampo(mskCdEstadoCivil)
            Exit Sub
        End If

        ' Sex defaults to male when neither option button is set, so the saved record always has
        ' one of the two.
        If optMasc.Value = False And optFem.Value = False Then optMasc.Value = True

        ' A second CPF pass that runs whether or not partial information is allowed. Zero fails at
        ' once; otherwise the text must pass both ValidaCPFIgual and supValidaCPF, in that order.
        If mskNrCpf.Required Then
            If Val(mskNrCpf.Text) = 0 Then
                supSMsgBox("Número do CPF é inválido.", 48)
                TrocaTab(picTabs, 1)
                supVoltaCampo(mskNrCpf)
                Exit Sub
            Else
                If Not ValidaCPFIgual(mskNrCpf.Text) Then
                    supSMsgBox("Número do CPF é inválido.", 48)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(mskNrCpf)
                    Exit Sub
                End If
                '==== Colocado para aceitar como OBRIGATÓRIO os tados do CPF, porém não valida CPF preenchido com zeros
                If Not supValidaCPF(mskNrCpf) Then
                    supSMsgBox("Número do CPF inválido.", 48)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(mskNrCpf)
                    Exit Sub
                End If
            End If
        End If

        ' A zero or non-numeric CI is normalised to "0" and accepted. Any nonzero value is checked
        ' with supValidaPis before the save may continue.
        If Val(mskNrCI.Text) = 0 Then
            mskNrCI.Text = "0"
        Else
            If Not supValidaPis(mskNrCI.Text) Then
                supSMsgBox("Número do CI inválido.", 48)
                TrocaTab(picTabs, 1)
                supVoltaCampo(mskNrCI)
                Exit Sub
            End If
        End If

        If Val(mskNrPis.Text) = 0 Then
            mskNrPis.Text = "0"
        End If

        ' An optional PIS registration date must parse and must not fall after the payroll
        ' reference month. The "yyyy/mm" strings compare correctly as text because the year comes
        ' first and the month is zero-padded: a year ending /11 sorts after the same year ending
        ' /09, and a later year sorts after any month of an earlier one.
        If MskDtCadastroPIS.Text <> "" Then
            If Not IsDate6(MskDtCadastroPIS.Text) Then
                supSMsgBox("Data inválida.", 48)
                TrocaTab(picTabs, 1)
                supVoltaCampo(MskDtCadastroPIS)
                Exit Sub
            Else
                If Format6(MskDtCadastroPIS.Text, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    supSMsgBox("Mes/Ano Cadastramento PIS maior do que Mes/Ano Folha.", 48)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(MskDtCadastroPIS)
                    Exit Sub
                End If
            End If
        End If


        ' Placeholder convention from here on: blank text fields get a single space and blank
        ' numeric fields get "0" before saving.
        If txtNrIdentidade.Text = "" Then
            txtNrIdentidade.Text = " "
        End If

        If MskDtExpedicaoIdentidade.Text <> "" Then
            If Not IsDate6(MskDtExpedicaoIdentidade.Text) Then
                supSMsgBox("Data inválida.", 48)
                TrocaTab(picTabs, 1)
                supVoltaCampo(MskDtExpedicaoIdentidade)
                Exit Sub
            End If
        End If

        If Trim(txtSgEstadoIdentidade.Text) <> "" Then
            ' glbItemSelect is reused as scratch storage. An empty result from ProcuraUF means the
            ' state code is not known for the identity's country.
            glbItemSelect = ProcuraUF(locCdPaisIdentidade, txtSgEstadoIdentidade.Text)
            If glbItemSelect = "" Then
                supSMsgBox("UF inválida para Carteira de Identidade.", 48)
                TrocaTab(picTabs, 1)
                supVoltaCampo(txtSgEstadoIdentidade)
                Exit Sub
            End If
        End If

        If Trim(txtSgEstadoCarteira.Text) <> "" Then
            ' Same state lookup as for the identity card, but keyed by the work card's country.
            glbItemSelect = ProcuraUF(locCdPaisCarteira, txtSgEstadoCarteira.Text)
            If glbItemSelect = "" Then
                supSMsgBox("UF inválida para C.T.P.S.", 48)
                TrocaTab(picTabs, 1)
                supVoltaCampo(txtSgEstadoCarteira)
                Exit Sub
            End If
        End If

        If MskDtExpedicaoCTPS.Text <> "" Then
            If Not IsDate6(MskDtExpedicaoCTPS.Text) Then
                supSMsgBox("Data inválida.", 48)
                TrocaTab(picTabs, 1)
                supVoltaCampo(MskDtExpedicaoCTPS)
                Exit Sub
            End If
        End If

        ' The licence expiry date is optional. When present it must parse and must not precede the
        ' birth date, which the opening checks already guarantee parses.
        If mskDtValidadeHabilitacao.Text <> "" Then
            If Not IsDate6(mskDtValidadeHabilitacao.Text) Then
                supSMsgBox("Data inválida.", 48)
                TrocaTab(picTabs, 1)
                supVoltaCampo(mskDtValidadeHabilitacao)
                Exit Sub
            Else
                If CDate6(mskDtValidadeHabilitacao.Text) < CDate6(mskDtNascimento.Text) Then
                    supSMsgBox("Data de Validade da Habilitação menor do que a Data de Nascimento.", 48)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(mskDtValidadeHabilitacao)
                    Exit Sub
                End If
            End If
        End If

        ' Blank electoral fields and licence number become "0", matching the numeric placeholder
        ' convention.
        If mskNrTituloEleitoral.Text = "" Then
            mskNrTituloEleitoral.Text = "0"
        End If

        If mskNrZonaEleitoral.Text = "" Then
            mskNrZonaEleitoral.Text = "0"
        End If

        If mskNrSecaoEleitoral.Text = "" Then
            mskNrSecaoEleitoral.Text = "0"
        End If

        If txtNrCarteiraReservista.Text = "" Then
            txtNrCarteiraReservista.Text = ""
        End If

        If mskNrCarteiraHabilitacao.Text = "" Then
            mskNrCarteiraHabilitacao.Text = "0"
        End If

        If Trim(txtCategoriaReservista.Text) = "" Then
            txtCategoriaReservista.Text = " "
        End If

        If Trim(txtSgEstadoIdentidade.Text) = "" Then
            txtSgEstadoIdentidade.Text = " "
        End If

        ' Blood type and Rh factor are kept paired. Choosing one without the other selects the
        ' first entry of the missing list, while leaving both unset keeps both unset.
        If cboTipoSanguineo.ListIndex > -1 And cboFatorRh.ListIndex = -1 Then
            cboFatorRh.ListIndex = 0
        End If

        If cboTipoSanguineo.ListIndex = -1 And cboFatorRh.ListIndex >= 0 Then
            cboTipoSanguineo.ListIndex = 0
        End If

        ' Unset race, disability and disability-type lists default to their first entry (index 0).
        If cboRacaCor.ListIndex = -1 Then
            cboRacaCor.ListIndex = 0
        End If

        If cboDeficiente.ListIndex = -1 Then
            cboDeficiente.ListIndex = 0
        End If

        If cboTipoDeficiencia.ListIndex = -1 Then
            cboTipoDeficiencia.ListIndex = 0
        End If

        ' Unlike the lists above, these two lists default to index 1 when unset.
        If CboDeclaracaoBens.ListIndex = -1 Then
            CboDeclaracaoBens.ListIndex = 1
        End If

        If CboLaudoInspecao.ListIndex = -1 Then
            CboLaudoInspecao.ListIndex = 1
        End If

        ' The residence city is checked only when its code is nonzero. A blank city stays blank
        ' here and becomes a single space further down.
        If Val(txtCdCidadeLogradouro.Text) <> 0 Then

            txtCdCidadeLogradouro.Description = ProcuraMunicipio(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdCidadeLogradouro.Text))
            If txtCdCidadeLogradouro.Description = "" Then
                supSMsgBox("Município inválido.", 48)
                TrocaTab(picTabs, 3)
                supVoltaCampo(txtCdCidadeLogradouro)
                Exit Sub
            End If
        End If

        If mskCdLogradouro.Text = "" Then
            mskCdLogradouro.Text = "0"
        End If

        If MskCdBairro.Text = "" Then
            MskCdBairro.Text = "0"
        End If

        ' With no street code, the neighbourhood description comes from the city and neighbourhood
        ' codes without rejecting anything. With a street code, the street must exist and
        ' LeituraPosicaoLogradouro must fill the neighbourhood description. Both errors point back
        ' to the street field.
        If Val(mskCdLogradouro.Text) = 0 Then
            MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(MskCdBairro.Text))
        Else
            'LEITURA DO LOGRADOURO / POS 9 / BAIRRO
            locNmLogradouro = ProcuraLogradouro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdCidadeLogradouro.Text), mskCdLogradouro.Text)
            If locNmLogradouro = "" Then
                supSMsgBox("Código do Logradouro Inválido.", 48)
                TrocaTab(picTabs, 3)
                supVoltaCampo(mskCdLogradouro)
                Exit Sub
            End If
            LeituraPosicaoLogradouro()
            If MskCdBairro.Description = "" Then
                supSMsgBox("Posição do Logradouro Inválida.", 48)
                TrocaTab(picTabs, 3)
                supVoltaCampo(mskCdLogradouro)
                Exit Sub
            End If
        End If

        If Trim(txtDsComplLogradouro.Text) = "" Then
            txtDsComplLogradouro.Text = " "
        End If

        If Trim(txtDsEndereco.Text) = "" Then
            txtDsEndereco.Text = " "
        End If

        ' This runs after the city lookup, so a blank city turned into " " is still seen as zero
        ' by later Val calls.
        If Trim(txtCdCidadeLogradouro.Text) = "" Then
            txtCdCidadeLogradouro.Text = " "
        End If

        If mskcdCep.Text = "" Then
            mskcdCep.Text = "0"
        End If

        If txtNrDDD.Text = "" Then
            txtNrDDD.Text = "0"
        End If

        If txtNrTelefone.Text = "" Then
            txtNrTelefone.Text = "0"
        End If

        If txtEmail.Text = "" Then
            txtEmail.Text = " "
        End If

        ' Schooling code blank or 0 means none. A nonzero code is looked up through
        ' ProcuraEventoOcorrencia, and its description is then read through supRetiraRetorno, so
        ' the lookup must come first.
        If MskCdInstrucao.Text = "" Or Val(MskCdInstrucao.Text) = 0 Then
            MskCdInstrucao.Text = "0"
        Else
            glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao, Val(MskCdInstrucao.Text))
            MskCdInstrucao.Description = supRetiraRetorno()
            If MskCdInstrucao.Description = "" Then
                supSMsgBox("Grau de Instrução Inválido.", 48)
                TrocaTab(picTabs, 4)
                supVoltaCampo(MskCdInstrucao)
                Exit Sub
            End If
        End If

        ' Foreigner rules depend on locIndicadorNacionalidade. With "N", an arrival date, visa and
        ' related data are required. With any other indicator, a nonzero arrival year is refused
        ' with a request to clear it first, and a zero arrival year clears all foreigner-document
        ' fields.
        If locIndicadorNacionalidade <> "N" And Val(mskDtAnoChegada.Text) <> 0 Then
            supSMsgBox("Antes de alterar a Nacionalidade, zerar o Ano de Chegada.", 48)
            TrocaTab(picTabs, 0)
            supVoltaCampo(mskcdNacionalidade)
            Exit Sub
        Else
            If locIndicadorNacionalidade <> "N" And Val(mskDtAnoChegada.Text) = 0 Then
                mskTpVisto.Clear()
                TxtNrCIde.Text = " "
                TxtNrCTPS.Text = " "
                TxtSerieCTPS.Text = " "
                MskDtValidadeCIEstrang.Clear()
                MskDtValidadeCTPSEstrang.Clear()
                MskDtExpedicaoCTPSEstran.Clear()
                txtNmOrgaoEmissorRNE.Clear()
                mskDtExpedicaoRNE.Clear()
            End If

            If locIndicadorNacionalidade = "N" Then
                If Val(mskDtAnoChegada.Text) = 0 Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    TrocaTab(picTabs, 5)
                    supVoltaCampo(mskDtAnoChegada)
                    Exit Sub
                End If
                ' ValidaData is given the control itself and shows no message here; the code only
                ' moves the user to tab 5 and the field.
                If Not ValidaData(mskDtAnoChegada) Then
                    TrocaTab(picTabs, 5)
                    supVoltaCampo(mskDtAnoChegada)
                    Exit Sub
                End If
                If CDate6(mskDtAnoChegada.Text) < CDate6(mskDtNascimento.Text) Then
                    supSMsgBox("A Data de Chegada não pode ser menor que a Data de Nascimento.", 48)
                    TrocaTab(picTabs, 5)
                    supVoltaCampo(mskDtAnoChegada)
                    Exit Sub
                End If
                ' Arrival is compared with Now directly, so an arrival of today passes and one
                ' after today fails.
                If CDate6(mskDtAnoChegada.Text) > Now Then
                    supSMsgBox("A Data de Chegada não pode ser maior que a Data Atual.", 48)
                    TrocaTab(picTabs, 5)
                    supVoltaCampo(mskDtAnoChegada)
                    Exit Sub
                End If
                ' This applies only when arrival and payroll fall in the same year. For example,
                ' payroll month 3 with arrival month 5 is rejected, while an arrival in an earlier
                ' year passes.
                If Year(mskDtAnoChegada.Text) = Year(glbDtRef) And Month(mskDtAnoChegada.Text) > Month(glbDtRef) Then
                    supSMsgBox("Data de Chegada não pode ser maior que a Data da Folha.", 48)
                    TrocaTab(picTabs, 5)
                    supVoltaCampo(mskDtAnoChegada)
                    Exit Sub
                End If
                If mskTpVisto.Text = "0" Then
                    supSMsgBox("Falta Informar o Tipo de Visto de Estrangeiro.", 48)
                    TrocaTab(picTabs, 5)
                    supVoltaCampo(mskTpVisto)
                    Exit Sub
                End If
            Else
                ' Reached only for a non-"N" indicator whose arrival year is already zero; the
                ' arrival field is set back to "0" and the visa type is cleared.
                mskTpVisto.Clear()
                mskDtAnoChegada.Text = "0"
            End If
        End If

        ' The duplicate-detection key combines the birth date with the person's and mother's
        ' names, each trimmed and passed through Converte_Texto first.
        locChaveClonePessoa.Value = MontaChavePessoa(mskDtNascimento.Text, Converte_Texto(Trim(txtnmPessoa.Text)), Converte_Texto(Trim((TxtNmMae.Text))))

        ' An EOF cursor means a new record, so VerificaPessoa receives 0; otherwise it receives
        ' the current cdPessoa. When a match is reported, the user is asked, and a reply of 7
        ' abandons the save.
        If (snpPessoa.EOF) Then
            If VerificaPessoa(0) Then
                If supFMsgBox("Pessoa já cadastrada! Deseja gravar !", 4, 0) = 7 Then
                    Exit Sub
                End If
            End If
        Else
            If VerificaPessoa(snpPessoa("cdPessoa").Value) Then
                If supFMsgBox("Pessoa já cadastrada! Deseja gravar !", 4, 0) = 7 Then
                    Exit Sub
                End If
            End If
        End If

        ' The visa type is checked against the table only when it is not "0"; for non-"N"
        ' indicators it was cleared above.
        If Trim(mskTpVisto.Text) <> "0" Then
            If Not verificaTpVisto(mskTpVisto.Text) Then
                supSMsgBox("Tipo de Visto não cadastrado.", 48)
                supVoltaCampo(mskTpVisto)
                Exit Sub
            End If
        End If

        ' The schooling trigger runs only when both the person code and the schooling code are
        ' positive. A failure returns focus to the schooling field without a message from this
        ' routine.
        If Val(loccdPessoa) > 0 And Val(MskCdInstrucao.Text) > 0 Then
            With locParametrosTCE
                .FieldByName("CdPessoa").Value = Val(loccdPessoa)
                .FieldByName("CdEventoInstrucao").Value = Val(glbcdEventoInstrucao)
                .FieldByName("CdOcorrencia").Value = Val(MskCdInstrucao.Text)
                If Not locFactoryTriggerTCE.Gravar(False, locParametrosTCE) Then
                    supVoltaCampo(MskCdInstrucao)
                    Exit Sub
                End If
            End With
        End If

        ' Authorisation is checked only after all validation, so a user without permission still
        ' sees validation messages before being stopped here.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        ' From here on, runtime errors jump to Trata_Erro; errors raised earlier in this routine
        ' are not handled by it.
        Screen6.MousePointer = 11
        On Error GoTo Trata_Erro

        ' sequencia runs before the log is initialised and the transaction opened, so the log key
        ' built from loccdPessoa reflects whatever value sequencia leaves in it.
        Call sequencia()
        'USAR ESTA LINHA PARA INICIALIZAR
        InicializaLogCadastro("Pessoa", "cdPessoa =" & loccdPessoa)
        'Abertura de uma transação SQL
        supBeginTrans()

        ' Captured before GravaDadosPessoa runs, and used later so that eSocial changes are queued
        ' only for records that already existed.
        Dim locIncluindo As Boolean = snpPessoa.EOF

        Call GravaDadosPessoa()

        ' Variable-registry grids are saved only when tab 6 is visible. Each non-Nothing entry is
        ' written under loccdPessoa with its grid data and then released; Nothing entries are
        ' skipped.
        If picTabs.TabVisible(6) Then
            For i = 0 To UBound6(objCadastrosVariavelVisual, 1)
                If Not (objCadastrosVariavelVisual(i) Is Nothing) Then
                    objCadastroVariavelVisual = objCadastrosVariavelVisual(i)
                    Call objCadastroVarGrava.GravarDados(objCadastroVariavelVisual.CadastroVariavel, loccdPessoa, objCadastrosVariavelVisual(i).GridDados.Dados)
                    objCadastrosVariavelVisual(i) = Nothing
                End If
            Next

        End If

        objCadastroVariavelVisual = Nothing
        objCadastroVarGrava = Nothing

        ' If ValidarCampos fails, everything written in this transaction so far is rolled back,
        ' including the person data and the grids.
        If Not locFactoryTriggerTCEE.ValidarCampos Then
            supRollback()
            Screen6.MousePointer = 0
            Exit Sub
        Else
            With locParametrosTCEE
                .FieldByName("CdPessoa").Value = Val(loccdPessoa)

                If Not locFactoryTriggerTCEE.Gravar(False, locParametrosTCEE) Then
                    Call supRollback()
                    Exit Sub
                End If
            End With
        End If

        ' The commit depends on locGravouPessoa; otherwise the whole transaction is rolled back.
        ' GravaLogCadastro below runs in either case.
        If locGravouPessoa = True Then
            Call supCommitTrans()
        Else
            Call supRollback()
        End If

        'P_Pessoa
        GravaLogCadastro("Pessoa", "cdPessoa =" & loccdPessoa, loccdPessoa)

        'EnderecoPessoa
        If locGravouPessoa = True Then
            ' The address is handled in its own transaction after the main one. With no street
            ' code it waits one second on the current thread and then writes the address with
            ' logging. With a street code it deletes the address data instead and sets
            ' locGravouEnderecoPessoa.
            If Val(mskCdLogradouro.Text) = 0 Then
                System.Threading.Thread.Sleep(1000)
                supBeginTrans()
                InicializaLogCadastro("EnderecoPessoa", "cdPessoa =" & loccdPessoa)
                Call GravaDadosEnderecoPessoa()

                GravaLogCadastro("EnderecoPessoa", "cdPessoa =" & loccdPessoa, loccdPessoa)

                Call supCommitTrans()
            Else
                supBeginTrans()
                Call ExcluiDadosEnderecoPessoa()

                supCommitTrans() 'Encerramento da transação corrente com gravação
                locGravouEnderecoPessoa = True
            End If
        End If


        If locGravouPessoa = True Then
            If Not locIncluindo Then
                ' The change is queued only for records that existed before this save, and only
                ' when the initial load of S2200, S2300 or S2400 has already been sent.
                If eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Or
                eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0) Or
                eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2400, 0) Then
                    EnviarParaFilaEsocial(CRUD.Alterar, loccdPessoa)
                End If
            End If
        End If

        ' The comparison is textual. A schooling field normalised to "0" above counts as a change
        ' if the stored value differed in text, and the old and new values are both logged.
        If LoccdGrauInstrucao <> MskCdInstrucao.Text Then
            Call GravaLogCadastroAtualizacao("1", "ALT", "3", loccdPessoa, "cdGrauInstrucao ", LoccdGrauInstrucao, MskCdInstrucao.Text)
        End If


        ' After a save attempt that gets this far, cached filter results for the person are
        ' deleted, the form is cleared, navigation is closed and rebuilt, and the form returns to
        ' tab 0.
        Call DeletaFiltroResultadoPessoa(loccdPessoa, 0)
        'LIMPA OS CONTROLES
        supLimpaForm(MyBase.Form)
        Screen6.MousePointer = 0
        snpNavega.Close()
        NavegaMonta()
        TrocaTab(picTabs, 0)

        Exit Sub
' The pointer is reset before supVerificaErro decides the outcome. Result 1 retries the failing
' statement with Resume, result 2 falls through to clear the form, and any other result leaves the
' form as it is.
Trata_Erro:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(MyBase.Form)

    End Sub
End Class
