' A window for editing payment-form records, whose event handlers hold no logic of their own and
' pass every event to a clrEntidadeExternaFPagto controller. The controller is created on first
' use through the Controlador property and is handed references to the form's controls, so it
' reads and writes the UI directly. The ten "verba" code fields share two controller routines: the
' payment field passes the flag "P" and the nine discount fields pass "D". When a discount code
' field loses focus, a lookup check runs first and then a check against the other eight discount
' code fields. Only if both return True is a specific companion control passed to
' SULibrary.modSULIB.supVoltaCampo.
Partial Public Class frmEntidadeExternaFPagto
    Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaFPagto)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and from then on holds the one controller
    ''' that every handler in this form uses.
    ''' </summary>
    Private glfControlador As clrEntidadeExternaFPagto

    Public ReadOnly Property Controlador As clrEntidadeExternaFPagto Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaFPagto).Controlador
        Get
            ' Lazy creation means whichever event fires first builds the controller, usually
            ' Form_Load. Because CriaAssociaControlador copies the current control fields, this
            ' must not happen before InitializeComponent has created the controls, or the
            ' controller would get Nothing references.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            ' Later reads return the cached instance, so state the controller keeps between
            ' events, such as the current record, survives from one handler call to the next.
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Public and not cached. Calling it directly builds a second, separate controller wired to the
    ''' same controls, while the handlers keep using the one stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEntidadeExternaFPagto Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaFPagto).CriaAssociaControlador
        ' The object initializer assigns these properties only after the constructor returns, so
        ' the constructor gets the form itself but cannot yet see any of the listed controls. A
        ' control added to the designer that the controller must reach has to be added to this
        ' list as well.
        Return New clrEntidadeExternaFPagto(Me) With {.chkinDescontaIRRF = chkinDescontaIRRF,
                                                      .mskcdDirf = mskcdDirf,
                                                      .mskcdIR = mskcdIR,
                                                      .mskcdIRFis = mskcdIRFis,
                                                      .mskAliquotaBaseIRRF = mskAliquotaBaseIRRF,
                                                      .sbbButtonBar = sbbButtonBar,
                                                      .mskAliquotaBaseINSS = mskAliquotaBaseINSS,
                                                      .mskcdForma = mskcdForma,
                                                      .txtnmForma = txtnmForma,
                                                      .mskVlTxExpediente = mskVlTxExpediente,
                                                      .picTabs = picTabs,
                                                      .picINSS = picINSS,
                                                      .txtVlAliquotaINSS = txtVlAliquotaINSS,
                                                      .picIRRF = picIRRF,
                                                      .txtVlAliquotaISS = txtVlAliquotaISS,
                                                      .cmdFormaAnterior = cmdFormaAnterior,
                                                      .txtVlDesconto = txtVlDesconto,
                                                      .txtVlAliquotaRat = txtVlAliquotaRat,
                                                      .txtVlAliquotaPis = txtVlAliquotaPis,
                                                      .txtVlAliquotaIrpj = txtVlAliquotaIrpj,
                                                      .txtVlAliquotaCofins = txtVlAliquotaCofins,
                                                      .txtVlAliquotaCsll = txtVlAliquotaCsll,
                                                      .optPessoaFisica = optPessoaFisica,
                                                      .mskvlAliquotaOutrasEntidades = mskvlAliquotaOutrasEntidades,
                                                      .cmdPrimeiroForma = cmdPrimeiroForma,
                                                      .cmdProximoForma = cmdProximoForma,
                                                      .cmdUltimoForma = cmdUltimoForma,
                                                      .optJuridica = optJuridica,
                                                      .mskcdVerbaPagamentoTerceiro = mskcdVerbaPagamentoTerceiro,
                                                      .mskcdVerbaDescontoContribuicaoINSS = mskcdVerbaDescontoContribuicaoINSS,
                                                      .mskcdVerbaDescontoIRRF = mskcdVerbaDescontoIRRF,
                                                      .mskcdVerbaDescontoISS = mskcdVerbaDescontoISS,
                                                      .mskcdVerbaDescontoPIS = mskcdVerbaDescontoPIS,
                                                      .mskcdVerbaDescontoIRPJ = mskcdVerbaDescontoIRPJ,
                                                      .mskcdVerbaDescontoCOFINS = mskcdVerbaDescontoCOFINS,
                                                      .mskcdVerbaDescontoCSLL = mskcdVerbaDescontoCSLL,
                                                      .mskcdVerbaDescontoOutrasEntidades = mskcdVerbaDescontoOutrasEntidades,
                                                      .mskcdVerbaDescontoTaxaExpediente = mskcdVerbaDescontoTaxaExpediente
                                                      }
    End Function

    ''' <summary>
    ''' Each handler from here on only forwards its event to the controller method with the same
    ''' name. Moving logic into these stubs would bypass the controller's shared state.
    ''' </summary>
    Private Sub chkinDescontaIRRF_Click() Handles chkinDescontaIRRF.Click
        Controlador.chkinDescontaIRRF_Click()
    End Sub

    Private Sub chkinDescontaIRRF_Leave() Handles chkinDescontaIRRF.Leave
        Controlador.chkinDescontaIRRF_Leave()
    End Sub

    Private Sub mskAliquotaBaseINSS_Leave() Handles mskAliquotaBaseINSS.Leave
        Controlador.mskAliquotaBaseINSS_Leave()
    End Sub

    Private Sub mskAliquotaBaseIRRF_Leave() Handles mskAliquotaBaseIRRF.Leave
        Controlador.mskAliquotaBaseIRRF_Leave()
    End Sub

    ''' <summary>
    ''' The button clicks on the code fields (mskcdIR, mskcdIRFis, mskcdForma) each go to their own
    ''' controller routine, unlike the verba code fields further down, which share one routine.
    ''' </summary>
    Private Sub mskcdIR_ButtonClick() Handles mskcdIR.ButtonClick
        Controlador.mskcdIR_ButtonClick()
    End Sub

    Private Sub mskcdIRFis_ButtonClick() Handles mskcdIRFis.ButtonClick
        Controlador.mskcdIRFis_ButtonClick()
    End Sub

    Private Sub mskcdForma_ButtonClick() Handles mskcdForma.ButtonClick
        Controlador.mskcdForma_ButtonClick()
    End Sub

    Private Sub mskVlTxExpediente_Leave() Handles mskVlTxExpediente.Leave
        Controlador.mskVlTxExpediente_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is passed on ByRef, so any value the controller assigns flows back to the tab
    ''' control's event.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' The button bar's Exclui, Grava and Limpa events are forwarded unchanged. The controller
    ''' alone decides what deleting, saving or clearing does to the displayed record.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    ''' <summary>
    ''' The four navigation buttons (anterior, primeiro, proximo, ultimo) each call a separate
    ''' controller method. Note the lower-case "forma" in these handler and controller names, which
    ''' differs from the control names.
    ''' </summary>
    Private Sub cmdformaAnterior_Click() Handles cmdFormaAnterior.Click
        Controlador.cmdformaAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroforma_Click() Handles cmdPrimeiroForma.Click
        Controlador.cmdPrimeiroforma_Click()
    End Sub

    Private Sub cmdProximoforma_Click() Handles cmdProximoForma.Click
        Controlador.cmdProximoforma_Click()
    End Sub

    Private Sub cmdUltimoforma_Click() Handles cmdUltimoForma.Click
        Controlador.cmdUltimoforma_Click()
    End Sub

    ''' <summary>
    ''' On the form's Load event, reading Controlador normally creates the controller, wiring all
    ''' controls before the controller's own Form_Load runs.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdforma_Leave() Handles mskcdForma.Leave
        Controlador.mskcdforma_Leave()
    End Sub

    Private Sub mskcdIR_Leave() Handles mskcdIR.Leave
        Controlador.mskcdIR_Leave()
    End Sub

    Private Sub mskcdIRFis_Leave() Handles mskcdIRFis.Leave
        Controlador.mskcdIRFis_Leave()
    End Sub

    ''' <summary>
    ''' optJuridica and optPessoaFisica each forward both Click and Leave, so the controller sees a
    ''' selection change and the moment focus leaves the option.
    ''' </summary>
    Private Sub optJuridica_Click() Handles optJuridica.Click
        Controlador.optJuridica_Click()
    End Sub

    Private Sub optJuridica_Leave() Handles optJuridica.Leave
        Controlador.optJuridica_Leave()
    End Sub

    Private Sub optPessoaFisica_Click() Handles optPessoaFisica.Click
        Controlador.optPessoaFisica_Click()
    End Sub

    Private Sub optPessoaFisica_Leave() Handles optPessoaFisica.Leave
        Controlador.optPessoaFisica_Leave()
    End Sub

    Private Sub txtnmforma_Enter() Handles txtnmForma.Enter
        Controlador.txtnmforma_Enter()
    End Sub

    Private Sub txtNmforma_Leave() Handles txtnmForma.Leave
        Controlador.txtNmforma_Leave()
    End Sub

    Private Sub txtVlAliquotaCofins_Enter() Handles txtVlAliquotaCofins.Enter
        Controlador.txtVlAliquotaCofins_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so the controller can change or clear the key before the text
    ''' box's event returns. The same pattern repeats for every rate field below.
    ''' </summary>
    Private Sub txtVlAliquotaCofins_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlAliquotaCofins.KeyDown
        Controlador.txtVlAliquotaCofins_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlAliquotaCofins_Leave() Handles txtVlAliquotaCofins.Leave
        Controlador.txtVlAliquotaCofins_Leave()
    End Sub

    Private Sub txtVlAliquotaCsll_Enter() Handles txtVlAliquotaCsll.Enter
        Controlador.txtVlAliquotaCsll_Enter()
    End Sub

    Private Sub txtVlAliquotaCsll_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlAliquotaCsll.KeyDown
        Controlador.txtVlAliquotaCsll_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlAliquotaCsll_Leave() Handles txtVlAliquotaCsll.Leave
        Controlador.txtVlAliquotaCsll_Leave()
    End Sub

    Private Sub txtVlAliquotaINSS_Enter() Handles txtVlAliquotaINSS.Enter
        Controlador.txtVlAliquotaINSS_Enter()
    End Sub

    Private Sub txtVlAliquotaINSS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlAliquotaINSS.KeyDown
        Controlador.txtVlAliquotaINSS_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlAliquotaINSS_Leave() Handles txtVlAliquotaINSS.Leave
        Controlador.txtVlAliquotaINSS_Leave()
    End Sub

    Private Sub txtVlAliquotaIrpj_Enter() Handles txtVlAliquotaIrpj.Enter
        Controlador.txtVlAliquotaIrpj_Enter()
    End Sub

    Private Sub txtVlAliquotaIrpj_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlAliquotaIrpj.KeyDown
        Controlador.txtVlAliquotaIrpj_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlAliquotaIrpj_Leave() Handles txtVlAliquotaIrpj.Leave
        Controlador.txtVlAliquotaIrpj_Leave()
    End Sub

    Private Sub txtVlAliquotaISS_Enter() Handles txtVlAliquotaISS.Enter
        Controlador.txtVlAliquotaISS_Enter()
    End Sub

    Private Sub txtVlAliquotaISS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlAliquotaISS.KeyDown
        Controlador.txtVlAliquotaISS_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlAliquotaISS_Leave() Handles txtVlAliquotaISS.Leave
        Controlador.txtVlAliquotaISS_Leave()
    End Sub

    Private Sub txtVlAliquotaPis_Enter() Handles txtVlAliquotaPis.Enter
        Controlador.txtVlAliquotaPis_Enter()
    End Sub

    Private Sub txtVlAliquotaPis_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlAliquotaPis.KeyDown
        Controlador.txtVlAliquotaPis_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlAliquotaPis_Leave() Handles txtVlAliquotaPis.Leave
        Controlador.txtVlAliquotaPis_Leave()
    End Sub

    Private Sub txtVlAliquotaRat_Enter() Handles txtVlAliquotaRat.Enter
        Controlador.txtVlAliquotaRat_Enter()
    End Sub

    Private Sub txtVlAliquotaRat_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlAliquotaRat.KeyDown
        Controlador.txtVlAliquotaRat_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlAliquotaRat_Leave() Handles txtVlAliquotaRat.Leave
        Controlador.txtVlAliquotaRat_Leave()
    End Sub

    ''' <summary>
    ''' txtVlDesconto follows the same Enter, KeyDown and Leave forwarding as the rate fields. It is
    ''' also the control handed to supVoltaCampo after the payment verba field is left.
    ''' </summary>
    Private Sub txtVlDesconto_Enter() Handles txtVlDesconto.Enter
        Controlador.txtVlDesconto_Enter()
    End Sub

    Private Sub txtVlDesconto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlDesconto.KeyDown
        Controlador.txtVlDesconto_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlDesconto_Leave() Handles txtVlDesconto.Leave
        Controlador.txtVlDesconto_Leave()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so setting it to True in the controller stops the tab change. NextTab can
    ''' likewise be changed there before the switch happens.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    Private Sub mskvlAliquotaOutrasEntidades_Leave() Handles mskvlAliquotaOutrasEntidades.Leave
        Controlador.mskvlAliquotaOutrasEntidades_Leave()
    End Sub

    ''' <summary>
    ''' All ten verba button clicks share mskcdVerba_ButtonClick and differ only in the control
    ''' passed and the flag. "P" goes with the payment-to-third-party field and "D" with each
    ''' discount field.
    ''' </summary>
    Private Sub mskcdVerbaPagamentoTerceiro_ButtonClick() Handles mskcdVerbaPagamentoTerceiro.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaPagamentoTerceiro, "P")
    End Sub
    ''' <summary>
    ''' A new discount verba field needs a handler here with "D", plus a Leave handler below and a
    ''' place in every other discount field's ValidarVerbaUtilizada list.
    ''' </summary>
    Private Sub mskcdVerbaDescontoContribuicaoINSS_ButtonClick() Handles mskcdVerbaDescontoContribuicaoINSS.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoContribuicaoINSS, "D")
    End Sub
    Private Sub mskcdVerbaDescontoIRRF_ButtonClick() Handles mskcdVerbaDescontoIRRF.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoIRRF, "D")
    End Sub
    Private Sub mskcdVerbaDescontoISS_ButtonClick() Handles mskcdVerbaDescontoISS.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoISS, "D")
    End Sub
    Private Sub mskcdVerbaDescontoPIS_ButtonClick() Handles mskcdVerbaDescontoPIS.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoPIS, "D")
    End Sub
    Private Sub mskcdVerbaDescontoIRPJ_ButtonClick() Handles mskcdVerbaDescontoIRPJ.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoIRPJ, "D")
    End Sub
    Private Sub mskcdVerbaDescontoCOFINS_ButtonClick() Handles mskcdVerbaDescontoCOFINS.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoCOFINS, "D")
    End Sub
    Private Sub mskcdVerbaDescontoCSLL_ButtonClick() Handles mskcdVerbaDescontoCSLL.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoCSLL, "D")
    End Sub
    Private Sub mskcdVerbaDescontoOutrasEntidades_ButtonClick() Handles mskcdVerbaDescontoOutrasEntidades.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoOutrasEntidades, "D")
    End Sub
    Private Sub mskcdVerbaDescontoTaxaExpediente_ButtonClick() Handles mskcdVerbaDescontoTaxaExpediente.ButtonClick
        Controlador.mskcdVerba_ButtonClick(mskcdVerbaDescontoTaxaExpediente, "D")
    End Sub

    ''' <summary>
    ''' The payment verba field only runs mskcdVerba_Leave with "P". It is not compared with the
    ''' discount fields, and they never list it. On True, txtVlDesconto is passed to supVoltaCampo.
    ''' </summary>
    Private Sub mskcdVerbaPagamentoTerceiro_Leave() Handles mskcdVerbaPagamentoTerceiro.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaPagamentoTerceiro, "P") Then SULibrary.modSULIB.supVoltaCampo(txtVlDesconto)
    End Sub
    ''' <summary>
    ''' AndAlso short-circuits, so ValidarVerbaUtilizada runs only when mskcdVerba_Leave returns
    ''' True. The field being left is always the first argument, followed by the other eight
    ''' discount fields in a fixed order. For example, leaving the INSS field passes INSS, then
    ''' IRRF, ISS, PIS, IRPJ, COFINS, CSLL, OutrasEntidades and TaxaExpediente, and only a True from
    ''' both calls leads to txtVlAliquotaINSS being passed to supVoltaCampo.
    ''' </summary>
    Private Sub mskcdVerbaDescontoContribuicaoINSS_Leave() Handles mskcdVerbaDescontoContribuicaoINSS.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoContribuicaoINSS, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoIRRF, mskcdVerbaDescontoISS, mskcdVerbaDescontoPIS, mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoCSLL, mskcdVerbaDescontoOutrasEntidades, mskcdVerbaDescontoTaxaExpediente) Then SULibrary.modSULIB.supVoltaCampo(txtVlAliquotaINSS)
    End Sub
    ''' <summary>
    ''' The IRRF handler moves IRRF to the front and puts ContribuicaoINSS into the list in its
    ''' place. On success, txtVlAliquotaISS is the control passed on.
    ''' </summary>
    Private Sub mskcdVerbaDescontoIRRF_Leave() Handles mskcdVerbaDescontoIRRF.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoIRRF, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoIRRF, mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoISS, mskcdVerbaDescontoPIS, mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoCSLL, mskcdVerbaDescontoOutrasEntidades, mskcdVerbaDescontoTaxaExpediente) Then SULibrary.modSULIB.supVoltaCampo(txtVlAliquotaISS)
    End Sub
    ''' <summary>
    ''' The pairing of code field to target control is fixed per handler. In this handler ISS is
    ''' checked against the other eight discount fields and txtVlAliquotaPis is passed on.
    ''' </summary>
    Private Sub mskcdVerbaDescontoISS_Leave() Handles mskcdVerbaDescontoISS.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoISS, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoISS, mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoIRRF, mskcdVerbaDescontoPIS, mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoCSLL, mskcdVerbaDescontoOutrasEntidades, mskcdVerbaDescontoTaxaExpediente) Then SULibrary.modSULIB.supVoltaCampo(txtVlAliquotaPis)
    End Sub
    ''' <summary>
    ''' PIS is checked against the other eight discount fields, and txtVlAliquotaIrpj is the control
    ''' passed when both calls return True.
    ''' </summary>
    Private Sub mskcdVerbaDescontoPIS_Leave() Handles mskcdVerbaDescontoPIS.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoPIS, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoPIS, mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoIRRF, mskcdVerbaDescontoISS, mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoCSLL, mskcdVerbaDescontoOutrasEntidades, mskcdVerbaDescontoTaxaExpediente) Then SULibrary.modSULIB.supVoltaCampo(txtVlAliquotaIrpj)
    End Sub
    ''' <summary>
    ''' IRPJ is checked against the other eight discount fields, and txtVlAliquotaCofins is the
    ''' control passed when both calls return True.
    ''' </summary>
    Private Sub mskcdVerbaDescontoIRPJ_Leave() Handles mskcdVerbaDescontoIRPJ.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoIRPJ, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoIRRF, mskcdVerbaDescontoISS, mskcdVerbaDescontoPIS, mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoCSLL, mskcdVerbaDescontoOutrasEntidades, mskcdVerbaDescontoTaxaExpediente) Then SULibrary.modSULIB.supVoltaCampo(txtVlAliquotaCofins)
    End Sub
    ''' <summary>
    ''' COFINS is checked against the other eight discount fields, and txtVlAliquotaCsll is the
    ''' control passed when both calls return True.
    ''' </summary>
    Private Sub mskcdVerbaDescontoCOFINS_Leave() Handles mskcdVerbaDescontoCOFINS.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoCOFINS, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoIRRF, mskcdVerbaDescontoISS, mskcdVerbaDescontoPIS, mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoCSLL, mskcdVerbaDescontoOutrasEntidades, mskcdVerbaDescontoTaxaExpediente) Then SULibrary.modSULIB.supVoltaCampo(txtVlAliquotaCsll)
    End Sub
    ''' <summary>
    ''' CSLL is checked against the other eight discount fields. The target here is the masked field
    ''' mskvlAliquotaOutrasEntidades, not a text box.
    ''' </summary>
    Private Sub mskcdVerbaDescontoCSLL_Leave() Handles mskcdVerbaDescontoCSLL.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoCSLL, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoCSLL, mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoIRRF, mskcdVerbaDescontoISS, mskcdVerbaDescontoPIS, mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoOutrasEntidades, mskcdVerbaDescontoTaxaExpediente) Then SULibrary.modSULIB.supVoltaCampo(mskvlAliquotaOutrasEntidades)
    End Sub
    ''' <summary>
    ''' OutrasEntidades is checked against the other eight discount fields, and mskVlTxExpediente is
    ''' the control passed when both calls return True.
    ''' </summary>
    Private Sub mskcdVerbaDescontoOutrasEntidades_Leave() Handles mskcdVerbaDescontoOutrasEntidades.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoOutrasEntidades, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoOutrasEntidades, mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoIRRF, mskcdVerbaDescontoISS, mskcdVerbaDescontoPIS, mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoCSLL, mskcdVerbaDescontoTaxaExpediente) Then SULibrary.modSULIB.supVoltaCampo(mskVlTxExpediente)
    End Sub
    ''' <summary>
    ''' The last discount field compares itself with the other eight and, on success, passes
    ''' txtnmForma. Every discount field therefore appears in exactly nine argument lists, once as
    ''' the first argument and once in each of the other eight handlers.
    ''' </summary>
    Private Sub mskcdVerbaDescontoTaxaExpediente_Leave() Handles mskcdVerbaDescontoTaxaExpediente.Leave
        If Controlador.mskcdVerba_Leave(mskcdVerbaDescontoTaxaExpediente, "D") AndAlso Controlador.ValidarVerbaUtilizada(mskcdVerbaDescontoTaxaExpediente, mskcdVerbaDescontoContribuicaoINSS, mskcdVerbaDescontoIRRF, mskcdVerbaDescontoISS, mskcdVerbaDescontoPIS, mskcdVerbaDescontoIRPJ, mskcdVerbaDescontoCOFINS, mskcdVerbaDescontoCSLL, mskcdVerbaDescontoOutrasEntidades) Then SULibrary.modSULIB.supVoltaCampo(txtnmForma)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
