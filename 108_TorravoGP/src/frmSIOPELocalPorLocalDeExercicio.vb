' Forwards the form's load, unload and button-bar events to a clrSIOPELocalPorLocalDeExercicio
' controller, which does all the work. Controlador creates that controller on first access, giving
' it the form, trgDados and sbbButtonBar, and returns the same instance afterwards.
Partial Public Class frmSIOPELocalPorLocalDeExercicio
    Implements SULibrary.ISUFormControlado(Of clrSIOPELocalPorLocalDeExercicio)

    Private glfControlador As clrSIOPELocalPorLocalDeExercicio
    Public ReadOnly Property Controlador As clrSIOPELocalPorLocalDeExercicio Implements SULibrary.ISUFormControlado(Of clrSIOPELocalPorLocalDeExercicio).Controlador
        Get
            ' Only the first access builds the controller; every handler after that shares the
            ' cached instance.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrSIOPELocalPorLocalDeExercicio Implements SULibrary.ISUFormControlado(Of clrSIOPELocalPorLocalDeExercicio).CriaAssociaControlador
        Return New clrSIOPELocalPorLocalDeExercicio(Me) With {.trgDados = trgDados, .sbbButtonBar = sbbButtonBar}
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel and UnloadMode are passed ByRef, so the controller's changes to them reach the
        ' caller.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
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
