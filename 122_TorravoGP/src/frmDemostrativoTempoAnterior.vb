' Routes the form's control and lifecycle events to a controller object that holds the screen's
' logic, so each handler here is a one-line forward. The controller is built on first use and
' handed the form plus four of its controls. Those references are copied at that moment, so the
' controls must already be created before Controlador is first read.
Partial Public Class frmDemostrativoTempoAnterior
    Implements SULibrary.ISUFormControlado(Of clrDemostrativoTempoAnterior)

    Private glfControlador As clrDemostrativoTempoAnterior

    Public ReadOnly Property Controlador As clrDemostrativoTempoAnterior Implements SULibrary.ISUFormControlado(Of clrDemostrativoTempoAnterior).Controlador
        Get
            ' The first access builds and caches the controller, and later accesses reuse that
            ' same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDemostrativoTempoAnterior Implements SULibrary.ISUFormControlado(Of clrDemostrativoTempoAnterior).CriaAssociaControlador
        ' Copies the current control references into the new controller, so a control that is
        ' still Nothing here stays Nothing in the controller.
        Return New clrDemostrativoTempoAnterior(Me) With {.cboNatureza = cboNatureza, .sbbButtonBar = sbbButtonBar, .lblNatureza = lblNatureza, .msknrInscricao = msknrInscricao}
    End Function

    Private Sub cboNatureza_Enter() Handles cboNatureza.Enter
        Controlador.cboNatureza_Enter()
    End Sub

    Private Sub cboNatureza_Leave() Handles cboNatureza.Leave
        Controlador.cboNatureza_Leave()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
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

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
