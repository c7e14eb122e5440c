' Windows form for the rendimento parameters screen that does almost no work of its own: each
' control event is forwarded to a clrParametrosRendimento controller, which does the actual
' handling. The controller is held in one private field and built on first use through the
' Controlador property. When it is built, it receives references to the form's own controls, so it
' reads and changes them directly. Only the combo box Scroll event is handled inside the form
' itself.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Partial Public Class frmParametrosRendimento
    Implements ISUFormControlado(Of clrParametrosRendimento)

    ''' <summary>
    ''' Cached controller instance; it stays Nothing until Controlador is first read, and every
    ''' forwarding handler below reads that property.
    ''' </summary>
    Private glfControlador As clrParametrosRendimento

    Public ReadOnly Property Controlador As clrParametrosRendimento Implements ISUFormControlado(Of clrParametrosRendimento).Controlador
        Get
            ' Lazy creation means the controller is built only once, by whichever forwarded event
            ' or load call runs first; later reads return the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Creates a controller bound to this form and copies each control reference into it. Calling
    ''' this directly, rather than through Controlador, returns a fresh controller that is not
    ''' stored in glfControlador, so the form's handlers would not use it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrParametrosRendimento Implements ISUFormControlado(Of clrParametrosRendimento).CriaAssociaControlador
        ' Passing Me gives the controller its owning form, in addition to the individual controls
        ' assigned below.
        Dim loControlador As New clrParametrosRendimento(Me)
        With loControlador
            .cboTipoFormatacao = cboTipoFormatacao
            .mskMes = mskMes
            .tgrnrCampo = tgrnrCampo
            .sbbButtonBar = sbbButtonBar
            .chkImpressao = chkImpressao
            .mskcdTopico = mskcdTopico
            .chkIRRF = chkIRRF
            .mskAnoBase = mskAnoBase
            .lblTipoFormatacao = lblTipoFormatacao
            .chkResequenceia = chkResequenceia
            .mskcdOperadora = mskcdOperadora
            .mskcdSubTopico = mskcdSubTopico
            .txtnaTopico = txtnaTopico
            .txtdsTopico = txtdsTopico
            .txtnaSubTopico = txtnaSubTopico
            .txtdsSubTopico = txtdsSubTopico
            ' The controller also gets the frmVerbas reference, alongside the input controls, grid
            ' and button bar.
            .frmVerbas = frmVerbas
        End With
        Return loControlador
    End Function
    Private Sub cboTipoFormatacao_Leave() Handles cboTipoFormatacao.Leave
        Controlador.cboTipoFormatacao_Leave()
    End Sub
    ''' <summary>
    ''' Handled here instead of in the controller: while the list scrolls, the tooltip shows the
    ''' full current text, which helps when an entry is wider than the box.
    ''' </summary>
    Private Sub cboTipoFormatacao_Scroll() Handles cboTipoFormatacao.Scroll
        Try
            cboTipoFormatacao.ToolTipText = cboTipoFormatacao.Text
        Catch ex As Exception
            ' Errors are passed to the shared handler as the VB Err object, not as ex, with
            ' Nothing as the second argument.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub chkImpressao_Click() Handles chkImpressao.Click
        Controlador.chkImpressao_Click()
    End Sub
    Private Sub chkImpressao_Leave() Handles chkImpressao.Leave
        Controlador.chkImpressao_Leave()
    End Sub
    Private Sub chkIRRF_Click() Handles chkIRRF.Click
        Controlador.chkIRRF_Click()
    End Sub
    Private Sub chkIRRF_Leave() Handles chkIRRF.Leave
        Controlador.chkIRRF_Leave()
    End Sub
    Private Sub chkResequenceia_Click() Handles chkResequenceia.Click
        Controlador.chkResequenceia_Click()
    End Sub
    Private Sub chkResequenceia_Leave() Handles chkResequenceia.Leave
        Controlador.chkResequenceia_Leave()
    End Sub
    Private Sub mskcdOperadora_ButtonClick() Handles mskcdOperadora.ButtonClick
        Controlador.mskcdOperadora_ButtonClick()
    End Sub
    Private Sub mskcdOperadora_Enter() Handles mskcdOperadora.Enter
        Controlador.mskcdOperadora_Enter()
    End Sub
    Private Sub mskcdOperadora_Leave() Handles mskcdOperadora.Leave
        Controlador.mskcdOperadora_Leave()
    End Sub
    Private Sub mskMes_ButtonClick() Handles mskMes.ButtonClick
        Controlador.mskMes_ButtonClick()
    End Sub
    Private Sub mskcdSubTopico_ButtonClick() Handles mskcdSubTopico.ButtonClick
        Controlador.mskcdSubTopico_ButtonClick()
    End Sub
    Private Sub mskcdTopico_ButtonClick() Handles mskcdTopico.ButtonClick
        Controlador.mskcdTopico_ButtonClick()
    End Sub
    ''' <summary>
    ''' The button bar's delete, save, print and clear events each go to a same-named method on the
    ''' controller, which decides what the action does.
    ''' </summary>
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
    ''' <summary>
    ''' Load and Paint handling goes entirely to the controller; these two methods carry no Handles
    ''' clause.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    Private Sub mskAnoBase_Enter() Handles mskAnoBase.Enter
        Controlador.mskAnoBase_Enter()
    End Sub
    Private Sub mskAnoBase_Leave() Handles mskAnoBase.Leave
        Controlador.mskAnoBase_Leave()
    End Sub
    Private Sub mskcdSubTopico_Enter() Handles mskcdSubTopico.Enter
        Controlador.mskcdSubTopico_Enter()
    End Sub
    Private Sub mskcdSubTopico_Leave() Handles mskcdSubTopico.Leave
        Controlador.mskcdSubTopico_Leave()
    End Sub
    Private Sub mskcdTopico_Leave() Handles mskcdTopico.Leave
        Controlador.mskcdTopico_Leave()
    End Sub
    Private Sub mskMes_Leave() Handles mskMes.Leave
        Controlador.mskMes_Leave()
    End Sub
    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub
    ''' <summary>
    ''' The grid's row index is passed through unchanged, so the controller receives the same number
    ''' the grid reports for the inserted row.
    ''' </summary>
    Private Sub tgrnrCampo_RowInsert(Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub
    ''' <summary>
    ''' Row deletion works the same way as insertion: the raw row index from the grid event goes
    ''' straight to the controller.
    ''' </summary>
    Private Sub tgrnrCampo_RowDelete(Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Controlador.tgrnrCampo_Leave()
    End Sub
    Private Sub txtdsSubTopico_Leave() Handles txtdsSubTopico.Leave
        Controlador.txtdsSubTopico_Leave()
    End Sub
    Private Sub txtdsTopico_Leave() Handles txtdsTopico.Leave
        Controlador.txtdsTopico_Leave()
    End Sub
    Private Sub txtnaSubTopico_Leave() Handles txtnaSubTopico.Leave
        Controlador.txtnaSubTopico_Leave()
    End Sub
    ''' <summary>
    ''' As with the other Leave handlers, any checking of the edited value on exit is up to the
    ''' controller.
    ''' </summary>
    Private Sub txtnaTopico_Leave() Handles txtnaTopico.Leave
        Controlador.txtnaTopico_Leave()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
