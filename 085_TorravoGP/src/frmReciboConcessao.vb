' A receipt screen whose behaviour lives in a controller object of type clrReciboConcessao, while
' the form only owns the controls and relays their events. Each event goes to a same-named private
' handler here, then through the Controlador property to the controller method of the same name.
' The one piece of shared state is the controller held in _controlador, which is built on first
' use and given references to the form and its controls. Those references are copied in once at
' creation, so the controls must exist before any code first reads Controlador.
Imports SULibrary
Partial Public Class frmReciboConcessao
    Implements SULibrary.ISUFormControlado(Of clrReciboConcessao)

    ''' <summary>
    ''' Backing store for Controlador. It stays Nothing until the property is first read, then holds
    ''' the single controller that every handler below uses.
    ''' </summary>
    Private _controlador As clrReciboConcessao

    Public Overloads ReadOnly Property Controlador() As clrReciboConcessao Implements SULibrary.ISUFormControlado(Of clrReciboConcessao).Controlador
        Get
            ' Lazy creation: the first read, for example from the first Leave or Click event,
            ' calls CriaAssociaControlador and stores the result. Every later read returns that
            ' same instance, so any state the controller keeps carries over from one event to the
            ' next.
            If _controlador Is Nothing Then _controlador = CriaAssociaControlador()
            Return _controlador
        End Get
    End Property

    ''' <summary>
    ''' Builds and wires a controller but does not store it. Only the Controlador getter caches the
    ''' result, so a direct call to this public method returns a separate controller each time.
    ''' </summary>
    Public Overloads Function CriaAssociaControlador() As clrReciboConcessao Implements SULibrary.ISUFormControlado(Of clrReciboConcessao).CriaAssociaControlador
        ' The constructor receives the form first, and the With block then assigns the control
        ' fields, so those fields are not yet set while the constructor runs. Each field takes the
        ' control reference current at this moment; if a control is not yet created, the
        ' controller keeps Nothing for it, because the controller is built only once.
        Return New clrReciboConcessao(Me) With _
        {
            .cboinAlterado = cboinAlterado,
            .chkinPagarComoAdto = chkinPagarComoAdto,
            .cboTpProgramacao = cboTpProgramacao,
            .chkFecharPeriodo = chkFecharPeriodo,
            .mskDtFechamento = mskDtFechamento,
            .mskDtAfastamento = mskDtAfastamento,
            .chkInFechaPeriodo = chkInFechaPeriodo,
            .chkinMediaAbonoSeparado = chkinMediaAbonoSeparado,
            .chkinPgtoMediaAbono = chkinPgtoMediaAbono,
            .chkinPagaAdtoAnalitico = chkinPagaAdtoAnalitico,
            .chkInPagtoFeriasDobro = chkInPagtoFeriasDobro,
            .chkInPagtoFolha = chkInPagtoFolha,
            .chkInPgtoFerias = chkInPgtoFerias,
            .locTudoDesabilitado = locTudoDesabilitado,
            .chkInVerbasProcesso38 = chkInVerbasProcesso38,
            .chkInPgtoAbono = chkInPgtoAbono,
            .txtVlPercTercoAbono = txtVlPercTercoAbono,
            .chkInPgtoMediaFerias = chkInPgtoMediaFerias,
            .chkinPgtoVerbasFerias = chkinPgtoVerbasFerias,
            .chkInVerbasProcesso20 = chkInVerbasProcesso20,
            .chkinFeriasProporcional = chkinFeriasProporcional,
            .chkinMediaProporcional = chkinMediaProporcional,
            .chkPgtoAdiantamento = chkPgtoAdiantamento,
            .chkinTransitarIntegMesInicio = chkinTransitarIntegMesInicio,
            .optTransitaVerbasPgto = optTransitaVerbasPgto,
            .frmColetivas = frmColetivas,
            .cmdOK = cmdOK,
            .chkInPgto13Salario = chkInPgto13Salario,
            .txtVlPerc13Salario = txtVlPerc13Salario,
            .txtVlPercTercoFerias = txtVlPercTercoFerias,
            .txtVlPercTercoMedia = txtVlPercTercoMedia,
            .chkInPgtoSalarioMesFerias = chkInPgtoSalarioMesFerias,
            .cmdAtoLegal = cmdAtoLegal,
            .optTransitaVerbasInicio = optTransitaVerbasInicio,
            .lblinAlterado = lblinAlterado
            }
    End Function

    ''' <summary>
    ''' From here down, no handler has logic of its own: each forwards to the controller method with
    ''' the same name. To change how a control behaves, edit the controller, not this form.
    ''' </summary>
    Private Sub cboinAlterado_Leave() Handles cboinAlterado.Leave
        Controlador.cboinAlterado_Leave()
    End Sub

    Private Sub cboTpProgramacao_Click() Handles cboTpProgramacao.Click
        Controlador.cboTpProgramacao_Click()
    End Sub

    Private Sub cboTpProgramacao_Leave() Handles cboTpProgramacao.Leave
        Controlador.cboTpProgramacao_Leave()
    End Sub

    Private Sub chkFecharPeriodo_Click() Handles chkFecharPeriodo.Click
        Controlador.chkFecharPeriodo_Click()
    End Sub

    Private Sub chkInFechaPeriodo_Leave() Handles chkInFechaPeriodo.Leave
        Controlador.chkInFechaPeriodo_Leave()
    End Sub

    Private Sub chkinMediaAbonoSeparado_Leave() Handles chkinMediaAbonoSeparado.Leave
        Controlador.chkinMediaAbonoSeparado_Leave()
    End Sub

    Private Sub chkinPagaAdtoAnalitico_Leave() Handles chkinPagaAdtoAnalitico.Leave
        Controlador.chkinPagaAdtoAnalitico_Leave()
    End Sub

    Private Sub chkInPagtoFeriasDobro_Click() Handles chkInPagtoFeriasDobro.Click
        Controlador.chkInPagtoFeriasDobro_Click()
    End Sub

    Private Sub chkInPagtoFolha_Click() Handles chkInPagtoFolha.Click
        Controlador.chkInPagtoFolha_Click()
    End Sub

    ''' <summary>
    ''' The mouse arguments are ByRef and passed straight through. If the controller's parameters
    ''' are also ByRef, any value it writes to Button, Shift, x or Y is seen by the code that raised
    ''' the event.
    ''' </summary>
    Private Sub chkInPgtoAbono_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles chkInPgtoAbono.MouseUp
        Controlador.chkInPgtoAbono_MouseUp(Button, Shift, x, Y)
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

    Private Sub chkPgtoAdiantamento_Click() Handles chkPgtoAdiantamento.Click
        Controlador.chkPgtoAdiantamento_Click()
    End Sub

    ''' <summary>
    ''' Form-level calls go through the same property, so whichever handler or form routine runs
    ''' first is the one that creates the controller.
    ''' </summary>
    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    Private Sub chkinFeriasProporcional_Leave() Handles chkinFeriasProporcional.Leave
        Controlador.chkinFeriasProporcional_Leave()
    End Sub

    Private Sub chkinMediaProporcional_Leave() Handles chkinMediaProporcional.Leave
        Controlador.chkinMediaProporcional_Leave()
    End Sub

    Private Sub chkinPagarComoAdto_Click() Handles chkinPagarComoAdto.Click
        Controlador.chkinPagarComoAdto_Click()
    End Sub

    Private Sub chkinPagarComoAdto_Leave() Handles chkinPagarComoAdto.Leave
        Controlador.chkinPagarComoAdto_Leave()
    End Sub

    Private Sub chkInPagtoFolha_Leave() Handles chkInPagtoFolha.Leave
        Controlador.chkInPagtoFolha_Leave()
    End Sub

    Private Sub chkInPgto13Salario_Click() Handles chkInPgto13Salario.Click
        Controlador.chkInPgto13Salario_Click()
    End Sub

    Private Sub chkInPgtoFerias_Click() Handles chkInPgtoFerias.Click
        Controlador.chkInPgtoFerias_Click()
    End Sub

    Private Sub chkinPgtoMediaAbono_Leave() Handles chkinPgtoMediaAbono.Leave
        Controlador.chkinPgtoMediaAbono_Leave()
    End Sub

    Private Sub chkInPgtoMediaFerias_Click() Handles chkInPgtoMediaFerias.Click
        Controlador.chkInPgtoMediaFerias_Click()
    End Sub

    Private Sub chkInPgtoSalarioMesFerias_Leave() Handles chkInPgtoSalarioMesFerias.Leave
        Controlador.chkInPgtoSalarioMesFerias_Leave()
    End Sub

    Private Sub chkInVerbasProcesso20_Leave() Handles chkInVerbasProcesso20.Leave
        Controlador.chkInVerbasProcesso20_Leave()
    End Sub

    Private Sub chkInVerbasProcesso38_Leave() Handles chkInVerbasProcesso38.Leave
        Controlador.chkInVerbasProcesso38_Leave()
    End Sub

    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Controlador.cmdAtoLegal_Click()
    End Sub

    ''' <summary>
    ''' Forwards the OK click to the controller, which also holds its own reference to cmdOK from
    ''' the initializer above.
    ''' </summary>
    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef and passed on unchanged, so a change the controller makes
    ''' through a ByRef parameter of its own reaches the caller, for example when it replaces the
    ''' key code.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is taken by reference and handed on, so a value the controller sets through a ByRef
    ''' parameter of its own is what the caller sees once this routine returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskDtAfastamento_Leave() Handles mskDtAfastamento.Leave
        Controlador.mskDtAfastamento_Leave()
    End Sub

    Private Sub mskDtFechamento_Leave() Handles mskDtFechamento.Leave
        Controlador.mskDtFechamento_Leave()
    End Sub

    Private Sub optTransitaVerbasInicio_Leave() Handles optTransitaVerbasInicio.Leave
        Controlador.optTransitaVerbasInicio_Leave()
    End Sub

    Private Sub optTransitaVerbasPgto_Leave() Handles optTransitaVerbasPgto.Leave
        Controlador.optTransitaVerbasPgto_Leave()
    End Sub

    ''' <summary>
    ''' Each txtVlPerc text box below forwards Enter, KeyDown and Leave, which gives the controller
    ''' a hook when focus arrives, on each key press and when focus leaves.
    ''' </summary>
    Private Sub txtVlPerc13Salario_Enter() Handles txtVlPerc13Salario.Enter
        Controlador.txtVlPerc13Salario_Enter()
    End Sub

    ''' <summary>
    ''' As with the form-level key handler, KeyCode and Shift are passed through by reference, so
    ''' the controller can change what the caller receives.
    ''' </summary>
    Private Sub txtVlPerc13Salario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlPerc13Salario.KeyDown
        Controlador.txtVlPerc13Salario_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlPerc13Salario_Leave() Handles txtVlPerc13Salario.Leave
        Controlador.txtVlPerc13Salario_Leave()
    End Sub

    Private Sub txtVlPercTercoAbono_Enter() Handles txtVlPercTercoAbono.Enter
        Controlador.txtVlPercTercoAbono_Enter()
    End Sub

    Private Sub txtVlPercTercoAbono_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlPercTercoAbono.KeyDown
        Controlador.txtVlPercTercoAbono_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlPercTercoAbono_Leave() Handles txtVlPercTercoAbono.Leave
        Controlador.txtVlPercTercoAbono_Leave()
    End Sub

    Private Sub txtVlPercTercoFerias_Enter() Handles txtVlPercTercoFerias.Enter
        Controlador.txtVlPercTercoFerias_Enter()
    End Sub

    Private Sub txtVlPercTercoFerias_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlPercTercoFerias.KeyDown
        Controlador.txtVlPercTercoFerias_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlPercTercoFerias_Leave() Handles txtVlPercTercoFerias.Leave
        Controlador.txtVlPercTercoFerias_Leave()
    End Sub

    Private Sub txtVlPercTercoMedia_Enter() Handles txtVlPercTercoMedia.Enter
        Controlador.txtVlPercTercoMedia_Enter()
    End Sub

    Private Sub txtVlPercTercoMedia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlPercTercoMedia.KeyDown
        Controlador.txtVlPercTercoMedia_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Last of the forwarded handlers. A new control event follows the same pattern: a Handles
    ''' clause here, a same-named method on the controller, and, if the controller needs the control
    ''' itself, a matching entry in CriaAssociaControlador.
    ''' </summary>
    Private Sub txtVlPercTercoMedia_Leave() Handles txtVlPercTercoMedia.Leave
        Controlador.txtVlPercTercoMedia_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
