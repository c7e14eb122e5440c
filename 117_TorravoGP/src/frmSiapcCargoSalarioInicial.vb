''' <summary>
''' A form that passes its load, unload, grid and button-bar events to a controller of type
''' clrSiapcCargoSalarioInicial and keeps no logic of its own. The controller is created on the
''' first read of Controlador, and is given the form, its grid and its button bar. It is cached so
''' that every handler shares one instance.
''' </summary>
Public Class frmSiapcCargoSalarioInicial
    Dim glfControlador As clrSiapcCargoSalarioInicial

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador() As clrSiapcCargoSalarioInicial Implements SULibrary.ISUFormControlado(Of clrSiapcCargoSalarioInicial).Controlador
        Get

            ' Lazy creation, so the first caller must come after InitializeComponent or the grid
            ' and bar passed in would be Nothing.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSiapcCargoSalarioInicial Implements SULibrary.ISUFormControlado(Of clrSiapcCargoSalarioInicial).CriaAssociaControlador

        Return New clrSiapcCargoSalarioInicial(Me) With {
           .trgGrade = trgGrade,
           .sbbButtonBar = sbbButtonBar
        }

    End Function

    Private Sub Form_Load() _
          Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets reaches the caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) _
          Handles Me.QueryUnload
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub glfGrid_ButtonClick(ColumnName As String)
        Controlador.glfGrid_ButtonClick(ColumnName)
    End Sub

    Private Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean)
        Controlador.glfGrid_CellValidate(Row, col, ColumnName, Value, Cancel)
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
    ''' Cancel is shared ByRef in the same way here.
    ''' </summary>
    Private Sub trgGrade_ClickOnPoint(Row As Integer, col As Short, Button As Short, ByRef Cancel As Boolean) Handles trgGrade.ClickOnPoint
        Controlador.trgGrade_ClickOnPoint(Row, col, Button, Cancel)
    End Sub

End Class
