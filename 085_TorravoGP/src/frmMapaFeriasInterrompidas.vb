' Forwards the form's button-bar events and its load and unload steps to a controller that is
' created on first use, giving it the button bar, situation combo and two date masks to work with.
' The form holds no logic beyond this.
Option Explicit On
Public Class frmMapaFeriasInterrompidas
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrMapaFeriasInterrompidas)

    Private glfControlador As clrMapaFeriasInterrompidas
    Public ReadOnly Property Controlador As clrMapaFeriasInterrompidas Implements SULibrary.ISUFormControlado(Of clrMapaFeriasInterrompidas).Controlador
        Get
            ' Builds and wires the controller only on first read, so every later handler call
            ' reuses the same instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrMapaFeriasInterrompidas Implements ISUFormControlado(Of clrMapaFeriasInterrompidas).CriaAssociaControlador
        ' Controls are handed over here, so the first read of Controlador after the form's
        ' controls exist decides which control instances the controller keeps.
        Return New clrMapaFeriasInterrompidas(Me) With {
                .sbbButtonBar = sbbButtonBar,
                .CboInSituacao = CboInSituacao,
                .mskDtDe = mskDtDe,
                .MskDtAte = MskDtAte
            }
    End Function

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub 'InitializeComponents


End Class
