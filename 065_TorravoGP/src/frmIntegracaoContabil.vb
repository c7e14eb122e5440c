' Gives a Windows form for accounting integration whose event logic lives entirely in a
' clrIntegracaoContabil controller. The form creates that controller lazily, hands it references
' to its date, combo, option, check, text, panel and button-bar controls, and then forwards every
' handled event to the controller method of the same name. All handlers share the single instance
' held in glfControlador, so the controller can keep state across events. The controller exists
' from the first event or access of Controlador onward.
#Region "Imports"

Imports SUControls
Imports SULibrary
Imports GP.Extensoes

#End Region


Partial Public Class frmIntegracaoContabil
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrIntegracaoContabil)

#Region "Atributos"

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until first access and is never replaced
    ''' afterwards.
    ''' </summary>
    Private glfControlador As clrIntegracaoContabil

#End Region

#Region "Construtor"

    ''' <summary>
    ''' The constructor goes through the overridable InitializeComponents, which raises
    ''' MyBase.ObjectIsInitializing only while the designer builds the controls and lowers it once
    ''' they exist.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' Chamada necessária para o Windows Form Designer.
        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

#Region "Controlador"

    ''' <summary>
    ''' Lazy accessor: every event handler below reads this, so whichever event fires first creates
    ''' the controller.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrIntegracaoContabil Implements ISUFormControlado(Of clrIntegracaoContabil).Controlador
        Get
            ' Later calls skip creation and return the same object, so values the controller
            ' stores persist between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The form passes itself to the constructor and fills the controller's fields through an
    ''' object initializer; controls are reference types, so the controller acts on the live
    ''' controls. Calling this directly yields a fresh controller that is not stored in
    ''' glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrIntegracaoContabil Implements ISUFormControlado(Of clrIntegracaoContabil).CriaAssociaControlador
        ' Every field assigned here must already hold its control, which holds because
        ' InitializeComponent runs in the constructor before any event can reach Controlador.
        Return New clrIntegracaoContabil(Me) With {.mskdtAte = Me.mskdtAte, _
                                                    .cboSqCalculo = Me.cboSqCalculo, _
                                                    .optNormal = Me.optNormal, _
                                                    .mskcdtipointegracao = Me.mskcdtipointegracao, _
                                                    .cboTipoCalculo = Me.cboTipoCalculo, _
                                                    .mskdtDe = Me.mskdtDe, _
                                                    .cboTipoIntegracao = Me.cboTipoIntegracao, _
                                                    .mskCdFormatacao = Me.mskCdFormatacao, _
                                                    .txtNmArquivo = Me.txtNmArquivo, _
                                                    .chkProvisao = Me.chkProvisao, _
                                                    .sbbButtonBar = Me.sbbButtonBar, _
                                                    .chkFolha = Me.chkFolha, _
                                                    .pnlCriticas = Me.pnlCriticas, _
                                                    .pnlPercentual = Me.pnlPercentual, _
                                                    .optDtCompetencia = Me.optDtCompetencia, _
                                                    .optProvisaoMes = Me.optProvisaoMes, _
                                                    .optProvisaoIntegral = Me.optProvisaoIntegral, _
                                                    .frmProvisao = Me.frmProvisao, _
                                                    .optDtPagto = Me.optDtPagto, _
                                                    .optEstorno = Me.optEstorno}

    End Function

#End Region


    ''' <summary>
    ''' The handlers below contain no logic of their own; changing behaviour means changing the
    ''' matching controller method.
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

    Private Sub chkProvisao_Leave() Handles chkProvisao.Leave
        Controlador.chkProvisao_Leave()
    End Sub

    ''' <summary>
    ''' The button bar reports extra actions as a string, which is passed on unchanged for the
    ''' controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
        Controlador.mskDtAte_ButtonClick()
    End Sub

    Private Sub mskDtDe_ButtonClick() Handles mskdtDe.ButtonClick
        Controlador.mskDtDe_ButtonClick()
    End Sub

    Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick
        Controlador.mskCdFormatacao_ButtonClick()
    End Sub

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick
        Controlador.mskcdtipointegracao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' If no earlier event touched Controlador, this Load handler is where the controller gets
    ''' created.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Runs on every repaint, so the controller's Form_Paint executes each time the form redraws,
    ''' not once.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel arrives ByRef so a value written during handling can flow back to whoever raised
    ''' Unload; it is handed straight to the controller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave
        Controlador.mskCdFormatacao_Leave()
    End Sub

    Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave
        Controlador.mskcdtipointegracao_Leave()
    End Sub

    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
        Controlador.MskDtAte_Leave()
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

    Private Sub optProvisaoIntegral_Leave() Handles optProvisaoIntegral.Leave
        Controlador.optProvisaoIntegral_Leave()
    End Sub

    Private Sub optProvisaoMes_Leave() Handles optProvisaoMes.Leave
        Controlador.optProvisaoMes_Leave()
    End Sub

    ''' <summary>
    ''' Last Leave forwarder; like the others it relies on the controller having been created with
    ''' this form's txtNmArquivo.
    ''' </summary>
    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub
End Class
