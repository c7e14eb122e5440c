' Routes every event handler shown to a controller object, so this partial class holds no screen
' logic itself. The controller is created lazily on first use of the Controlador property. It
' receives the form plus references to the date field, button bar, code field, grid and four
' period navigation buttons. After that, each handler forwards its event, with any parameters, to
' the controller method of the same name on that single shared instance.
Partial Class frmTarifaTransporte
    Implements SULibrary.ISUFormControlado(Of clrTarifaTransporte)


    ''' <summary>
    ''' Backing store for Controlador; stays Nothing until the first handler or caller reads the
    ''' property.
    ''' </summary>
    Private glfControlador As clrTarifaTransporte

    Public ReadOnly Property Controlador As clrTarifaTransporte Implements SULibrary.ISUFormControlado(Of clrTarifaTransporte).Controlador
        Get
            ' Lazy creation means the first event to arrive builds the controller, and every later
            ' event reuses the same instance and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Called directly, this returns a fresh controller each time without caching it, so only the
    ''' Controlador property keeps one shared instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTarifaTransporte Implements SULibrary.ISUFormControlado(Of clrTarifaTransporte).CriaAssociaControlador
        ' Object initializer assignments run after the constructor, so the constructor sees only
        ' the form; the controls are set afterwards from whatever the designer fields hold at that
        ' moment.
        Return New clrTarifaTransporte(Me) With {
               .mskDtRefPeriodo = mskDtRefPeriodo,
               .sbbButtonBar = sbbButtonBar,
               .txtCdLotacao = txtCdLotacao,
               .TgrTarifa = TgrTarifa,
               .cmdPeriodoAnterior = cmdPeriodoAnterior,
               .cmdPrimeiroPeriodo = cmdPrimeiroPeriodo,
               .cmdProximoPeriodo = cmdProximoPeriodo,
               .cmdUltimoPeriodo = cmdUltimoPeriodo}

    End Function

    Private Sub mskDtRefPeriodo_ButtonClick() Handles mskDtRefPeriodo.ButtonClick
        Controlador.mskDtRefPeriodo_ButtonClick()
    End Sub

    Private Sub txtCdLotacao_ButtonClick() Handles txtCdLotacao.ButtonClick
        Controlador.txtCdLotacao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPeriodoAnterior_Click() Handles cmdPeriodoAnterior.Click
        Controlador.cmdPeriodoAnterior_Click()
    End Sub

    Private Sub cmdPrimeiroPeriodo_Click() Handles cmdPrimeiroPeriodo.Click
        Controlador.cmdPrimeiroPeriodo_Click()
    End Sub

    Private Sub cmdProximoPeriodo_Click() Handles cmdProximoPeriodo.Click
        Controlador.cmdProximoPeriodo_Click()
    End Sub

    Private Sub cmdUltimoPeriodo_Click() Handles cmdUltimoPeriodo.Click
        Controlador.cmdUltimoPeriodo_Click()
    End Sub

    ''' <summary>
    ''' Load work is delegated to the controller, just like the control events.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskDtRefPeriodo_Enter() Handles mskDtRefPeriodo.Enter
        Controlador.mskDtRefPeriodo_Enter()
    End Sub

    Private Sub mskDtRefPeriodo_Leave() Handles mskDtRefPeriodo.Leave
        Controlador.mskDtRefPeriodo_Leave()
    End Sub

    Private Sub TgrTarifa_CellChange() Handles TgrTarifa.CellChange
        Controlador.TgrTarifa_CellChange()
    End Sub

    Private Sub TgrTarifa_Click() Handles TgrTarifa.Click
        Controlador.TgrTarifa_Click()
    End Sub

    Private Sub TgrTarifa_ButtonClick() Handles TgrTarifa.ButtonClick
        Controlador.TgrTarifa_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row, Col and Value are the grid's ByRef variables and are forwarded as received; any value
    ''' returned to the grid comes from the controller.
    ''' </summary>
    Private Sub TgrTarifa_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TgrTarifa.Fetch
        Controlador.TgrTarifa_Fetch(Row, Col, Value)
    End Sub

    Private Sub TgrTarifa_Enter() Handles TgrTarifa.Enter
        Controlador.TgrTarifa_Enter()
    End Sub

    Private Sub TgrTarifa_RowInsert(Row As Integer) Handles TgrTarifa.RowInsert
        Controlador.TgrTarifa_RowInsert(Row)
    End Sub

    Private Sub TgrTarifa_RowDelete(Row As Integer) Handles TgrTarifa.RowDelete
        Controlador.TgrTarifa_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' The ByRef cell data and Cancel flag pass straight through; this wrapper sets none of them,
    ''' so the validation outcome is decided by the controller.
    ''' </summary>
    Private Sub TgrTarifa_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrTarifa.CellValidate
        Controlador.TgrTarifa_CellValidate(Row, Col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are forwarded by reference, so changes the controller makes reach the
    ''' caller.
    ''' </summary>
    Private Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdLotacao.KeyDown
        Controlador.txtCdLotacao_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtCdLotacao_KeyPress(ByRef keyascii As Short) Handles txtCdLotacao.KeyPress
        Controlador.txtCdLotacao_KeyPress(keyascii)
    End Sub

    ''' <summary>
    ''' Leaving the code field is handled entirely by the controller.
    ''' </summary>
    Private Sub txtCdLotacao_Leave() Handles txtCdLotacao.Leave
        Controlador.txtCdLotacao_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'Required by the Windows Form Designer
        InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub
End Class
