' Forwards the main form's load, key, cancel-button and save events to a clrFormPrincipal
' controller object. The controller is created on first access to Controlador and at that point
' receives references to cmdCancela, pnlExecucao and sbbButtonBar. Each handler reaches the
' controller through that property, so none of them can see it uninitialized.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Class frmFormPrincipal
    Implements SULibrary.ISUFormControlado(Of clrFormPrincipal)

    Private glfControlador As Torravo.GP.clrFormPrincipal
    Public ReadOnly Property Controlador() As clrFormPrincipal Implements SULibrary.ISUFormControlado(Of clrFormPrincipal).Controlador
        Get
            ' The controller is built only once, on first use, so every handler after that calls
            ' the same stored instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As Torravo.GP.clrFormPrincipal Implements ISUFormControlado(Of clrFormPrincipal).CriaAssociaControlador
        CriaAssociaControlador = New Torravo.GP.clrFormPrincipal(Me)
        CriaAssociaControlador.cmdCancela = cmdCancela
        CriaAssociaControlador.pnlExecucao = pnlExecucao
        CriaAssociaControlador.sbbButtonBar = sbbButtonBar

    End Function

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
