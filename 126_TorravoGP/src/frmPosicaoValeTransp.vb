' Form that hands its load, key, print and other button-bar events to a clrPosicaoValeTransp
' controller, which is built on first use and given this form and its sbbButtonBar.
Partial Public Class frmPosicaoValeTransp : Inherits GP.frmBase : Implements SULibrary.ISUFormControlado(Of clrPosicaoValeTransp)

#Region "Declaração de variáveis"
    Private glfControlador As clrPosicaoValeTransp
#End Region

    Public ReadOnly Property Controlador() As clrPosicaoValeTransp Implements SULibrary.ISUFormControlado(Of clrPosicaoValeTransp).Controlador
        Get
            ' The controller is created on first access and cached in glfControlador, so every
            ' handler below works with the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPosicaoValeTransp Implements SULibrary.ISUFormControlado(Of clrPosicaoValeTransp).CriaAssociaControlador
        ' The controller gets this form and the same sbbButtonBar whose events this form handles.
        CriaAssociaControlador = New clrPosicaoValeTransp(Me) With {.sbbButtonBar = sbbButtonBar}
    End Function

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    ''' <summary>
    ''' parEvento is passed on unchanged; this form does not check the event name.
    ''' </summary>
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
