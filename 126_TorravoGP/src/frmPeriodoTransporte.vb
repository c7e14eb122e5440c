''' <summary>
''' A thin window over the transport period screen: it holds no logic of its own, and every handler
''' forwards its event to one clrPeriodoTransporte controller. The controller is created on first
''' use and given references to the masked fields, the button bar and the four period buttons, so it
''' can read and drive those controls directly. All handlers reach it through Controlador, which
''' creates it once and then caches it in glfControlador, so every event shares the same controller
''' state.
''' </summary>
Public Class frmPeriodoTransporte
    Implements SULibrary.ISUFormControlado(Of clrPeriodoTransporte)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and afterwards holds the single controller
    ''' that all handlers use.
    ''' </summary>
    Private glfControlador As clrPeriodoTransporte

    ''' <summary>
    ''' Retorna, após criar se necessário, o controlador do form.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrPeriodoTransporte Implements ISUFormControlado(Of clrPeriodoTransporte).Controlador
        Get
            ' Lazy creation, so whichever event fires first builds the controller. Each later
            ' access returns that same instance, which keeps state consistent across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Cria e associa o controlador da forma
    ''' </summary>
    Public Function CriaAssociaControlador() As clrPeriodoTransporte Implements ISUFormControlado(Of clrPeriodoTransporte).CriaAssociaControlador
        ' The object initializer assigns the control references after the constructor has run, so
        ' the constructor itself cannot rely on them being set yet. Calling this function
        ' directly, rather than through Controlador, builds a new controller that is not stored in
        ' glfControlador.
        Return New clrPeriodoTransporte(Me) With _
        {.mskDtFimPeriodo = mskDtFimPeriodo, _
        .mskDtInicioPeriodo = mskDtInicioPeriodo, _
        .sbbButtonBar = sbbButtonBar, _
        .mskDtRefPeriodo = mskDtRefPeriodo, _
        .mskCdPeriodoTransp = mskCdPeriodoTransp, _
        .cmdPeriodoAnterior = cmdPeriodoAnterior, _
        .cmdPrimeiroPeriodo = cmdPrimeiroPeriodo, _
        .cmdProximoPeriodo = cmdProximoPeriodo, _
        .cmdUltimoPeriodo = cmdUltimoPeriodo}
    End Function

#Region " --- Voation events --- "

    ''' <summary>
    ''' Each handler in this region only forwards the event to the controller with the same
    ''' arguments, so any behaviour change belongs in clrPeriodoTransporte.
    ''' </summary>
    Private Sub mskDtFimPeriodo_ButtonClick() Handles mskDtFimPeriodo.ButtonClick
        Controlador.mskDtFimPeriodo_ButtonClick()
    End Sub

    Private Sub mskDtInicioPeriodo_ButtonClick() Handles mskDtInicioPeriodo.ButtonClick
        Controlador.mskDtInicioPeriodo_ButtonClick()
    End Sub

    Private Sub mskDtRefPeriodo_ButtonClick() Handles mskDtRefPeriodo.ButtonClick
        Controlador.mskDtRefPeriodo_ButtonClick()
    End Sub

    Private Sub mskCdPeriodoTransp_ButtonClick() Handles mskCdPeriodoTransp.ButtonClick
        Controlador.mskCdPeriodoTransp_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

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
    ''' Form startup work is done by the controller, which by then has all its control references.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets to stop the unload reaches the
    ''' caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so changes the controller makes to them flow back to the
    ''' event source. The other KeyDown handlers below rely on the same ByRef pass-through.
    ''' </summary>
    Private Sub mskCdPeriodoTransp_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdPeriodoTransp.KeyDown
        Controlador.mskCdPeriodoTransp_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskCdPeriodoTransp_Leave() Handles mskCdPeriodoTransp.Leave
        Controlador.mskCdPeriodoTransp_Leave()
    End Sub

    Private Sub mskDtFimPeriodo_Enter() Handles mskDtFimPeriodo.Enter
        Controlador.mskDtFimPeriodo_Enter()
    End Sub

    Private Sub mskDtFimPeriodo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtFimPeriodo.KeyDown
        Controlador.mskDtFimPeriodo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskDtFimPeriodo_Leave() Handles mskDtFimPeriodo.Leave
        Controlador.mskDtFimPeriodo_Leave()
    End Sub

    Private Sub mskdtInicioPeriodo_Enter() Handles mskDtInicioPeriodo.Enter
        Controlador.mskdtInicioPeriodo_Enter()
    End Sub

    Private Sub mskdtInicioPeriodo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtInicioPeriodo.KeyDown
        Controlador.mskdtInicioPeriodo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskdtInicioPeriodo_Leave() Handles mskDtInicioPeriodo.Leave
        Controlador.mskdtInicioPeriodo_Leave()
    End Sub

    Private Sub mskDtRefPeriodo_Enter() Handles mskDtRefPeriodo.Enter
        Controlador.mskDtRefPeriodo_Enter()
    End Sub

    Private Sub mskDtRefPeriodo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtRefPeriodo.KeyDown
        Controlador.mskDtRefPeriodo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskDtRefPeriodo_Leave() Handles mskDtRefPeriodo.Leave
        Controlador.mskDtRefPeriodo_Leave()
    End Sub

#End Region

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True

        Me.InitializeComponent()

        Me.ObjectIsInitializing = False

    End Sub

End Class
