' Routes every event of this report form to one controller, which holds references to the form's
' checkboxes, date and calculation-type fields, the grid and the button bar. No event logic lives
' here: each handler passes its call straight through, with any row index or event name unchanged.
' The controller is built the first time any handler or outside caller reads it, usually on Load,
' so the designer's controls must already exist by then.
Partial Class frmDemonstrativoMovVariavel

    Implements SULibrary.ISUFormControlado(Of clrDemonstrativoMovVariavel)
    Private glfControlador As clrDemonstrativoMovVariavel
    Public ReadOnly Property Controlador As clrDemonstrativoMovVariavel Implements SULibrary.ISUFormControlado(Of clrDemonstrativoMovVariavel).Controlador
        Get
            ' The controller is created once and cached, so every handler and outside caller
            ' shares the same instance and whatever state it keeps between events.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrDemonstrativoMovVariavel Implements SULibrary.ISUFormControlado(Of clrDemonstrativoMovVariavel).CriaAssociaControlador
        ' The control references are set by the object initializer, which runs after the
        ' constructor, so the constructor itself sees only the form and not these fields.
        Return New clrDemonstrativoMovVariavel(Me) With {.chkTotalizarEmp = chkTotalizarEmp, .chkTotalizarLotacao = chkTotalizarLotacao, .chkSelecionaTodas = chkSelecionaTodas, .mskDtDe = mskDtDe, .mskDtAte = mskDtAte, .mskcdTipoCalculo = mskcdTipoCalculo, .trgVerbas = trgVerbas, .sbbButtonBar = sbbButtonBar}
    End Function
    Private Sub chkSelecionaTodas_Click() Handles chkSelecionaTodas.Click
        Controlador.chkSelecionaTodas_Click()
    End Sub

    Private Sub chkSelecionaTodas_Leave() Handles chkSelecionaTodas.Leave
        Controlador.chkSelecionaTodas_Leave()
    End Sub

    Private Sub chkTotalizarEmp_Click() Handles chkTotalizarEmp.Click
        Controlador.chkTotalizarEmp_Click()
    End Sub

    Private Sub chkTotalizarLotacao_Click() Handles chkTotalizarLotacao.Click
        Controlador.chkTotalizarLotacao_Click()
    End Sub

    ''' <summary>
    ''' The event name is passed on as given; choosing what to do with it is left to the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdTipoCalculo_ButtonClick() Handles mskcdTipoCalculo.ButtonClick
        Controlador.mskcdTipoCalculo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdTipoCalculo_Leave() Handles mskcdTipoCalculo.Leave
        Controlador.mskcdTipoCalculo_Leave()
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

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()
    End Sub

    ''' <summary>
    ''' The row index from the grid is passed through unchanged, as is the one for RowDelete below.
    ''' </summary>
    Private Sub trgVerbas_RowInsert(Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    Private Sub trgVerbas_RowDelete(Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub

    Private Sub trgVerbas_Leave() Handles trgVerbas.Leave
        Controlador.trgVerbas_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
