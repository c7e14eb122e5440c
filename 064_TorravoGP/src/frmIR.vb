' A Windows form that holds no logic of its own: each event handler here forwards to a clrIR
' controller, passing along any event arguments. The controller is built once and cached behind
' Controlador, so every handler shares the same instance and its state. It gets the form itself
' plus direct references to the button bar, the two masked fields, the value text boxes, the
' trgIntervaloIR grid and the four navigation buttons. Control creation runs inside
' InitializeComponents with the base class's ObjectIsInitializing flag raised, which is cleared
' once InitializeComponent returns.
Partial Friend Class frmIR : Inherits frmBase : Implements SULibrary.ISUFormControlado(Of clrIR)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrIR
    Public ReadOnly Property Controlador() As clrIR Implements SULibrary.ISUFormControlado(Of clrIR).Controlador
        Get
            ' Lazy creation on first read. Calling CriaAssociaControlador directly instead returns
            ' a new controller that is not stored here, so handlers keep using the cached one.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds the controller and hands it the form's controls, so the controller can read and
    ''' change them without going back through the form.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrIR Implements ISUFormControlado(Of clrIR).CriaAssociaControlador
        ' The With initializer assigns these members only after the clrIR constructor has run, so
        ' the constructor itself still sees them unset.
        Return New clrIR(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                   .mskcdTabelaIR = Me.mskcdTabelaIR,
                                   .mskDtIR = Me.mskDtIR,
                                   .txtVlPiso = Me.txtVlPiso,
                                   .txtVlDependente = Me.txtVlDependente,
                                   .txtNroDependente = Me.txtNroDependente,
                                   .txtVlEstatutario65 = Me.txtVlEstatutario65,
                                   .trgIntervaloIR = Me.trgIntervaloIR,
                                   .cmdIRAnterior = Me.cmdIRAnterior,
                                   .cmdPrimeiroIR = Me.cmdPrimeiroIR,
                                   .cmdProximoIR = Me.cmdProximoIR,
                                   .cmdUltimoIR = Me.cmdUltimoIR}
    End Function

#Region "Tratamento de Eventos"
    ''' <summary>
    ''' This has no Handles clause, so it runs only when something calls it by name. Cancel and
    ''' UnloadMode are passed ByRef, so a value the controller sets in Cancel reaches that caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Me.Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
#Region "Tratamento de Eventos dos Controles"
    ''' <summary>
    ''' The control handlers below only delegate. Any behaviour change for a control belongs in the
    ''' matching clrIR method.
    ''' </summary>
    Private Sub mskcdTabelaIR_ButtonClick() Handles mskcdTabelaIR.ButtonClick
        Me.Controlador.mskcdTabelaIR_ButtonClick()
    End Sub
    Private Sub mskDtIR_ButtonClick() Handles mskDtIR.ButtonClick
        Me.Controlador.mskDtIR_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub cmdIRAnterior_Click() Handles cmdIRAnterior.Click
        Me.Controlador.cmdIRAnterior_Click()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdPrimeiroIR_Click() Handles cmdPrimeiroIR.Click
        Me.Controlador.cmdPrimeiroIR_Click()
    End Sub
    Private Sub cmdProximoIR_Click() Handles cmdProximoIR.Click
        Me.Controlador.cmdProximoIR_Click()
    End Sub
    Private Sub cmdUltimoIR_Click() Handles cmdUltimoIR.Click
        Me.Controlador.cmdUltimoIR_Click()
    End Sub
