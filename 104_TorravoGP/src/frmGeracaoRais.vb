' Connects a form's controls to a controller object of type clrGeracaoRais, which holds all the
' behaviour. The form builds that controller once, on first use, and passes it a reference to each
' control it works with. Every event handler below forwards its call to that controller. Because
' every path goes through the Controlador property, all handlers share one controller instance and
' whatever state it keeps between events.
Imports SULibrary

Public Class frmGeracaoRais
    Inherits frmBase
    Implements ISUFormControlado(Of clrGeracaoRais)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then keeps the single controller for the life
    ''' of the form.
    ''' </summary>
    Private glfControlador As clrGeracaoRais

    Public ReadOnly Property Controlador() As clrGeracaoRais Implements ISUFormControlado(Of clrGeracaoRais).Controlador
        Get
            ' Lazy creation means the first event to fire builds and wires the controller, and
            ' later events reuse it. The control references are therefore assigned before any
            ' controller handler can run.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Being Public, this can also be called directly, but such a call returns a fresh controller
    ''' that is not stored in glfControlador. Only the property caches one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeracaoRais _
      Implements ISUFormControlado(Of clrGeracaoRais).CriaAssociaControlador
        ' The controller receives the form itself and then each control it reads or changes. A
        ' control left out of this list would stay unset on the controller, even if the form shows
        ' it.
        CriaAssociaControlador = New clrGeracaoRais(Me)
        With CriaAssociaControlador
            .cboFilial = cboFilial
            .pnlProcesso = pnlProcesso
            .cboCGC = cboCGC
            .chkTotaliza = chkTotaliza
            .chkGenerico = chkGenerico
            .sbbButtonBar = sbbButtonBar
            .chkinEncerramento = chkinEncerramento
            .mskDtEncerramento = mskDtEncerramento
            .mskCREA = mskCREA
            .mskDtGeracao = mskDtGeracao
            .optRetificacao = optRetificacao
            .mskdtRetificacao = mskdtRetificacao
            .fraParametro = fraParametro
            .pnlProgresso = pnlProgresso
            .cmdCancela = cmdCancela
            .txtNMArquivo = txtNMArquivo
            .cmd = cmd
            .mskAnoBase = mskAnoBase
            .chkAgrupada = chkAgrupada
            .optPrimeira = optPrimeira
        End With
    End Function

    ''' <summary>
    ''' Each handler from here on holds no logic of its own and passes the event straight to the
    ''' shared controller.
    ''' </summary>
    Private Sub chkGenerico_Leave() Handles chkGenerico.Leave
        Controlador.chkGenerico_Leave()
    End Sub
    Private Sub chkinEncerramento_Leave() Handles chkinEncerramento.Leave
        Controlador.chkinEncerramento_Leave()
    End Sub
    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef, so a value the controller sets reaches the caller
    ''' unchanged.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    Private Sub mskCREA_Leave() Handles mskCREA.Leave
        Controlador.mskCREA_Leave()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Controlador.txtNMArquivo_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskDtEncerramento_Enter() Handles mskDtEncerramento.Enter
        Controlador.mskDtEncerramento_Enter()
    End Sub
    Private Sub mskDtEncerramento_Leave() Handles mskDtEncerramento.Leave
        Controlador.mskDtEncerramento_Leave()
    End Sub
    Private Sub mskDtGeracao_Enter() Handles mskDtGeracao.Enter
        Controlador.mskDtGeracao_Enter()
    End Sub
    Private Sub mskDtGeracao_Leave() Handles mskDtGeracao.Leave
        Controlador.mskDtGeracao_Leave()
    End Sub
    Private Sub mskdtRetificacao_Enter() Handles mskdtRetificacao.Enter
        Controlador.mskdtRetificacao_Enter()
    End Sub
    Private Sub mskdtRetificacao_Leave() Handles mskdtRetificacao.Leave
        Controlador.mskdtRetificacao_Leave()
    End Sub
    Private Sub optPrimeira_Leave() Handles optPrimeira.Leave
        Controlador.optPrimeira_Leave()
    End Sub
    Private Sub optRetificacao_Leave() Handles optRetificacao.Leave
        Controlador.optRetificacao_Leave()
    End Sub
    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
        Controlador.txtnmArquivo_Enter()
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace or cancel the typed key before the text box
    ''' uses it.
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        Controlador.txtNMArquivo_KeyPress(KeyAscii)
    End Sub
    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Controlador.txtNMArquivo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
