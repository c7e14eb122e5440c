' Routes each event of this form to a controller object that holds the real logic. The Controlador
' property builds that controller on first use through CriaAssociaControlador, which hands it the
' form and its controls. Each handler below then calls the matching controller method with the
' same arguments.
Partial Class frmAtualizacaoRotinasDirf

    'Inclusão do Controlador no formulário
    Implements SULibrary.ISUFormControlado(Of clrAtualizacaoRotinasDirf)

    Private glfControlador As clrAtualizacaoRotinasDirf
    Public ReadOnly Property Controlador() As clrAtualizacaoRotinasDirf Implements SULibrary.ISUFormControlado(Of clrAtualizacaoRotinasDirf).Controlador
        Get
            ' The controller is built on the first read only, and every later read returns that
            ' same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller that is not stored, so calling this directly gives a
    ''' controller separate from the one the handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrAtualizacaoRotinasDirf Implements SULibrary.ISUFormControlado(Of clrAtualizacaoRotinasDirf).CriaAssociaControlador
        ' A control reaches the controller through these fields only if it is assigned here, so
        ' any new control the controller needs must be added to this list.
        Return New clrAtualizacaoRotinasDirf(Me) With {.lblMensagem = Me.lblMensagem, .pnlProgresso = Me.pnlProgresso, .lstSelecao = Me.lstSelecao, .mskdtDe = Me.mskdtDe, .fraSelecao = Me.fraSelecao, .sbbButtonBar = Me.sbbButtonBar, .chkTodos = Me.chkTodos, .cmdCancela = Me.cmdCancela, .pnlProcesso = Me.pnlProcesso}
    End Function


    Private Sub chkTodos_Click() Handles chkTodos.Click
        Controlador.chkTodos_Click()
    End Sub

    Private Sub chkTodos_Leave() Handles chkTodos.Leave
        Controlador.chkTodos_Leave()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are ByRef, so a value the controller sets can return to the caller
    ''' when its own parameters are ByRef too.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskDtDe_Leave() Handles mskdtDe.Leave
        Controlador.mskDtDe_Leave()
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

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub lstSelecao_Click() Handles lstSelecao.Click
        Controlador.lstSelecao_Click()
    End Sub

    Private Sub lstSelecao_DblClick() Handles lstSelecao.DblClick
        Controlador.lstSelecao_DblClick()
    End Sub

    Private Sub lstSelecao_Leave() Handles lstSelecao.Leave
        Controlador.lstSelecao_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
