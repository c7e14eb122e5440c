' A document form that holds no logic of its own: each event handler forwards, under the same
' name, to one clrAtoLegal controller, which the form builds on first use and hands references to
' its controls. The controller is created the first time Controlador is read, normally by the
' first event that fires, and the same instance serves every later event, so any state it keeps
' lasts for the life of the form. Only Form_Load does something else: it sets Top before
' forwarding. Handlers with ByRef arguments pass them straight through, so values the controller
' writes go back to whoever raised the event.
Imports SUControls
Imports SULibrary

Public Class frmAtoLegal

    Implements ISUFormControlado(Of clrAtoLegal)
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the first read, then holds the one
    ''' controller this form uses.
    ''' </summary>
    Private glfControlador As clrAtoLegal

    ''' <summary>
    ''' The constructor lets the base class finish first, then builds the controls through the
    ''' InitializeComponents override. That override sets ObjectIsInitializing to True only while
    ''' the designer code runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        Me.InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

#End Region

#Region " Controlador "
    ''' <summary>
    ''' Creates the controller lazily, so it is built after the constructor has created all the
    ''' controls it receives, and not during InitializeComponent.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrAtoLegal Implements ISUFormControlado(Of clrAtoLegal).Controlador
        Get
            ' Guards against building a second controller. Without it, each event would get a
            ' fresh controller and lose whatever the previous one had set.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller. Only the Controlador getter stores the result, so
    ''' calling this directly leaves the form still bound to its cached instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrAtoLegal Implements ISUFormControlado(Of clrAtoLegal).CriaAssociaControlador
        ' The form goes to the constructor, and the controls are assigned afterwards through the
        ' object initializer. Initializer assignments run only after the constructor returns, so
        ' the constructor cannot see any of these control properties.
        Return New clrAtoLegal(Me) With _
            {.cboTipoSelecao = Me.cboTipoSelecao, _
            .cmdMovimento = Me.cmdMovimento, _
            .cmdM = Me.cmdM, _
            .cmdConsultaDocto = Me.cmdConsultaDocto, _
            .mskcdTipoDocumentoLegal = Me.mskcdTipoDocumentoLegal, _
            .lblTipoSelecao = Me.lblTipoSelecao, _
            .fraEdital = Me.fraEdital, _
            .cmdDownload = Me.cmdDownload, _
            .txtCaminhoArquivo = Me.txtCaminhoArquivo, _
            .cmdExcluiArquivoDigital = Me.cmdExcluiArquivoDigital, _
            .mskDtAnoDocumento = Me.mskDtAnoDocumento, _
            .cmdVisualizarArquivo = Me.cmdVisualizarArquivo, _
            .mskDtVigencia = Me.mskDtVigencia, _
            .CMD = Me.CMD, _
            .txtNrDocto = Me.txtNrDocto, _
            .cmdConsultaDoctoEdital = Me.cmdConsultaDoctoEdital, _
            .mskcdTipoDocumentoEdital = Me.mskcdTipoDocumentoEdital, _
            .mskDtAnoDocumentoEdital = Me.mskDtAnoDocumentoEdital, _
            .lbldsTipoDocumentoEdital = Me.lbldsTipoDocumentoEdital, _
            .txtNrDoctoEdital = Me.txtNrDoctoEdital, _
            .mskCdFundamentacao = Me.mskCdFundamentacao, _
            .txtDsDocumento = Me.txtDsDocumento, _
            .txtcdLotacao = Me.txtcdLotacao, _
            .lblnmLotacao = Me.lblnmLotacao, _
            .mskcdNaturezaDocto = Me.mskcdNaturezaDocto, _
            .mskcdTipoPublicacao = Me.mskcdTipoPublicacao, _
            .sbbButtonBar = Me.sbbButtonBar, _
            .mskDtEmissao = Me.mskDtEmissao, _
            .mskDtPublicacao = Me.mskDtPublicacao, _
            .mskDtAnoOficial = Me.mskDtAnoOficial, _
            .txtnrOficial = Me.txtnrOficial, _
            .txtNrProtocolo = Me.txtNrProtocolo, _
            .txtNrResolucao = Me.txtNrResolucao, _
            .cmdPrimeiroDocto = Me.cmdPrimeiroDocto, _
            .cmdDoctoAnterior = Me.cmdDoctoAnterior, _
            .cmdProximoDocto = Me.cmdProximoDocto, _
            .cmdUltimoDocto = Me.cmdUltimoDocto}
    End Function
#End Region

