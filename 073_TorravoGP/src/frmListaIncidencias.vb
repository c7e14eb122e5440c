' Binds this form to a controller that holds its behaviour: each control event caught here is
' forwarded unchanged to a method of the same name on the controller. The controller is created on
' first access to Controlador and kept in glfControlador, so every later event reaches the same
' instance and any state it keeps lives across events. When it is created, the controller receives
' the form itself and references to nine of its controls, which it then uses to read and change
' them.
Partial Class frmListaIncidencias
    Implements SULibrary.ISUFormControlado(Of clrListaIncidencias)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and only that getter assigns it.
    ''' </summary>
    Private glfControlador As clrListaIncidencias

    Public ReadOnly Property Controlador() As clrListaIncidencias Implements SULibrary.ISUFormControlado(Of clrListaIncidencias).Controlador
        Get
            ' Because creation is lazy, the first event to fire builds the controller, so the
            ' controls referenced in CriaAssociaControlador must already exist by then.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    'Criação do objeto controlador
    Public Function CriaAssociaControlador() As clrListaIncidencias Implements SULibrary.ISUFormControlado(Of clrListaIncidencias).CriaAssociaControlador
        ' Calling this directly returns a new controller that is not cached, since only the
        ' Controlador getter stores it. The object initializer assigns the control references
        ' after the constructor has run with the form, so the constructor itself cannot use them.
        Return New clrListaIncidencias(Me) With {.cboTpCalculo = cboTpCalculo, _
                                                 .chkContabil = chkContabil, _
                                                 .tgrVerbas = tgrVerbas, _
                                                 .cmdCancelaProcesso = cmdCancelaProcesso, _
                                                 .mskdtAte = mskdtAte, _
                                                 .mskDtDe = mskDtDe, _
                                                 .sbbButtonBar = sbbButtonBar, _
                                                 .pnlAviso = pnlAviso, _
                                                 .cboSqCalculo = cboSqCalculo}
    End Function

    'Métodos de evento: esses métodos são as ponte entre o form e o controller. Chama os métodos de eventos associados.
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

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one has no Handles clause, so this file does not bind it to
    ''' the Load event.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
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
    ''' KeyCode and Shift arrive by reference and the same variables are passed on, so the
    ''' controller can change them in place if its own parameters are ByRef.
    ''' </summary>
    Private Sub tgrVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrVerbas.KeyDown
        Controlador.tgrVerbas_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrVerbas_RowInsert(ByVal Row As Integer) Handles tgrVerbas.RowInsert
        Controlador.tgrVerbas_RowInsert(Row)
    End Sub

    Private Sub tgrVerbas_RowDelete(ByVal Row As Integer) Handles tgrVerbas.RowDelete
        Controlador.tgrVerbas_RowDelete(Row)
    End Sub

    Private Sub tgrVerbas_KeyPress(ByRef KeyAscii As Short) Handles tgrVerbas.KeyPress
        Controlador.tgrVerbas_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrVerbas_Leave() Handles tgrVerbas.Leave
        Controlador.tgrVerbas_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' Required by the Windows Form Designer
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

End Class
