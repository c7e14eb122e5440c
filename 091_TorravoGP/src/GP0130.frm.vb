' Event handlers for a bank file generation screen. The bank combo's Leave handler turns the
' selected list position into the code locBanco. It then rewrites which form checkboxes, operation
' and account-type fields, frames and options are enabled, visible or cleared. The other handlers
' test that same locBanco, so their bank checks only mean something after cboInBanco_Leave has
' run. Many blocks in the bank handler set the same controls again, and the last assignment wins,
' so the order of the blocks decides the final screen. Handlers with a Try block send exceptions
' to supTrataErro, except cboInForma_Enter, which shows a translated message box.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.modVBLIB

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs when focus leaves the bank combo. A failed validation exits before anything changes, so
    ''' locBanco keeps its earlier value. Otherwise the position is mapped to locBanco, and the rest
    ''' of the method sets control states in a fixed order where later blocks can undo earlier ones.
    ''' For example, with locBanco 4, chkForma_004 is enabled by the block for 4 or 11 and then
    ''' disabled again near the end.
    ''' </summary>
    Public Sub cboInBanco_Leave()
        Try

            If Not supValidaCampo(cboInBanco) Then Exit Sub

            ' With nothing selected, the first entry is forced, so the mapping below always starts
            ' from a position of at least 0, which gives locBanco 0.
            If cboInBanco.ListIndex = -1 Then cboInBanco.ListIndex = 0

            ' The mapping is not the identity. Positions 0, 1 and 13 to 19 keep their number, but
            ' position 2 gives 12, 3 gives 2, 4 gives 3, 5 gives 10, and so on, so every later
            ' test must use locBanco, not ListIndex. A position above 19 matches no line and
            ' leaves locBanco at its earlier value.
            If cboInBanco.ListIndex = 0 Then locBanco = 0
            If cboInBanco.ListIndex = 1 Then locBanco = 1
            If cboInBanco.ListIndex = 2 Then locBanco = 12
            If cboInBanco.ListIndex = 3 Then locBanco = 2
            If cboInBanco.ListIndex = 4 Then locBanco = 3
            If cboInBanco.ListIndex = 5 Then locBanco = 10
            If cboInBanco.ListIndex = 6 Then locBanco = 8
            If cboInBanco.ListIndex = 7 Then locBanco = 4
            If cboInBanco.ListIndex = 8 Then locBanco = 5
            If cboInBanco.ListIndex = 9 Then locBanco = 11
            If cboInBanco.ListIndex = 10 Then locBanco = 6
            If cboInBanco.ListIndex = 11 Then locBanco = 7
            If cboInBanco.ListIndex = 12 Then locBanco = 9
            If cboInBanco.ListIndex = 13 Then locBanco = 13
            If cboInBanco.ListIndex = 14 Then locBanco = 14
            If cboInBanco.ListIndex = 15 Then locBanco = 15
            If cboInBanco.ListIndex = 16 Then locBanco = 16
            If cboInBanco.ListIndex = 17 Then locBanco = 17
            If cboInBanco.ListIndex = 18 Then locBanco = 18
            If cboInBanco.ListIndex = 19 Then locBanco = 19

            '-- campo novo, que depende do Banco

            txtMotivoPagamento.Clear()
            ' The reason text is cleared on every pass and shown only for locBanco 15, so leaving
            ' the combo again loses what was typed there.
            txtMotivoPagamento.Visible = (locBanco = 15)

            ' frames com informação do crédito -> dependente do Banco e necessário antes
            ' da leitura do crédito de cada funcionário
            LeInstalacaoCredito()
            '*** só deste jeito que conseguimos setar pedidos diferentes para campos iguais
            txtNrConvenioEmpresa.Caption = "Código do Convênio da Empresa:"

            '-- se for CECRED enable = false
            If locBanco = 1 Then
                ' Only locBanco 1 locks both agreement fields; every other code re-enables them,
                ' so switching away from 1 restores them.
                txtNrConvenioEmpresa.Enabled = False
                txtNrConvenioLote.Enabled = False
            Else
                txtNrConvenioEmpresa.Enabled = True
                txtNrConvenioLote.Enabled = True
            End If

            ' ajusta para banco Bradesco para ler apenas crédito cc e cartão
            If locBanco = 6 Or locBanco = 7 Or locBanco = 9 Then
                ' só deixa crédito cc e cartão
                cboInForma.Clear()
                ' locBanco 6, 7 and 9 get this two-entry list, 2 and 3 get their own two entries
                ' below, and every other code ends with an empty list. These are exactly the five
                ' codes that cboInForma_Enter and cboInForma_Leave test for.
                cboInForma.AddItem("Crédito em Conta Corrente")
                cboInForma.AddItem("Cartão Salário")
            Else
                ' ajuste para os demais não deixar Cartão Salário para Ag. Oper. e Crédito cc ou cartão para banco espécie
                If locBanco = 2 Then
                    ' alterado p/ "cbo" BEMGE
                    cboInForma.Clear()
                    cboInForma.AddItem("Crédito C. Cor./Cart.Salário")
                    cboInForma.AddItem("Recibos não Correntistas")
                ElseIf locBanco = 3 Then
                    cboInForma.Clear()
                    cboInForma.AddItem("Crédito em Conta Corrente")
                    cboInForma.AddItem("Pagamento via Recibo")
                Else
                    ' se não for BB nem BEMGE desabilita os campos do BB
                    fraOutrosBancos.Enabled = False
                    cboInForma.Clear()
                End If

            End If

            ' cbo Particular Bradesco
            If locBanco = 2 Then
                ' For locBanco 2 the identification choice starts with the first box checked and
                ' the second unchecked. For other codes the two boxes are only disabled here and
                ' keep their values, except that the locBanco 11 branch below zeroes both.
                fraBEMGE.Enabled = True
                chkMatricula.Enabled = True
                chkContrato.Enabled = True
                chkMatricula.Value = 1
                chkContrato.Value = 0

                ' nao deixa crédito em conta corrente -> Identificador de Crédito no holerite
                ' para o BEMGE deve ser pagto em agencia
                chkForma_004.Enabled = False
            Else
                fraBEMGE.Enabled = False
                chkMatricula.Enabled = False
                chkContrato.Enabled = False
            End If

            ' ajusta campos conf. o Banco               *** inclusão/exclusão dos campos
            If locBanco <> 11 Then
                ' For every code but 11, the digit field is hidden, form 4 is switched off and
                ' forms 0 to 3 are switched on, with their operation and account-type fields
                ' enabled unless locBanco is 15. These operation and account-type settings do not
                ' last: the locBanco 19 test below disables all of them for every other code, so
                ' only the locBanco 11 block near the end leaves any operation field enabled.
                txtDigitoAgenciaContaREAL.Enabled = False
                txtDigitoAgenciaContaREAL.Visible = False
                chkForma_004.Enabled = False
                txtCdOperacao_004.Enabled = False
                mskcdTipoContaCorrente_004.Enabled = False
                btnSelecaoTipoConta_004.Enabled = False
                chkForma_000.Enabled = True
                If locBanco <> 15 Then
                    txtCdOperacao_000.Enabled = True
                    mskcdTipoContaCorrente_000.Enabled = True
                End If
                chkForma_001.Enabled = True
                If locBanco <> 15 Then
                    txtCdOperacao_001.Enabled = True
                    mskcdTipoContaCorrente_001.Enabled = True
                End If
                chkForma_002.Enabled = True
                If locBanco <> 15 Then
                    txtCdOperacao_002.Enabled = True
                    mskcdTipoContaCorrente_002.Enabled = True
                End If
                chkForma_003.Enabled = True
                If locBanco <> 15 Then
                    txtCdOperacao_003.Enabled = True
                    mskcdTipoContaCorrente_003.Enabled = True
                End If
                ' para o brasil - bradesco a transf. agencia c. corrente não aceita operação 01
                ' agora a REAL (033) tb não aceita o crédito em Ag/Conta.
                ' Na exceção CREDEQUIPE (005) sim opcao 01 - Ag/Conta.
                If locBanco = 12 Then
                    ' The final state for locBanco 12 is set near the end, where chkForma_000 is
                    ' enabled and chkForma_001 disabled.
                    chkForma_001.Enabled = True
                    txtCdOperacao_001.Enabled = False
                    mskcdTipoContaCorrente_001.Enabled = False
                End If
            Else
                ' se Banco = REAL (033) DesidentifcaCred002 = True ou TrataExceção = True
                txtDigitoAgenciaContaREAL.Enabled = True
                txtDigitoAgenciaContaREAL.Visible = True
                chkForma_000.Enabled = True
                txtCdOperacao_000.Enabled = True
                mskcdTipoContaCorrente_000.Enabled = True
                chkForma_004.Enabled = True
                txtCdOperacao_004.Enabled = True
                mskcdTipoContaCorrente_004.Enabled = True
                chkForma_001.Enabled = False
                txtCdOperacao_001.Enabled = False
                mskcdTipoContaCorrente_001.Enabled = False
                chkForma_002.Enabled = False
                txtCdOperacao_002.Enabled = False
                mskcdTipoContaCorrente_002.Enabled = False
                chkForma_003.Enabled = False
                txtCdOperacao_003.Enabled = False
                mskcdTipoContaCorrente_003.Enabled = False

                ' apaga campos preenchidos
                chkForma_000.Value = 0
                chkForma_001.Value = 0
                chkForma_002.Value = 0
                chkForma_003.Value = 0
                chkForma_004.Value = 0

                txtCdOperacao_000.Clear()
                txtCdOperacao_001.Clear()
                txtCdOperacao_002.Clear()
                txtCdOperacao_003.Clear()
                txtCdOperacao_004.Clear()
                txtNrContaSegB.Clear()

                mskcdTipoContaCorrente_000.Clear()
                mskcdTipoContaCorrente_001.Clear()
                mskcdTipoContaCorrente_002.Clear()
                mskcdTipoContaCorrente_003.Clear()
                mskcdTipoContaCorrente_004.Clear()

                mskcdTipoContaCorrente_000.Description = ""
                mskcdTipoContaCorrente_001.Description = ""
                mskcdTipoContaCorrente_002.Description = ""
                mskcdTipoContaCorrente_003.Description = ""
                mskcdTipoContaCorrente_004.Description = ""

                chkMatricula.Value = 0
                chkContrato.Value = 0

            End If

            ' para o CECRED o campo Banco = fixo e diferente para alguns Bancos
            If locBanco = 1 Then
                ' locBanco 1 also loses the form combo and the other-banks frame; the later branch
                ' for codes outside the list repeats this for 1, 5, 8 and 19.
                lblBanco_002.Enabled = False
                cboInForma.Enabled = False
                fraOutrosBancos.Enabled = False
            End If

            If locBanco = 19 Then
                ' locBanco 19 disables the compensation code, all five forms with their operation
                ' and account-type fields, the message, priority and availability fields and the
                ' three bank frames. The else branch re-enables forms 0 to 3 and those fields for
                ' every other code, but turns off every operation and account-type field and form
                ' 4, which later blocks then re-enable selectively.
                txtCdCompensacao.Enabled = False
                chkForma_000.Enabled = False
                txtCdOperacao_000.Enabled = False
                mskcdTipoContaCorrente_000.Enabled = False
                chkForma_001.Enabled = False
                txtCdOperacao_001.Enabled = False
                mskcdTipoContaCorrente_001.Enabled = False
                chkForma_002.Enabled = False
                txtCdOperacao_002.Enabled = False
                mskcdTipoContaCorrente_002.Enabled = False
                chkForma_003.Enabled = False
                txtCdOperacao_003.Enabled = False
                mskcdTipoContaCorrente_003.Enabled = False
                chkForma_004.Enabled = False
                txtCdOperacao_004.Enabled = False
                mskcdTipoContaCorrente_004.Enabled = False
                txtNrContaSegB.Enabled = False
                chkSegBparaCC.Enabled = False
                chkHolerite.Enabled = False
                msknrDiasDisponibilizacao.Enabled = False
                mskcdMensagemGeral.Enabled = False
                mskcdMensagemAniversario.Enabled = False
                lblMensagem.Enabled = False
                lstMensagem.Enabled = False
                lblSeqPrioridade.Enabled = False
                lstPrioridade.Enabled = False
                fraBB.Enabled = False

                chkForma_000.Enabled = False
                chkForma_001.Enabled = False
                chkForma_002.Enabled = False
                chkForma_003.Enabled = False
                chkForma_004.Enabled = False

                chkMatricula.Enabled = False
                chkContrato.Enabled = False
                fraBEMGE.Enabled = False

                lblBanco_002.Enabled = False
                cboInForma.Enabled = False
                fraOutrosBancos.Enabled = False
            Else
                txtCdCompensacao.Enabled = True
                chkForma_000.Enabled = True
                txtCdOperacao_000.Enabled = False
                mskcdTipoContaCorrente_000.Enabled = False
                chkForma_001.Enabled = True
                txtCdOperacao_001.Enabled = False
                mskcdTipoContaCorrente_001.Enabled = False
                chkForma_002.Enabled = True
                txtCdOperacao_002.Enabled = False
                mskcdTipoContaCorrente_002.Enabled = False
                chkForma_003.Enabled = True
                txtCdOperacao_003.Enabled = False
                mskcdTipoContaCorrente_003.Enabled = False
                chkForma_004.Enabled = False
                txtCdOperacao_004.Enabled = False
                mskcdTipoContaCorrente_004.Enabled = False
                txtNrContaSegB.Enabled = True
                chkSegBparaCC.Enabled = True
                chkHolerite.Enabled = True
                msknrDiasDisponibilizacao.Enabled = True
                mskcdMensagemGeral.Enabled = True
                mskcdMensagemAniversario.Enabled = True
                lblMensagem.Enabled = True
                lstMensagem.Enabled = True
                lblSeqPrioridade.Enabled = True
                lstPrioridade.Enabled = True
                fraBB.Enabled = True
            End If


            ' não existe recibo para o BEMGE em conta...
            If locBanco = 2 Then
                chkForma_004.Enabled = False
            End If
            ' For locBanco 10, form 4, the other-banks frame and the form combo are switched off.
            If locBanco = 10 Then
                chkForma_004.Enabled = False
                fraOutrosBancos.Enabled = False
                cboInForma.Enabled = False
                lblBanco_002.Enabled = False
            End If

            ' Form 4 comes back on here after the else branch above cleared it. For 4 it is
            ' switched off again near the end, so only locBanco 11 ends with form 4 available.
            If locBanco = 4 Or locBanco = 11 Then
                chkForma_004.Enabled = True
            End If
            If locBanco = 11 Then
                ' Restores the locBanco 11 layout that the locBanco 19 else branch had
                ' overwritten, so 11 ends with forms 0 and 4 and their fields usable.
                chkForma_000.Enabled = True
                txtCdOperacao_000.Enabled = True
                mskcdTipoContaCorrente_000.Enabled = True
                chkForma_004.Enabled = True
                txtCdOperacao_004.Enabled = True
                mskcdTipoContaCorrente_004.Enabled = True
                chkForma_001.Enabled = False
                txtCdOperacao_001.Enabled = False
                mskcdTipoContaCorrente_001.Enabled = False
                chkForma_002.Enabled = False
                txtCdOperacao_002.Enabled = False
                mskcdTipoContaCorrente_002.Enabled = False
                chkForma_003.Enabled = False
                txtCdOperacao_003.Enabled = False
                mskcdTipoContaCorrente_003.Enabled = False
            End If

            ' Both buttons are enabled for every code that passed validation.
            sbbButtonBar.Buttons.Item("Gera").Enabled = True
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

            ' Contabilidade - Arquivos do Bradesco
            If Trim(txtTpCompromisso.Text) = "" Then txtTpCompromisso.Text = "0"
            ' Blank commitment fields default to "0" for every code, even though they are hidden
            ' below for all codes but 15.
            If Trim(txtCdTpCompromisso.Text) = "" Then txtCdTpCompromisso.Text = "0"
            ' The extra transmission fields and the account-type selection buttons appear only for
            ' locBanco 15.
            If locBanco = 15 Then
                txtTpCompromisso.Visible = True
                txtCdTpCompromisso.Visible = True
                txtParTransmissao.Visible = True
                txtTpOperacaoConta.Visible = True
                txtAmbienteCliente.Visible = True

                ' The environment field is overwritten on every pass for locBanco 15, discarding
                ' any other value entered before.
                txtAmbienteCliente.Text = "P"               ' 631620 coluna 224: 'P' = Produção

                '-- campo Tp. Conta Crédito -> chamada do help
                btnSelecaoTipoConta_000.Visible = True
                btnSelecaoTipoConta_001.Visible = True
                btnSelecaoTipoConta_002.Visible = True
                btnSelecaoTipoConta_003.Visible = True
                btnSelecaoTipoConta_004.Visible = True
            Else
                txtTpCompromisso.Visible = False
                txtCdTpCompromisso.Visible = False
                txtParTransmissao.Visible = False
                txtTpOperacaoConta.Visible = False
                txtAmbienteCliente.Visible = False

                btnSelecaoTipoConta_000.Visible = False
                btnSelecaoTipoConta_001.Visible = False
                btnSelecaoTipoConta_002.Visible = False
                btnSelecaoTipoConta_003.Visible = False
                btnSelecaoTipoConta_004.Visible = False
            End If

            ' ajuste para frame desabilitar para campos do BB corrigido
            If locBanco = 0 Or locBanco = 4 Or locBanco = 10 Or locBanco = 11 Or locBanco = 12 Or locBanco = 14 Or locBanco = 15 Or locBanco = 16 Or locBanco = 13 Or locBanco = 17 Or locBanco = 18 Then
                ' Codes in this list keep the form checkboxes set above but lose the form combo,
                ' the other-banks frame, fraBEMGE and the related checkboxes. txtNrContaSegB is
                ' disabled here and re-enabled below only for locBanco 0 and 14.
                fraBB.Enabled = True
                fraBEMGE.Enabled = False
                fraOutrosBancos.Enabled = False
                cboInForma.Enabled = False
                lblBanco_002.Enabled = False
                chkAtualizaBloq.Enabled = False
                chkMatricula.Enabled = False
                chkContrato.Enabled = False

                txtNrContaSegB.Enabled = False
                ' The second test decides the captions: locBanco 0, 13, 14 and 17 get the DOC and
                ' OP wording, and every other code in this list gets the plain caption.
                If locBanco = 13 Then
                    mskcdTipoContaCorrente_002.Caption = "Tipo da Conta do DOC:"
                    mskcdTipoContaCorrente_003.Caption = "Tipo da Conta da OP:"
                Else
                    mskcdTipoContaCorrente_002.Caption = "Tipo da Conta:"
                    mskcdTipoContaCorrente_003.Caption = "Tipo da Conta:"
                End If
                If locBanco = 0 Or locBanco = 13 Or locBanco = 14 Or locBanco = 17 Then
                    mskcdTipoContaCorrente_002.Caption = "Tipo da Conta do DOC:"
                    mskcdTipoContaCorrente_003.Caption = "Tipo da Conta da OP:"
                Else
                    mskcdTipoContaCorrente_002.Caption = "Tipo da Conta:"
                    mskcdTipoContaCorrente_003.Caption = "Tipo da Conta:"
                End If
            Else
                ' Codes outside the list get the form combo, but every form checkbox, operation
                ' code, account type and description is cleared and disabled, so this branch
                ' leaves no form selected.
                cboInForma.Enabled = True
                lblBanco_002.Enabled = True

                chkForma_000.Value = 0
                chkForma_001.Value = 0
                chkForma_002.Value = 0
                chkForma_003.Value = 0
                chkForma_004.Value = 0

                txtCdOperacao_000.Clear()
                txtCdOperacao_001.Clear()
                txtCdOperacao_002.Clear()
                txtCdOperacao_003.Clear()
                txtCdOperacao_004.Clear()
                txtNrContaSegB.Clear()

                mskcdTipoContaCorrente_000.Clear()
                mskcdTipoContaCorrente_001.Clear()
                mskcdTipoContaCorrente_002.Clear()
                mskcdTipoContaCorrente_003.Clear()
                mskcdTipoContaCorrente_004.Clear()

                mskcdTipoContaCorrente_000.Description = ""
                mskcdTipoContaCorrente_001.Description = ""
                mskcdTipoContaCorrente_002.Description = ""
                mskcdTipoContaCorrente_003.Description = ""
                mskcdTipoContaCorrente_004.Description = ""

                fraBB.Enabled = False
                chkForma_000.Enabled = False
                chkForma_001.Enabled = False
                chkForma_002.Enabled = False
                chkForma_003.Enabled = False
                chkForma_004.Enabled = False
                txtNrContaSegB.Enabled = False
                If locBanco <> 19 Then
                    fraOutrosBancos.Enabled = True
                End If
                ' Net effect of this branch: the combo and the other-banks frame stay enabled only
                ' for locBanco 2, 3, 6, 7 and 9, the same codes that received combo entries above.
                If locBanco = 1 Or locBanco = 5 Or locBanco = 8 Or locBanco = 19 Then
                    'desabilita zoomem e botao
                    lblBanco_002.Enabled = False
                    cboInForma.Enabled = False
                    fraOutrosBancos.Enabled = False
                End If
            End If
            ' Both branches above disabled it, so txtNrContaSegB ends enabled only for locBanco 0
            ' and 14. The test further down applies the same pair to chkSegBparaCC.
            If locBanco = 0 Or locBanco = 14 Then
                txtNrContaSegB.Enabled = True
            End If

            chkBBParticularidades.Visible = (locBanco = 0) ' só para o BB

            ' This option is shown and enabled only for locBanco 14 and hidden for every other
            ' code.
            If locBanco = 14 Then
                chkGeraApenasBancoSantander.Enabled = True
                chkGeraApenasBancoSantander.Visible = True
            Else
                chkGeraApenasBancoSantander.Enabled = False
                chkGeraApenasBancoSantander.Visible = False
            End If


            ' chamado #01038165
            ' automático, agendado, banco 1 e 4 = 1

            If locBanco = 1 Or locBanco = 4 Or locBanco = 5 Or locBanco = 8 Then
                ' This method only ever disables chkAtualizaBloq. It ends disabled for these four
                ' codes and for every code in the earlier list.
                chkAtualizaBloq.Enabled = False
            End If

            ' The final state for locBanco 12 is form 0 enabled and form 1 disabled, whatever the
            ' earlier blocks set.
            If locBanco = 12 Then
                chkForma_000.Enabled = True
                chkForma_001.Enabled = False
            End If

            If locBanco = 4 Then
                chkForma_004.Enabled = False            ' Prestação de Servicos
            End If

            ' locBancoAnt holds the last code applied. Changing the bank clears the stored and
            ' displayed file name, while leaving the combo again with the same bank keeps it.
            If locBancoAnt <> locBanco Then
                locBancoAnt = locBanco

                locNmArquivo = ""
                txtNmArquivo.Clear()

            End If

            ' Solicit. 627614 - inclusao campo NUM. IDENTIFICADOR NO HOLERITE p/ Unibanco
            chkVerificaCPF.Enabled = (locBanco = 4 Or locBanco = 0)

            ' Only locBanco 4 gets the indicator field and passes 0 to
            ' subHabilitaCamposHolerite_Itau; every other code passes 1. When the CPF check is
            ' disabled, which is for any code but 0 and 4, its value is also reset to 0.
            If locBanco = 4 Then
                lblIndicador.Enabled = True
                txtIndFuncional.Enabled = True
                subHabilitaCamposHolerite_Itau(0)
                supVoltaCampo(chkVerificaCPF)

            Else
                lblIndicador.Enabled = False
                txtIndFuncional.Enabled = False

                If Not chkVerificaCPF.Enabled Then
                    chkVerificaCPF.Value = 0
                Else
                    supVoltaCampo(chkVerificaCPF)
                End If

                subHabilitaCamposHolerite_Itau(1)

            End If

            If locBanco <> 0 And locBanco <> 14 Then
                chkSegBparaCC.Value = 0
                chkSegBparaCC.Enabled = False
            End If

            ' The option is unchecked on every pass, even for codes 0, 4, 14 and 18, where it
            ' stays enabled.
            chkGeraFuncionarioSemCC.Value = 0
            If locBanco = 0 Or locBanco = 4 Or locBanco = 14 Or locBanco = 18 Then       ' Demanda 814083
                chkGeraFuncionarioSemCC.Enabled = True
                supVoltaCampo(chkGeraFuncionarioSemCC)
            Else
                chkGeraFuncionarioSemCC.Enabled = False
            End If

            sbbButtonBar.Buttons.Item("Gera").Enabled = True

            ' entretando, quando o banco é 0, deve-se verificar mais adiante se existe dados de
            ' empresa por Banco, se não existir, o sistema dá a opção da geração para as contas
            ' padrão. Então neste momento, a rotina tem que ser controlada também na trataceltela...

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' For the five codes that have a form list, an empty selection defaults to the first entry.
    ''' For every other code the combo is disabled, and supVoltaCampo is called with the payment
    ''' start date instead. Errors here show a translated message rather than going through
    ''' supTrataErro.
    ''' </summary>
    Public Sub cboInForma_Enter()
        Try

            If locBanco = 2 Or locBanco = 3 Or locBanco = 6 Or locBanco = 7 Or locBanco = 9 Then
                If cboInForma.ListIndex = -1 Then cboInForma.ListIndex = 0
            Else
                supVoltaCampo(mskDataPagamentoDe)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub cboInForma_Leave()
        Try

            ' Validation runs only for the five codes whose combo cboInBanco_Leave filled and
            ' enabled. For the rest, the empty combo is skipped so it cannot block leaving.
            If Not (locBanco = 2 Or locBanco = 3 Or locBanco = 6 Or locBanco = 7 Or locBanco = 9) Then Exit Sub

            If Not supValidaCampo(cboInForma) Then Exit Sub

            ' A valid but empty selection falls back to the first entry, matching what
            ' cboInForma_Enter does.
            If cboInForma.ListIndex = -1 Then cboInForma.ListIndex = 0

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub cboSqCalculo_Enter()
    End Sub

    ''' <summary>
    ''' This handler, like the checkbox Leave handlers below, only calls supValidaCampo and does
    ''' nothing further with the result.
    ''' </summary>
    Public Sub cboSqCalculo_Leave()
        Try

            If Not supValidaCampo(cboSqCalculo) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub cboTpCalculo_Enter()
    End Sub

    Public Sub cboTpCalculo_Leave()
        Try

            ' The type code is resolved into locTpCalculo first, because the sequence combo is
            ' reloaded from it together with the movement date in mm/yyyy form. Leaving the type
            ' combo therefore refreshes the sequence choices for that type and month.
            Call cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            Call cboSqCalculoCarregarTabela((cboSqCalculo), locTpCalculo, Format6(locDtMovimento, "mm/yyyy"))

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub chkAtualiza_Leave()
        Try

            If Not supValidaCampo(chkAtualiza) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub chkAtualizaBloq_Leave()
        Try

            If Not supValidaCampo(chkAtualizaBloq) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub chkContrato_Leave()
        Try

            If Not supValidaCampo(chkContrato) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


    Private Sub chkForma_Click(ByRef Index As Short)
        Try

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub chkForma_Enter(ByRef Index As Short)
        Try

            ' Only checkbox index 4 reacts on entry, and only when locBanco is not 11, which is
            ' the one code that leaves form 4 enabled. In that case txtNrContaSegB is passed to
            ' supVoltaCampo.
            If Index = 4 Then
                If locBanco <> 11 Then
                    supVoltaCampo(txtNrContaSegB)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

End Class
