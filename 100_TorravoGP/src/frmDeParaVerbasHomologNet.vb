' Hosts the controls and forwards each of its event handlers to one controller object, which holds
' the actual logic. The controller is created on first use of the Controlador property and then
' reused, so every handler works against the same instance. On creation it receives the form
' itself plus the form's controls, which it then reads and changes directly. Handlers pass their
' event arguments along unchanged, so the controller decides what each key, row or tab event does.
Partial Public Class frmDeParaVerbasHomologNet
    Implements SULibrary.ISUFormControlado(Of clrDeParaVerbasHomologNet)

#Region "Código gerado pelo Windows Form Designer"
    ''' <summary>
    ''' Backing field for the cached controller; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrDeParaVerbasHomologNet

    ''' <summary>
    ''' Creates the controller lazily on the first read and returns that same instance on every
    ''' later read, so state kept by the controller lasts across events.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrDeParaVerbasHomologNet Implements SULibrary.ISUFormControlado(Of clrDeParaVerbasHomologNet).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDeParaVerbasHomologNet Implements SULibrary.ISUFormControlado(Of clrDeParaVerbasHomologNet).CriaAssociaControlador
        ' The object initializer runs after the constructor, so the constructor only receives the
        ' form and cannot yet see these nine controls. A new control the controller must use has
        ' to be added to this list.
        Return New clrDeParaVerbasHomologNet(Me) With {.mskcdDesconto = Me.mskcdDesconto, .sbbButtonBar = Me.sbbButtonBar, .GrdDeParaDescontos = Me.GrdDeParaDescontos, .GrdDeParaProventos = Me.GrdDeParaProventos, .mskcdTopico = Me.mskcdTopico, .txtDsDesconto = Me.txtDsDesconto, .SSTab1 = Me.SSTab1, .mskPercentual = Me.mskPercentual, .txtDsTopico = Me.txtDsTopico}
    End Function
#End Region

#Region "Rotinas de formulário"
    ''' <summary>
    ''' Has no Handles clause, unlike the control handlers below, so it is not attached to an event
    ''' in this code.
    ''' </summary>
    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    Private Sub GrdDeParaDescontos_ButtonClick() Handles GrdDeParaDescontos.ButtonClick
        Controlador.GrdDeParaDescontos_ButtonClick()
    End Sub

    Private Sub GrdDeParaDescontos_RowDelete(ByVal Row As Integer) Handles GrdDeParaDescontos.RowDelete
        Controlador.GrdDeParaDescontos_RowDelete(Row)
    End Sub

    Private Sub GrdDeParaDescontos_Enter() Handles GrdDeParaDescontos.Enter
        Controlador.GrdDeParaDescontos_Enter()
    End Sub

    Private Sub GrdDeParaDescontos_RowInsert(ByVal Row As Integer) Handles GrdDeParaDescontos.RowInsert
        Controlador.GrdDeParaDescontos_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift arrive ByRef, so any change the controller makes through a ByRef parameter
    ''' reaches the grid's event source.
    ''' </summary>
    Private Sub GrdDeParaDescontos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles GrdDeParaDescontos.KeyDown
        Controlador.GrdDeParaDescontos_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' KeyAscii is forwarded ByRef, which lets the controller change the typed key before the grid
    ''' receives it.
    ''' </summary>
    Private Sub GrdDeParaDescontos_keyPress(ByRef KeyAscii As Short) Handles GrdDeParaDescontos.KeyPress
        Controlador.GrdDeParaDescontos_keyPress(KeyAscii)
    End Sub

    Private Sub GrdDeParaDescontos_Leave() Handles GrdDeParaDescontos.Leave
        Controlador.GrdDeParaDescontos_Leave()
    End Sub

    Private Sub GrdDeParaProventos_keyPress(ByRef KeyAscii As Short) Handles GrdDeParaProventos.KeyPress
        Controlador.GrdDeParaProventos_keyPress(KeyAscii)
    End Sub

    Private Sub mskcdDesconto_ButtonClick() Handles mskcdDesconto.ButtonClick
        Controlador.mskcdDesconto_ButtonClick()
    End Sub

    Private Sub mskcdDesconto_Enter() Handles mskcdDesconto.Enter
        Controlador.mskcdDesconto_Enter()
    End Sub

    Private Sub mskcdDesconto_KeyPress(ByRef KeyAscii As Short) Handles mskcdDesconto.KeyPress
        Controlador.mskcdDesconto_KeyPress(KeyAscii)
    End Sub

    Private Sub mskcdDesconto_Leave() Handles mskcdDesconto.Leave
        Controlador.mskcdDesconto_Leave()
    End Sub

    Private Sub mskcdTopico_ButtonClick() Handles mskcdTopico.ButtonClick
        Controlador.mskcdTopico_ButtonClick()
    End Sub

    Private Sub mskcdTopico_Enter() Handles mskcdTopico.Enter
        Controlador.mskcdTopico_Enter()
    End Sub

    Private Sub mskcdTopico_KeyPress(ByRef KeyAscii As Short) Handles mskcdTopico.KeyPress
        Controlador.mskcdTopico_KeyPress(KeyAscii)
    End Sub


    Private Sub mskPercentual_Leave() Handles mskPercentual.Leave
        Controlador.mskPercentual_Leave()
    End Sub


    ''' <summary>
    ''' The button bar's delete, save and clear commands each map one-to-one to a controller method
    ''' with the same event name.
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


    ''' <summary>
    ''' Like Form_Activate, this has no Handles clause and simply defers to the controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub


    Private Sub mskcdTopico_Leave() Handles mskcdTopico.Leave
        Controlador.mskcdTopico_Leave()
    End Sub

    ''' <summary>
    ''' Proventos grid cell edits go to the controller; the Descontos grid has no CellChange handler
    ''' here.
    ''' </summary>
    Private Sub GrdDeParaProventos_CellChange() Handles GrdDeParaProventos.CellChange
        Controlador.GrdDeParaProventos_CellChange()
    End Sub

    Private Sub GrdDeParaProventos_ButtonClick() Handles GrdDeParaProventos.ButtonClick
        Controlador.GrdDeParaProventos_ButtonClick()
    End Sub

    Private Sub GrdDeParaProventos_Enter() Handles GrdDeParaProventos.Enter
        Controlador.GrdDeParaProventos_Enter()
    End Sub

    Private Sub GrdDeParaProventos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles GrdDeParaProventos.KeyDown
        Controlador.GrdDeParaProventos_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub GrdDeParaProventos_RowInsert(ByVal Row As Integer) Handles GrdDeParaProventos.RowInsert
        Controlador.GrdDeParaProventos_RowInsert(Row)
    End Sub

    Private Sub GrdDeParaProventos_RowDelete(ByVal Row As Integer) Handles GrdDeParaProventos.RowDelete
        Controlador.GrdDeParaProventos_RowDelete(Row)
    End Sub

    Private Sub GrdDeParaProventos_Leave() Handles GrdDeParaProventos.Leave
        Controlador.GrdDeParaProventos_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab tells the controller which tab was active before the click.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        Controlador.SSTab1_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the controller's handler can set it to keep the current tab instead of
    ''' moving to NextTab.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
