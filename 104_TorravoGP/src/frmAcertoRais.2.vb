' Adapts the RAIS adjustment form to its controller, clrAcertoRais. CriaAssociaControlador builds
' the controller and hands it every designer control. Almost every control and form event is
' passed straight to the matching controller method. The form keeps some layout work for itself:
' it places the range fields for the chosen filter, moves the filter fields and navigation buttons
' off-screen, and centres the print panel. In each handler that does layout, that work runs before
' the controller call, so the controller sees controls already moved, relabelled or enabled.
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class frmAcertoRais
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrAcertoRais)

    'Required by the Windows Form Designer

    Public Function CriaAssociaControlador() As clrAcertoRais Implements SULibrary.ISUFormControlado(Of clrAcertoRais).CriaAssociaControlador
        ' Passes Me to the constructor and then, through the object initializer, sets each
        ' controller property to the control of the same name on this form. The controller
        ' therefore works on these control instances. A control it needs must be added to this
        ' list, or that property keeps whatever value the constructor left in it.
        Return New clrAcertoRais(Me) With
           {.cboCGCImp = cboCGCImp, .cboFiltro = cboFiltro, .lblInicio = lblInicio, .lblFinal = lblFinal, _
            .PmskCpfFinal = PmskCpfFinal, .PmskCpfInicio = PmskCpfInicio, .PtxtnmInicio = PtxtnmInicio, _
            .PtxtnmFinal = PtxtnmFinal, .PmskDtInicio = PmskDtInicio, .PmskDtFinal = PmskDtFinal, _
            .PmskPisInicio = PmskPisInicio, .PmskPisFinal = PmskPisFinal, .PmskMatriculaInicio = PmskMatriculaInicio, _
            .PmskMatriculaFinal = PmskMatriculaFinal, .PmskDemInicio = PmskDemInicio, .PmskDemFinal = PmskDemFinal, _
            .cmdValoresAdic = cmdValoresAdic, .picPrincipal = picPrincipal, .mskAssociativa1 = mskAssociativa1, _
            .chkinSindicalizado = chkinSindicalizado, .mskAssociativa2 = mskAssociativa2, .mskqtHoras = mskqtHoras, _
            .panPagina2 = panPagina2, .tgrnrCampo = tgrnrCampo, .trgHoras = trgHoras, .txtCdMatricula = txtCdMatricula, _
            .txtCGC = txtCGC, .msknrPrefixo = msknrPrefixo, .txtNmFuncionario = txtNmFuncionario, .cmdCancela = cmdCancela, _
            .panImpressao = panImpressao, .sbbButtonBar = sbbButtonBar, .mskAnoBase = mskAnoBase, .mskcdCboCargo = _
            mskcdCboCargo, .mskCdGrupoCboCargo = mskCdGrupoCboCargo, .mskcdVinculoRais = mskcdVinculoRais, _
            .msktpDesligamento = msktpDesligamento, .mskcdMotivo1 = mskcdMotivo1, .mskcdMotivo2 = mskcdMotivo2, _
            .mskcdMotivo3 = mskcdMotivo3, .mskcdNacionalidade = mskcdNacionalidade, .msktpAdmissao = msktpAdmissao, _
            .mskSqContrato = mskSqContrato, .txtnmEmpregado = txtnmEmpregado, .mskdtDemissao = mskdtDemissao, _
            .mskdtMesAdto = mskdtMesAdto, .txtvlAdto = txtvlAdto, .mskdtMesFinal = mskdtMesFinal, .txtvlDecimo = txtvlDecimo, _
            .mskDtInicio1 = mskDtInicio1, .mskDtFim1 = mskDtFim1, .mskdtInicio2 = mskdtInicio2, .mskdtFim2 = mskdtFim2, _
            .mskDtInicio3 = mskDtInicio3, .mskDtFim3 = mskDtFim3, .mskqtDias = mskqtDias, .lblnrdias1 = lblnrdias1, _
            .lblnrdias2 = lblnrdias2, .lblnrdias3 = lblnrdias3, .mskNrPis = mskNrPis, .mskDtNascimento = mskDtNascimento, _
            .mskDtAnoChegada = mskDtAnoChegada, .mskcdInstrucao = mskcdInstrucao, .mskNrCpf = mskNrCpf, _
            .mskNrCarteiraprof = mskNrCarteiraprof, .mskNrSerieCarteiraProf = mskNrSerieCarteiraProf, _
            .mskdtAdmissao = mskdtAdmissao, .cboTpPagamento = cboTpPagamento, .cboRacaCor = cboRacaCor, _
            .cboDeficiente = cboDeficiente, .chkinAlvara = chkinAlvara, .cboSexo = cboSexo, .txtVlFaixaSal = txtVlFaixaSal, _
            .mskFeriasIndenizadas = mskFeriasIndenizadas, .mskBancoHoras = mskBancoHoras, _
            .mskDissidio = mskDissidio, .mskGratificacoes = mskGratificacoes, .mskMultaRescisao = mskMultaRescisao, _
            .txtVlIndenizado = txtVlIndenizado, .mskqtBancoHoras = mskqtBancoHoras, .mskqtDissidio = mskqtDissidio, _
            .mskqtGratificacoes = mskqtGratificacoes, .mskSindical = mskSindical, .mskAssistencial = mskAssistencial, _
            .mskConfederativa = mskConfederativa, .cmdIdentificacao = cmdIdentificacao, .cboClassImp = cboClassImp, _
            .panPagina1 = panPagina1, .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, .cmdOK = cmdOK, _
            .chkSoAcerto = chkSoAcerto, .cmdValores = cmdValores, .cmdVoltaIdentificacao = cmdVoltaIdentificacao, _
            .cmdGuiaValores2 = cmdGuiaValores2, .cmdVoltaGuiaValores = cmdVoltaGuiaValores, _
            .cmdGuiaIdentificacao = cmdGuiaIdentificacao, .cmdGuiaValores = cmdGuiaValores, .panPagina3 = panPagina3, _
            .mskdtSaida = mskdtSaida, .SelecaoFuncionario = SelecaoFuncionario}

    End Function

    ''' <summary>
    ''' Lays out the start and end fields for the criterion picked in cboFiltro, then forwards the
    ''' event. Every branch except index 0 places its controls at the same coordinates, so each
    ''' field pair uses the same slot beside the labels.
    ''' </summary>
    Private Sub cboFiltro_Leave() Handles cboFiltro.Leave

        ' ListIndex selects the branch. Any index outside 0 to 6, such as -1 when nothing is
        ' chosen, matches no Case and skips straight to EscondeObjetoFiltro.
        Select Case cboFiltro.ListIndex
            ' Only this branch changes the label captions and the Enabled state. The other
            ' branches leave the captions as the last Case 0 set them.
            Case 0
                lblInicio.Caption = "Nome Inicial:"
                lblFinal.Caption = "Nome Final:"
                PtxtnmInicio.Enabled = True
                PtxtnmFinal.Enabled = True

                ' Only this branch calls supVoltaCampo, passing it the start-name box.
                supVoltaCampo(PtxtnmInicio)
            ' Indices 1 and 5 share the same pair of date fields, PmskDtInicio and PmskDtFinal.
            Case 1, 5
                ' Labels sit at Left 120 with Tops 600 and 900. The fields sit at Left 2100 with
                ' Tops 525 and 840, so each field starts 75 and 60 units above its label.
                lblInicio.Top = 600
                lblInicio.Left = 120
                lblFinal.Top = 900
                lblFinal.Left = 120
                PmskDtInicio.Top = 525
                PmskDtInicio.Left = 2100
                PmskDtFinal.Top = 840
                PmskDtFinal.Left = 2100

            ' PIS range fields. The coordinates are the same as in the date branch.
            Case 2
                lblInicio.Top = 600
                lblInicio.Left = 120
                lblFinal.Top = 900
                lblFinal.Left = 120
                PmskPisInicio.Top = 525
                PmskPisInicio.Left = 2100
                PmskPisFinal.Top = 840
                PmskPisFinal.Left = 2100

            ' CPF range fields, same coordinates.
            Case 3
                lblInicio.Top = 600
                lblInicio.Left = 120
                lblFinal.Top = 900
                lblFinal.Left = 120
                PmskCpfInicio.Top = 525
                PmskCpfInicio.Left = 2100
                PmskCpfFinal.Top = 840
                PmskCpfFinal.Left = 2100

            ' Matricula range fields, same coordinates.
            Case 4
                lblInicio.Top = 600
                lblInicio.Left = 120
                lblFinal.Top = 900
                lblFinal.Left = 120
                PmskMatriculaInicio.Top = 525
                PmskMatriculaInicio.Left = 2100
                PmskMatriculaFinal.Top = 840
                PmskMatriculaFinal.Left = 2100
            ' The Dem pair, shown only for index 6, again at the same slot.
            Case 6
                lblInicio.Top = 600
                lblInicio.Left = 120
                lblFinal.Top = 900
                lblFinal.Left = 120
                PmskDemInicio.Top = 525
                PmskDemInicio.Left = 2100
                PmskDemFinal.Top = 840
                PmskDemFinal.Left = 2100
        End Select

        ' Runs after the Select Case and before the controller. It sets Top to -1000 on all twelve
        ' range fields and both labels.
        EscondeObjetoFiltro()
        ' Called last, so the controller's handler sees the captions, Enabled flags and Top/Left
        ' values set above.
        Controlador.cboFiltro_Leave()
    End Sub

    ''' <summary>
    ''' From here to CmdBotaoConsultaEspecifica_Click, each handler only forwards its event to the
    ''' controller. The one exception is sbbButtonBar_Imprime, which moves controls first.
    ''' </summary>
    Private Sub cmdValoresAdic_Click() Handles cmdValoresAdic.Click

        Controlador.cmdValoresAdic_Click()
    End Sub

    ''' <summary>
    ''' Declared without a Handles clause. KeyCode and Shift are received ByRef and handed on
    ''' unchanged to the controller.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskAssociativa1_Leave() Handles mskAssociativa1.Leave
        Controlador.mskAssociativa1_Leave()
    End Sub

    Private Sub mskAssociativa2_Leave() Handles mskAssociativa2.Leave
        Controlador.mskAssociativa2_Leave()

    End Sub

    Private Sub mskqtHoras_Leave() Handles mskqtHoras.Leave

        Controlador.mskqtHoras_Leave()
    End Sub

    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter


        Controlador.tgrnrCampo_Enter()

    End Sub

    Private Sub trgHoras_Enter() Handles trgHoras.Enter


        Controlador.trgHoras_Enter()

    End Sub

    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick


        Controlador.txtCdMatricula_ButtonClick()

    End Sub

    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick

        Controlador.txtNmFuncionario_ButtonClick()

    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click


        Controlador.cmdCancela_Click()
    End Sub

    Private Sub mskcdCboCargo_ButtonClick() Handles mskcdCboCargo.ButtonClick


        Controlador.mskcdCboCargo_ButtonClick()

    End Sub

    Private Sub msktpDesligamento_ButtonClick() Handles msktpDesligamento.ButtonClick

        Controlador.msktpDesligamento_ButtonClick()


    End Sub

    Private Sub mskCdGrupoCboCargo_ButtonClick() Handles mskCdGrupoCboCargo.ButtonClick


        Controlador.mskCdGrupoCboCargo_ButtonClick()

    End Sub

    Private Sub mskcdMotivo1_ButtonClick() Handles mskcdMotivo1.ButtonClick

        Controlador.mskcdMotivo1_ButtonClick()

    End Sub

    Private Sub mskcdMotivo2_ButtonClick() Handles mskcdMotivo2.ButtonClick

        Controlador.mskcdMotivo2_ButtonClick()
    End Sub

    Private Sub mskcdMotivo3_ButtonClick() Handles mskcdMotivo3.ButtonClick


        Controlador.mskcdMotivo3_ButtonClick()
    End Sub

    Private Sub mskcdNacionalidade_ButtonClick() Handles mskcdNacionalidade.ButtonClick

        Controlador.mskcdNacionalidade_ButtonClick()
    End Sub

    Private Sub msktpAdmissao_ButtonClick() Handles msktpAdmissao.ButtonClick

        Controlador.msktpAdmissao_ButtonClick()

    End Sub

    Private Sub mskcdVinculoRais_ButtonClick() Handles mskcdVinculoRais.ButtonClick

        Controlador.mskcdVinculoRais_ButtonClick()

    End Sub

    ''' <summary>
    ''' The Exclui, Grava, Imprime and Limpa events of the button bar each reach a separate
    ''' controller method.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Controlador.sbbButtonBar_Exclui()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Controlador.sbbButtonBar_Grava()


    End Sub

    Private Sub cmdIdentificacao_Click() Handles cmdIdentificacao.Click


        Controlador.cmdIdentificacao_Click()

    End Sub

    ''' <summary>
    ''' Centres panImpressao horizontally and places it 300 units below the vertical centre. For
    ''' example, with a form Height of 6000 and a panel Height of 3000, Top = (6000 - 3000) / 2 +
    ''' 300 = 1800.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        panImpressao.Top = (Height - panImpressao.Height) / 2 + 300
        panImpressao.Left = (Width - panImpressao.Width) / 2

        ' Moves the filter fields and labels to Top -1000 before the controller's print handler
        ' runs.
        EscondeObjetoFiltro()


        Controlador.sbbButtonBar_Imprime()

    End Sub

    Private Sub mskcdInstrucao_ButtonClick() Handles mskcdInstrucao.ButtonClick


        Controlador.mskcdInstrucao_ButtonClick()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()

    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click


        Controlador.cmdOK_Click()
    End Sub

    Private Sub cmdValores_Click() Handles cmdValores.Click


        Controlador.cmdValores_Click()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click

        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    ''' <summary>
    ''' No Handles clause. It prepares the layout before the controller's Form_Load.
    ''' </summary>
    Private Sub Form_Load()

        ' Places the five navigation buttons at Top -5000, well above the -1000 used for filter
        ' fields. They stay on the form, so they still exist as controls, while sitting outside
        ' the visible area.
        cmdVoltaIdentificacao.Top = -5000
        cmdGuiaValores2.Top = -5000
        cmdVoltaGuiaValores.Top = -5000
        cmdGuiaIdentificacao.Top = -5000
        cmdGuiaValores.Top = -5000

        ' Gives all three page panels the system control colour, so their background follows the
        ' current Windows theme.
        panPagina1.BackColor = System.Drawing.SystemColors.Control
        panPagina2.BackColor = System.Drawing.SystemColors.Control
        panPagina3.BackColor = System.Drawing.SystemColors.Control

        ' The controller is called after the buttons are moved and the colours set, so it can rely
        ' on that layout.
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Form_Paint and Form_Unload are also declared without Handles clauses. Unload passes Cancel
    ''' ByRef to the controller.
    ''' </summary>
    Private Sub Form_Paint()

        Controlador.Form_Paint()

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)


        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' From here to txtVlIndenizado_Leave, every handler only forwards its event to the controller
    ''' method of the same name, with no layout work of its own.
    ''' </summary>
    Private Sub mskAnoBase_Enter() Handles mskAnoBase.Enter
        Controlador.mskAnoBase_Enter()
    End Sub

    Private Sub mskAnoBase_Leave() Handles mskAnoBase.Leave
        Controlador.mskAnoBase_Leave()
    End Sub

    Private Sub mskcdCboCargo_Leave() Handles mskcdCboCargo.Leave
        Controlador.mskcdCboCargo_Leave()
    End Sub

    ''' <summary>
    ''' KeyAscii arrives ByRef from the control's KeyPress event and is handed on as received.
    ''' </summary>
    Private Sub mskcdGrupoCboCargo_KeyPress(ByRef KeyAscii As Short) Handles mskCdGrupoCboCargo.KeyPress
        Controlador.mskcdGrupoCboCargo_KeyPress(KeyAscii)
    End Sub

    Private Sub mskcdGrupoCboCargo_Leave() Handles mskCdGrupoCboCargo.Leave
        Controlador.mskcdGrupoCboCargo_Leave()
    End Sub

    Private Sub mskCdInstrucao_Leave() Handles mskcdInstrucao.Leave
        Controlador.mskCdInstrucao_Leave()
    End Sub

    Private Sub mskcdMotivo1_Leave() Handles mskcdMotivo1.Leave
        Controlador.mskcdMotivo1_Leave()
    End Sub

    Private Sub mskcdMotivo2_Leave() Handles mskcdMotivo2.Leave
        Controlador.mskcdMotivo2_Leave()
    End Sub

    Private Sub mskcdMotivo3_Leave() Handles mskcdMotivo3.Leave
        Controlador.mskcdMotivo3_Leave()
    End Sub

    Private Sub mskcdNacionalidade_Leave() Handles mskcdNacionalidade.Leave
        Controlador.mskcdNacionalidade_Leave()
    End Sub

    Private Sub mskcdVinculoRais_Leave() Handles mskcdVinculoRais.Leave
        Controlador.mskcdVinculoRais_Leave()
    End Sub

    Private Sub mskDtAnoChegada_Leave() Handles mskDtAnoChegada.Leave
        Controlador.mskDtAnoChegada_Leave()
    End Sub

    Private Sub mskdtDemissao_Enter() Handles mskdtDemissao.Enter
        Controlador.mskdtDemissao_Enter()
    End Sub

    Private Sub mskdtDemissao_Leave() Handles mskdtDemissao.Leave
        Controlador.mskdtDemissao_Leave()
    End Sub

    Private Sub mskDtFim1_Leave() Handles mskDtFim1.Leave
        Controlador.mskDtFim1_Leave()
    End Sub

    Private Sub mskdtFim2_Leave() Handles mskdtFim2.Leave
        Controlador.mskdtFim2_Leave()
    End Sub

    Private Sub mskDtFim3_Leave() Handles mskDtFim3.Leave
        Controlador.mskDtFim3_Leave()
    End Sub

    Private Sub mskDtInicio1_Leave() Handles mskDtInicio1.Leave
        Controlador.mskDtInicio1_Leave()
    End Sub

    Private Sub mskdtInicio2_Leave() Handles mskdtInicio2.Leave
        Controlador.mskdtInicio2_Leave()
    End Sub

    Private Sub mskDtInicio3_Leave() Handles mskDtInicio3.Leave
        Controlador.mskDtInicio3_Leave()
    End Sub

    Private Sub mskdtMesAdto_Leave() Handles mskdtMesAdto.Leave
        Controlador.mskdtMesAdto_Leave()
    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave
        Controlador.mskdtMesFinal_Leave()
    End Sub

    Private Sub mskDtNascimento_Leave() Handles mskDtNascimento.Leave
        Controlador.mskDtNascimento_Leave()
    End Sub

    Private Sub mskNrCpf_Leave() Handles mskNrCpf.Leave
        Controlador.mskNrCpf_Leave()
    End Sub

    Private Sub mskNrPis_Leave() Handles mskNrPis.Leave
        Controlador.mskNrPis_Leave()
    End Sub

    Private Sub msknrPrefixo_Leave() Handles msknrPrefixo.Leave
        Controlador.msknrPrefixo_Leave()
    End Sub

    Private Sub mskqtDias_Leave() Handles mskqtDias.Leave
        Controlador.mskqtDias_Leave()
    End Sub

    ''' <summary>
    ''' The KeyDown handlers for msktpAdmissao, msktpDesligamento and the value boxes pass KeyCode
    ''' and Shift through by reference.
    ''' </summary>
    Private Sub msktpAdmissao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles msktpAdmissao.KeyDown
        Controlador.msktpAdmissao_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub msktpAdmissao_Leave() Handles msktpAdmissao.Leave
        Controlador.msktpAdmissao_Leave()
    End Sub

    Private Sub msktpDesligamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles msktpDesligamento.KeyDown
        Controlador.msktpDesligamento_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub msktpDesligamento_Leave() Handles msktpDesligamento.Leave
        Controlador.msktpDesligamento_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is the tab index that the picPrincipal tab control reports for its Click. It
    ''' goes to the controller unchanged.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub

    Private Sub PmskCpfFinal_Leave() Handles PmskCpfFinal.Leave
        Controlador.PmskCpfFinal_Leave()
    End Sub

    Private Sub PmskCpfInicio_Leave() Handles PmskCpfInicio.Leave
        Controlador.PmskCpfInicio_Leave()
    End Sub

    Private Sub PmskDemFinal_Enter() Handles PmskDemFinal.Enter
        Controlador.PmskDemFinal_Enter()
    End Sub

    Private Sub PmskDemFinal_Leave() Handles PmskDemFinal.Leave
        Controlador.PmskDemFinal_Leave()
    End Sub

    Private Sub PmskDemInicio_Enter() Handles PmskDemInicio.Enter
        Controlador.PmskDemInicio_Enter()
    End Sub

    Private Sub PmskDemInicio_Leave() Handles PmskDemInicio.Leave
        Controlador.PmskDemInicio_Leave()
    End Sub

    Private Sub PmskDtFinal_Leave() Handles PmskDtFinal.Leave
        Controlador.PmskDtFinal_Leave()
    End Sub

    Private Sub PmskDtInicio_Leave() Handles PmskDtInicio.Leave

        Controlador.PmskDtInicio_Leave()
    End Sub

    Private Sub PmskMatriculaFinal_Leave() Handles PmskMatriculaFinal.Leave

        Controlador.PmskMatriculaFinal_Leave()


    End Sub

    Private Sub PmskMatriculaInicio_Leave() Handles PmskMatriculaInicio.Leave

        Controlador.PmskMatriculaInicio_Leave()
    End Sub

    Private Sub PmskPisFinal_Leave() Handles PmskPisFinal.Leave

        Controlador.PmskPisFinal_Leave()
    End Sub

    Private Sub PmskPisInicio_Leave() Handles PmskPisInicio.Leave


        Controlador.PmskPisInicio_Leave()
    End Sub

    ''' <summary>
    ''' tgrnrCampo and trgHoras each forward Enter, Click, KeyPress and Leave in pairs, with
    ''' KeyAscii passed by reference.
    ''' </summary>
    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub
    Private Sub trgHoras_Click() Handles trgHoras.Click
        Controlador.trgHoras_Click()
    End Sub
    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Controlador.tgrnrCampo_KeyPress(KeyAscii)
    End Sub

    Private Sub trgHoras_KeyPress(ByRef KeyAscii As Short) Handles trgHoras.KeyPress
        Controlador.trgHoras_KeyPress(KeyAscii)
    End Sub
    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave

        Controlador.tgrnrCampo_Leave()
    End Sub
    Private Sub trgHoras_Leave() Handles trgHoras.Leave

        Controlador.trgHoras_Leave()
    End Sub

    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        Controlador.txtCdMatricula_Leave()
    End Sub

    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        Controlador.txtNmFuncionario_Leave()
    End Sub

    ''' <summary>
    ''' Each value box (txtvlAdto, txtvlDecimo, txtVlFaixaSal, txtVlIndenizado) forwards Enter,
    ''' KeyDown and Leave to the controller.
    ''' </summary>
    Private Sub txtvlAdto_Enter() Handles txtvlAdto.Enter
        Controlador.txtvlAdto_Enter()
    End Sub

    Private Sub txtvlAdto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlAdto.KeyDown
        Controlador.txtvlAdto_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtvlAdto_Leave() Handles txtvlAdto.Leave
        Controlador.txtvlAdto_Leave()
    End Sub

    Private Sub txtvlDecimo_Enter() Handles txtvlDecimo.Enter
        Controlador.txtvlDecimo_Enter()
    End Sub

    Private Sub txtvlDecimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlDecimo.KeyDown
        Controlador.txtvlDecimo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtvlDecimo_Leave() Handles txtvlDecimo.Leave
        Controlador.txtvlDecimo_Leave()
    End Sub

    Private Sub txtVlFaixaSal_Enter() Handles txtVlFaixaSal.Enter
        Controlador.txtVlFaixaSal_Enter()
    End Sub

    Private Sub txtVlFaixaSal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlFaixaSal.KeyDown
        Controlador.txtVlFaixaSal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlFaixaSal_Leave() Handles txtVlFaixaSal.Leave
        Controlador.txtVlFaixaSal_Leave()
    End Sub

    Private Sub txtVlIndenizado_Enter() Handles txtVlIndenizado.Enter
        Controlador.txtVlIndenizado_Enter()
    End Sub

    Private Sub txtVlIndenizado_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlIndenizado.KeyDown
        Controlador.txtVlIndenizado_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlIndenizado_Leave() Handles txtVlIndenizado.Leave
        Controlador.txtVlIndenizado_Leave()
    End Sub
    ''' <summary>
    ''' NextTab and Cancel are the ByRef arguments of the tab control's Changing event. They are
    ''' passed straight to the controller together with the target tab.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub
    ''' <summary>
    ''' No Handles clause. The sender and EventArgs of the employee selection's completion event are
    ''' forwarded as they are.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub
    ''' <summary>
    ''' Escondendo Objetos na Tela de Filtro
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EscondeObjetoFiltro()


        ' Sets Top to -1000 on all twelve range fields and on lblInicio and lblFinal, placing them
        ' above the visible area without changing Enabled or captions. cboFiltro_Leave and
        ' sbbButtonBar_Imprime call it, each before its controller call.
        PtxtnmInicio.Top = -1000
        PtxtnmFinal.Top = -1000
        PmskDtInicio.Top = -1000
        PmskDtFinal.Top = -1000
        PmskPisInicio.Top = -1000
        PmskPisFinal.Top = -1000
        PmskCpfInicio.Top = -1000
        PmskCpfFinal.Top = -1000
        PmskMatriculaInicio.Top = -1000
        PmskMatriculaFinal.Top = -1000
        PmskDemInicio.Top = -1000
        PmskDemFinal.Top = -1000
        lblInicio.Top = -1000
        lblFinal.Top = -1000

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

    ''' <summary>
    ''' Disposes the designer's components container only when called with disposing True and when
    ''' the container exists.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes MyBase.Dispose run even if components.Dispose throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