#Region " Eventos "
    ''' <summary>
    ''' Every handler in this region has no logic of its own. It calls the controller method of the
    ''' same name, and the first one to run triggers the controller's creation through Controlador.
    ''' </summary>
    Private Sub cboTipoSelecao_Change() Handles cboTipoSelecao.Change
        Controlador.cboTipoSelecao_Change()
    End Sub
    Private Sub cmdConsultaDocto_Leave() Handles cmdConsultaDocto.Leave
        Controlador.cmdConsultaDocto_Leave()
    End Sub
    Private Sub cmdDownload_Click() Handles cmdDownload.Click
        Controlador.cmdDownload_Click()
    End Sub
    Private Sub cmdExcluiArquivoDigital_Click() Handles cmdExcluiArquivoDigital.Click
        Controlador.cmdExcluiArquivoDigital_Click()
    End Sub
    Private Sub cmdM_Click() Handles cmdM.Click
        Controlador.cmdM_Click()
    End Sub
    Private Sub cmdVisualizarArquivo_Click() Handles cmdVisualizarArquivo.Click
        Controlador.cmdVisualizarArquivo_Click()
    End Sub
    Private Sub mskDtVigencia_Leave() Handles mskDtVigencia.Leave
        Controlador.mskDtVigencia_Leave()
    End Sub
    Private Sub txtCaminhoArquivo_ButtonClick() Handles txtCaminhoArquivo.ButtonClick
        Controlador.txtCaminhoArquivo_ButtonClick()
    End Sub
    Private Sub cmdConsultaDocto_Click() Handles cmdConsultaDocto.Click
        Controlador.cmdConsultaDocto_Click()
    End Sub
    Private Sub txtCaminhoArquivo_Leave() Handles txtCaminhoArquivo.Leave
        Controlador.txtCaminhoArquivo_Leave()
    End Sub
    Private Sub txtNrDocto_ButtonClick() Handles txtNrDocto.ButtonClick
        Controlador.txtNrDocto_ButtonClick()
    End Sub
    Private Sub cmdConsultaDoctoEdital_Click() Handles cmdConsultaDoctoEdital.Click
        Controlador.cmdConsultaDoctoEdital_Click()
    End Sub
    Private Sub txtNrDoctoEdital_ButtonClick() Handles txtNrDoctoEdital.ButtonClick
        Controlador.txtNrDoctoEdital_ButtonClick()
    End Sub
    Private Sub mskCdFundamentacao_ButtonClick() Handles mskCdFundamentacao.ButtonClick
        Controlador.mskCdFundamentacao_ButtonClick()
    End Sub
    Private Sub txtcdLotacao_ButtonClick() Handles txtcdLotacao.ButtonClick
        Controlador.txtcdLotacao_ButtonClick()
    End Sub
    Private Sub mskcdNaturezaDocto_ButtonClick() Handles mskcdNaturezaDocto.ButtonClick
        Controlador.mskcdNaturezaDocto_ButtonClick()
    End Sub
    Private Sub mskcdTipoDocumentoLegal_ButtonClick() Handles mskcdTipoDocumentoLegal.ButtonClick
        Controlador.mskcdTipoDocumentoLegal_ButtonClick()
    End Sub
    Private Sub mskcdTipoDocumentoEdital_ButtonClick() Handles mskcdTipoDocumentoEdital.ButtonClick
        Controlador.mskcdTipoDocumentoEdital_ButtonClick()
    End Sub
    Private Sub mskcdTipoPublicacao_ButtonClick() Handles mskcdTipoPublicacao.ButtonClick
        Controlador.mskcdTipoPublicacao_ButtonClick()
    End Sub
    ''' <summary>
    ''' The button bar raises separate events for delete (Exclui), save (Grava), print (Imprime) and
    ''' clear (Limpa), and each is forwarded one to one.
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
    Private Sub cmdMovimento_Click() Handles cmdMovimento.Click
        Controlador.cmdMovimento_Click()
    End Sub
    Private Sub cmdPrimeiroDocto_Click() Handles cmdPrimeiroDocto.Click
        Controlador.cmdPrimeiroDocto_Click()
    End Sub
    ''' <summary>
    ''' Top is set before the controller's Form_Load runs, so any position the controller sets
    ''' during load wins over 1075.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Top = 1075
        Controlador.Form_Load()
    End Sub
#End Region

