' Routes every user-interface event of this form to a single controller object instead of handling
' it locally. The controller is built on first use of Controlador and receives the form itself
' plus references to the combo box, both check boxes, the masked inputs, the grid and the button
' bar, so it works on those controls directly. Each handler only forwards its arguments, and ByRef
' key and cancel arguments let the controller's changes flow back to the event's source.
Partial Public Class frmDemonstrativoMovFixo
    Implements SULibrary.ISUFormControlado(Of clrDemonstrativoMovFixo)

    'Principal da construção do formulário com o controlador associado
    Private glfControlador As clrDemonstrativoMovFixo
    ''' <summary>
    ''' Creates the controller lazily on first read and caches it in glfControlador, so every
    ''' handler below shares one instance and whichever event fires first is enough to build it.
    ''' </summary>
    Public ReadOnly Property Controlador As clrDemonstrativoMovFixo Implements SULibrary.ISUFormControlado(Of clrDemonstrativoMovFixo).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Each call builds a new controller, so calling this directly rather than through Controlador
    ''' yields an instance separate from the cached one. The With initializer assigns the control
    ''' fields only after the constructor returns, so the constructor cannot rely on them holding
    ''' the form's controls.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrDemonstrativoMovFixo Implements SULibrary.ISUFormControlado(Of clrDemonstrativoMovFixo).CriaAssociaControlador
        Return New clrDemonstrativoMovFixo(Me) With {.cboClassificacao = cboClassificacao,
                                                     .chkTotalizar = chkTotalizar,
                                                     .chkSelecionaTodas = chkSelecionaTodas,
                                                     .mskDtDe = mskDtDe,
                                                     .mskDtAte = mskDtAte,
                                                     .mskcdTipoCalculo = mskcdTipoCalculo,
                                                     .trgVerbas = trgVerbas,
                                                     .sbbButtonBar = sbbButtonBar}
    End Function

    'Eventos delegados para o controlador
    Private Sub cboClassificacao_Leave() Handles cboClassificacao.Leave
        Controlador.cboClassificacao_Leave()
    End Sub

    Private Sub chkSelecionaTodas_Click() Handles chkSelecionaTodas.Click
        Controlador.chkSelecionaTodas_Click()
    End Sub

    Private Sub chkSelecionaTodas_Leave() Handles chkSelecionaTodas.Leave
        Controlador.chkSelecionaTodas_Leave()
    End Sub

    Private Sub chkTotalizar_Leave() Handles chkTotalizar.Leave
        Controlador.chkTotalizar_Leave()
    End Sub

    ''' <summary>
    ''' parEvento is passed through unchanged, leaving it to the controller to decide which
    ''' button-bar action the string names.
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

    ''' <summary>
    ''' Unlike the control handlers, this and Form_Unload carry no Handles clause, so nothing in
    ''' this class binds them to an event.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so any value the controller writes into it reaches the
    ''' caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift go by reference, so any change the controller makes to them is returned to
    ''' the event's raiser.
    ''' </summary>
    Private Sub mskcdTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdTipoCalculo.KeyDown
        Controlador.mskcdTipoCalculo_KeyDown(KeyCode, Shift)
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

    Private Sub trgVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgVerbas.KeyDown
        Controlador.trgVerbas_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgVerbas_RowInsert(Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    Private Sub trgVerbas_RowDelete(Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is also passed by reference, so the controller can replace the typed character and
    ''' the caller sees the new value.
    ''' </summary>
    Private Sub trgVerbas_KeyPress(ByRef KeyAscii As Short) Handles trgVerbas.KeyPress
        Controlador.trgVerbas_KeyPress(KeyAscii)
    End Sub

    Private Sub trgVerbas_Leave() Handles trgVerbas.Leave
        Controlador.trgVerbas_Leave()
    End Sub

    Private Sub SbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.SbbButtonBar_Grava()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

End Class
