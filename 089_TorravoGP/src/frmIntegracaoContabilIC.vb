' Data-entry form that holds no logic of its own: each control event it handles is forwarded to
' one clrIntegracaoContabilIC instance. The form creates that controller on first use and hands it
' references to its controls, so the controller reads and changes the inputs directly. These
' inputs include the calculation type, the date range, the integration type, the file name and the
' option buttons. The form's handlers only pass arguments through, including ByRef ones that the
' controller may change.
Imports SULibrary
Imports SULibrary.Funcoes
Imports SULibrary.fncArquivo
Imports VBLibrary
Imports SUControls

Public Class frmIntegracaoContabilIC
    Implements SULibrary.ISUFormControlado(Of clrIntegracaoContabilIC)

    ''' <summary>
    ''' Built lazily by the Controlador property and stays Nothing until the first handler or caller
    ''' needs it.
    ''' </summary>
    Private glfControlador As clrIntegracaoContabilIC

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Creates the controller on first access and returns that same instance afterwards, so every
    ''' handler shares one controller and its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrIntegracaoContabilIC Implements ISUFormControlado(Of clrIntegracaoContabilIC).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Function CriaAssociaControlador() As clrIntegracaoContabilIC Implements ISUFormControlado(Of clrIntegracaoContabilIC).CriaAssociaControlador
        ' Passes Me to the constructor and assigns each control to the controller property of the
        ' same name, so the controller works on the very controls shown here; a control added to
        ' the form must also be assigned here before the controller can use it.
        Return New clrIntegracaoContabilIC(Me) With {.cboTipoCalculo = cboTipoCalculo, _
                .mskdtDe = mskdtDe, .mskdtAte = mskdtAte, _
                .cboSqCalculo = cboSqCalculo, .cboTipoIntegracao = cboTipoIntegracao, _
                .mskCdFormatacao = mskCdFormatacao, .txtNmArquivo = txtNmArquivo, _
                .chkFechaMes = chkFechaMes, .cmdCancela = cmdCancela, _
                .ocxDataEmpenho = ocxDataEmpenho, .optFolhaMensal = optFolhaMensal, _
                .sbbButtonBar = sbbButtonBar, .pnlPercentual = pnlPercentual, _
                .optDtCompetencia = optDtCompetencia, .optProvisao = optProvisao, _
                .pnlCriticas = pnlCriticas, .Label3 = Label3, _
                .Label4 = Label4, .optDtPagto = optDtPagto, _
                .Frame1 = Frame1, .Frame2 = Frame2, _
                .optNormal = optNormal, .optEstorno = optEstorno, _
                .Label1 = Label1, .lbldsFormatacao = lbldsFormatacao, _
                .cmd = cmd}
    End Function

    ''' <summary>
    ''' Each handler from here on forwards its event to the controller method with the matching name
    ''' and adds nothing else.
    ''' </summary>
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub
    Private Sub cboTipoIntegracao_Click() Handles cboTipoIntegracao.Click
        Controlador.cboTipoIntegracao_Click()
    End Sub
    Private Sub cboTipoIntegracao_Leave() Handles cboTipoIntegracao.Leave
        Controlador.cboTipoIntegracao_Leave()
    End Sub
    Private Sub chkFechaMes_Click() Handles chkFechaMes.Click
        Controlador.chkFechaMes_Click()
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
        Controlador.mskDtAte_ButtonClick()
    End Sub
    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
        Controlador.MskDtAte_Leave()
    End Sub
    Private Sub ocxDataEmpenho_ButtonClick() Handles ocxDataEmpenho.ButtonClick
        Controlador.ocxDataEmpenho_ButtonClick()
    End Sub
    Private Sub ocxDataEmpenho_Leave() Handles ocxDataEmpenho.Leave
        Controlador.ocxDataEmpenho_Leave()
    End Sub
    Private Sub optFolhaMensal_Leave() Handles optFolhaMensal.Leave
        Controlador.optFolhaMensal_Leave()
    End Sub
    ''' <summary>
    ''' parEvento is the event name raised by the button bar; the controller decides what to do with
    ''' it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub mskDtDe_ButtonClick() Handles mskdtDe.ButtonClick
        Controlador.mskDtDe_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Sets pnlCriticas' text and background colors, the latter converted from an OLE color value,
    ''' before the controller's load logic runs.
    ''' </summary>
    Private Sub Form_Load()
        pnlCriticas.ForeColor = Drawing.Color.Blue
        pnlCriticas.BackColor = VB6Support.FromOleColor6(&H80FFFF)
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller sets reaches this method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskDtDe_Leave() Handles mskdtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub
    Private Sub optDtCompetencia_Leave() Handles optDtCompetencia.Leave
        Controlador.optDtCompetencia_Leave()
    End Sub
    Private Sub optDtPagto_Leave() Handles optDtPagto.Leave
        Controlador.optDtPagto_Leave()
    End Sub
    Private Sub optEstorno_Leave() Handles optEstorno.Leave
        Controlador.optEstorno_Leave()
    End Sub
    Private Sub optNormal_Leave() Handles optNormal.Leave
        Controlador.optNormal_Leave()
    End Sub
    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        Controlador.txtNmArquivo_ButtonClick()
    End Sub
    ''' <summary>
    ''' KeyAscii is passed by reference, so a key code the controller replaces flows back to the
    ''' text box's event source.
    ''' </summary>
    Private Sub txtNmArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNmArquivo.KeyPress
        Controlador.txtNmArquivo_KeyPress(KeyAscii)
    End Sub
    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub
End Class