#Region " Métodos Nao Automaticos Controlador "
    ''' <summary>
    ''' Cancel is ByRef all the way through, so a value the controller stores in it is what the
    ''' Unload raiser reads back after this handler returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub
    ''' <summary>
    ''' Leave handlers fire when focus exits the field. What is checked or looked up on exit is
    ''' decided entirely by the controller.
    ''' </summary>
    Private Sub mskCdFundamentacao_Leave() Handles mskCdFundamentacao.Leave
        Controlador.mskCdFundamentacao_Leave()
    End Sub
    Private Sub mskcdNaturezaDocto_Leave() Handles mskcdNaturezaDocto.Leave
        Controlador.mskcdNaturezaDocto_Leave()
    End Sub
    Private Sub mskcdTipoDocumentoEdital_Leave() Handles mskcdTipoDocumentoEdital.Leave
        Controlador.mskcdTipoDocumentoEdital_Leave()
    End Sub
    Private Sub mskcdTipoDocumentoLegal_Leave() Handles mskcdTipoDocumentoLegal.Leave
        Controlador.mskcdTipoDocumentoLegal_Leave()
    End Sub
    Private Sub mskcdTipoPublicacao_Leave() Handles mskcdTipoPublicacao.Leave
        Controlador.mskcdTipoPublicacao_Leave()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are passed ByRef. If the controller changes KeyCode, the raiser of KeyDown
    ''' sees the new value, not the key that was pressed.
    ''' </summary>
    Private Sub mskDtAnoDocumento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtAnoDocumento.KeyDown
        Controlador.mskDtAnoDocumento_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskDtAnoDocumento_Leave() Handles mskDtAnoDocumento.Leave
        Controlador.mskDtAnoDocumento_Leave()
    End Sub
    Private Sub mskDtAnoDocumentoEdital_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtAnoDocumentoEdital.KeyDown
        Controlador.mskDtAnoDocumentoEdital_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskDtAnoDocumentoEdital_Leave() Handles mskDtAnoDocumentoEdital.Leave
        Controlador.mskDtAnoDocumentoEdital_Leave()
    End Sub
    Private Sub mskDtAnoOficial_Leave() Handles mskDtAnoOficial.Leave
        Controlador.mskDtAnoOficial_Leave()
    End Sub
    Private Sub mskDtEmissao_Leave() Handles mskDtEmissao.Leave
        Controlador.mskDtEmissao_Leave()
    End Sub
    Private Sub mskDtPublicacao_Leave() Handles mskDtPublicacao.Leave
        Controlador.mskDtPublicacao_Leave()
    End Sub
    Private Sub txtcdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtcdLotacao.KeyDown
        Controlador.txtcdLotacao_KeyDown(KeyCode, Shift)
    End Sub
    ''' <summary>
    ''' KeyAscii is passed ByRef, so a character code the controller writes back replaces the typed
    ''' one for the raiser of KeyPress.
    ''' </summary>
    Private Sub txtcdLotacao_KeyPress(ByRef KeyAscii As Short) Handles txtcdLotacao.KeyPress
        Controlador.txtcdLotacao_KeyPress(KeyAscii)
    End Sub
    Private Sub txtcdLotacao_Leave() Handles txtcdLotacao.Leave
        Controlador.txtcdLotacao_Leave()
    End Sub
    Private Sub txtDsDocumento_Leave() Handles txtDsDocumento.Leave
        Controlador.txtDsDocumento_Leave()
    End Sub
    Private Sub txtNrDocto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrDocto.KeyDown
        Controlador.txtNrDocto_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtNrDocto_Leave() Handles txtNrDocto.Leave
        Controlador.txtNrDocto_Leave()
    End Sub
    Private Sub txtNrDoctoEdital_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrDoctoEdital.KeyDown
        Controlador.txtNrDoctoEdital_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtNrDoctoEdital_Leave() Handles txtNrDoctoEdital.Leave
        Controlador.txtNrDoctoEdital_Leave()
    End Sub
    Private Sub txtnrOficial_Leave() Handles txtnrOficial.Leave
        Controlador.txtnrOficial_Leave()
    End Sub
    Private Sub txtNrProtocolo_Leave() Handles txtNrProtocolo.Leave
        Controlador.txtNrProtocolo_Leave()
    End Sub
    ''' <summary>
    ''' This is the last forwarded handler. Adding a control event means adding a matching method on
    ''' clrAtoLegal, and, if the controller needs the control, an assignment in
    ''' CriaAssociaControlador.
    ''' </summary>
    Private Sub txtNrResolucao_Leave() Handles txtNrResolucao.Leave
        Controlador.txtNrResolucao_Leave()
    End Sub

#End Region
End Class
