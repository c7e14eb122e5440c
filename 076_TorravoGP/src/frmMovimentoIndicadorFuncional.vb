' A data-entry window for indicator movements whose logic lives in a controller class, while the
' form itself only does layout and forwards events. Almost every handler passes its arguments
' straight to the method of the same name on `Controlador`. The first such call creates the
' controller and gives it references to the form and its controls, so the controller acts directly
' on these controls. `Form_Load` positions several controls before handing over to the controller.
' The print and option handlers also make small layout changes before forwarding.
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports System.Windows.Forms.Form
Imports GP.Comum

''' <summary>
''' Implements the controlled-form contract by exposing the controller through `Controlador` and
''' creating it through `CriaAssociaControlador`.
''' </summary>
Public Class frmMovimentoIndicadorFuncional
    Inherits frmBase
    Implements ISUFormControlado(Of clrMovimentoIndicadorFuncional)

    ''' <summary>
    ''' Cached controller, empty until `Controlador` is first read and reused for the rest of the
    ''' form's life.
    ''' </summary>
    Private glfControlador As clrMovimentoIndicadorFuncional

    ''' <summary>
    ''' Routes construction through `InitializeComponents` so the base flag `ObjectIsInitializing`
    ''' stays True for exactly the duration of the designer's `InitializeComponent`.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Creates the controller lazily, so whichever event handler runs first builds it, and every
    ''' later call reuses the same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMovimentoIndicadorFuncional Implements ISUFormControlado(Of clrMovimentoIndicadorFuncional).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller bound to this form. Only the `Controlador` property
    ''' stores one, so calling this directly gives an instance the form's handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentoIndicadorFuncional Implements ISUFormControlado(Of clrMovimentoIndicadorFuncional).CriaAssociaControlador
        ' The object initializer hands over the form's own control instances, not copies of their
        ' values, so changes the controller makes show up on screen.
        CriaAssociaControlador = _
       New clrMovimentoIndicadorFuncional(Me) With {.chkGera = chkGera, .txtValor = txtValor, .chkSubstitui = chkSubstitui, .sbbButtonBar = sbbButtonBar, _
                                                    .trgMovimento = trgMovimento, .cmdCancela = cmdCancela, .pnlImprime = pnlImprime, .fraInformar = fraInformar, _
                                                    .fraGera = fraGera, .fraDados = fraDados, .cmdCancelaProcesso = cmdCancelaProcesso, .mskcdIndicador = mskcdIndicador, _
                                                    .txtValorAte = txtValorAte, .txtValorDe = txtValorDe, .optValor = optValor, .optMatricula = optMatricula, _
                                                    .mskSqContrato = mskSqContrato, .txtNmFuncionario = txtNmFuncionario, .txtCdMatricula = txtCdMatricula, _
                                                    .trgDataControl = trgDataControl, .optIndicador = optIndicador, .trgIndicadores = trgIndicadores, _
                                                    .cmdOK = cmdOK, .txtIntervaloDe = txtIntervaloDe, .txtIntervaloAte = txtIntervaloAte, _
                                                    .chkSemMovimento = chkSemMovimento, .panAviso = panAviso, .lblAviso = lblAviso, .lblNmFuncionario = lblNmFuncionario}
    End Function

    Private Sub chkGera_Click() Handles chkGera.Click
        Controlador.chkGera_Click()
    End Sub

    Private Sub chkSubstitui_Click() Handles chkSubstitui.Click
        Controlador.chkSubstitui_Click()
    End Sub

    ''' <summary>
    ''' The button bar reports non-standard actions by name, and the string goes to the controller
    ''' unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub trgMovimento_FetchAttributes( _
    ByVal Status As SUControls.SUGridCellStatusFlags, _
    ByVal Split As Short, _
    ByVal Row As Integer, _
    ByVal col As Short, _
    ByRef FgColor As Integer, _
    ByRef BgColor As Integer, _
    ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovimento.FetchAttributes
        ' `FgColor`, `BgColor` and `FontStyle` are ByRef, so the colour and style the controller
        ' sets flow back to the grid for that cell.
        Controlador.trgMovimento_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        ' The mouse arguments are ByRef, so the controller may alter them before the control sees
        ' them.
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' Bound to the embedded button's `ButtonClick`, not to an ordinary click on the text box.
    ''' </summary>
    Private Sub txtValor_Click() Handles txtValor.ButtonClick
        Controlador.txtValor_Click()
    End Sub

    Private Sub txtValorAte_Click() Handles txtValorAte.ButtonClick
        Controlador.txtValorAte_Click()
    End Sub

    Private Sub txtValorDe_Click() Handles txtValorDe.ButtonClick
        Controlador.txtValorDe_Click()
    End Sub

    '
    'Eventos padrões
    '
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    ''' <summary>
    ''' `Form_Load` paints this panel Silver, and here it returns to the system control colour
    ''' before the controller prints.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        pnlImprime.BackColor = System.Drawing.SystemColors.Control
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub
    '
Private Sub Form_Load() Handles MyBase.Load
    pnlImprime.BackColor = System.Drawing.Color.Silver
    ' Places the print panel directly under the button bar, for example a bar at Top 0 with Height
    ' 40 puts the panel at 40.
    pnlImprime.Top = sbbButtonBar.Top + sbbButtonBar.Height
    pnlImprime.Left = 30

    ' Gives `trgDataControl` exactly the bounds of `trgMovimento`, so the two grids occupy the
    ' same area.
    trgDataControl.Top = trgMovimento.Top
    trgDataControl.Left = trgMovimento.Left
    trgDataControl.Width = trgMovimento.Width
    trgDataControl.Height = trgMovimento.Height

    ' Centres the notice panel in the form, for example a form 600 high with a 100 high panel
    ' gives Top (600 − 100) / 2 = 250.
    panAviso.Top = (Me.Height - panAviso.Height) / 2
    panAviso.Left = (Me.Width - panAviso.Width) / 2
    ' Converts an OLE colour value into a .NET `Color` through the VB6 support library.
    panAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
    panAviso.ForeColor = System.Drawing.Color.Blue
    '
    cmdCancelaProcesso.Top = panAviso.Top
    ' The cancel-process button sits level with the notice panel and touches its right edge.
    cmdCancelaProcesso.Left = (panAviso.Left + panAviso.Width)
    '
    mskcdIndicador.Top = txtNmFuncionario.Top
    ' The indicator code field sits in the same row as the employee name, and `txtValor` starts at
    ' the same Left as the indicator code field, so these fields share screen positions.
    txtValor.Left = mskcdIndicador.Left
    '
    Controlador.Form_Load()
    '
End Sub

Private Sub Form_Paint() Handles MyBase.Paint
    Controlador.Form_Paint()
End Sub

''' <summary>
''' `Cancel` is ByRef, so setting it to a nonzero value in the controller lets it block the unload.
''' </summary>
Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    Controlador.Form_Unload(Cancel)
End Sub

Private Sub mskcdIndicador_Leave() Handles mskcdIndicador.Leave
    Controlador.mskcdIndicador_Leave()
End Sub

Private Sub optIndicador_Click() Handles optIndicador.Click
    ' Keeps the name label 50 units to the right of the indicator field's right edge, for example
    ' Left 100 and Width 200 give 350. The same move repeats in the other two option handlers
    ' before the controller reacts.
    lblNmFuncionario.Left = mskcdIndicador.Left + mskcdIndicador.Width + 50
    Controlador.optIndicador_Click()
End Sub

Private Sub optIndicador_Leave() Handles optIndicador.Leave
    Controlador.optIndicador_Leave()
End Sub

Private Sub optMatricula_Click() Handles optMatricula.Click
    lblNmFuncionario.Left = mskcdIndicador.Left + mskcdIndicador.Width + 50
    Controlador.optMatricula_Click()
End Sub

Private Sub optMatricula_Leave() Handles optMatricula.Leave
    Controlador.optMatricula_Leave()
End Sub

Private Sub optValor_Click() Handles optValor.Click
    lblNmFuncionario.Left = mskcdIndicador.Left + mskcdIndicador.Width + 50
    Controlador.optValor_Click()
End Sub

Private Sub optValor_Leave() Handles optValor.Leave
    Controlador.optValor_Leave()
End Sub

Private Sub trgIndicadores_Click() Handles trgIndicadores.Click
    Controlador.trgIndicadores_Click()
End Sub

''' <summary>
''' The grid's embedded-button event is kept apart from its plain `Click` and reaches a separate
''' controller method.
''' </summary>
Private Sub trgIndicadores_ButtonClick() Handles trgIndicadores.ButtonClick
    Controlador.trgIndicadores_ButtonClick()
End Sub

Private Sub trgIndicadores_ColumnChange() Handles trgIndicadores.ColumnChange
    Controlador.trgIndicadores_ColumnChange()
End Sub

''' <summary>
''' The grid asks for each cell's text through the ByRef `Value`, which the controller fills for the
''' given row and column.
''' </summary>
Private Sub trgIndicadores_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgIndicadores.Fetch
    Controlador.trgIndicadores_Fetch(Row, col, Value)
End Sub

Private Sub trgIndicadores_RowInsert(ByVal Row As Integer) Handles trgIndicadores.RowInsert
    Controlador.trgIndicadores_RowInsert(Row)
End Sub

Private Sub trgIndicadores_RowDelete(ByVal Row As Integer) Handles trgIndicadores.RowDelete
    Controlador.trgIndicadores_RowDelete(Row)
End Sub

''' <summary>
''' The controller may rewrite `Value` or set `Cancel` to True to reject the edit, and both changes
''' go back to the grid.
''' </summary>
Private Sub trgIndicadores_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgIndicadores.CellValidate
    Controlador.trgIndicadores_CellValidate(Row, col, Value, Cancel)
End Sub

Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
    Controlador.trgMovimento_ButtonClick()
End Sub

''' <summary>
''' Supplies cell text for the movement grid in the same way as `trgIndicadores_Fetch`.
''' </summary>
Private Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch
    Controlador.trgMovimento_fetch(Row, col, Value)
End Sub

Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
    Controlador.trgMovimento_Enter()
End Sub

Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
    Controlador.trgMovimento_RowInsert(Row)
End Sub

Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
    Controlador.trgMovimento_RowDelete(Row)
End Sub

''' <summary>
''' `KeyAscii` is ByRef, so the controller can replace or clear the typed character before the grid
''' handles it.
''' </summary>
Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
    Controlador.trgMovimento_KeyPress(KeyAscii)
End Sub

''' <summary>
''' The controller may alter or reject a movement grid edit through the ByRef `Value` and `Cancel`.
''' </summary>
Private Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
    Controlador.trgMovimento_CellValidate(Row, col, Value, Cancel)
End Sub

Private Sub txtIntervaloAte_Enter() Handles txtIntervaloAte.Enter
    Controlador.txtIntervaloAte_Enter()
End Sub

''' <summary>
''' `KeyCode` and `Shift` are ByRef, so the controller can change the key the field receives. The
''' same pattern applies to every KeyDown handler below.
''' </summary>
Private Sub txtIntervaloAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtIntervaloAte.KeyDown
    Controlador.txtIntervaloAte_KeyDown(KeyCode, Shift)
End Sub

Private Sub txtIntervaloAte_Leave() Handles txtIntervaloAte.Leave
    Controlador.txtIntervaloAte_Leave()
End Sub

Private Sub txtIntervaloDe_Enter() Handles txtIntervaloDe.Enter
    Controlador.txtIntervaloDe_Enter()
End Sub

Private Sub txtIntervaloDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtIntervaloDe.KeyDown
    Controlador.txtIntervaloDe_KeyDown(KeyCode, Shift)
End Sub

Private Sub txtIntervaloDe_Leave() Handles txtIntervaloDe.Leave
    Controlador.txtIntervaloDe_Leave()
End Sub

Private Sub txtValor_Enter() Handles txtValor.Enter
    Controlador.txtValor_Enter()
End Sub

Private Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValor.KeyDown
    Controlador.txtValor_KeyDown(KeyCode, Shift)
End Sub

Private Sub txtValor_Leave() Handles txtValor.Leave
    Controlador.txtValor_Leave()
End Sub

Private Sub txtValorAte_Enter() Handles txtValorAte.Enter
    Controlador.txtValorAte_Enter()
End Sub

Private Sub txtValorAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorAte.KeyDown
    Controlador.txtValorAte_KeyDown(KeyCode, Shift)
End Sub

Private Sub txtValorAte_Leave() Handles txtValorAte.Leave
    Controlador.txtValorAte_Leave()
End Sub

Private Sub txtValorDe_Enter() Handles txtValorDe.Enter
    Controlador.txtValorDe_Enter()
End Sub

Private Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorDe.KeyDown
    Controlador.txtValorDe_KeyDown(KeyCode, Shift)
End Sub

Private Sub txtValorDe_Leave() Handles txtValorDe.Leave
    Controlador.txtValorDe_Leave()
End Sub

''' <summary>
''' Has no `Handles` clause, so it runs only for an event source attached to it with `AddHandler`.
''' </summary>
Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs)
    Controlador.SelecaoFuncionario_AposSelecao(sender, e)
End Sub

''' <summary>
''' Bound to `ButtonClick`, so only the field's embedded button triggers it.
''' </summary>
Private Sub mskcdIndicador_Click() Handles mskcdIndicador.ButtonClick
    Controlador.mskcdIndicador_Click()
End Sub
End Class
