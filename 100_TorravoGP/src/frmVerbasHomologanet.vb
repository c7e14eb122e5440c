' Hands each grid, button bar, tab and load event on this form to a controller object and keeps no
' logic of its own. The controller is created on first use, bound to the form and given references
' to the discount and earnings grids, the button bar and the tab control. Each handler passes its
' arguments straight through, and ByRef arguments stay ByRef, so whatever the controller writes
' back reaches the control that raised the event.
Partial Class frmVerbasHomologanet
    Implements SULibrary.ISUFormControlado(Of clrVerbasHomologanet)

    'Controlador
    Dim glfControlador As clrVerbasHomologanet
    ''' <summary>
    ''' All event handlers reach the controller through this property, so whichever event fires
    ''' first creates it, and every later call returns that same instance.
    ''' </summary>
    Overloads ReadOnly Property Controlador As clrVerbasHomologanet Implements SULibrary.ISUFormControlado(Of clrVerbasHomologanet).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Captures the control references as they are when the first event arrives, so those controls
    ''' need to exist by then.
    ''' </summary>
    Overloads Function CriaAssociaControlador() As clrVerbasHomologanet Implements SULibrary.ISUFormControlado(Of clrVerbasHomologanet).CriaAssociaControlador
        Dim controlador = New clrVerbasHomologanet(Me)
        controlador.GrdDescontos = GrdDescontos
        controlador.sbbButtonBar = sbbButtonBar
        controlador.GrdProventos = GrdProventos
        controlador.TabProventos = TabProventos

        Return controlador
    End Function

    Private Sub GrdDescontos_Click() Handles GrdDescontos.Click
        Controlador.GrdDescontos_Click()
    End Sub

    Private Sub GrdDescontos_ColumnChange() Handles GrdDescontos.ColumnChange
        Controlador.GrdDescontos_ColumnChange()
    End Sub

    Private Sub GrdDescontos_RowDelete(Row As Integer) Handles GrdDescontos.RowDelete
        Controlador.GrdDescontos_RowDelete(Row)
    End Sub

    Private Sub GrdDescontos_RowInsert(Row As Integer) Handles GrdDescontos.RowInsert
        Controlador.GrdDescontos_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can swap or suppress the typed key by changing it
    ''' before the grid processes it.
    ''' </summary>
    Private Sub GrdDescontos_keyPress(ByRef KeyAscii As Short) Handles GrdDescontos.KeyPress
        Controlador.GrdDescontos_keyPress(KeyAscii)
    End Sub

    Private Sub GrdDescontos_Leave() Handles GrdDescontos.Leave
        Controlador.GrdDescontos_Leave()
    End Sub

    ''' <summary>
    ''' All four arguments are ByRef, so setting Cancel to True in the controller stops the cell
    ''' change, and the controller can also alter the target row, column or Proxima.
    ''' </summary>
    Private Sub GrdDescontos_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles GrdDescontos.CellWillChange
        Controlador.GrdDescontos_CellWillChange(lin, col, Proxima, Cancel)
    End Sub

    Private Sub GrdProventos_Click() Handles GrdProventos.Click
        Controlador.GrdProventos_Click()
    End Sub

    Private Sub GrdProventos_RowDelete(Row As Integer) Handles GrdProventos.RowDelete
        Controlador.GrdProventos_RowDelete(Row)
    End Sub

    Private Sub GrdProventos_RowInsert(Row As Integer) Handles GrdProventos.RowInsert
        Controlador.GrdProventos_RowInsert(Row)
    End Sub

    Private Sub GrdProventos_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles GrdProventos.CellWillChange
        Controlador.GrdProventos_CellWillChange(lin, col, Proxima, Cancel)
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub GrdProventos_keyPress(ByRef KeyAscii As Short) Handles GrdProventos.KeyPress
        Controlador.GrdProventos_keyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' PreviousTab tells the controller which tab was active before the click.
    ''' </summary>
    Private Sub TabProventos_Click(ByRef PreviousTab As Short) Handles TabProventos.Click
        Controlador.TabProventos_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the controller can refuse the move to NextTab and keep the current tab
    ''' showing.
    ''' </summary>
    Private Sub TabProventos_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles TabProventos.Changing
        Controlador.TabProventos_Changing(NextTab, Cancel)
    End Sub

    'Fim Controlador

    'Inicio Generated Code
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' Required by the Visual Basic Form Designer
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub
End Class
