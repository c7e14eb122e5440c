' Routes each event handler on this form to a clrTCMGControleEnvioSICOM controller, which holds
' the actual logic. The controller is built on first use of the Controlador property. It receives
' the form itself and references to the navigation buttons, the competência date field, the
' checkbox, the label and the button bar. Afterwards it works on those same controls directly.
Partial Public Class frmTCMGControleEnvioSICOM
    Implements SULibrary.ISUFormControlado(Of clrTCMGControleEnvioSICOM)

    Private glfControlador As clrTCMGControleEnvioSICOM
    Public ReadOnly Property Controlador As clrTCMGControleEnvioSICOM Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCMGControleEnvioSICOM).Controlador
        Get
            ' The controller is created only once. Later events reuse the same instance, so any
            ' state it keeps persists between clicks.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrTCMGControleEnvioSICOM Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCMGControleEnvioSICOM).CriaAssociaControlador
        ' The controller can act only on controls assigned here. A new control it must reach needs
        ' its own assignment in this initializer.
        Return New clrTCMGControleEnvioSICOM(Me) With {.cmdCompetenciaAnterior = Me.cmdCompetenciaAnterior, _
            .mskdtCompetencia = Me.mskdtCompetencia, _
            .chkRemessaEnviada = Me.chkRemessaEnviada, _
            .lblDataGeracao = Me.lblDataGeracao, _
            .sbbButtonBar = Me.sbbButtonBar, _
            .cmdPrimeiraCompetencia = Me.cmdPrimeiraCompetencia, _
            .cmdProximaCompetencia = Me.cmdProximaCompetencia, _
            .cmdUltimaCompetencia = Me.cmdUltimaCompetencia}
    End Function

    ''' <summary>
    ''' The first handler that fires triggers controller creation through Controlador, so no handler
    ''' needs its own setup step.
    ''' </summary>
    Private Sub cmdCompetenciaAnterior_Click() Handles cmdCompetenciaAnterior.Click
        Controlador.cmdCompetenciaAnterior_Click()
    End Sub

    Private Sub cmdPrimeiraCompetencia_Click() Handles cmdPrimeiraCompetencia.Click
        Controlador.cmdPrimeiraCompetencia_Click()
    End Sub

    Private Sub cmdProximaCompetencia_Click() Handles cmdProximaCompetencia.Click
        Controlador.cmdProximaCompetencia_Click()
    End Sub

    Private Sub cmdUltimaCompetencia_Click() Handles cmdUltimaCompetencia.Click
        Controlador.cmdUltimaCompetencia_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskdtCompetencia_ButtonClick()
    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
    End Sub

    ''' <summary>
    ''' Button-bar events are routed the same way, and their behavior is decided entirely by the
    ''' controller.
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
