' Routes the events of a tab strip, a button bar and six grids to a clrTORSATECVerbas controller,
' and keeps only the per-column help ids in the form itself. The controller is created lazily on
' the first read of Controlador, which hands it references to eight controls: picTabs,
' sbbButtonBar and the grids tgrBase, TgrFuncao, tgrOutras, tgrDesconto, tgrPrevidencia and
' tgrDiarias. Each forwarding method reads Controlador, so whichever of them runs first creates
' and wires the controller. Apart from the ColumnChange handlers, every method passes its
' arguments unchanged to the controller method of the same name. ISUFormControlado exposes this
' same controller and its factory through the interface.
Partial Class frmTORSATECVerbas

    Implements SULibrary.ISUFormControlado(Of clrTORSATECVerbas)

    ''' <summary>
    ''' Cached controller. It stays Nothing until the first read of Controlador, and that property
    ''' is the only place that assigns it.
    ''' </summary>
    Private glfControlador As clrTORSATECVerbas
    Public Overloads ReadOnly Property Controlador As clrTORSATECVerbas Implements SULibrary.ISUFormControlado(Of clrTORSATECVerbas).Controlador
        Get
            ' Because of the Nothing check, later reads return the same instance. Without it,
            ' every event would build a new controller and lose any state held in the previous
            ' one.
            If (glfControlador Is Nothing) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds and wires a new controller, and nothing here stores it. Only the
    ''' Controlador property caches the result, so a direct call produces an instance that the event
    ''' handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTORSATECVerbas Implements ISUFormControlado(Of clrTORSATECVerbas).CriaAssociaControlador
        Dim lobjCtrl As clrTORSATECVerbas

        ' The controller receives the form itself, then receives each control in the assignments
        ' below.
        lobjCtrl = New clrTORSATECVerbas(Me)
        ' These assignments copy the control references as they stand at this moment. If
        ' Controlador is first read before the designer has created the controls, the controller
        ' receives Nothing for them.
        lobjCtrl.picTabs = picTabs
        lobjCtrl.tgrBase = tgrBase
        lobjCtrl.TgrFuncao = TgrFuncao
        lobjCtrl.tgrOutras = tgrOutras
        lobjCtrl.tgrDesconto = tgrDesconto
        lobjCtrl.tgrPrevidencia = tgrPrevidencia
        lobjCtrl.sbbButtonBar = sbbButtonBar
        lobjCtrl.tgrDiarias = tgrDiarias
        ' The function name carries the return value. The caching happens in the property above.
        CriaAssociaControlador = lobjCtrl
    End Function

    ''' <summary>
    ''' PreviousTab is ByRef. A change the controller makes to it reaches the tab control only if
    ''' the controller's parameter is ByRef as well.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    Private Sub sbbButtonBar_Leave() Handles sbbButtonBar.Leave
        Me.Controlador.sbbButtonBar_Leave()
    End Sub

    ''' <summary>
    ''' parEvento is passed through as given. The form does not inspect which event the button bar
    ''' raised.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Grava and Limpa carry no arguments, and all their handling lives in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Reads Controlador like every other forwarder. If this runs before any other event, this call
    ''' is the one that creates and wires the controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub TgrBase_CellChange() Handles tgrBase.CellChange
        Controlador.TgrBase_CellChange()
    End Sub

    Private Sub TgrBase_Click() Handles tgrBase.Click
        Controlador.TgrBase_Click()
    End Sub

    Private Sub TgrBase_ButtonClick() Handles tgrBase.ButtonClick
        Controlador.TgrBase_ButtonClick()
    End Sub

    ''' <summary>
    ''' Sets the grid's HelpContextID from the column just entered, for columns 1 to 4. Any other
    ''' index matches no Case and leaves the previous id in place. For example, moving from column 2
    ''' to column 0 keeps 510545.
    ''' </summary>
    Private Sub TgrBase_ColumnChange() Handles tgrBase.ColumnChange
        Select Case tgrBase.ColumnIndex
            Case 1 : Me.tgrBase.HelpContextID = 510544
            Case 2 : Me.tgrBase.HelpContextID = 510545
            Case 3 : Me.tgrBase.HelpContextID = 510546
            Case 4 : Me.tgrBase.HelpContextID = 510547
        End Select
    End Sub

    ''' <summary>
    ''' Row, col and Value are ByRef. A Value filled in by the controller reaches the grid only if
    ''' the controller's parameters are ByRef as well.
    ''' </summary>
    Private Sub TgrBase_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Me.Controlador.TgrBase_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrBase_Enter() Handles tgrBase.Enter
        Me.Controlador.tgrBase_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef. A key the controller clears or replaces affects the grid only
    ''' when the controller's parameters are also ByRef.
    ''' </summary>
    Private Sub TgrBase_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBase.KeyDown
        Me.Controlador.TgrBase_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Row is ByVal here, so the controller gets a copy and cannot change which row the grid
    ''' reports as inserted.
    ''' </summary>
    Private Sub TgrBase_RowInsert(ByVal Row As Integer) Handles tgrBase.RowInsert
        Me.Controlador.TgrBase_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Row is ByVal, as in RowInsert. The controller sees the deleted row index but cannot alter
    ''' it.
    ''' </summary>
    Private Sub TgrBase_RowDelete(ByVal Row As Integer) Handles tgrBase.RowDelete
        Me.Controlador.TgrBase_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a character the controller changes or zeroes can flow back to the
    ''' grid, provided the controller also takes it ByRef.
    ''' </summary>
    Private Sub tgrBase_KeyPress(ByRef KeyAscii As Short) Handles tgrBase.KeyPress
        Me.Controlador.tgrBase_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrBase_Leave() Handles tgrBase.Leave
        Me.Controlador.tgrBase_Leave()
    End Sub

    Private Sub tgrBase_RowChange() Handles tgrBase.RowChange
        Me.Controlador.tgrBase_RowChange()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef. The controller's decision reaches the grid only if its own parameter is
    ''' ByRef as well.
    ''' </summary>
    Private Sub TgrBase_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBase.CellValidate
        Me.Controlador.TgrBase_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' From here on, tgrDesconto uses the same forwarding pattern as tgrBase. Only the method names
    ''' and the help ids differ.
    ''' </summary>
    Private Sub tgrDesconto_CellChange() Handles tgrDesconto.CellChange
        Controlador.tgrDesconto_CellChange()
    End Sub

    Private Sub tgrDesconto_Click() Handles tgrDesconto.Click
        Controlador.tgrDesconto_Click()
    End Sub

    Private Sub tgrDesconto_ButtonClick() Handles tgrDesconto.ButtonClick
        Controlador.tgrDesconto_ButtonClick()
    End Sub

    ''' <summary>
    ''' Same column-to-help-id mapping as tgrBase, using tgrDesconto's own four ids. Columns outside
    ''' 1 to 4 keep the current id.
    ''' </summary>
    Private Sub tgrDesconto_ColumnChange() Handles tgrDesconto.ColumnChange
        Select Case tgrDesconto.ColumnIndex
            Case 1 : Me.tgrDesconto.HelpContextID = 510653
            Case 2 : Me.tgrDesconto.HelpContextID = 510654
            Case 3 : Me.tgrDesconto.HelpContextID = 510655
            Case 4 : Me.tgrDesconto.HelpContextID = 510656

        End Select
    End Sub

    ''' <summary>
    ''' ByRef Row, col and Value are passed straight through, just as for tgrBase.
    ''' </summary>
    Private Sub tgrDesconto_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Me.Controlador.tgrDesconto_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrDesconto_Enter() Handles tgrDesconto.Enter
        Me.Controlador.tgrDesconto_Enter()
    End Sub

    Private Sub tgrDesconto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrDesconto.KeyDown
        Me.Controlador.tgrDesconto_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrDesconto_RowInsert(ByVal Row As Integer) Handles tgrDesconto.RowInsert
        Me.Controlador.tgrDesconto_RowInsert(Row)
    End Sub

    Private Sub tgrDesconto_RowDelete(ByVal Row As Integer) Handles tgrDesconto.RowDelete
        Me.Controlador.tgrDesconto_RowDelete(Row)
    End Sub

    Private Sub tgrDesconto_KeyPress(ByRef KeyAscii As Short) Handles tgrDesconto.KeyPress
        Me.Controlador.tgrDesconto_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrDesconto_Leave() Handles tgrDesconto.Leave
        Me.Controlador.tgrDesconto_Leave()
    End Sub

    Private Sub tgrDesconto_RowChange() Handles tgrDesconto.RowChange
        Me.Controlador.tgrDesconto_RowChange()
    End Sub

    ''' <summary>
    ''' Cancel is forwarded ByRef, so rejecting the edit depends entirely on the controller.
    ''' </summary>
    Private Sub tgrDesconto_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrDesconto.CellValidate
        Me.Controlador.tgrDesconto_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' tgrDiarias follows the same pattern, forwarding every event except ColumnChange.
    ''' </summary>
    Private Sub tgrDiarias_CellChange() Handles tgrDiarias.CellChange
        Controlador.tgrDiarias_CellChange()
    End Sub

    Private Sub tgrDiarias_Click() Handles tgrDiarias.Click
        Controlador.tgrDiarias_Click()
    End Sub

    Private Sub tgrDiarias_ButtonClick() Handles tgrDiarias.ButtonClick
        Controlador.tgrDiarias_ButtonClick()
    End Sub

    ''' <summary>
    ''' Maps columns 1 to 4 of tgrDiarias to their help ids. Any other column leaves HelpContextID
    ''' as it was.
    ''' </summary>
    Private Sub tgrDiarias_ColumnChange() Handles tgrDiarias.ColumnChange
        Select Case tgrDiarias.ColumnIndex
            Case 1 : Me.tgrDiarias.HelpContextID = 510661
            Case 2 : Me.tgrDiarias.HelpContextID = 510662
            Case 3 : Me.tgrDiarias.HelpContextID = 510663
            Case 4 : Me.tgrDiarias.HelpContextID = 510664

        End Select
    End Sub

    ''' <summary>
    ''' Value, Row and col are passed ByRef, as for the other grids.
    ''' </summary>
    Private Sub tgrDiarias_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Me.Controlador.tgrDiarias_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrDiarias_Enter() Handles tgrDiarias.Enter
        Me.Controlador.tgrDiarias_Enter()
    End Sub

    Private Sub tgrDiarias_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrDiarias.KeyDown
        Me.Controlador.tgrDiarias_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrDiarias_RowInsert(ByVal Row As Integer) Handles tgrDiarias.RowInsert
        Me.Controlador.tgrDiarias_RowInsert(Row)
    End Sub

    Private Sub tgrDiarias_RowDelete(ByVal Row As Integer) Handles tgrDiarias.RowDelete
        Me.Controlador.tgrDiarias_RowDelete(Row)
    End Sub

    Private Sub tgrDiarias_KeyPress(ByRef KeyAscii As Short) Handles tgrDiarias.KeyPress
        Me.Controlador.tgrDiarias_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrDiarias_Leave() Handles tgrDiarias.Leave
        Me.Controlador.tgrDiarias_Leave()
    End Sub

    Private Sub tgrDiarias_RowChange() Handles tgrDiarias.RowChange
        Me.Controlador.tgrDiarias_RowChange()
    End Sub

    ''' <summary>
    ''' Cancel is forwarded ByRef, as for the other grids.
    ''' </summary>
    Private Sub tgrDiarias_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrDiarias.CellValidate
        Me.Controlador.tgrDiarias_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' TgrFuncao handlers go through Me.Controlador. This is the same property as the unqualified
    ''' Controlador used elsewhere, so they share the one cached instance.
    ''' </summary>
    Private Sub TgrFuncao_CellChange() Handles TgrFuncao.CellChange
        Me.Controlador.TgrFuncao_CellChange()
    End Sub

    Private Sub TgrFuncao_Click() Handles TgrFuncao.Click
        Me.Controlador.TgrFuncao_Click()
    End Sub

    Private Sub TgrFuncao_ButtonClick() Handles TgrFuncao.ButtonClick
        Me.Controlador.TgrFuncao_ButtonClick()
    End Sub

    ''' <summary>
    ''' Columns 1 to 4 of TgrFuncao get consecutive help ids. Other columns keep the current id.
    ''' </summary>
    Private Sub TgrFuncao_ColumnChange() Handles TgrFuncao.ColumnChange
        Select Case TgrFuncao.ColumnIndex
            Case 1 : Me.TgrFuncao.HelpContextID = 510548
            Case 2 : Me.TgrFuncao.HelpContextID = 510549
            Case 3 : Me.TgrFuncao.HelpContextID = 510550
            Case 4 : Me.TgrFuncao.HelpContextID = 510551

        End Select
    End Sub

    ''' <summary>
    ''' Passes Row, col and Value ByRef to the controller, as for the other grids.
    ''' </summary>
    Private Sub TgrFuncao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Me.Controlador.TgrFuncao_Fetch(Row, col, Value)
    End Sub

    Private Sub TgrFuncao_Enter() Handles TgrFuncao.Enter
        Me.Controlador.TgrFuncao_Enter()
    End Sub

    Private Sub TgrFuncao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TgrFuncao.KeyDown
        Me.Controlador.TgrFuncao_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub TgrFuncao_RowInsert(ByVal Row As Integer) Handles TgrFuncao.RowInsert
        Me.Controlador.TgrFuncao_RowInsert(Row)
    End Sub

    Private Sub TgrFuncao_RowDelete(ByVal Row As Integer) Handles TgrFuncao.RowDelete
        Me.Controlador.TgrFuncao_RowDelete(Row)
    End Sub

    Private Sub TgrFuncao_KeyPress(ByRef KeyAscii As Short) Handles TgrFuncao.KeyPress
        Me.Controlador.TgrFuncao_KeyPress(KeyAscii)
    End Sub

    Private Sub TgrFuncao_Leave() Handles TgrFuncao.Leave
        Me.Controlador.TgrFuncao_Leave()
    End Sub

    Private Sub TgrFuncao_RowChange() Handles TgrFuncao.RowChange
        Me.Controlador.TgrFuncao_RowChange()
    End Sub

    ''' <summary>
    ''' Cancel is forwarded ByRef, as for the other grids.
    ''' </summary>
    Private Sub TgrFuncao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrFuncao.CellValidate
        Me.Controlador.TgrFuncao_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' tgrOutras follows the same pattern as the other grids.
    ''' </summary>
    Private Sub tgrOutras_CellChange() Handles tgrOutras.CellChange
        Controlador.tgrOutras_CellChange()
    End Sub

    Private Sub tgrOutras_Click() Handles tgrOutras.Click
        Controlador.tgrOutras_Click()
    End Sub

    Private Sub tgrOutras_ButtonClick() Handles tgrOutras.ButtonClick
        Controlador.tgrOutras_ButtonClick()
    End Sub

    ''' <summary>
    ''' Columns 3 and 4 do not continue the 510553/510554 run. Each column's id is listed
    ''' explicitly, so changing one does not shift the others.
    ''' </summary>
    Private Sub tgrOutras_ColumnChange() Handles tgrOutras.ColumnChange
        Select Case tgrOutras.ColumnIndex
            Case 1 : Me.tgrOutras.HelpContextID = 510553
            Case 2 : Me.tgrOutras.HelpContextID = 510554
            Case 3 : Me.tgrOutras.HelpContextID = 510650
            Case 4 : Me.tgrOutras.HelpContextID = 510651

        End Select
    End Sub

    ''' <summary>
    ''' Passes Row, col and Value ByRef to the controller, as for the other grids.
    ''' </summary>
    Private Sub tgrOutras_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Me.Controlador.tgrOutras_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrOutras_Enter() Handles tgrOutras.Enter
        Me.Controlador.tgrOutras_Enter()
    End Sub

    Private Sub tgrOutras_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrOutras.KeyDown
        Me.Controlador.tgrOutras_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrOutras_RowInsert(ByVal Row As Integer) Handles tgrOutras.RowInsert
        Me.Controlador.tgrOutras_RowInsert(Row)
    End Sub

    Private Sub tgrOutras_RowDelete(ByVal Row As Integer) Handles tgrOutras.RowDelete
        Me.Controlador.tgrOutras_RowDelete(Row)
    End Sub

    Private Sub tgrOutras_KeyPress(ByRef KeyAscii As Short) Handles tgrOutras.KeyPress
        Me.Controlador.tgrOutras_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrOutras_Leave() Handles tgrOutras.Leave
        Me.Controlador.tgrOutras_Leave()
    End Sub

    Private Sub tgrOutras_RowChange() Handles tgrOutras.RowChange
        Me.Controlador.tgrOutras_RowChange()
    End Sub

    ''' <summary>
    ''' Cancel is forwarded ByRef, as for the other grids.
    ''' </summary>
    Private Sub tgrOutras_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrOutras.CellValidate
        Me.Controlador.tgrOutras_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' tgrPrevidencia is the last grid handled this way. Its events reach the same cached
    ''' controller as all the others.
    ''' </summary>
    Private Sub tgrPrevidencia_CellChange() Handles tgrPrevidencia.CellChange
        Controlador.tgrPrevidencia_CellChange()
    End Sub

    Private Sub tgrPrevidencia_Click() Handles tgrPrevidencia.Click
        Controlador.tgrPrevidencia_Click()
    End Sub

    Private Sub tgrPrevidencia_ButtonClick() Handles tgrPrevidencia.ButtonClick
        Controlador.tgrPrevidencia_ButtonClick()
    End Sub

    ''' <summary>
    ''' Maps columns 1 to 4 of tgrPrevidencia to its own four help ids. Columns outside that range
    ''' leave HelpContextID unchanged.
    ''' </summary>
    Private Sub tgrPrevidencia_ColumnChange() Handles tgrPrevidencia.ColumnChange
        Select Case tgrPrevidencia.ColumnIndex
            Case 1 : Me.tgrPrevidencia.HelpContextID = 510657
            Case 2 : Me.tgrPrevidencia.HelpContextID = 510658
            Case 3 : Me.tgrPrevidencia.HelpContextID = 510659
            Case 4 : Me.tgrPrevidencia.HelpContextID = 510660

        End Select
    End Sub

    ''' <summary>
    ''' Passes Row, col and Value ByRef to the controller, as for the other grids.
    ''' </summary>
    Private Sub tgrPrevidencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Me.Controlador.tgrPrevidencia_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrPrevidencia_Enter() Handles tgrPrevidencia.Enter
        Me.Controlador.tgrPrevidencia_Enter()
    End Sub

    Private Sub tgrPrevidencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrPrevidencia.KeyDown
        Me.Controlador.tgrPrevidencia_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrPrevidencia_RowInsert(ByVal Row As Integer) Handles tgrPrevidencia.RowInsert
        Me.Controlador.tgrPrevidencia_RowInsert(Row)
    End Sub

    Private Sub tgrPrevidencia_RowDelete(ByVal Row As Integer) Handles tgrPrevidencia.RowDelete
        Me.Controlador.tgrPrevidencia_RowDelete(Row)
    End Sub

    Private Sub tgrPrevidencia_KeyPress(ByRef KeyAscii As Short) Handles tgrPrevidencia.KeyPress
        Me.Controlador.tgrPrevidencia_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrPrevidencia_Leave() Handles tgrPrevidencia.Leave
        Me.Controlador.tgrPrevidencia_Leave()
    End Sub

    Private Sub tgrPrevidencia_RowChange() Handles tgrPrevidencia.RowChange
        Me.Controlador.tgrPrevidencia_RowChange()
    End Sub

    ''' <summary>
    ''' Cancel is forwarded ByRef, as for the other grids.
    ''' </summary>
    Private Sub tgrPrevidencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPrevidencia.CellValidate
        Me.Controlador.tgrPrevidencia_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
