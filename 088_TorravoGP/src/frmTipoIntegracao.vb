' Lets a form's control events be handled by a separate controller object, a clrTipoIntegracao,
' which the form exposes through the ISUFormControlado interface. The controller is built lazily
' on first use, and it gets the form itself plus direct references to its live controls. Every
' event handler below only forwards to the controller method of the same name, so all behaviour
' and state sit in the controller. Every handler reaches it through the Controlador property, so
' whichever event fires first creates it.
Imports GP
Imports GP.Comum

Partial Public Class frmTipoIntegracao
    Implements SULibrary.ISUFormControlado(Of clrTipoIntegracao)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

#Region "Controlador"
    ''' <summary>
    ''' Cache for the single controller this form uses; it stays Nothing until Controlador is first
    ''' read.
    ''' </summary>
    Private glfControlador As clrTipoIntegracao

    ''' <summary>
    ''' Every handler below goes through this property rather than the field, so no event can reach
    ''' a Nothing controller.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrTipoIntegracao Implements SULibrary.ISUFormControlado(Of clrTipoIntegracao).Controlador
        Get

            ' Lazy creation: the first read builds and stores the controller, and later reads
            ' return the same instance, so state the controller keeps lasts across events.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller and does not touch glfControlador, so calling it directly
    ''' gives an instance separate from the one the handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTipoIntegracao Implements SULibrary.ISUFormControlado(Of clrTipoIntegracao).CriaAssociaControlador
        ' The object initializer assigns these control references only after the constructor has
        ' run with Me. The constructor therefore cannot yet see any of these fields. A control the
        ' controller needs must be listed here, or its field in the controller stays unset.
        Return New clrTipoIntegracao(Me) With {.chkConsideraRateio = Me.chkConsideraRateio, _
                                               .mskValorRateio = Me.mskValorRateio, _
                                               .chkIntegracaoPadrao = Me.chkIntegracaoPadrao, _
                                               .chkinTotalFilial = Me.chkinTotalFilial, _
                                               .sbbButtonBar = Me.sbbButtonBar, _
                                               .mskcdIndicador = Me.mskcdIndicador, _
                                               .lblDsNivel = Me.lblDsNivel, _
                                               .mskNrNivel = Me.mskNrNivel, _
                                               .mskcdOrganograma = Me.mskcdOrganograma, _
                                               .msknrNivelCCusto = Me.msknrNivelCCusto, _
                                               .mskcdTipo = Me.mskcdTipo, _
                                               .msknrNivelFilial = Me.msknrNivelFilial, _
                                               .lbldsOrganograma = Me.lbldsOrganograma, _
                                               .txtdsTipo = Me.txtdsTipo, _
                                               .mskcdVerbaCCusto = Me.mskcdVerbaCCusto, _
                                               .lbldsVerbaCCusto = Me.lbldsVerbaCCusto, _
                                               .cmdCopias = Me.cmdCopias, _
                                               .msknrTamanho = Me.msknrTamanho, _
                                               .cboidIntegracao = Me.cboidIntegracao, _
                                               .txtdsCaminho = Me.txtdsCaminho, _
                                               .lblCopias = Me.lblCopias, _
                                               .cmdPrimeiroTipo = Me.cmdPrimeiroTipo, _
                                               .lbldsNivelFilial = Me.lbldsNivelFilial, _
                                               .lbldsNivelCCusto = Me.lbldsNivelCCusto, _
                                               .lbldsIndicador = Me.lbldsIndicador, _
                                               .cmdProximoTipo = Me.cmdProximoTipo, _
                                               .cmdTipoAnterior = Me.cmdTipoAnterior, _
                                               .cmdUltimoTipo = Me.cmdUltimoTipo}
    End Function
