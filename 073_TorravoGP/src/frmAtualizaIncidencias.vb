' Routes the form's events to a controller object: the form owns the controls and the event
' wiring, and the controller holds the behavior. The controller is built lazily on the first read
' of Controlador. It receives the form itself plus references to the date fields, check boxes,
' combo boxes, grid, warning panel, cancel button and button bar. Each handler below then passes
' its event, with any arguments, to the controller method of the same name.
Option Explicit On

Imports SUControls

Partial Public Class frmAtualizaIncidencias
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrAtualizaIncidencias)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read, and is then reused for
    ''' the life of the form.
    ''' </summary>
    Private glfControlador As clrAtualizaIncidencias

    Public ReadOnly Property Controlador() As clrAtualizaIncidencias Implements SULibrary.ISUFormControlado(Of clrAtualizaIncidencias).Controlador
        Get
            ' Lazy creation means the controller is built on whichever event fires first, so the
            ' controls must already exist by then; calling CriaAssociaControlador directly builds
            ' a separate controller without touching this cache.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAtualizaIncidencias Implements ISUFormControlado(Of clrAtualizaIncidencias).CriaAssociaControlador
        ' Hands the controller the same control instances the form owns, so anything the
        ' controller changes on them appears on this form.
        Return New clrAtualizaIncidencias(Me) With {
            .mskDtDe = Me.mskDtDe,
            .mskdtAte = Me.mskdtAte,
            .chkAtualiza = Me.chkAtualiza,
            .pnlAviso = Me.pnlAviso,
            .cmdCancelaProcesso = Me.cmdCancelaProcesso,
            .chkRelatorio = Me.chkRelatorio,
            .cboTpCalculo = Me.cboTpCalculo,
            .cboSqCalculo = Me.cboSqCalculo,
            .chkContabil = Me.chkContabil,
            .tgrVerbas = Me.tgrVerbas,
            .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkContabil_Click() Handles chkContabil.Click
        Controlador.chkContabil_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
        Controlador.mskDtAte_ButtonClick()
    End Sub

    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        Controlador.mskDtDe_ButtonClick()
    End Sub

    ''' <summary>
    ''' The form does not interpret parEvento; it only forwards it to the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
        Controlador.MskDtAte_Leave()
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub

    Private Sub tgrVerbas_CellChange() Handles tgrVerbas.CellChange
        Controlador.tgrVerbas_CellChange()
    End Sub

    Private Sub tgrVerbas_Click() Handles tgrVerbas.Click
        Controlador.tgrVerbas_Click()
    End Sub

    Private Sub tgrVerbas_ButtonClick() Handles tgrVerbas.ButtonClick
        Controlador.tgrVerbas_ButtonClick()
    End Sub

    Private Sub tgrVerbas_Enter() Handles tgrVerbas.Enter
        Controlador.tgrVerbas_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef here and are passed on as variables, so if the controller also
    ''' takes them by reference, its changes reach the caller of this event.
    ''' </summary>
    Private Sub tgrVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrVerbas.KeyDown
        Controlador.tgrVerbas_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrVerbas_RowInsert(Row As Integer) Handles tgrVerbas.RowInsert
        Controlador.tgrVerbas_RowInsert(Row)
    End Sub

    Private Sub tgrVerbas_RowDelete(Row As Integer) Handles tgrVerbas.RowDelete
        Controlador.tgrVerbas_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is forwarded the same way, so a change made by the controller can flow back to the
    ''' caller.
    ''' </summary>
    Private Sub tgrVerbas_KeyPress(ByRef KeyAscii As Short) Handles tgrVerbas.KeyPress
        Controlador.tgrVerbas_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrVerbas_Leave() Handles tgrVerbas.Leave
        Controlador.tgrVerbas_Leave()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
