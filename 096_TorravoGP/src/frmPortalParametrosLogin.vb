' A settings screen for SMTP server, port, SSL, sender account, login attempts, password renewal
' days and a logo, whose wired control events are all forwarded unchanged to a
' clrPortalParametrosLogin controller that holds the behaviour. The controller is built on first
' access to Controlador and is handed references to this form's controls, so it reads and writes
' them directly. The only state kept here is that cached controller.
Imports SUControls
Imports SULibrary

Partial Public Class frmPortalParametrosLogin
    Inherits frmBase
    Implements ISUFormControlado(Of clrPortalParametrosLogin)
    Public ReadOnly Property Controlador As clrPortalParametrosLogin Implements ISUFormControlado(Of clrPortalParametrosLogin).Controlador
        Get
            ' Built on first read, so whichever handler runs first gets a controller already wired
            ' to the controls. Later reads reuse the same instance, so anything the controller
            ' stores survives from one event to the next.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrPortalParametrosLogin

    Public Function CriaAssociaControlador() As clrPortalParametrosLogin Implements ISUFormControlado(Of clrPortalParametrosLogin).CriaAssociaControlador
        ' The control properties are set by the object initializer after the constructor returns,
        ' so the constructor itself cannot use them. A control left out of this list stays unknown
        ' to the controller.
        Return New clrPortalParametrosLogin(Me) With {.mskServidor = Me.mskServidor,
                                                    .mskEmailResponsavelCC = Me.mskEmailResponsavelCC,
                                                    .mskSenhaEmail = Me.mskSenhaEmail,
                                                    .mskAdministradorWeb = Me.mskAdministradorWeb,
                                                    .mskDiasRenovacaoSenha = Me.mskDiasRenovacaoSenha,
                                                    .chkConsiderarValidacaoComEmail = Me.chkConsiderarValidacaoComEmail,
                                                    .mskUsuario = Me.mskUsuario,
                                                    .chkConsideraDemitidos = Me.chkConsideraDemitidos,
                                                    .chkUtilizaSSL = Me.chkUtilizaSSL,
                                                    .mskDataLimite = Me.mskDataLimite,
                                                    .mskPortaSMTP = Me.mskPortaSMTP,
                                                    .mskUrlDs = Me.mskUrlDs,
                                                    .mskLogotipo = Me.mskLogotipo,
                                                    .cmdExclui = Me.cmdExclui,
                                                    .ImageLogotipo = Me.ImageLogotipo,
                                                    .cmdAchaArquivo = Me.cmdAchaArquivo,
                                                    .sbbButtonBar = Me.sbbButtonBar,
                                                    .mskNrTentativasAcesso = Me.mskNrTentativasAcesso}
    End Function

    Private Sub chkConsideraDemitidos_Click() Handles chkConsideraDemitidos.Click
        Controlador.chkConsideraDemitidos_Click()
    End Sub

    Private Sub cmdExclui_Click() Handles cmdExclui.Click
        Controlador.cmdExclui_Click()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns to it reaches this method's
    ''' caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskDataLimite_Leave() Handles mskDataLimite.Leave
        Controlador.mskDataLimite_Leave()
    End Sub

    Private Sub mskEmailResponsavelCC_Leave() Handles mskEmailResponsavelCC.Leave
        Controlador.mskEmailResponsavelCC_Leave()
    End Sub

    Private Sub mskLogotipo_ButtonClick() Handles mskLogotipo.ButtonClick
        Controlador.mskLogotipo_ButtonClick()
    End Sub

    Private Sub mskPortaSMTP_Leave() Handles mskPortaSMTP.Leave
        Controlador.mskPortaSMTP_Leave()
    End Sub

    Private Sub mskSenhaEmail_Leave() Handles mskSenhaEmail.Leave
        Controlador.mskSenhaEmail_Leave()
    End Sub

    Private Sub mskServidor_Leave() Handles mskServidor.Leave
        Controlador.mskServidor_Leave()
    End Sub

    ''' <summary>
    ''' Save and clear actions from the button bar go straight to the controller, which decides what
    ''' is validated and written.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Load normally triggers the first read of Controlador, creating the controller before any
    ''' field events arrive.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
