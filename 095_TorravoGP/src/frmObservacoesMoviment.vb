' A movement-observations form whose event handlers contain no logic of their own: each control
' event is passed on to a clrObservacoesMoviment controller. The controller is created on first
' use through the Controlador property and receives references to the form's controls, so it can
' read and change them directly. The first event to fire builds the controller, and every later
' event reuses that same instance.
Imports SULibrary
Imports SUControls

Partial Public Class frmObservacoesMoviment
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrObservacoesMoviment)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Controlador e Construtor"

    ''' <summary>
    ''' Holds the controller. It is Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrObservacoesMoviment
    ''' <summary>
    ''' Lazy getter that every handler below calls. It builds and caches the controller on first
    ''' access, so the controls must already exist by the time any event fires.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrObservacoesMoviment Implements ISUFormControlado(Of clrObservacoesMoviment).Controlador
    Get
        If glfControlador Is Nothing Then
            glfControlador = Me.CriaAssociaControlador()
        End If
        Return glfControlador
    End Get
    End Property

    ''' <summary>
    ''' Creates a controller bound to this form and copies each control reference into it. Calling
    ''' this directly, instead of through Controlador, returns a new controller that is not cached
    ''' in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrObservacoesMoviment Implements ISUFormControlado(Of clrObservacoesMoviment).CriaAssociaControlador
        Dim lfobjControlador As clrObservacoesMoviment = New clrObservacoesMoviment(Me)
        lfobjControlador.cmdConsultaTipoMovEspec2 = Me.cmdConsultaTipoMovEspec2
        lfobjControlador.txtCdMatricula = Me.txtCdMatricula
        lfobjControlador.mskSqContrato = Me.mskSqContrato
        lfobjControlador.cmdFuncionarioAnterior = Me.cmdFuncionarioAnterior
        lfobjControlador.cmdFuncionarioPrimeiro = Me.cmdFuncionarioPrimeiro
        lfobjControlador.cmdFuncionarioProximo = Me.cmdFuncionarioProximo
        lfobjControlador.cmdFuncionarioUltimo = Me.cmdFuncionarioUltimo
        lfobjControlador.cmdPessoaAnterior = Me.cmdPessoaAnterior
        lfobjControlador.cmdPessoaPrimeira = Me.cmdPessoaPrimeira
        lfobjControlador.cmdPessoaProxima = Me.cmdPessoaProxima
        lfobjControlador.cmdPessoaUltima = Me.cmdPessoaUltima
        lfobjControlador.txtComplemento = Me.txtComplemento
        lfobjControlador.txtNmFuncionario = Me.txtNmFuncionario
        lfobjControlador.labelTipo = Me.labelTipo
        lfobjControlador.labelDescricao = Me.labelDescricao
        lfobjControlador.labelData = Me.labelData
        lfobjControlador.labelDtDescricao = Me.labelDtDescricao

        ' Also hands over the observations editor and the button bar, whose Change, Grava and
        ' Limpa events are forwarded further down.
        lfobjControlador.ocxObservacoes = Me.ocxObservacoes
        lfobjControlador.sbbButtonBar = Me.sbbButtonBar
        Return lfobjControlador
    End Function

#End Region

    ''' <summary>
    ''' Every handler from here to the end follows the same pattern: it makes one call to the
    ''' controller method with the matching name and passes any arguments through unchanged.
    ''' </summary>
    Private Sub cmdConsultaTipoMovEspec2_Click() Handles cmdConsultaTipoMovEspec2.Click
        Controlador.cmdConsultaTipoMovEspec2_Click()
    End Sub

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
    ''' Unlike the control handlers, the three form-level routines carry no Handles clause, so
    ''' nothing in this class wires them to events.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so any value the controller assigns to it comes back to the caller
    ''' of Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        Controlador.mskSqContrato_ButtonClick()
    End Sub

    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        Controlador.mskSqContrato_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so the controller can alter the key information before the
    ''' control sees it again.
    ''' </summary>
    Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown
        Controlador.msksqContrato_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave
        Controlador.msksqContrato_Leave()
    End Sub

    Private Sub txtComplemento_Change() Handles txtComplemento.Change
        Controlador.txtComplemento_Change()
    End Sub

    Private Sub ocxObservacoes_Change() Handles ocxObservacoes.Change
        Controlador.ocxObservacoes_Change()
    End Sub

    ''' <summary>
    ''' Grava and Limpa come from the button bar; the controller decides what saving and clearing
    ''' do.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        Controlador.txtCdMatricula_ButtonClick()
    End Sub

    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        Controlador.txtCdMatricula_Enter()
    End Sub

    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        Controlador.txtCdMatricula_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so any change the controller makes to the typed character is visible to
    ''' the control after this handler returns.
    ''' </summary>
    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
        Controlador.txtCdMatricula_KeyPress(KeyAscii)
    End Sub

    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        Controlador.txtCdMatricula_Leave()
    End Sub

    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        Controlador.txtNmFuncionario_ButtonClick()
    End Sub

    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        Controlador.txtNmFuncionario_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Leaving the name field is forwarded just like leaving the registration-number and contract
    ''' fields above.
    ''' </summary>
    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        Controlador.txtNmFuncionario_Leave()
    End Sub

End Class
