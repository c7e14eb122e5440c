' Connects a maintenance form to a business controller that holds all of its behavior. On first
' use of Controlador, the form creates one clrManutencaoPE, passing it the form itself and
' references to its masked edits, text boxes, navigation buttons, button bar and labels. Each
' handler here forwards straight to the controller method of the same name. Control therefore
' flows from a control event through Controlador into the controller, which reads and writes those
' same control instances. The first event that reaches the form builds the controller, so the
' form's controls must already exist by then.
Partial Class frmManutencaoPE
    Implements SULibrary.ISUFormControlado(Of clrManutencaoPE)

    ''' <summary>
    ''' Cached controller for this form; it stays Nothing until Controlador is first read, and every
    ''' handler below shares this one instance.
    ''' </summary>
    Private glfControlador As clrManutencaoPE

    Public ReadOnly Property Controlador() As clrManutencaoPE Implements ISUFormControlado(Of clrManutencaoPE).Controlador
        Get
            ' Lazy creation means the controller captures the control references that exist at
            ' first access; if this ran before InitializeComponent, the copied fields would be
            ' Nothing.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on every call; only Controlador caches the result, so calling this
    ''' directly yields a second, separate controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrManutencaoPE Implements SULibrary.ISUFormControlado(Of clrManutencaoPE).CriaAssociaControlador
        'Este é o método que associa dinamicamente o controlador de negócios ao formulário
        'Você poderá associar seu formulário concreto com o controlador correspondente
        'Exemplo: Return New nomeControlador (Me)
        Return New clrManutencaoPE(Me) With { _
            .mskSqContrato = Me.mskSqContrato, _
            .txtCdMatricula = Me.txtCdMatricula, _
            .txtNmFuncionario = Me.txtNmFuncionario, _
            .sbbButtonBar = Me.sbbButtonBar, _
            .cmdFuncionarioAnterior = Me.cmdFuncionarioAnterior, _
            .cmdFuncionarioPrimeiro = Me.cmdFuncionarioPrimeiro, _
            .cmdFuncionarioProximo = Me.cmdFuncionarioProximo, _
            .cmdFuncionarioUltimo = Me.cmdFuncionarioUltimo, _
            .mskCdGrauInstrucao = Me.mskCdGrauInstrucao, _
            .txtCdCargo = Me.txtCdCargo, _
            .txtCdNivelFuncional = Me.txtCdNivelFuncional, _
            .txtCdLotacao = Me.txtCdLotacao, _
            .mskCdFormaIngresso = Me.mskCdFormaIngresso, _
            .txtNrDecisao = Me.txtNrDecisao, _
            .txtNrAcordao = Me.txtNrAcordao, _
            .mskDtAfastamento = Me.mskDtAfastamento, _
            .mskCdFormaAfastamento = Me.mskCdFormaAfastamento, _
            .cmdPessoaAnterior = Me.cmdPessoaAnterior, _
            .cmdPessoaPrimeira = Me.cmdPessoaPrimeira, _
            .cmdPessoaProxima = Me.cmdPessoaProxima, _
            .cmdPessoaUltima = Me.cmdPessoaUltima, _
            .lblDtAdmissao = Me.lblDtAdmissao, _
            .lblDtRescisao = Me.lblDtRescisao, _
            .lblFilial = Me.lblFilial, _
            .lblLocal = Me.lblLocal, _
            .lblLota = Me.lblLota, _
            .lblRescisao = Me.lblRescisao}
    End Function

    ''' <summary>
    ''' Lookup-button clicks on the contract, registration and employee-name fields are passed to
    ''' the controller unchanged.
    ''' </summary>
    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        Controlador.mskSqContrato_ButtonClick()
    End Sub
    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        Controlador.txtCdMatricula_ButtonClick()
    End Sub
    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        Controlador.txtNmFuncionario_ButtonClick()
    End Sub

    ''' <summary>
    ''' Delete, save and clear commands raised by the button bar are routed to the controller, which
    ''' owns the persistence logic.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    ''' <summary>
    ''' The four employee navigation buttons (first, previous, next, last) each map one-to-one to a
    ''' controller method.
    ''' </summary>
    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        Controlador.cmdFuncionarioAnterior_Click()
    End Sub
    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        Controlador.cmdFuncionarioPrimeiro_Click()
    End Sub
    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        Controlador.cmdFuncionarioProximo_Click()
    End Sub
    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        Controlador.cmdFuncionarioUltimo_Click()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' The person navigation buttons follow the same one-to-one forwarding as the employee ones.
    ''' </summary>
    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        Controlador.cmdPessoaAnterior_Click()
    End Sub
    Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click
        Controlador.cmdPessoaPrimeira_Click()
    End Sub
    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        Controlador.cmdPessoaProxima_Click()
    End Sub
    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click
        Controlador.cmdPessoaUltima_Click()
    End Sub


    ''' <summary>
    ''' Load, paint and unload have no Handles clause here; each only delegates, and unload passes
    ''' its Cancel argument through as received.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' Leave events on the code and date fields hand validation of each field to the controller.
    ''' </summary>
    Private Sub mskCdFormaAfastamento_Leave() Handles mskCdFormaAfastamento.Leave
        Controlador.mskCdFormaAfastamento_Leave()
    End Sub
    Private Sub mskCdFormaIngresso_Leave() Handles mskCdFormaIngresso.Leave
        Controlador.mskCdFormaIngresso_Leave()
    End Sub
    Private Sub mskCdGrauInstrucao_Leave() Handles mskCdGrauInstrucao.Leave
        Controlador.mskCdGrauInstrucao_Leave()
    End Sub
    Private Sub mskDtAfastamento_Leave() Handles mskDtAfastamento.Leave
        Controlador.mskDtAfastamento_Leave()
    End Sub
    ''' <summary>
    ''' The contract field forwards three events: focus entry, key presses with the key code and
    ''' shift state, and focus loss.
    ''' </summary>
    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        Controlador.mskSqContrato_Enter()
    End Sub
    Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown
        Controlador.msksqContrato_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave
        Controlador.msksqContrato_Leave()
    End Sub
    Private Sub txtCdCargo_Leave() Handles txtCdCargo.Leave
        Controlador.txtCdCargo_Leave()
    End Sub
    Private Sub txtCdLotacao_Leave() Handles txtCdLotacao.Leave
        Controlador.txtCdLotacao_Leave()
    End Sub
    ''' <summary>
    ''' The registration field forwards the same trio of enter, key-down and leave events as the
    ''' contract field.
    ''' </summary>
    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        Controlador.txtCdMatricula_Enter()
    End Sub
    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        Controlador.txtCdMatricula_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        Controlador.txtCdMatricula_Leave()
    End Sub
    Private Sub txtCdNivelFuncional_Leave() Handles txtCdNivelFuncional.Leave
        Controlador.txtCdNivelFuncional_Leave()
    End Sub
    ''' <summary>
    ''' The employee name field forwards only key-down and leave events, plus the lookup-button
    ''' click above.
    ''' </summary>
    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        Controlador.txtNmFuncionario_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        Controlador.txtNmFuncionario_Leave()
    End Sub
    ''' <summary>
    ''' The decision and ruling number fields forward only their Leave events.
    ''' </summary>
    Private Sub txtNrAcordao_Leave() Handles txtNrAcordao.Leave
        Controlador.txtNrAcordao_Leave()
    End Sub
    Private Sub txtNrDecisao_Leave() Handles txtNrDecisao.Leave
        Controlador.txtNrDecisao_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