#End Region
    ''' <summary>
    ''' Like Form_QueryUnload, this has no Handles clause and runs only when invoked explicitly.
    ''' Through Controlador, it can also be the point that first creates the controller.
    ''' </summary>
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so the controller's decision passes back to the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskcdTabelaIR_Enter() Handles mskcdTabelaIR.Enter
        Me.Controlador.mskcdTabelaIR_Enter()
    End Sub
    Private Sub mskcdTabelaIR_Leave() Handles mskcdTabelaIR.Leave
        Me.Controlador.mskcdTabelaIR_Leave()
    End Sub
    Private Sub mskDtIR_Leave() Handles mskDtIR.Leave
        Me.Controlador.mskDtIR_Leave()
    End Sub
    ''' <summary>
    ''' The grid's cell, column, row and focus events each go to their own controller method, so the
    ''' controller sees every change to trgIntervaloIR separately.
    ''' </summary>
    Private Sub trgIntervaloIR_CellChange() Handles trgIntervaloIR.CellChange
        Me.Controlador.trgIntervaloIR_CellChange()
    End Sub
    Private Sub trgIntervaloIR_Click() Handles trgIntervaloIR.Click
        Me.Controlador.trgIntervaloIR_Click()
    End Sub
    Private Sub trgIntervaloIR_ColumnChange() Handles trgIntervaloIR.ColumnChange
        Me.Controlador.trgIntervaloIR_ColumnChange()
    End Sub
    Private Sub trgIntervaloIR_Enter() Handles trgIntervaloIR.Enter
        Me.Controlador.trgIntervaloIR_Enter()
    End Sub
    ''' <summary>
    ''' Row is the grid's row index, forwarded unchanged so the controller can adjust its data for
    ''' the inserted row.
    ''' </summary>
    Private Sub trgIntervaloIR_RowInsert(Row As Integer) Handles trgIntervaloIR.RowInsert
        Me.Controlador.trgIntervaloIR_RowInsert(Row)
    End Sub
    ''' <summary>
    ''' Same as RowInsert, but for the row being removed.
    ''' </summary>
    Private Sub trgIntervaloIR_RowDelete(Row As Integer) Handles trgIntervaloIR.RowDelete
        Me.Controlador.trgIntervaloIR_RowDelete(Row)
    End Sub
    Private Sub trgIntervaloIR_RowChange() Handles trgIntervaloIR.RowChange
        Me.Controlador.trgIntervaloIR_RowChange()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are forwarded ByRef, so a value the controller writes back, such as a
    ''' changed KeyCode, is seen by whatever raised the event.
    ''' </summary>
    Private Sub txtNroDependente_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNroDependente.KeyDown
        Me.Controlador.txtNroDependente_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtNroDependente_Leave() Handles txtNroDependente.Leave
        Me.Controlador.txtNroDependente_Leave()
    End Sub
    ''' <summary>
    ''' The mouse button, shift state and coordinates are also forwarded ByRef, with no conversion.
    ''' </summary>
    Private Sub txtNroDependente_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtNroDependente.MouseUp
        Me.Controlador.txtNroDependente_MouseUp(Button, Shift, x, Y)
    End Sub
    ''' <summary>
    ''' txtVlDependente, txtVlEstatutario65 and txtVlPiso each wire Enter, KeyDown, Leave and
    ''' MouseUp. txtNroDependente above has no Enter handler.
    ''' </summary>
    Private Sub txtVlDependente_Enter() Handles txtVlDependente.Enter
        Me.Controlador.txtVlDependente_Enter()
    End Sub
    Private Sub txtVlDependente_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlDependente.KeyDown
        Me.Controlador.txtVlDependente_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtVlDependente_Leave() Handles txtVlDependente.Leave
        Me.Controlador.txtVlDependente_Leave()
    End Sub
    Private Sub txtVlDependente_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlDependente.MouseUp
        Me.Controlador.txtVlDependente_MouseUp(Button, Shift, x, Y)
    End Sub
    Private Sub txtVlEstatutario65_Enter() Handles txtVlEstatutario65.Enter
        Me.Controlador.txtVlEstatutario65_Enter()
    End Sub
    Private Sub txtVlEstatutario65_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlEstatutario65.KeyDown
        Me.Controlador.txtVlEstatutario65_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtVlEstatutario65_Leave() Handles txtVlEstatutario65.Leave
        Me.Controlador.txtVlEstatutario65_Leave()
    End Sub
    Private Sub txtVlEstatutario65_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlEstatutario65.MouseUp
        Me.Controlador.txtVlEstatutario65_MouseUp(Button, Shift, x, Y)
    End Sub
    Private Sub txtVlPiso_Enter() Handles txtVlPiso.Enter
        Me.Controlador.txtVlPiso_Enter()
    End Sub
    Private Sub txtVlPiso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlPiso.KeyDown
        Me.Controlador.txtVlPiso_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtVlPiso_Leave() Handles txtVlPiso.Leave
        Me.Controlador.txtVlPiso_Leave()
    End Sub
    ''' <summary>
    ''' As with the other text boxes, all four MouseUp arguments pass through ByRef to the
    ''' controller.
    ''' </summary>
    Private Sub txtVlPiso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlPiso.MouseUp
        Me.Controlador.txtVlPiso_MouseUp(Button, Shift, x, Y)
    End Sub
#End Region

End Class
