' Builds the form for the clrCalculo13 controller and forwards its events to it. The controller is
' created on first use of Controlador, receives the form and its calculation-type, date-range,
' button-bar, cancel and employee-panel controls, and each handler below calls the matching
' controller method.
Imports SULibrary
Public Class frmCalculo13
    Implements ISUFormControlado(Of clrCalculo13)

    Private glfControlador As clrCalculo13

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador() As clrCalculo13 Implements ISUFormControlado(Of clrCalculo13).Controlador
        Get
            ' The first access creates and links the controller. Later accesses return the same
            ' cached instance, so all handlers share one controller's state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrCalculo13 Implements ISUFormControlado(Of clrCalculo13).CriaAssociaControlador
        ' Hands the controller references to the form's own controls, so it reads and changes them
        ' directly.
        Return New clrCalculo13(Me) With {.cboTipoCalculo = Me.cboTipoCalculo, _
                                          .mskDataDe = Me.mskDataDe, _
                                          .mskDataAte = Me.mskDataAte, _
                                          .sbbButtonBar = Me.sbbButtonBar, _
                                          .cmdCancela = Me.cmdCancela, _
                                          .pnlFuncionario = Me.pnlFuncionario}
    End Function


    ''' <summary>
    ''' Passes the button bar's event name through unchanged for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

End Class
