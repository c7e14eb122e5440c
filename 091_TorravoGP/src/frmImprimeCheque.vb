' Binds a check-printing screen to a clrImprimeCheque controller that holds its behaviour, while
' the form itself only forwards events. The Controlador property builds that controller on first
' use and keeps it in glfControlador, handing it the form and references to its input controls, so
' every handler below reaches the same instance. Each handler calls the controller method of
' matching name and passes any event arguments on unchanged. Because whichever event or call first
' reads Controlador creates the controller, the controls it receives are whatever the form's
' fields hold at that moment.
Partial Public Class frmImprimeCheque
    Implements SULibrary.ISUFormControlado(Of clrImprimeCheque)

    ''' <summary>
    ''' Cache for the controller; it stays Nothing until Controlador is first read and nothing in
    ''' this class resets it, so the control references captured then are kept for the form's
    ''' lifetime.
    ''' </summary>
    Dim glfControlador As clrImprimeCheque

    ''' <summary>
    ''' Implements the interface member with lazy creation; the handlers read this property rather
    ''' than the field, so none of them can meet a Nothing controller.
    ''' </summary>
    Public ReadOnly Property Controlador As clrImprimeCheque Implements SULibrary.ISUFormControlado(Of clrImprimeCheque).Controlador
        Get
            ' Only the first read builds the controller; later reads return the cached one even if
            ' the form's control fields have changed since.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh controller on every call and does not store it; only the call made from
    ''' Controlador is cached, so calling this directly yields a second controller that the handlers
    ''' never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrImprimeCheque Implements SULibrary.ISUFormControlado(Of clrImprimeCheque).CriaAssociaControlador
        ' The object initializer runs the clrImprimeCheque constructor with Me before assigning
        ' any listed property, so the constructor cannot see these controls; each property then
        ' receives the reference held by the form's field at this moment, and a field still
        ' Nothing is passed as Nothing.
        Return New clrImprimeCheque(Me) With {.cboSqCalculo = cboSqCalculo,
                                               .cboEmissao = cboEmissao,
                                               .chkAtualiza = chkAtualiza,
                                               .cboModoPagamento = cboModoPagamento,
                                               .chkComparaBanco = chkComparaBanco,
                                               .cboTpCalculo = cboTpCalculo,
                                               .chkCheque = chkCheque,
                                               .chkControleEntrega = chkControleEntrega,
                                               .cmdDataLiquidoDe = cmdDataLiquidoDe,
                                               .mskDataCompetencia = mskDataCompetencia,
                                               .mskDataPagamentoDe = mskDataPagamentoDe,
                                               .mskDataPagamentoAte = mskDataPagamentoAte,
                                               .sbbButtonBar = sbbButtonBar,
                                               .mskBanco = mskBanco,
                                               .mskDtEmissao = mskDtEmissao,
                                               .txtMatriculaInicial = txtMatriculaInicial,
                                               .mskCdRelatorio = mskCdRelatorio,
                                               .mskSequenciaInicial = mskSequenciaInicial,
                                               .cmdDataLiquidoAte = cmdDataLiquidoAte,
                                               .txtCaracterValor = txtCaracterValor,
                                               .optTipoImpressao_000 = optTipoImpressao_000,
                                               .mskNumeroCheque = mskNumeroCheque,
                                               .optTipoImpressao_001 = optTipoImpressao_001,
                                               .optTipoPagamento_001 = optTipoPagamento_001,
                                               .optTipoDivisao_000 = optTipoDivisao_000,
                                               .mskQuantidadeCheques = mskQuantidadeCheques,
                                               .mskValorCheque = mskValorCheque,
                                               .mskNrCheques = mskNrCheques,
                                               .cboTipoCheque = cboTipoCheque,
                                               .txtCaracterExtenso = txtCaracterExtenso,
                                               .fraTipoPagamento = fraTipoPagamento,
                                               .optTipoPagamento_000 = optTipoPagamento_000,
                                               .fraRecuperacao = fraRecuperacao,
                                               .fraTipoDivisao = fraTipoDivisao,
                                               .optTipoDivisao_001 = optTipoDivisao_001,
                                               .mskValorMinimo = mskValorMinimo,
                                               .lblFuncionarioInicial = lblFuncionarioInicial}
    End Function
    ''' <summary>
    ''' Handlers declared without parameters rely on Visual Basic relaxed delegate conversion, which
    ''' lets a Handles method omit the event's sender and arguments.
    ''' </summary>
    Private Sub cboEmissao_Click() Handles cboEmissao.Click
        Controlador.cboEmissao_Click()
    End Sub
    Private Sub cboModoPagamento_Click() Handles cboModoPagamento.Click
        Controlador.cboModoPagamento_Click()
    End Sub
    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Controlador.cboSqCalculo_Leave()
    End Sub
    ''' <summary>
    ''' Enter and Leave of the calculation-type box both go to the controller, so it sees focus
    ''' arriving as well as departing.
    ''' </summary>
    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub
    Private Sub chkCheque_Leave() Handles chkCheque.Leave
        Controlador.chkCheque_Leave()
    End Sub
    Private Sub chkControleEntrega_Leave() Handles chkControleEntrega.Leave
        Controlador.chkControleEntrega_Leave()
    End Sub
    Private Sub cmdDataLiquidoDe_Enter() Handles cmdDataLiquidoDe.Enter
        Controlador.cmdDataLiquidoDe_Enter()
    End Sub
    Private Sub mskDataPagamentoAte_Enter() Handles mskDataPagamentoAte.Enter
        Controlador.mskDataPagamentoAte_Enter()
    End Sub
    ''' <summary>
    ''' The button bar raises OutrosEventos with a string naming the action; the string goes to the
    ''' controller unchanged, so any choice based on its value is made there.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub mskBanco_ButtonClick() Handles mskBanco.ButtonClick
        Controlador.mskBanco_ButtonClick()
    End Sub
    Private Sub mskDtEmissao_ButtonClick() Handles mskDtEmissao.ButtonClick
        Controlador.mskDtEmissao_ButtonClick()
    End Sub
    Private Sub txtMatriculaInicial_ButtonClick() Handles txtMatriculaInicial.ButtonClick
        Controlador.txtMatriculaInicial_ButtonClick()
    End Sub
    ''' <summary>
    ''' The method name differs in letter case from the control mskCdRelatorio; Visual Basic
    ''' identifiers are case-insensitive, so the Handles clause still binds to that control.
    ''' </summary>
    Private Sub mskcdRelatorio_ButtonClick() Handles mskCdRelatorio.ButtonClick
        Controlador.mskcdRelatorio_ButtonClick()
    End Sub
    Private Sub mskSequenciaInicial_ButtonClick() Handles mskSequenciaInicial.ButtonClick
        Controlador.mskSequenciaInicial_ButtonClick()
    End Sub
    Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
        Controlador.cmdDataLiquidoAte_Click()
    End Sub
    Private Sub cmdDataLiquidoDe_Click() Handles cmdDataLiquidoDe.Click
        Controlador.cmdDataLiquidoDe_Click()
    End Sub
    Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
        Controlador.mskDataPagamentoAte_ButtonClick()
    End Sub
    Private Sub mskDataPagamentoDe_ButtonClick() Handles mskDataPagamentoDe.ButtonClick
        Controlador.mskDataPagamentoDe_ButtonClick()
    End Sub
    ''' <summary>
    ''' Print and clear arrive as their own button-bar events and are forwarded separately from
    ''' OutrosEventos.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Without a Handles clause this runs only if it is called by name or attached with AddHandler
    ''' elsewhere in the class; it is where the controller is asked to prepare the form.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef and passed as a variable, so a value written by the controller reaches this
    ''' method's caller only if the controller's parameter is ByRef as well.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskBanco_Leave() Handles mskBanco.Leave
        Controlador.mskBanco_Leave()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are this method's ByRef parameters passed on as variables, so a controller
    ''' that also takes them ByRef can change them and the change is seen by whoever raised the
    ''' event.
    ''' </summary>
    Private Sub mskcdRelatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdRelatorio.KeyDown
        Controlador.mskcdRelatorio_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskcdRelatorio_Leave() Handles mskCdRelatorio.Leave
        Controlador.mskcdRelatorio_Leave()
    End Sub
    Private Sub mskDataPagamentoAte_Leave() Handles mskDataPagamentoAte.Leave
        Controlador.mskDataPagamentoAte_Leave()
    End Sub
    Private Sub mskDataPagamentoDe_Enter() Handles mskDataPagamentoDe.Enter
        Controlador.mskDataPagamentoDe_Enter()
    End Sub
    Private Sub mskDataPagamentoDe_Leave() Handles mskDataPagamentoDe.Leave
        Controlador.mskDataPagamentoDe_Leave()
    End Sub
    Private Sub mskDtEmissao_Enter() Handles mskDtEmissao.Enter
        Controlador.mskDtEmissao_Enter()
    End Sub
    Private Sub mskDtEmissao_Leave() Handles mskDtEmissao.Leave
        Controlador.mskDtEmissao_Leave()
    End Sub
    Private Sub mskNrCheques_Leave() Handles mskNrCheques.Leave
        Controlador.mskNrCheques_Leave()
    End Sub
    Private Sub mskNumeroCheque_Leave() Handles mskNumeroCheque.Leave
        Controlador.mskNumeroCheque_Leave()
    End Sub
    Private Sub mskQuantidadeCheques_Enter() Handles mskQuantidadeCheques.Enter
        Controlador.mskQuantidadeCheques_Enter()
    End Sub
    Private Sub mskQuantidadeCheques_Leave() Handles mskQuantidadeCheques.Leave
        Controlador.mskQuantidadeCheques_Leave()
    End Sub
    Private Sub mskSequenciaInicial_Leave() Handles mskSequenciaInicial.Leave
        Controlador.mskSequenciaInicial_Leave()
    End Sub
    ''' <summary>
    ''' Same ByRef forwarding of KeyCode and Shift as the report-code key handler, here for the
    ''' cheque value field.
    ''' </summary>
    Private Sub mskValorCheque_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskValorCheque.KeyDown
        Controlador.mskValorCheque_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskValorCheque_Leave() Handles mskValorCheque.Leave
        Controlador.mskValorCheque_Leave()
    End Sub
    ''' <summary>
    ''' Same ByRef key forwarding, for the minimum-value field.
    ''' </summary>
    Private Sub mskValorMinimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskValorMinimo.KeyDown
        Controlador.mskValorMinimo_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskValorMinimo_Leave() Handles mskValorMinimo.Leave
        Controlador.mskValorMinimo_Leave()
    End Sub
    ''' <summary>
    ''' Enter and Leave of the starting-registration field are forwarded as a pair, matching the
    ''' button click handled above for the same control.
    ''' </summary>
    Private Sub txtMatriculaInicial_Enter() Handles txtMatriculaInicial.Enter
        Controlador.txtMatriculaInicial_Enter()
    End Sub
    Private Sub txtMatriculaInicial_Leave() Handles txtMatriculaInicial.Leave
        Controlador.txtMatriculaInicial_Leave()
    End Sub

    ''' <summary>
    ''' The option-button Leave handlers keep the standard sender and EventArgs and pass both on, so
    ''' the controller can tell from sender which option lost focus.
    ''' </summary>
    Private Sub optTipoImpressao_000_Leave(sender As Object, e As EventArgs) Handles optTipoImpressao_000.Leave
        Controlador.optTipoImpressao_000_Leave(sender, e)
    End Sub
    Private Sub optTipoImpressao_001_Leave(sender As Object, e As EventArgs) Handles optTipoImpressao_001.Leave
        Controlador.optTipoImpressao_001_Leave(sender, e)
    End Sub
    ''' <summary>
    ''' Click on a division option is forwarded apart from its Leave, so the controller hears of a
    ''' choice when it is made, not only when focus moves away.
    ''' </summary>
    Private Sub optTipoDivisao_000_Click() Handles optTipoDivisao_000.Click
        Controlador.optTipoDivisao_000_Click()
    End Sub
    Private Sub optTipoDivisao_000_Leave(sender As Object, e As EventArgs) Handles optTipoDivisao_000.Leave
        Controlador.optTipoDivisao_000_Leave(sender, e)
    End Sub
    Private Sub optTipoDivisao_001_Click() Handles optTipoDivisao_001.Click
        Controlador.optTipoDivisao_001_Click()
    End Sub
    Private Sub optTipoDivisao_001_Leave(sender As Object, e As EventArgs) Handles optTipoDivisao_001.Leave
        Controlador.optTipoDivisao_001_Leave(sender, e)
    End Sub
    ''' <summary>
    ''' For the payment-type options this class forwards Leave only, so a new selection reaches the
    ''' controller through these handlers only once focus leaves the option.
    ''' </summary>
    Private Sub optTipoPagamento_000_Leave(sender As Object, e As EventArgs) Handles optTipoPagamento_000.Leave
        Controlador.optTipoPagamento_000_Leave(sender, e)
    End Sub
    Private Sub optTipoPagamento_001_Leave(sender As Object, e As EventArgs) Handles optTipoPagamento_001.Leave
        Controlador.optTipoPagamento_001_Leave(sender, e)
    End Sub
End Class
