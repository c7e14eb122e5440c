' Form code holds no logic of its own: load, paint, unload, button-bar and grid events are passed
' on to a clrFaixaTempoEvento controller. The Controlador getter builds that controller the first
' time it is used and caches it, so every forwarding method shares one instance and its state.
' Form_Load is the only method that does work itself, setting the grid's exit mode before it hands
' off.
#Region "Option Explicit"
Option Explicit On
#End Region

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.ComponentModel

Public Class frmFaixaTempoEvento
    Inherits frmBase
    Implements ISUFormControlado(Of clrFaixaTempoEvento)

#Region "Objetos e Variáveis Globais"
    ''' <summary>
    ''' Stays Nothing until Controlador is first read; only that getter assigns it.
    ''' </summary>
    Private glfControlador As clrFaixaTempoEvento

#End Region

#Region "Gerenciador do Formulário"
    <Browsable(False)> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public ReadOnly Property Controlador() As clrFaixaTempoEvento Implements ISUFormControlado(Of clrFaixaTempoEvento).Controlador
        Get
            ' Whichever event fires first creates the controller, for example Load or Paint. Later
            ' calls reuse it, so state the controller keeps carries over between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrFaixaTempoEvento Implements ISUFormControlado(Of clrFaixaTempoEvento).CriaAssociaControlador
        ' The controller gets the form together with its grid and button bar, so it works on these
        ' controls directly.
        Return New clrFaixaTempoEvento(Me) With {.trgEvento = trgEvento, .sbbButtonBar = sbbButtonBar}
    End Function

#End Region

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller sets flows back to the Unload event.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub glfGridEvento_ButtonClick(ByVal ColumnName As String)
        Controlador.glfGridEvento_ButtonClick(ColumnName)
    End Sub

    Private Sub glfGridEvento_DepoisExcluir(ByVal Row As Integer)
        Controlador.glfGridEvento_DepoisExcluir(Row)
    End Sub

    Private Sub glfGridEvento_DepoisInserir(ByVal Row As Integer)
        Controlador.glfGridEvento_DepoisInserir(Row)
    End Sub

    Private Sub glfGridEvento_DepoisValidateCell(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean)
        Controlador.glfGridEvento_DepoisValidateCell(Row, col, ColumnName, Value, Cancel)
    End Sub

    Private Sub glfGridEvento_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean)
        Controlador.glfGridEvento_CellValidate(Row, col, ColumnName, Value, Cancel)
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

    Private Sub Form_Load() Handles MyBase.Load
        ' This is set before the controller's Form_Load runs, so any grid setup done there already
        ' sees this exit mode.
        trgEvento.ExitMode = SUGridSelectionExitMode.gesTabFirstCell
        Controlador.Form_Load()
    End Sub

    Private Sub trgEvento_CellChange() Handles trgEvento.CellChange
        Controlador.trgEvento_CellChange()
    End Sub

    Private Sub trgEvento_RowDelete(ByVal Row As Integer) Handles trgEvento.RowDelete
        Controlador.trgEvento_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' All four arguments are ByRef, so the controller can change the target cell or cancel the
    ''' move.
    ''' </summary>
    Private Sub trgEvento_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgEvento.CellWillChange
        Controlador.trgEvento_CellWillChange(lin, col, Proxima, Cancel)
    End Sub
End Class
