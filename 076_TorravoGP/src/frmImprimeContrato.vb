' Routes this form's Load and Activate events and its button bar's Limpa, Imprime and
' OutrosEventos events to a clrImprimeContrato controller. The controller is created on first use,
' receives the form and three of its controls, and handles all the work.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class frmImprimeContrato : Inherits frmBase
    Implements ISUFormControlado(Of clrImprimeContrato)

    Private glfControlador As clrImprimeContrato

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrImprimeContrato Implements ISUFormControlado(Of clrImprimeContrato).Controlador
        Get
            ' Built once and cached, so every handler shares one controller and its control
            ' references.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Controlador = glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrImprimeContrato Implements ISUFormControlado(Of clrImprimeContrato).CriaAssociaControlador
        CriaAssociaControlador = New clrImprimeContrato(Me)
        With CriaAssociaControlador
            .OptInOpcao0 = OptInOpcao0
            .sbbButtonBar = sbbButtonBar
            .chkAtivo = chkAtivo
        End With
    End Function

    Private Sub Form_Activate() Handles Me.Activate
        Controlador.Form_Activate()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' The event name is passed through unchanged for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()

    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()

    End Sub
End Class
