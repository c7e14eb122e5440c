' Hosts a form whose tabbed grids and button bar route every event they raise to a single
' controller object, which holds the screen's logic. The controller is built on first use of the
' Controlador property and is handed references to the tab control, the button bar and the five
' grids. Each handler below only forwards its arguments, and passing ByRef parameters on keeps any
' value the controller writes visible to the control that raised the event.
Imports SULibrary


Partial Public Class frmVerbasFreqCarHoraria
    Implements ISUFormControlado(Of clrVerbasFreqCarHoraria)

    ''' <summary>
    ''' Holds the one controller for this form instance; it stays Nothing until Controlador is first
    ''' read.
    ''' </summary>
    Private glfControlador As clrVerbasFreqCarHoraria = Nothing
    Public ReadOnly Property Controlador() As clrVerbasFreqCarHoraria Implements ISUFormControlado(Of clrVerbasFreqCarHoraria).Controlador
        Get
            ' Lazy creation means the first event handler or caller to touch Controlador builds
            ' the controller, so that first access must come after InitializeComponent has created
            ' the controls, or the controller would capture Nothing references.
            If glfControlador Is Nothing Then
                ' Created once and reused, so every handler on this form talks to the same
                ' controller and shares its state.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrVerbasFreqCarHoraria Implements ISUFormControlado(Of clrVerbasFreqCarHoraria).CriaAssociaControlador
        ' The object initializer assigns these properties after the constructor returns, so the
        ' constructor receives the form but not yet the grids or button bar; the abate grid is
        ' stored under the controller's trgAbateTetoTCERO property even though the form field has
        ' a different name.
        Return New clrVerbasFreqCarHoraria(Me) With {.SSTabVerbas = Me.SSTabVerbas, _
                                                     .tgrCargHorariaPELDEVEX = Me.tgrCargHorariaPELDEVEX, _
                                                     .sbbButtonBar = Me.sbbButtonBar, _
                                                     .tgrDiariasPELDEVEX = Me.tgrDiariasPELDEVEX, _
                                                     .tgrSalarioPELDEVEX = Me.tgrSalarioPELDEVEX, _
                                                     .tgrExtrasPELDEVEX = Me.tgrExtrasPELDEVEX, _
                                                     .trgAbateTetoTCERO = Me.trgAbateTetoRALRANIX}
    End Function


#Region " Windows Form"

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        'Required by the Windows Form Designer
        Me.ObjectIsInitializing = True
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.ObjectIsInitializing = False
    End Sub

#End Region


