' Wires a form to a controller object that holds all of its behaviour. The form creates the
' controller lazily, hands it the form and references to its controls, and then forwards every
' control event to a controller method of the same name. The form keeps only one piece of logic of
' its own: setting its position after the controller's load handling runs. Each handler reads the
' Controlador property, so whichever event fires first builds the controller.
Imports SULibrary

Partial Public Class frmImportaFichaFinanceira
    Inherits frmBase
    Implements ISUFormControlado(Of clrImportaFichaFinanceira)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller used for the
    ''' rest of the form's life.
    ''' </summary>
    Private glfControlador As clrImportaFichaFinanceira

    Public ReadOnly Property Controlador As clrImportaFichaFinanceira Implements ISUFormControlado(Of clrImportaFichaFinanceira).Controlador
        Get
            ' Creation happens on first access only, so every handler shares one controller and
            ' its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrImportaFichaFinanceira Implements ISUFormControlado(Of clrImportaFichaFinanceira).CriaAssociaControlador
        ' The object initializer assigns these control references after the constructor returns,
        ' so the constructor cannot use them yet; a control the controller needs must be added to
        ' this list.
        Return New clrImportaFichaFinanceira(Me) With {.cboTpCalculo = cboTpCalculo, _
                                                       .cboSqCalculo = cboSqCalculo, _
                                                       .pnlAviso = pnlAviso, _
                                                       .mskdtAte = mskdtAte, _
                                                       .mskDtDe = mskDtDe, _
                                                       .txtnmArquivoIntegracao = txtnmArquivoIntegracao, _
                                                       .cmd = cmd, _
                                                       .sbbButtonBar = sbbButtonBar, _
                                                       .tgrVerbas = tgrVerbas, _
                                                       .chkRelatorio = chkRelatorio, _
                                                       .chkAtualiza = chkAtualiza}
    End Function


    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave

        Call Controlador.cboTpCalculo_Leave()

    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtnmArquivoIntegracao.ButtonClick

        Call Controlador.txtNMArquivoIntegracao_ButtonClick()

    End Sub

    Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick

        Call Controlador.mskDtAte_ButtonClick()

    End Sub

    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick

        Call Controlador.mskDtDe_ButtonClick()

    End Sub

    ''' <summary>
    ''' The event name string reaches the controller unchanged, and the controller decides which
    ''' action it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Call Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Call Controlador.sbbButtonBar_Limpa()

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Call Controlador.Form_Load()
        ' These assignments run after the controller's Form_Load, so they override any position it
        ' sets.
        Me.Top = 1
        Me.Left = 25

    End Sub

    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave

        Call Controlador.MskDtAte_Leave()

    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave

        Call Controlador.mskDtDe_Leave()

    End Sub

    Private Sub tgrVerbas_Click() Handles tgrVerbas.Click

        Call Controlador.tgrVerbas_Click()

    End Sub

    Private Sub tgrVerbas_ButtonClick() Handles tgrVerbas.ButtonClick

        Call Controlador.tgrVerbas_ButtonClick()

    End Sub

    Private Sub tgrVerbas_Enter() Handles tgrVerbas.Enter

        Call Controlador.tgrVerbas_Enter()

    End Sub

    ''' <summary>
    ''' The row index is forwarded as received, without checks.
    ''' </summary>
    Private Sub tgrVerbas_RowInsert(ByVal Row As Integer) Handles tgrVerbas.RowInsert

        Call Controlador.tgrVerbas_RowInsert(Row)

    End Sub

    Private Sub tgrVerbas_RowDelete(ByVal Row As Integer) Handles tgrVerbas.RowDelete

        Call Controlador.tgrVerbas_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' Leaving the file name field only forwards to the controller, which decides what follows.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_Leave() Handles txtnmArquivoIntegracao.Leave

        Call Controlador.txtNMArquivoIntegracao_Leave()

    End Sub

End Class
