' Routes the report form's user events to a controller object that holds the actual behavior, with
' each handler forwarding its arguments to the controller method of the same name. The Controlador
' property creates that controller on first use through CriaAssociaControlador. That method passes
' the controller the form plus references to the grid, combo boxes, checkboxes, date mask and
' button bar, so the controller works on these controls directly. Handlers with ByRef parameters
' pass them through unchanged, which lets the controller alter key values or set Cancel for the
' form.
Partial Class frmRelMovRejeitados
    Implements SULibrary.ISUFormControlado(Of clrRelMovRejeitados)


    Private glfControlador As clrRelMovRejeitados
    Public ReadOnly Property Controlador As clrRelMovRejeitados Implements ISUFormControlado(Of clrRelMovRejeitados).Controlador
        Get
            ' The first access builds and caches the controller, and later calls return the same
            ' instance, so the control references are handed over only once.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrRelMovRejeitados Implements ISUFormControlado(Of clrRelMovRejeitados).CriaAssociaControlador
        ' This local shadows the field of the same name; the field is only set by the Controlador
        ' getter from this function's return value.
        Dim glfControlador = New clrRelMovRejeitados(Me)
        ' The controller reads and changes these controls directly, so a control it needs must be
        ' assigned here before any handler runs.
        With glfControlador
            .trgVerbas = trgVerbas
            .cboClassificacao = cboClassificacao
            .chkTotalizar = chkTotalizar
            .cboTipoMovimento = cboTipoMovimento
            .chkSelecionaTodas = chkSelecionaTodas
            .mskDtRef = mskDtRef
            .sbbButtonBar = sbbButtonBar
        End With
        Return glfControlador
    End Function

    Private Sub cboClassificacao_Leave() Handles cboClassificacao.Leave
        Controlador.cboClassificacao_Leave()
    End Sub
    Private Sub cboTipoMovimento_Change() Handles cboTipoMovimento.Change
        Controlador.cboTipoMovimento_Change()
    End Sub
    Private Sub cboTipoMovimento_Leave() Handles cboTipoMovimento.Leave
        Controlador.cboTipoMovimento_Leave()
    End Sub
    Private Sub chkSelecionaTodas_Click() Handles chkSelecionaTodas.Click
        Controlador.chkSelecionaTodas_Click()
    End Sub
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As System.String)
        Controlador.glfGrid_ButtonClick(ColumnName)
    End Sub

    ''' <summary>
    ''' Cancel is ByRef so the controller can reject the edited cell value.
    ''' </summary>
    Private Sub glfGrid_CellValidate(ByVal Row As System.Int32, ByVal Col As System.Int16, ByVal ColumnName As System.String, ByVal Value As System.String, ByRef Cancel As System.Boolean)
        Controlador.glfGrid_CellValidate(Row, Col, ColumnName, Value, Cancel)
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As System.String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub sbbButtonBar_Click() Handles sbbButtonBar.Click
        Controlador.sbbButtonBar_Click()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are ByRef, letting the controller change or suppress the pressed key.
    ''' </summary>
    Private Sub trgVerbas_KeyDown(ByRef KeyCode As System.Int16, ByRef Shift As System.Int16) Handles trgVerbas.KeyDown
        Controlador.trgVerbas_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub trgVerbas_KeyPress(ByRef KeyAscii As System.Int16) Handles trgVerbas.KeyPress
        Controlador.trgVerbas_KeyPress(KeyAscii)
    End Sub
    Private Sub trgVerbas_Leave() Handles trgVerbas.Leave
        Controlador.trgVerbas_Leave()
    End Sub
    Private Sub trgVerbas_RowChange()
        Controlador.trgVerbas_RowChange()
    End Sub
    ''' <summary>
    ''' Row, Col, Value and Cancel are all ByRef, so the controller may rewrite the value or cancel
    ''' the edit.
    ''' </summary>
    Private Sub trgVerbas_CellValidate(ByRef Row As System.Int32, ByRef Col As System.Int16, ByRef Value As System.String, ByRef Cancel As System.Boolean)
        Controlador.trgVerbas_CellValidate(Row, Col, Value, Cancel)
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub
End Class
