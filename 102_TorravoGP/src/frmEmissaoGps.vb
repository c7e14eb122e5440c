' The form holds no logic of its own: each numbered handler forwards its event to a clrEmissaoGps
' controller. The controller is built lazily through Controlador and receives the form itself plus
' references to the form's input controls. Reading, validating and changing those controls
' therefore happens in the controller, on the same instances the user sees. The controls must
' already exist when the controller is first created, because CriaAssociaControlador copies
' whatever the fields hold at that moment. Whichever handler or lifecycle method runs first
' triggers that creation.
Imports SULibrary
Imports SUControls

Partial Public Class frmEmissaoGps : Inherits frmBase
    Implements ISUFormControlado(Of clrEmissaoGps)
    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, and nothing shown here
    ''' clears it, so one instance serves every later event.
    ''' </summary>
    Private glfControlador As clrEmissaoGps
    Public ReadOnly Property Controlador As clrEmissaoGps Implements ISUFormControlado(Of clrEmissaoGps).Controlador
        Get
            ' Lazy creation: the first read builds and stores the controller, and later reads
            ' return the same object.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a brand new controller. Calling this directly instead of through
    ''' Controlador gives an instance that is not stored in glfControlador, so the form's events
    ''' would keep going to the cached one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEmissaoGps Implements ISUFormControlado(Of clrEmissaoGps).CriaAssociaControlador
        Dim lobjControlador As New clrEmissaoGps(Me)
        ' This is the only place control references reach the controller. A control the controller
        ' needs must be assigned here, or the controller has no link to it.
        With lobjControlador
            .CboTpAtividade = CboTpAtividade
            .optinGeraTomador = optinGeraTomador
            .mskdtCompetencia = mskdtCompetencia
            .chkEmissaoGPSPendente = chkEmissaoGPSPendente
            .cboTipoCalculo = cboTipoCalculo
            .cboSequenciaCalculo = cboSequenciaCalculo
            .lblTipoCalculo = lblTipoCalculo
            .lblSequenciaCalculo = lblSequenciaCalculo
            .optGPSComplementar = optGPSComplementar
            .chkConsideraMembro = chkConsideraMembro
            .chkCompetencia13 = chkCompetencia13
            .optGPSNormal = optGPSNormal
            .chkAutonomo = chkAutonomo
            .chkVerifica13Anual = chkVerifica13Anual
            .chkEmitirPorFilial = chkEmitirPorFilial
            .MskCdFilial = MskCdFilial
            .sbbButtonBar = sbbButtonBar
            .lblCriterio = lblCriterio
            .chkIncluirTomador = chkIncluirTomador
            .MskNrVias = MskNrVias
            .OptInGeraTrabalhador = OptInGeraTrabalhador
            .txtVlJurosMulta = txtVlJurosMulta
            .chkSomenteTotalGeral = chkSomenteTotalGeral
        End With
        Return lobjControlador
    End Function

    Private Sub cboSequenciaCalculo_Leave() Handles cboSequenciaCalculo.Leave
        Controlador.cboSequenciaCalculo_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed on ByRef as they stand. If the controller's own parameters are
    ''' ByRef, a change it makes (for example clearing KeyCode) reaches the event source.
    ''' </summary>
    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
        Controlador.cboTipoCalculo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub CboTpAtividade_Enter() Handles CboTpAtividade.Enter
        Controlador.CboTpAtividade_Enter()
    End Sub

    Private Sub CboTpAtividade_Leave() Handles CboTpAtividade.Leave
        Controlador.CboTpAtividade_Leave()
    End Sub

    Private Sub chkAutonomo_Leave() Handles chkAutonomo.Leave
        Controlador.chkAutonomo_Leave()
    End Sub

    Private Sub chkCompetencia13_Click() Handles chkCompetencia13.Click
        Controlador.chkCompetencia13_Click()
    End Sub

    Private Sub chkCompetencia13_Leave() Handles chkCompetencia13.Leave
        Controlador.chkCompetencia13_Leave()
    End Sub

    Private Sub chkEmissaoGPSPendente_Leave() Handles chkEmissaoGPSPendente.Leave
        Controlador.chkEmissaoGPSPendente_Leave()
    End Sub

    Private Sub chkEmitirPorFilial_Leave() Handles chkEmitirPorFilial.Leave
        Controlador.chkEmitirPorFilial_Leave()
    End Sub

    Private Sub optGPSComplementar_Click() Handles optGPSComplementar.Click
        Controlador.optGPSComplementar_Click()
    End Sub

    Private Sub optGPSComplementar_Leave() Handles optGPSComplementar.Leave
        Controlador.optGPSComplementar_Leave()
    End Sub

    Private Sub optGPSNormal_Click() Handles optGPSNormal.Click
        Controlador.optGPSNormal_Click()
    End Sub

    Private Sub optGPSNormal_Leave() Handles optGPSNormal.Leave
        Controlador.optGPSNormal_Leave()
    End Sub

    ''' <summary>
    ''' The toolbar's extra events arrive as a single string. It is passed on unchanged, and the
    ''' controller decides what each value means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub MskCdFilial_ButtonClick() Handles MskCdFilial.ButtonClick
        Controlador.MskCdFilial_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Form_Load, Form_Paint and Form_Unload have no Handles clause here. They only forward to the
    ''' controller, which is created by the first of them that runs.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value set by the controller (if its parameter is also ByRef) is seen
    ''' by the caller of the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdFilial_Enter() Handles MskCdFilial.Enter
        Controlador.mskcdFilial_Enter()
    End Sub

    Private Sub mskCdFilial_Leave() Handles MskCdFilial.Leave
        Controlador.mskCdFilial_Leave()
    End Sub

    Private Sub msknrVias_Enter() Handles MskNrVias.Enter
        Controlador.msknrVias_Enter()
    End Sub

    Private Sub MskNrVias_Leave() Handles MskNrVias.Leave
        Controlador.MskNrVias_Leave()
    End Sub

    Private Sub optinGeraTomador_Leave() Handles optinGeraTomador.Leave
        Controlador.optinGeraTomador_Leave()
    End Sub

    Private Sub OptInGeraTrabalhador_Leave() Handles OptInGeraTrabalhador.Leave
        Controlador.OptInGeraTrabalhador_Leave()
    End Sub

    Private Sub txtVlJurosMulta_Enter() Handles txtVlJurosMulta.Enter
        Controlador.txtVlJurosMulta_Enter()
    End Sub

    ''' <summary>
    ''' This works the same way as the cboTipoCalculo key handler. The key arguments go through by
    ''' reference so the controller can change them.
    ''' </summary>
    Private Sub txtVlJurosMulta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlJurosMulta.KeyDown
        Controlador.txtVlJurosMulta_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlJurosMulta_Leave() Handles txtVlJurosMulta.Leave
        Controlador.txtVlJurosMulta_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
