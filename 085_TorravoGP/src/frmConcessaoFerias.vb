' Compiled only when the SUDataRules symbol is not defined, this partial form class holds no logic
' of its own: every event handler forwards, unchanged, to a clrConcessaoFerias controller. The
' controller is created on first use of Controlador and cached in glfControlador. At creation it
' receives the form itself and a reference to each control it works with. Control events therefore
' take one path, from the form handler to the same-named controller method, and all state is
' shared through those control references.
#If Not SUDataRules Then
Imports VB = Microsoft.VisualBasic

Partial Public Class frmConcessaoFerias
    Implements SULibrary.ISUFormControlado(Of clrConcessaoFerias)

    ''' <summary>
    ''' Cached controller. It is Nothing until Controlador is first read and is then reused for the
    ''' life of the form, so every handler talks to the same instance.
    ''' </summary>
    Private glfControlador As clrConcessaoFerias

    Public ReadOnly Property Controlador As clrConcessaoFerias Implements SULibrary.ISUFormControlado(Of clrConcessaoFerias).Controlador
        Get
            ' Lazy creation happens on the first read of this property. Any read before the
            ' designer has built the controls would hand the controller Nothing references, and
            ' because the instance is cached those references would never be refreshed.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrConcessaoFerias Implements SULibrary.ISUFormControlado(Of clrConcessaoFerias).CriaAssociaControlador
        ' The object initializer copies the current value of each control field into the
        ' same-named controller member. The controller also gets Me through its constructor. A
        ' control the controller needs must be added to this list, or its member on the controller
        ' stays unset.
        Return New clrConcessaoFerias(Me) With {.chkinFeriasProporcional = chkinFeriasProporcional, .chkinMediaProporcional = chkinMediaProporcional, .optTransitaVerbasPgto = optTransitaVerbasPgto, .optTransitaVerbasInicio = optTransitaVerbasInicio, .chkInVerbasProcesso20 = chkInVerbasProcesso20, .chkinPagarComoAdto = chkinPagarComoAdto, .trgDataFerias = trgDataFerias, .chkinFechaPeriodo = chkinFechaPeriodo, .chkInPagtoFolha = chkInPagtoFolha, .chkinPagaAdtoAnalitico = chkinPagaAdtoAnalitico, .mskSqContrato = mskSqContrato, .mskNrPeriodo = mskNrPeriodo, .cboParcela = cboParcela, .mskdtFechamento = mskdtFechamento, .chkinMediaAbonoSeparado = chkinMediaAbonoSeparado, .chkinPgtoMediaAbono = chkinPgtoMediaAbono, .chkinTransitarIntegMesInicio = chkinTransitarIntegMesInicio, .mskDtFolha = mskDtFolha, .mskDtPagamentoLot = mskDtPagamentoLot, .chkinPgtoVerbasFerias = chkinPgtoVerbasFerias, .mskDiasFeriasLot = mskDiasFeriasLot, .mskDiasAbonoLot = mskDiasAbonoLot, .chkPgtoAdiantamento = chkPgtoAdiantamento, .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, .txtCdMatricula = txtCdMatricula, .optIndividual = optIndividual, .optLotacao = optLotacao, .mskDtInicioPeriodo = mskDtInicioPeriodo, .sbbButtonBar = sbbButtonBar, .chkHistoricos = chkHistoricos, .mskDtInicioConcLot = mskDtInicioConcLot, .mskDtFimConcLot = mskDtFimConcLot, .mskDtFimPeriodo = mskDtFimPeriodo, .mskNrDiasAbonoAfast = mskNrDiasAbonoAfast, .mskNrDiasAbonoAusencia = mskNrDiasAbonoAusencia, .txtNmFuncionario = txtNmFuncionario, .mskDtAdmissao = mskDtAdmissao, .lblDsVinculoEmpresa = lblDsVinculoEmpresa, .mskDtVenc = mskDtVenc, .mskPrescricao = mskPrescricao, .chkInPagtoFeriasDobro = chkInPagtoFeriasDobro, .mskdtAfastamento = mskdtAfastamento, .cmdPrimeiroPeriodo = cmdPrimeiroPeriodo, .cmdPeriodoAnterior = cmdPeriodoAnterior, .cmdProximoPeriodo = cmdProximoPeriodo, .cmdUltimoPeriodo = cmdUltimoPeriodo, .mskNrDiasPerdeAfast = mskNrDiasPerdeAfast, .mskNrDiasPerdeAusencia = mskNrDiasPerdeAusencia, .frmIndividual = frmIndividual, .frmLotacao = frmLotacao, .mskNrDiasFeriasDireito = mskNrDiasFeriasDireito, .msknrDiasSuspensos = msknrDiasSuspensos, .lblVinculoEmpresa = lblVinculoEmpresa}
    End Function

    ''' <summary>
    ''' Leave handlers pass focus-exit on to the controller. Any validation or recalculation when a
    ''' field is left therefore lives in the controller, not here.
    ''' </summary>
    Private Sub cboParcela_Leave() Handles cboParcela.Leave
        Controlador.cboParcela_Leave()
    End Sub

    Private Sub chkinFechaPeriodo_Click() Handles chkinFechaPeriodo.Click
        Controlador.chkinFechaPeriodo_Click()
    End Sub

    Private Sub chkinFeriasProporcional_Leave() Handles chkinFeriasProporcional.Leave
        Controlador.chkinFeriasProporcional_Leave()
    End Sub

    Private Sub chkinMediaAbonoSeparado_Leave() Handles chkinMediaAbonoSeparado.Leave
        Controlador.chkinMediaAbonoSeparado_Leave()
    End Sub

    Private Sub chkinMediaProporcional_Leave() Handles chkinMediaProporcional.Leave
        Controlador.chkinMediaProporcional_Leave()
    End Sub

    ''' <summary>
    ''' chkinPagarComoAdto forwards both Click and Leave, so the controller can react to the toggle
    ''' and, separately, to the user leaving the box.
    ''' </summary>
    Private Sub chkinPagarComoAdto_Click() Handles chkinPagarComoAdto.Click
        Controlador.chkinPagarComoAdto_Click()
    End Sub

    Private Sub chkinPagarComoAdto_Leave() Handles chkinPagarComoAdto.Leave
        Controlador.chkinPagarComoAdto_Leave()
    End Sub

    Private Sub chkInPagtoFolha_Leave() Handles chkInPagtoFolha.Leave
        Controlador.chkInPagtoFolha_Leave()
    End Sub

    Private Sub chkinPgtoMediaAbono_Leave() Handles chkinPgtoMediaAbono.Leave
        Controlador.chkinPgtoMediaAbono_Leave()
    End Sub

    Private Sub chkinPgtoVerbasFerias_Click() Handles chkinPgtoVerbasFerias.Click
        Controlador.chkinPgtoVerbasFerias_Click()
    End Sub

    Private Sub chkinTransitarIntegMesInicio_Click() Handles chkinTransitarIntegMesInicio.Click
        Controlador.chkinTransitarIntegMesInicio_Click()
    End Sub

    Private Sub chkinTransitarIntegMesInicio_Leave() Handles chkinTransitarIntegMesInicio.Leave
        Controlador.chkinTransitarIntegMesInicio_Leave()
    End Sub

    Private Sub chkInVerbasProcesso20_Leave() Handles chkInVerbasProcesso20.Leave
        Controlador.chkInVerbasProcesso20_Leave()
    End Sub

    Private Sub chkPgtoAdiantamento_Click() Handles chkPgtoAdiantamento.Click
        Controlador.chkPgtoAdiantamento_Click()
    End Sub

    ''' <summary>
    ''' There is no Handles clause here. The call reaches the controller only when this method is
    ''' invoked or attached by other means.
    ''' </summary>
    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    ''' <summary>
    ''' Routes the specific-query button to the controller. This is one of the controls handed over
    ''' in CriaAssociaControlador.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub


    ''' <summary>
    ''' The Individual and Lotacao option buttons each forward Leave here and Click further down.
    ''' This lets the controller switch between the per-employee panel (frmIndividual) and the
    ''' lotacao panel (frmLotacao) it was given.
    ''' </summary>
    Private Sub optIndividual_Leave() Handles optIndividual.Leave
        Controlador.optIndividual_Leave()
    End Sub

    Private Sub OptLotacao_Leave() Handles optLotacao.Leave
        Controlador.OptLotacao_Leave()
    End Sub


    Private Sub trgDataFerias_Click() Handles trgDataFerias.Click
        Controlador.trgDataFerias_Click()
    End Sub


    ''' <summary>
    ''' Cancel is passed on as the same variable. If the controller writes it through a ByRef
    ''' parameter, the value reaches the grid and can cancel the click.
    ''' </summary>
    Private Sub trgDataFerias_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgDataFerias.ClickOnPoint
        Controlador.trgDataFerias_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub

    ''' <summary>
    ''' Value is the tooltip text slot. The grid shows whatever the controller leaves in it for the
    ''' given Row and Col.
    ''' </summary>
    Private Sub trgDataFerias_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String) Handles trgDataFerias.FetchToolTip
        Controlador.trgDataFerias_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub

    ''' <summary>
    ''' The button on the period mask field is routed separately from typing into that field, which
    ''' the Enter, GotFocus and Leave handlers below cover.
    ''' </summary>
    Private Sub mskNrPeriodo_ButtonClick() Handles mskNrPeriodo.ButtonClick
        Controlador.mskNrPeriodo_ButtonClick()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub


    ''' <summary>
    ''' The button bar's delete, save and clear commands all run in the controller. No data-layer
    ''' work happens in the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub


    ''' <summary>
    ''' The four period navigation buttons forward to separate controller methods: first, previous,
    ''' next and last.
    ''' </summary>
    Private Sub cmdPeriodoAnterior_Click() Handles cmdPeriodoAnterior.Click
        Controlador.cmdPeriodoAnterior_Click()
    End Sub

    Private Sub cmdPrimeiroPeriodo_Click() Handles cmdPrimeiroPeriodo.Click
        Controlador.cmdPrimeiroPeriodo_Click()
    End Sub


    Private Sub cmdProximoPeriodo_Click() Handles cmdProximoPeriodo.Click
        Controlador.cmdProximoPeriodo_Click()
    End Sub

    Private Sub cmdUltimoPeriodo_Click() Handles cmdUltimoPeriodo.Click
        Controlador.cmdUltimoPeriodo_Click()
    End Sub


    ''' <summary>
    ''' Like Form_Activate and Form_Paint, this has no Handles clause and forwards only when called.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference as a Short, so a value set by the controller can stop the form
    ''' from closing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub


    ''' <summary>
    ''' Lotacao-mode day counts for vacation and abono are handled by the controller when focus
    ''' leaves these fields.
    ''' </summary>
    Private Sub mskDiasAbonoLot_Leave() Handles mskDiasAbonoLot.Leave
        Controlador.mskDiasAbonoLot_Leave()
    End Sub

    Private Sub mskDiasFeriasLot_Leave() Handles mskDiasFeriasLot.Leave
        Controlador.mskDiasFeriasLot_Leave()
    End Sub


    Private Sub mskDtAfastamento_Leave() Handles mskdtAfastamento.Leave
        Controlador.mskDtAfastamento_Leave()
    End Sub

    Private Sub mskDtFechamento_Leave() Handles mskdtFechamento.Leave
        Controlador.mskDtFechamento_Leave()
    End Sub

    Private Sub mskDtFolha_Leave() Handles mskDtFolha.Leave
        Controlador.mskDtFolha_Leave()
    End Sub


    Private Sub mskDtInicioConcLot_Leave() Handles mskDtInicioConcLot.Leave
        Controlador.mskDtInicioConcLot_Leave()
    End Sub

    Private Sub mskDtPagamentoLot_Leave() Handles mskDtPagamentoLot.Leave
        Controlador.mskDtPagamentoLot_Leave()
    End Sub


    Private Sub mskNrDiasAbonoAfast_Leave() Handles mskNrDiasAbonoAfast.Leave
        Controlador.mskNrDiasAbonoAfast_Leave()
    End Sub

    Private Sub mskNrDiasAbonoAusencia_Leave() Handles mskNrDiasAbonoAusencia.Leave
        Controlador.mskNrDiasAbonoAusencia_Leave()
    End Sub


    ''' <summary>
    ''' mskNrPeriodo sends Enter, Leave and GotFocus (below) to three distinct controller methods,
    ''' so focus-arrival logic may be split between them.
    ''' </summary>
    Private Sub mskNrPeriodo_Enter() Handles mskNrPeriodo.Enter
        Controlador.mskNrPeriodo_Enter()
    End Sub

    Private Sub mskNrPeriodo_Leave() Handles mskNrPeriodo.Leave
        Controlador.mskNrPeriodo_Leave()
    End Sub


    Private Sub optIndividual_Click() Handles optIndividual.Click
        Controlador.optIndividual_Click()
    End Sub

    Private Sub OptLotacao_Click() Handles optLotacao.Click
        Controlador.OptLotacao_Click()
    End Sub


    Private Sub optTransitaVerbasInicio_Leave() Handles optTransitaVerbasInicio.Leave
        Controlador.optTransitaVerbasInicio_Leave()
    End Sub

    Private Sub optTransitaVerbasPgto_Leave() Handles optTransitaVerbasPgto.Leave
        Controlador.optTransitaVerbasPgto_Leave()
    End Sub

    Private Sub trgDataFerias_ColumnChange() Handles trgDataFerias.ColumnChange
        Controlador.trgDataFerias_ColumnChange()
    End Sub

    Private Sub trgDataFerias_Enter() Handles trgDataFerias.Enter
        Controlador.trgDataFerias_Enter()
    End Sub

    ''' <summary>
    ''' Row is the grid's row index for the inserted or deleted line. Keeping any per-row data in
    ''' step is the controller's job.
    ''' </summary>
    Private Sub trgDataFerias_RowInsert(Row As Integer) Handles trgDataFerias.RowInsert
        Controlador.trgDataFerias_RowInsert(Row)
    End Sub

    Private Sub trgDataFerias_RowDelete(Row As Integer) Handles trgDataFerias.RowDelete
        Controlador.trgDataFerias_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is passed by reference, so the controller can replace or suppress the typed
    ''' character. The same holds for KeyCode and Shift in KeyDown.
    ''' </summary>
    Private Sub trgDataFerias_KeyPress(ByRef KeyAscii As Short) Handles trgDataFerias.KeyPress
        Controlador.trgDataFerias_KeyPress(KeyAscii)
    End Sub

    Private Sub trgDataFerias_Leave() Handles trgDataFerias.Leave
        Controlador.trgDataFerias_Leave()
    End Sub

    ''' <summary>
    ''' Takes the standard sender/EventArgs pair from the employee-selection completion event. It
    ''' has no Handles clause, so it must be attached with AddHandler to fire.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    ''' <summary>
    ''' Key-down reaches the controller before the character arrives at KeyPress.
    ''' </summary>
    Private Sub trgDataFerias_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDataFerias.KeyDown
        Controlador.trgDataFerias_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' GotFocus is forwarded in addition to Enter for the same field.
    ''' </summary>
    Private Sub mskNrPeriodo_GotFocus() Handles mskNrPeriodo.GotFocus
        Controlador.mskNrPeriodo_GotFocus()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
#End If
