''' <summary>
''' A window whose own code only wires things up: it builds its controls, then passes every user and
''' lifecycle event on to a clrDemonstrativoIntegracao controller that holds the real behaviour. The
''' controller is created lazily by the Controlador property and given references to this form and
''' its input controls. After that, each handler calls the matching controller method with the same
''' name. All state for the calculation type, date range, provision options and messages lives in
''' the controller, through those shared control references.
''' </summary>
Public Class frmDemonstrativoIntegracao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrDemonstrativoIntegracao)

#Region " Windows Form Designer code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Base construction runs first, then InitializeComponents keeps ObjectIsInitializing True
        ' only while the designer creates the controls, clearing it once they all exist.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

    ''' <summary>
    ''' Shadows hides any base-class member named Controlador, so callers that go through this form
    ''' get the typed controller.
    ''' </summary>
    Public Shadows ReadOnly Property Controlador() As clrDemonstrativoIntegracao Implements SULibrary.ISUFormControlado(Of clrDemonstrativoIntegracao).Controlador
        Get
            ' The controller is built on first read and then cached, so every handler shares one
            ' instance and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until Controlador is first read and is never reset here.
    ''' </summary>
    Private glfControlador As clrDemonstrativoIntegracao

    Public Function CriaAssociaControlador() As clrDemonstrativoIntegracao Implements SULibrary.ISUFormControlado(Of clrDemonstrativoIntegracao).CriaAssociaControlador
        ' Control references are copied when this runs, so calling it before InitializeComponent
        ' would leave the controller with Nothing in these fields, and Controlador would cache
        ' that.
        Return New clrDemonstrativoIntegracao(Me) With {
            .cboTipoCalculo = cboTipoCalculo,
            .mskdtDe = mskdtDe,
            .mskdtAte = mskdtAte,
            .cboSqCalculo = cboSqCalculo,
            .chkProvisao = chkProvisao,
            .sbbButtonBar = sbbButtonBar,
            .mskcdtipointegracao = mskcdtipointegracao,
            .lblmsg = lblmsg,
            .chkFolha = chkFolha,
                    .pnlPercentual = pnlPercentual,
                    .optDtCompetencia = optDtCompetencia,
                    .frmProvisao = frmProvisao,
                    .optProvisaoMes = optProvisaoMes,
                    .optDtPagto = optDtPagto,
                    .optProvisaoIntegral = optProvisaoIntegral
            }
    End Function

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub chkProvisao_Leave() Handles chkProvisao.Leave
        Controlador.chkProvisao_Leave()
    End Sub

    ''' <summary>
    ''' The button bar reports any action other than print and clear as a string, which is passed
    ''' through unchanged.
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

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick
        Controlador.mskcdtipointegracao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel arrives ByRef, so the controller can change it before the Unload event returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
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

    Private Sub optProvisaoIntegral_Leave() Handles optProvisaoIntegral.Leave
        Controlador.optProvisaoIntegral_Leave()
    End Sub

    Private Sub optProvisaoMes_Leave() Handles optProvisaoMes.Leave
        Controlador.optProvisaoMes_Leave()
    End Sub

End Class
