' Forwards each user-interface event of this form to a controller of type clrGeracaoDirf, so the
' form holds no logic of its own. The controller is created on the first read of Controlador. It
' receives the form and references to its controls, and is then reused for every later event.
' Handlers pass their arguments through unchanged, and ByRef parameters carry any value the
' controller assigns back to the code that raised the event.
Option Strict Off
Option Explicit On

Public Class frmGeracaoDirf
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeracaoDirf)


    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first access and then holds the
    ''' single controller used by every handler.
    ''' </summary>
    Private glfControlador As clrGeracaoDirf
    ReadOnly Property Controlador As clrGeracaoDirf Implements SULibrary.ISUFormControlado(Of clrGeracaoDirf).Controlador
        Get
            ' Lazy creation: whichever handler runs first builds and stores the controller, so any
            ' state the controller keeps lasts across events instead of being rebuilt each time.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Called by Controlador only while the backing field is empty; calling it directly returns a
    ''' fresh controller that is not stored in glfControlador.
    ''' </summary>
    Function CriaAssociaControlador() As clrGeracaoDirf Implements SULibrary.ISUFormControlado(Of clrGeracaoDirf).CriaAssociaControlador
        ' The initializer copies the current control references, so the controls must already be
        ' created when this runs, or the controller receives Nothing for them.
        Return New clrGeracaoDirf(Me) With {
            .mskdtAnoBase = mskdtAnoBase, _
            .OptSelecionarTerceirosi1 = OptSelecionarTerceirosi1, _
            .OptSelecionarTerceirosi0 = OptSelecionarTerceirosi0, _
            .ChkTerceirosCP = ChkTerceirosCP, _
            .chkAgrupada = chkAgrupada, _
            .sbbButtonBar = sbbButtonBar, _
            .txtNMArquivo = txtNMArquivo, _
            .cmd = cmd, _
            .optPrimeira = optPrimeira, _
            .chkGerarTodosFuncionariosPagamentoSalario = chkGerarTodosFuncionariosPagamentoSalario, _
            .lbldsFormatacao = lbldsFormatacao, _
            .lbldsEtiqueta = lbldsEtiqueta, _
            .pnlProcesso = pnlProcesso, _
            .pnlProgresso = pnlProgresso, _
            .FraOpcoes = FraOpcoes, _
            .mskNrRecibo = mskNrRecibo, _
            .optRetificacao = optRetificacao, _
            .cmdCancela = cmdCancela}
    End Function


    Private Sub ChkTerceirosCP_Click() Handles ChkTerceirosCP.Click
        Controlador.ChkTerceirosCP_Click()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef, so a value the controller writes to Cancel reaches
    ''' this method's caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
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

    Private Sub mskNrRecibo_Enter() Handles mskNrRecibo.Enter
        Controlador.mskNrRecibo_Enter()
    End Sub

    Private Sub mskNrRecibo_Leave() Handles mskNrRecibo.Leave
        Controlador.mskNrRecibo_Leave()
    End Sub

    Private Sub optPrimeira_Enter() Handles optPrimeira.Enter
        Controlador.optPrimeira_Enter()
    End Sub

    Private Sub optPrimeira_Leave() Handles optPrimeira.Leave
        Controlador.optPrimeira_Leave()
    End Sub

    Private Sub optRetificacao_Enter() Handles optRetificacao.Enter
        Controlador.optRetificacao_Enter()
    End Sub

    Private Sub optRetificacao_Leave() Handles optRetificacao.Leave
        Controlador.optRetificacao_Leave()
    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
        Controlador.txtnmArquivo_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace or clear the typed key and the code raising
    ''' KeyPress sees the change.
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        Controlador.txtNMArquivo_KeyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' Leaving the file-name box is reported separately from Enter and KeyPress, so the controller
    ''' can act once editing ends.
    ''' </summary>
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
