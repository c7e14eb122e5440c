' Routes the events of this personnel movement form's option buttons and grids (optTodas,
' optTodas1, trgCID, trgVerbas, trgVerbas1) to a controller of type clrMovimentacaoPessoal,
' reached through Controlador. Each handler holds no logic of its own and passes its arguments
' straight to the controller method named after the control and event. ByRef arguments let the
' controller's changes reach the grid that raised the event. Apart from the handlers, the form
' only sets the base ObjectIsInitializing flag around designer setup and disposes its components.
Partial Public Class frmMovimentacaoPessoal
    Inherits frmBase

    Implements SULibrary.ISUFormControlado(Of clrMovimentacaoPessoal)

    'Required by the Windows Form Designer

#Region "Control Calls"

    Private Sub optTodas_Click() Handles optTodas.Click
        ' The option click carries no arguments, so the controller must read any state it needs
        ' from the form itself.
        Controlador.optTodas_Click()
    End Sub

    Private Sub optTodas1_Click() Handles optTodas1.Click
        Controlador.optTodas1_Click()
    End Sub

    Private Sub trgCID_ButtonClick() Handles trgCID.ButtonClick
        Controlador.trgCID_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row is passed by value, so the controller learns which row was removed but cannot change it.
    ''' </summary>
    Private Sub trgCID_RowDelete(ByVal Row As Integer) Handles trgCID.RowDelete
        Controlador.trgCID_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Value is ByRef, so text the controller assigns to it flows back to the grid as the content
    ''' shown for that Row and Col.
    ''' </summary>
    Private Sub trgCID_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCID.Fetch
        Controlador.trgCID_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgCID_RowInsert(ByVal Row As Integer) Handles trgCID.RowInsert
        Controlador.trgCID_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Cancel and Value are ByRef, so setting Cancel or rewriting Value in the controller reaches
    ''' the grid when this handler returns.
    ''' </summary>
    Private Sub trgCID_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCID.CellValidate
        Controlador.trgCID_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub trgVerbas_CellChange() Handles trgVerbas.CellChange
        Controlador.trgVerbas_CellChange()
    End Sub

    Private Sub trgVerbas_Click() Handles trgVerbas.Click
        Controlador.trgVerbas_Click()
    End Sub

    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Controlador.trgVerbas_ButtonClick()
    End Sub

    Private Sub trgVerbas_ColumnChange() Handles trgVerbas.ColumnChange
        Controlador.trgVerbas_ColumnChange()
    End Sub

    Private Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerbas.Fetch
        Controlador.trgVerbas_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()
    End Sub

    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace the typed key code and the grid sees the
    ''' new value.
    ''' </summary>
    Private Sub trgVerbas_KeyPress(ByRef KeyAscii As Short) Handles trgVerbas.KeyPress
        Controlador.trgVerbas_KeyPress(KeyAscii)
    End Sub

    Private Sub trgVerbas_Leave() Handles trgVerbas.Leave
        Controlador.trgVerbas_Leave()
    End Sub

    Private Sub trgVerbas_RowChange() Handles trgVerbas.RowChange
        Controlador.trgVerbas_RowChange()
    End Sub

    Private Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
        Controlador.trgVerbas_CellValidate(Row, Col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' The trgVerbas1 handlers repeat the trgVerbas set event for event, each calling the
    ''' controller method with the matching trgVerbas1 prefix.
    ''' </summary>
    Private Sub trgVerbas1_CellChange() Handles trgVerbas1.CellChange
        Controlador.trgVerbas1_CellChange()
    End Sub

    Private Sub trgVerbas1_Click() Handles trgVerbas1.Click
        Controlador.trgVerbas1_Click()
    End Sub

    Private Sub trgVerbas1_ButtonClick() Handles trgVerbas1.ButtonClick
        Controlador.trgVerbas1_ButtonClick()
    End Sub

    Private Sub trgVerbas1_ColumnChange() Handles trgVerbas1.ColumnChange
        Controlador.trgVerbas1_ColumnChange()
    End Sub

    Private Sub trgVerbas1_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerbas1.Fetch
        Controlador.trgVerbas1_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgVerbas1_Enter() Handles trgVerbas1.Enter
        Controlador.trgVerbas1_Enter()
    End Sub

    Private Sub trgVerbas1_RowInsert(ByVal Row As Integer) Handles trgVerbas1.RowInsert
        Controlador.trgVerbas1_RowInsert(Row)
    End Sub

    Private Sub trgVerbas1_RowDelete(ByVal Row As Integer) Handles trgVerbas1.RowDelete
        Controlador.trgVerbas1_RowDelete(Row)
    End Sub

    Private Sub trgVerbas1_KeyPress(ByRef KeyAscii As Short) Handles trgVerbas1.KeyPress
        Controlador.trgVerbas1_KeyPress(KeyAscii)
    End Sub

    Private Sub trgVerbas1_Leave() Handles trgVerbas1.Leave
        Controlador.trgVerbas1_Leave()
    End Sub

    Private Sub trgVerbas1_RowChange() Handles trgVerbas1.RowChange
        Controlador.trgVerbas1_RowChange()
    End Sub

    ''' <summary>
    ''' As with trgVerbas, the ByRef Cancel and Value let the controller reject or correct an edit
    ''' in this second grid.
    ''' </summary>
    Private Sub trgVerbas1_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas1.CellValidate
        Controlador.trgVerbas1_CellValidate(Row, Col, Value, Cancel)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only when disposing is True, which marks an explicit Dispose
            ' call rather than finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes sure the base class cleanup still runs even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