#End Region

    ''' <summary>
    ''' Leave handlers fire as focus moves off a control; each passes control to the matching
    ''' controller method with no arguments.
    ''' </summary>
    Private Sub chkConsideraRateio_Leave() Handles chkConsideraRateio.Leave
        Controlador.chkConsideraRateio_Leave()

    End Sub

    Private Sub chkIntegracaoPadrao_Leave() Handles chkIntegracaoPadrao.Leave
        Controlador.chkIntegracaoPadrao_Leave()

    End Sub

    Private Sub chkinTotalFilial_Leave() Handles chkinTotalFilial.Leave
        Controlador.chkinTotalFilial_Leave()

    End Sub

    Private Sub mskValorRateio_Leave() Handles mskValorRateio.Leave
        Controlador.mskValorRateio_Leave()

    End Sub

    ''' <summary>
    ''' The event name string from the button bar is passed on unchanged, so the controller decides
    ''' what each name means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

    ''' <summary>
    ''' ButtonClick handlers for the masked fields are forwarded the same way as the Leave handlers.
    ''' </summary>
    Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick
        Controlador.mskcdIndicador_ButtonClick()

    End Sub

    Private Sub mskNrNivel_ButtonClick() Handles mskNrNivel.ButtonClick
        Controlador.mskNrNivel_ButtonClick()

    End Sub

    Private Sub msknrNivelCCusto_ButtonClick() Handles msknrNivelCCusto.ButtonClick
        Controlador.msknrNivelCCusto_ButtonClick()

    End Sub

    Private Sub msknrNivelFilial_ButtonClick() Handles msknrNivelFilial.ButtonClick
        Controlador.msknrNivelFilial_ButtonClick()

    End Sub

    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Controlador.mskcdOrganograma_ButtonClick()

    End Sub

    Private Sub mskcdTipo_ButtonClick() Handles mskcdTipo.ButtonClick
        Controlador.mskcdTipo_ButtonClick()

    End Sub

    Private Sub mskcdVerbaCCusto_ButtonClick() Handles mskcdVerbaCCusto.ButtonClick
        Controlador.mskcdVerbaCCusto_ButtonClick()

    End Sub

    Private Sub cmdCopias_Click() Handles cmdCopias.Click
        Controlador.cmdCopias_Click()

    End Sub


    ''' <summary>
    ''' Exclui, Grava and Limpa from the button bar each map one to one onto controller methods.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' The four navigation buttons (first, next, previous, last) forward to separate controller
    ''' methods.
    ''' </summary>
    Private Sub cmdPrimeiroTipo_Click() Handles cmdPrimeiroTipo.Click
        Controlador.cmdPrimeiroTipo_Click()

    End Sub

    Private Sub cmdProximoTipo_Click() Handles cmdProximoTipo.Click
        Controlador.cmdProximoTipo_Click()

    End Sub

    Private Sub cmdTipoAnterior_Click() Handles cmdTipoAnterior.Click
        Controlador.cmdTipoAnterior_Click()

    End Sub

    Private Sub cmdUltimoTipo_Click() Handles cmdUltimoTipo.Click
        Controlador.cmdUltimoTipo_Click()

    End Sub

    ''' <summary>
    ''' If no earlier event has touched Controlador, this is where the controller gets created.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()

    End Sub

    ''' <summary>
    ''' Cancel arrives by reference, so whatever value it holds after the controller call is what
    ''' the raiser of Unload sees.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)

    End Sub

    Private Sub mskcdIndicador_Leave() Handles mskcdIndicador.Leave
        Controlador.mskcdIndicador_Leave()

    End Sub

    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Controlador.mskcdOrganograma_Leave()

    End Sub

    ''' <summary>
    ''' The handler name's casing differs from the control's, but VB names are case-insensitive, so
    ''' Handles still binds it to mskcdTipo.Leave.
    ''' </summary>
    Private Sub mskCdtipo_Leave() Handles mskcdTipo.Leave
        Controlador.mskCdtipo_Leave()

    End Sub

    Private Sub mskcdVerbaCCusto_Leave() Handles mskcdVerbaCCusto.Leave
        Controlador.mskcdVerbaCCusto_Leave()

    End Sub

    Private Sub mskNrNivel_Leave() Handles mskNrNivel.Leave
        Controlador.mskNrNivel_Leave()

    End Sub

    Private Sub msknrNivelCCusto_Leave() Handles msknrNivelCCusto.Leave
        Controlador.msknrNivelCCusto_Leave()

    End Sub

    Private Sub msknrNivelFilial_Leave() Handles msknrNivelFilial.Leave
        Controlador.msknrNivelFilial_Leave()

    End Sub

    Private Sub txtdsCaminho_Leave() Handles txtdsCaminho.Leave
        Controlador.txtdsCaminho_Leave()

    End Sub


    ''' <summary>
    ''' Like every handler here, it holds no logic of its own.
    ''' </summary>
    Private Sub txtdsTipo_Leave() Handles txtdsTipo.Leave
        Controlador.txtdsTipo_Leave()

    End Sub

End Class