#Region "Handles dos Controles"

    ''' <summary>
    ''' Delegates activation to the controller; the load, unload and activate handlers carry no
    ''' Handles clause here, unlike the control handlers below.
    ''' </summary>
    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    ''' <summary>
    ''' Button bar actions (exclude, save, clear) are relayed with no arguments, so the controller
    ''' decides from its own state what record they apply to.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a nonzero value set by the controller reaches the caller's
    ''' variable after this handler returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' PreviousTab is forwarded ByRef, letting the controller read which tab was active before the
    ''' click.
    ''' </summary>
    Private Sub SSTabVerbas_Click(ByRef PreviousTab As Short) Handles SSTabVerbas.Click
        Controlador.SSTabVerbas_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' The hours grid handlers forward click, button, column, row and validation events one to one
    ''' to the matching controller methods.
    ''' </summary>
    Private Sub tgrCargHorariaPELDEVEX_Click() Handles tgrCargHorariaPELDEVEX.Click
        Controlador.tgrCargHorariaPELDEVEX_Click()
    End Sub

    Private Sub tgrCargHorariaPELDEVEX_ButtonClick() Handles tgrCargHorariaPELDEVEX.ButtonClick
        Controlador.tgrCargHorariaPELDEVEX_ButtonClick()
    End Sub

    Private Sub tgrCargHorariaPELDEVEX_ColumnChange() Handles tgrCargHorariaPELDEVEX.ColumnChange
        Controlador.tgrCargHorariaPELDEVEX_ColumnChange()
    End Sub

    ''' <summary>
    ''' Row is passed by value, so the controller only learns which row was removed and cannot
    ''' redirect it.
    ''' </summary>
    Private Sub tgrCargHorariaPELDEVEX_RowDelete(ByVal Row As Integer) Handles tgrCargHorariaPELDEVEX.RowDelete
        Controlador.tgrCargHorariaPELDEVEX_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Fetch supplies cell text on demand: the controller writes into Value, and because it is
    ''' ByRef that text is what the grid receives for Row and col.
    ''' </summary>
    Private Sub tgrCargHorariaPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrCargHorariaPELDEVEX.Fetch
        Controlador.tgrCargHorariaPELDEVEX_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrCargHorariaPELDEVEX_RowInsert(ByVal Row As Integer) Handles tgrCargHorariaPELDEVEX.RowInsert
        Controlador.tgrCargHorariaPELDEVEX_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Setting Cancel to True in the controller reaches the grid through the ByRef chain, so
    ''' rejecting a cell edit is done entirely in the controller.
    ''' </summary>
    Private Sub tgrCargHorariaPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrCargHorariaPELDEVEX.CellValidate
        Controlador.tgrCargHorariaPELDEVEX_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' The daily rates grid uses the same forwarding pattern as the hours grid, with its own set of
    ''' controller methods.
    ''' </summary>
    Private Sub tgrDiariasPELDEVEX_Click() Handles tgrDiariasPELDEVEX.Click
        Controlador.tgrDiariasPELDEVEX_Click()
    End Sub

    Private Sub tgrDiariasPELDEVEX_ButtonClick() Handles tgrDiariasPELDEVEX.ButtonClick
        Controlador.tgrDiariasPELDEVEX_ButtonClick()
    End Sub

    Private Sub tgrDiariasPELDEVEX_ColumnChange() Handles tgrDiariasPELDEVEX.ColumnChange
        Controlador.tgrDiariasPELDEVEX_ColumnChange()
    End Sub

    Private Sub tgrDiariasPELDEVEX_RowDelete(ByVal Row As Integer) Handles tgrDiariasPELDEVEX.RowDelete
        Controlador.tgrDiariasPELDEVEX_RowDelete(Row)
    End Sub

    Private Sub tgrDiariasPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrDiariasPELDEVEX.Fetch
        Controlador.tgrDiariasPELDEVEX_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrDiariasPELDEVEX_RowInsert(ByVal Row As Integer) Handles tgrDiariasPELDEVEX.RowInsert
        Controlador.tgrDiariasPELDEVEX_RowInsert(Row)
    End Sub

    Private Sub tgrDiariasPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrDiariasPELDEVEX.CellValidate
        Controlador.tgrDiariasPELDEVEX_CellValidate(Row, col, Value, Cancel)
    End Sub


    ''' <summary>
    ''' The extras grid follows the same pattern; its CellValidate handler sits further down beside
    ''' the Leave handlers.
    ''' </summary>
    Private Sub tgrExtrasPELDEVEX_Click() Handles tgrExtrasPELDEVEX.Click
        Controlador.tgrExtrasPELDEVEX_Click()
    End Sub

    Private Sub tgrExtrasPELDEVEX_ButtonClick() Handles tgrExtrasPELDEVEX.ButtonClick
        Controlador.tgrExtrasPELDEVEX_ButtonClick()
    End Sub

    Private Sub tgrExtrasPELDEVEX_ColumnChange() Handles tgrExtrasPELDEVEX.ColumnChange
        Controlador.tgrExtrasPELDEVEX_ColumnChange()
    End Sub

    Private Sub tgrExtrasPELDEVEX_RowDelete(ByVal Row As Integer) Handles tgrExtrasPELDEVEX.RowDelete
        Controlador.tgrExtrasPELDEVEX_RowDelete(Row)
    End Sub

    Private Sub tgrExtrasPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrExtrasPELDEVEX.Fetch
        Controlador.tgrExtrasPELDEVEX_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrExtrasPELDEVEX_RowInsert(ByVal Row As Integer) Handles tgrExtrasPELDEVEX.RowInsert
        Controlador.tgrExtrasPELDEVEX_RowInsert(Row)
    End Sub


    ''' <summary>
    ''' Leave handlers let the controller react when focus exits each grid, for example to finish
    ''' pending edits before another grid or the button bar is used.
    ''' </summary>
    Private Sub tgrCargHorariaPELDEVEX_Leave() Handles tgrCargHorariaPELDEVEX.Leave
        Controlador.tgrCargHorariaPELDEVEX_Leave()
    End Sub

    Private Sub tgrDiariasPELDEVEX_Leave() Handles tgrDiariasPELDEVEX.Leave
        Controlador.tgrDiariasPELDEVEX_Leave()
    End Sub

    Private Sub tgrSalarioPELDEVEX_Leave() Handles tgrSalarioPELDEVEX.Leave
        Controlador.tgrSalarioPELDEVEX_Leave()
    End Sub
    Private Sub tgrExtrasPELDEVEX_Leave() Handles tgrExtrasPELDEVEX.Leave
        Controlador.tgrExtrasPELDEVEX_Leave()
    End Sub

    Private Sub tgrExtrasPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrExtrasPELDEVEX.CellValidate
        Controlador.tgrExtrasPELDEVEX_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' The salary grid forwards the same event set to its own controller methods.
    ''' </summary>
    Private Sub tgrSalarioPELDEVEX_Click() Handles tgrSalarioPELDEVEX.Click
        Controlador.tgrSalarioPELDEVEX_Click()
    End Sub

    Private Sub tgrSalarioPELDEVEX_ButtonClick() Handles tgrSalarioPELDEVEX.ButtonClick
        Controlador.tgrSalarioPELDEVEX_ButtonClick()
    End Sub

    Private Sub tgrSalarioPELDEVEX_ColumnChange() Handles tgrSalarioPELDEVEX.ColumnChange
        Controlador.tgrSalarioPELDEVEX_ColumnChange()
    End Sub

    Private Sub tgrSalarioPELDEVEX_RowDelete(ByVal Row As Integer) Handles tgrSalarioPELDEVEX.RowDelete
        Controlador.tgrSalarioPELDEVEX_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' As with the other grids, Value is filled by the controller and returned to the salary grid
    ''' through the ByRef parameter.
    ''' </summary>
    Private Sub tgrSalarioPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrSalarioPELDEVEX.Fetch
        Controlador.tgrSalarioPELDEVEX_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrSalarioPELDEVEX_RowInsert(ByVal Row As Integer) Handles tgrSalarioPELDEVEX.RowInsert
        Controlador.tgrSalarioPELDEVEX_RowInsert(Row)
    End Sub

    Private Sub tgrSalarioPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSalarioPELDEVEX.CellValidate
        Controlador.tgrSalarioPELDEVEX_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' Events from the form's trgAbateTetoRALRANIX grid are forwarded to controller methods named
    ''' with the trgAbateTetoTCERO prefix, matching the property it was assigned to at creation.
    ''' </summary>
    Private Sub trgAbateTetoRALRANIX_Click() Handles trgAbateTetoRALRANIX.Click
        Controlador.trgAbateTetoTCERO_Click()
    End Sub

    Private Sub trgAbateTetoRALRANIX_ButtonClick() Handles trgAbateTetoRALRANIX.ButtonClick
        Controlador.trgAbateTetoTCERO_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row deletion on the abate grid is reported by value, as for the other grids.
    ''' </summary>
    Private Sub trgAbateTetoRALRANIX_RowDelete(ByVal Row As Integer) Handles trgAbateTetoRALRANIX.RowDelete
        Controlador.trgAbateTetoTCERO_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' The controller supplies the abate grid's cell text through the ByRef Value parameter.
    ''' </summary>
    Private Sub trgAbateTetoRALRANIX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgAbateTetoRALRANIX.Fetch
        Controlador.trgAbateTetoTCERO_Fetch(Row, col, Value)
    End Sub

    Private Sub trgAbateTetoRALRANIX_RowInsert(ByVal Row As Integer) Handles trgAbateTetoRALRANIX.RowInsert
        Controlador.trgAbateTetoTCERO_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Focus leaving the abate grid is reported so the controller can act on it like the other
    ''' grids.
    ''' </summary>
    Private Sub trgAbateTetoRALRANIX_Leave() Handles trgAbateTetoRALRANIX.Leave
        Controlador.trgAbateTetoTCERO_Leave()
    End Sub

    ''' <summary>
    ''' The abate grid's validation also flows back through ByRef Value and Cancel, so the
    ''' controller may alter or reject the entered text.
    ''' </summary>
    Private Sub trgAbateTetoRALRANIX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAbateTetoRALRANIX.CellValidate
        Controlador.trgAbateTetoTCERO_CellValidate(Row, col, Value, Cancel)
    End Sub

#End Region

End Class
