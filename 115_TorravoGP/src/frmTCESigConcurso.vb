' Forwards the load, button bar and grid events of the cargos form to a clrTCESigCargos
' controller, so the form itself holds no logic. Controlador creates the controller on its first
' read through CriaAssociaControlador and keeps it in glfControlador. Each handler goes through
' that property, so the first event creates the instance and every later event reuses it.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary.VBRUN

Imports SULibrary
Imports SULibrary.Utils.SUControlesUtils
Imports VBLibrary.Events

Partial Public Class frmTCESigConcurso
    Implements ISUFormControlado(Of clrTCESigConcurso)

    Private glfControlador As clrTCESigConcurso
    Public ReadOnly Property Controlador As clrTCESigConcurso _
        Implements ISUFormControlado(Of clrTCESigConcurso).Controlador
        Get
            ' A null field means no event has reached the controller yet, so it is created here
            ' and stored.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCESigConcurso _
        Implements ISUFormControlado(Of clrTCESigConcurso).CriaAssociaControlador

        ' The grid and button bar are set as properties alongside the form reference, so the
        ' controller reaches both controls directly.
        Return New clrTCESigConcurso(Me) With {
            .trgConcurso = Me.trgConcurso,
            .sbbButtonBar = Me.sbbButtonBar
        }

    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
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

    Private Sub trgConcurso_RowInsert(ByVal Row As Integer) Handles trgConcurso.RowInsert
        Controlador.trgConcurso_RowInsert(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
