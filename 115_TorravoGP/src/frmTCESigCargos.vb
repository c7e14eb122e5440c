' Connects the competition form to a clrTCESigConcurso controller: the form keeps only the grid
' and button bar, and each handler passes its event straight to the controller. The controller is
' built on the first read of Controlador and then reused, so load, button bar and grid events all
' reach one instance and share whatever state it holds. Unlike the cargos form, only RowInsert is
' taken from the grid.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary.VBRUN

Imports SULibrary
Imports SULibrary.Utils.SUControlesUtils
Imports VBLibrary.Events

Partial Public Class frmTCESigCargos
    Implements ISUFormControlado(Of clrTCESigCargos)

    Private glfControlador As clrTCESigCargos
    Public ReadOnly Property Controlador As clrTCESigCargos _
        Implements ISUFormControlado(Of clrTCESigCargos).Controlador
        Get
            ' The first caller builds the controller, whichever event comes first; every later
            ' read returns that same object.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCESigCargos _
        Implements ISUFormControlado(Of clrTCESigCargos).CriaAssociaControlador

        ' The controller is given the form and its grid and button bar at creation, before any
        ' forwarded event reaches it.
        Return New clrTCESigCargos(Me) With {
            .trgCargos = Me.trgCargos,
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

    ''' <summary>
    ''' Fetch and CellValidate take their arguments ByRef and pass the same variables on, so the
    ''' grid reads Value and Cancel after the controller call returns.
    ''' </summary>
    Private Sub trgCargos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgCargos.Fetch
        Controlador.trgCargos_Fetch(Row, col, Value)
    End Sub

    Private Sub trgCargos_RowInsert(ByVal Row As Integer) Handles trgCargos.RowInsert
        Controlador.trgCargos_RowInsert(Row)
    End Sub

    Private Sub trgCargos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCargos.CellValidate
        Controlador.trgCargos_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
