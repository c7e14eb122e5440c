' The form delegates all its logic to a lazily created clrTCPRVerbasSiap controller. That
' controller receives the form, its trgVerbasSiap grid and its button bar. Save and clear button
' events and grid row and cell events are passed through unchanged. The ByRef arguments let the
' controller cancel an edit or redirect a cell move.
Option Strict Off
Option Explicit On
Imports Torravo.GP.PrestacaoContas.Controller

Public Class frmTCPRVerbasSiap
 Inherits frmBase
 Implements SULibrary.ISUFormControlado(Of clrTCPRVerbasSiap)
    
    ' Declaração da variável Controlador
    Private glfControlador As clrTCPRVerbasSiap
    
    Public ReadOnly Property Controlador() As clrTCPRVerbasSiap Implements SULibrary.ISUFormControlado(Of clrTCPRVerbasSiap).Controlador
        Get
            ' The controller is created on first access and then reused, so every handler works on
            ' the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    
    Public Function CriaAssociaControlador() As clrTCPRVerbasSiap Implements SULibrary.ISUFormControlado(Of clrTCPRVerbasSiap).CriaAssociaControlador
        
        Dim objNovoControlador As New clrTCPRVerbasSiap(Me)
        
        ' Associação do Controlador com o formulário
objNovoControlador.trgVerbasSiap = Me.trgVerbasSiap
' Both control references are assigned before the controller is returned, so its grid and button
' bar handlers can use them immediately.
objNovoControlador.sbbButtonBar = Me.sbbButtonBar

        Return objNovoControlador
        
    End Function
    
    
    Private Sub Form_Load()
        Controlador.Form_Load()
End Sub
    
    
    
    ''' <summary>
    ''' The column name goes unchanged to the controller, which decides what the button in that
    ''' column does.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String)
        Controlador.glfGrid_ButtonClick(ColumnName)
End Sub
    
    Private Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean)
        ' Cancel is ByRef, so a True set by the controller is returned to the caller to reject the
        ' cell value.
        Controlador.glfGrid_CellValidate(Row, col, ColumnName, Value, Cancel)
End Sub
    
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
End Sub
    
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
End Sub
    
    Private Sub trgVerbasSiap_RowDelete(ByVal Row As Integer) Handles trgVerbasSiap.RowDelete
        ' The index of the row being deleted goes unchanged to the controller.
        Controlador.trgVerbasSiap_RowDelete(Row)
End Sub
    
    Private Sub trgVerbasSiap_RowChange() Handles trgVerbasSiap.RowChange
        Controlador.trgVerbasSiap_RowChange()
End Sub
    
    Private Sub trgVerbasSiap_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgVerbasSiap.CellWillChange
        ' All four arguments are ByRef, so the controller's changes to the target cell, Proxima or
        ' Cancel are returned to the grid's event.
        Controlador.trgVerbasSiap_CellWillChange(lin, col, Proxima, Cancel)
End Sub
    
End Class
