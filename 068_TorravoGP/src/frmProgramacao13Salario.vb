' Forwards the events this form handles to a controller object of type clrProgramacao13Salario, so
' none of the form's handlers holds logic of its own. The Controlador property creates the
' controller lazily on first use and caches it. At creation the controller receives the form
' itself plus references to its input boxes, option buttons, check boxes, button bar, frames and
' labels. Each handler then calls the controller method of the same name and passes any ByRef
' arguments straight through, so the controller can change them. Implementing ISUFormControlado
' exposes both the cached controller and the method that builds it to SULibrary code.
Partial Class frmProgramacao13Salario
    Implements SULibrary.ISUFormControlado(Of clrProgramacao13Salario)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read. After that, every later
    ''' read returns this same instance.
    ''' </summary>
    Private glfControlador As clrProgramacao13Salario

    Public ReadOnly Property Controlador As clrProgramacao13Salario Implements SULibrary.ISUFormControlado(Of clrProgramacao13Salario).Controlador
        Get
            ' Lazy creation means whichever handler or caller reads the property first builds the
            ' controller. Until then no controller exists and none of the control references below
            ' have been handed over.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a brand-new controller on every call. Only the Controlador property stores the
    ''' result, so calling this method directly yields an instance separate from the cached one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrProgramacao13Salario Implements SULibrary.ISUFormControlado(Of clrProgramacao13Salario).CriaAssociaControlador

        ' VB runs the constructor before assigning the With-initializer properties, so the
        ' constructor sees only the form reference and none of the controls listed here. Each
        ' property receives a reference to the form's own control rather than a new control, so
        ' anything the controller writes to these shows on this form.
        Return New clrProgramacao13Salario(Me) With {.mskNrMesProjetado = Me.mskNrMesProjetado,
                                                     .optIndividual = Me.optIndividual,
                                                     .cboParcela = Me.cboParcela,
                                                     .sbbButtonBar = Me.sbbButtonBar,
                                                     .cboTp13Salario = Me.cboTp13Salario,
                                                     .optLotacao = Me.optLotacao,
                                                     .optinDescValor13sAnt = Me.optinDescValor13sAnt,
                                                     .optInDescPerc13sAnt = Me.optInDescPerc13sAnt,
                                                     .optinDeduzPerc13sAnt = Me.optinDeduzPerc13sAnt,
                                                     .optinDeduzValor13sAnt = Me.optinDeduzValor13sAnt,
                                                     .chkInPagaAdtoAnterior = Me.chkInPagaAdtoAnterior,
                                                     .chkAniversariantes = Me.chkAniversariantes,
                                                     .msknrMesAniversario = Me.msknrMesAniversario,
                                                     .Label4 = Me.Label4,
                                                     .mskDtPeriodo = Me.mskDtPeriodo,
                                                     .mskDtParcela = Me.mskDtParcela,
                                                     .chkInPagaFolhaMes = Me.chkInPagaFolhaMes,
                                                     .mskDtPagamento = Me.mskDtPagamento,
                                                     .chkinPagaMedia13s = Me.chkinPagaMedia13s,
                                                     .chkPagarMesesPerdidos = Me.chkPagarMesesPerdidos,
                                                     .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica,
                                                     .txtCdMatricula = Me.txtCdMatricula,
                                                     .frmIndividual = Me.frmIndividual,
                                                     .frmSaldo = Me.frmSaldo,
                                                     .Frame1 = Me.Frame1,
                                                     .mskSqContrato = Me.mskSqContrato,
                                                     .txtValorPercentual = Me.txtValorPercentual,
                                                     .txtNmFuncionario = Me.txtNmFuncionario,
                                                     .mskAvos13s = Me.mskAvos13s,
                                                     .optValor = Me.optValor,
                                                     .optPercentual = Me.optPercentual,
                                                     .txtTp13SalarioAnt = Me.txtTp13SalarioAnt,
                                                     .txtVlAnterior = Me.txtVlAnterior,
                                                     .txtVlMediaAnterior = Me.txtVlMediaAnterior,
                                                     .mskDtParcelaAnt = Me.mskDtParcelaAnt,
                                                     .txtPcAnterior = Me.txtPcAnterior,
                                                     .txtPcMediaAnterior = Me.txtPcMediaAnterior,
                                                     .txtVlCalculado = Me.txtVlCalculado,
                                                     .lblInParcela = Me.lblInParcela}

    End Function

    ''' <summary>
    ''' Each handler from here down only forwards its event to the same-named controller method.
    ''' Whichever one fires first triggers the controller's creation through Controlador.
    ''' </summary>
    Private Sub cboParcela_Leave() Handles cboParcela.Leave
        Controlador.cboParcela_Leave()
    End Sub

    Private Sub cboTp13Salario_Leave() Handles cboTp13Salario.Leave
        Controlador.cboTp13Salario_Leave()
    End Sub

    ''' <summary>
    ''' Click and Leave of the same check box go to two separate controller methods, so toggling and
    ''' losing focus can be handled differently.
    ''' </summary>
    Private Sub chkAniversariantes_Click() Handles chkAniversariantes.Click
        Controlador.chkAniversariantes_Click()
    End Sub

    Private Sub chkAniversariantes_Leave() Handles chkAniversariantes.Leave
        Controlador.chkAniversariantes_Leave()
    End Sub

    Private Sub chkInPagaAdtoAnterior_Leave() Handles chkInPagaAdtoAnterior.Leave
        Controlador.chkInPagaAdtoAnterior_Leave()
    End Sub

    Private Sub chkInPagaFolhaMes_Click() Handles chkInPagaFolhaMes.Click
        Controlador.chkInPagaFolhaMes_Click()
    End Sub

    Private Sub chkInPagaFolhaMes_Leave() Handles chkInPagaFolhaMes.Leave
        Controlador.chkInPagaFolhaMes_Leave()
    End Sub

    Private Sub chkinPagaMedia13s_Leave() Handles chkinPagaMedia13s.Leave
        Controlador.chkinPagaMedia13s_Leave()
    End Sub

    Private Sub chkPagarMesesPerdidos_Leave() Handles chkPagarMesesPerdidos.Leave
        Controlador.chkPagarMesesPerdidos_Leave()
    End Sub

    Private Sub msknrMesAniversario_Leave() Handles msknrMesAniversario.Leave
        Controlador.msknrMesAniversario_Leave()
    End Sub

    ''' <summary>
    ''' The specific-query button is forwarded like the other events. Any lookup it performs happens
    ''' inside the controller against the control references it was given.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub optIndividual_Leave() Handles optIndividual.Leave
        Controlador.optIndividual_Leave()
    End Sub

    Private Sub OptLotacao_Click() Handles optLotacao.Click
        Controlador.OptLotacao_Click()
    End Sub

    ''' <summary>
    ''' ButtonClick comes from the masked date box's own button and is distinct from its Leave event
    ''' handled further down. Both reach the controller separately.
    ''' </summary>
    Private Sub mskDtPagamento_ButtonClick() Handles mskDtPagamento.ButtonClick
        Controlador.mskDtPagamento_ButtonClick()
    End Sub

    Private Sub mskDtParcela_ButtonClick() Handles mskDtParcela.ButtonClick
        Controlador.mskDtParcela_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar's Exclui, Grava and Limpa events go straight to the controller. The form does
    ''' nothing before or after them.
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
    ''' This method has no Handles clause, so it runs only when invoked by name. When it does run,
    ''' it passes the load step to the controller, creating the controller first if no event has
    ''' done so.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef and passed on as is, so any value the controller assigns to it is seen by
    ''' whoever invoked this method.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub lblInParcela_Click() Handles lblInParcela.Click
        Controlador.lblInParcela_Click()
    End Sub

    Private Sub mskDtPagamento_Leave() Handles mskDtPagamento.Leave
        Controlador.mskDtPagamento_Leave()
    End Sub

    Private Sub mskDtParcela_Leave() Handles mskDtParcela.Leave
        Controlador.mskDtParcela_Leave()
    End Sub

    Private Sub mskDtPeriodo_Leave() Handles mskDtPeriodo.Leave
        Controlador.mskDtPeriodo_Leave()
    End Sub

    Private Sub mskNrMesProjetado_Leave() Handles mskNrMesProjetado.Leave
        Controlador.mskNrMesProjetado_Leave()
    End Sub

    Private Sub optinDeduzPerc13sAnt_Leave() Handles optinDeduzPerc13sAnt.Leave
        Controlador.optinDeduzPerc13sAnt_Leave()
    End Sub

    Private Sub optinDeduzValor13sAnt_Leave() Handles optinDeduzValor13sAnt.Leave
        Controlador.optinDeduzValor13sAnt_Leave()
    End Sub

    Private Sub optInDescPerc13sAnt_Leave() Handles optInDescPerc13sAnt.Leave
        Controlador.optInDescPerc13sAnt_Leave()
    End Sub

    Private Sub optinDescValor13sAnt_Leave() Handles optinDescValor13sAnt.Leave
        Controlador.optinDescValor13sAnt_Leave()
    End Sub

    Private Sub optPercentual_Click() Handles optPercentual.Click
        Controlador.optPercentual_Click()
    End Sub

    Private Sub optPercentual_Leave() Handles optPercentual.Leave
        Controlador.optPercentual_Leave()
    End Sub

    Private Sub optValor_Click() Handles optValor.Click
        Controlador.optValor_Click()
    End Sub

    Private Sub optValor_Leave() Handles optValor.Leave
        Controlador.optValor_Leave()
    End Sub

    ''' <summary>
    ''' Fires on every text change, not only when focus leaves. Setting txtTp13SalarioAnt's text
    ''' from code also reaches the controller through this handler.
    ''' </summary>
    Private Sub txtTp13SalarioAnt_Change() Handles txtTp13SalarioAnt.Change
        Controlador.txtTp13SalarioAnt_Change()
    End Sub

    Private Sub txtValorPercentual_Enter() Handles txtValorPercentual.Enter
        Controlador.txtValorPercentual_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef and handed on unchanged, so values the controller assigns to
    ''' them flow back to the event source.
    ''' </summary>
    Private Sub txtValorPercentual_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorPercentual.KeyDown
        Controlador.txtValorPercentual_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Paired with the Enter handler above, this gives the controller both ends of the editing of
    ''' txtValorPercentual.
    ''' </summary>
    Private Sub txtValorPercentual_Leave() Handles txtValorPercentual.Leave
        Controlador.txtValorPercentual_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
