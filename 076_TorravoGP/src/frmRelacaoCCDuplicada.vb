' Relays the form's load, activate and unload events and the button bar's clear, print and other
' events to a controller object, which holds all the behaviour. The controller is built on first
' access to the Controlador property and kept for the form's lifetime, receiving the form itself
' plus its checkbox and button bar so it can read and drive them.
Partial Public Class frmRelacaoCCDuplicada
    Implements SULibrary.ISUFormControlado(Of clrRelacaoCCDuplicada)

    Private glfControlador As clrRelacaoCCDuplicada
    Public ReadOnly Property Controlador() As clrRelacaoCCDuplicada Implements SULibrary.ISUFormControlado(Of clrRelacaoCCDuplicada).Controlador
        Get
            ' Any handler firing first triggers creation, so load order needs no special handling.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrRelacaoCCDuplicada Implements SULibrary.ISUFormControlado(Of clrRelacaoCCDuplicada).CriaAssociaControlador
        Return New clrRelacaoCCDuplicada(Me) With {.chkImpPessoaDuplicada = Me.chkImpPessoaDuplicada,
                                            .sbbButtonBar = Me.sbbButtonBar}
    End Function
    ' Controles da Tela
    Private Sub Form_Activate() Handles Me.Activate
        Controlador.Form_Activate()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Cancel is passed by reference, so a value the controller writes back reaches the unload
        ' caller.
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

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

End Class
