' Positions a form from four caller-supplied values and forwards every button and picture event,
' plus load, to a clrCalendario controller. The controller is created on first use of Controlador
' and given this form and four of its controls. Callers must set all four write-only position
' properties to positive values before the form loads; otherwise the form keeps its default
' position.
Partial Public Class frmCalendario
    Implements SULibrary.ISUFormControlado(Of clrCalendario)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Starts as Nothing and is filled once by the Controlador getter, which later calls reuse.
    ''' </summary>
    Private glfControlador As clrCalendario

    Public Overloads ReadOnly Property Controlador() As clrCalendario Implements SULibrary.ISUFormControlado(Of clrCalendario).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Overloads Function CriaAssociaControlador() As clrCalendario Implements SULibrary.ISUFormControlado(Of clrCalendario).CriaAssociaControlador
        ' The controller gets direct references to these controls, so it can act on them without
        ' going through the form.
        CriaAssociaControlador = New clrCalendario(Me) With {.cmdAnterior = Me.cmdAnterior, .lblMesAno = Me.lblMesAno, .Fig0 = Me.Fig0, .cmdProximo = Me.cmdProximo}
    End Function

    ''' <summary>
    ''' These hold zero until set, and zero turns off the custom placement in Form_Load; values
    ''' outside the Short range fail when assigned.
    ''' </summary>
    Dim LocLeftFormularioOrigem As Short, LocTopCampoOrigem As Short, LocLeftCampoOrigem As Short, LocWidthCampoOrigem As Short

    Public WriteOnly Property WidthCampoOrigem()
        Set(ByVal Value)
            LocWidthCampoOrigem = Value
        End Set
    End Property

    Public WriteOnly Property TopCampoOrigem()
        Set(ByVal Value)
            LocTopCampoOrigem = Value
        End Set
    End Property

    Public WriteOnly Property LeftFormularioOrigem()
        Set(ByVal Value)
            LocLeftFormularioOrigem = Value
        End Set
    End Property

    Public WriteOnly Property LeftCampoOrigem()
        Set(ByVal Value)
            LocLeftCampoOrigem = Value
        End Set
    End Property

    ''' <summary>
    ''' The first event to arrive creates the controller if nothing has used it yet.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Controlador.cmdAnterior_Click()
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Controlador.cmdProximo_Click()
    End Sub

    Private Sub Fig0_Click() Handles Fig0.Click
        Controlador.Fig0_Click()
    End Sub

    Private Sub Fig0_DblClick() Handles Fig0.DblClick
        Controlador.Fig0_DblClick()
    End Sub

    Private Sub Fig0_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Fig0.KeyDown
        Controlador.Fig0_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Fig0_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles Fig0.MouseMove
        Controlador.Fig0_MouseMove(Button, Shift, x, y)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        lblMesAno.BorderStyle = 0
        ' If any value is still zero or negative, no placement happens.
        If LocLeftFormularioOrigem > 0 And LocTopCampoOrigem > 0 And LocLeftCampoOrigem > 0 And LocWidthCampoOrigem > 0 Then
            Me.Top = LocTopCampoOrigem + Me.Top + 2000
            ' With values 3000, 1000 and 1500, Left becomes 6000 if that fits within the screen
            ' width; otherwise the form moves 2655 to the left of the form origin.
            If LocLeftFormularioOrigem + LocLeftCampoOrigem + LocWidthCampoOrigem + 500 < VisualBasic6_Support.Screen6.Width Then
                Me.Left = LocLeftFormularioOrigem + LocLeftCampoOrigem + LocWidthCampoOrigem + 500
            Else
                Me.Left = LocLeftFormularioOrigem - 2655
            End If
        End If

        ' Runs after placement, so the controller sees the final position.
        Controlador.Form_Load()
    End Sub
End Class
