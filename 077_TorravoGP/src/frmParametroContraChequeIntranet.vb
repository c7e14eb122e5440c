' Hands each user event of the form to a controller object that the form builds on demand and
' supplies with references to its own controls. The controller is created on the first read of
' Controlador, so whichever handler fires first also triggers its creation. Every handler goes
' through the property rather than the field, so none of them ever reads a controller that is
' still Nothing.
Imports SULibrary

Partial Public Class frmParametroContraChequeIntranet
    Implements ISUFormControlado(Of clrParametroContraChequeIntranet)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrParametroContraChequeIntranet

    Public ReadOnly Property Controlador As clrParametroContraChequeIntranet Implements ISUFormControlado(Of clrParametroContraChequeIntranet).Controlador
        Get
            ' On the first read the controller is built and stored, so every later read returns
            ' the same instance along with the control references it was given.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrParametroContraChequeIntranet Implements ISUFormControlado(Of clrParametroContraChequeIntranet).CriaAssociaControlador
        ' The constructor receives the form itself, then the object initializer assigns each
        ' listed control to the matching controller member. The references are read from the form
        ' at the moment of creation.
        Return New clrParametroContraChequeIntranet(Me) With {.optLogonNome = optLogonNome,
                                                              .optLogonMat = optLogonMat,
                                                              .optLogonCPF = optLogonCPF,
                                                              .mskServidor = mskServidor,
                                                              .mskEmailResponsavelCC = mskEmailResponsavelCC,
                                                              .mskSenhaEmail = mskSenhaEmail,
                                                              .mskAdministradorWeb = mskAdministradorWeb,
                                                              .chkLogonIntranet = chkLogonIntranet,
                                                              .fraTipoLogon = fraTipoLogon,
                                                              .mskNrTentativasAcesso = mskNrTentativasAcesso,
                                                              .chkMargemConsignavel = chkMargemConsignavel,
                                                              .chkConsideraDemitidos = chkConsideraDemitidos,
                                                              .chkAutenticaSMTP = chkAutenticaSMTP,
                                                              .chkUtilizaSSL = chkUtilizaSSL,
                                                              .mskDataLimite = mskDataLimite,
                                                              .mskPortaSMTP = mskPortaSMTP,
                                                              .sbbButtonBar = sbbButtonBar
                                                               }
    End Function
  
    ''' <summary>
    ''' Each handler only forwards to the controller method of the same name. The parameterless
    ''' signatures bind to the events through VB relaxed delegate conversion.
    ''' </summary>
    Private Sub chkConsideraDemitidos_Click() Handles chkConsideraDemitidos.Click
        Controlador.chkConsideraDemitidos_Click()
    End Sub

    Private Sub chkLogonIntranet_Click() Handles chkLogonIntranet.Click
        Controlador.chkLogonIntranet_Click()
    End Sub

    Private Sub mskDataLimite_Leave() Handles mskDataLimite.Leave
        Controlador.mskDataLimite_Leave()
    End Sub

    Private Sub mskEmailResponsavelCC_Leave() Handles mskEmailResponsavelCC.Leave
        Controlador.mskEmailResponsavelCC_Leave()
    End Sub

    ''' <summary>
    ''' Grava and Limpa are events raised by the button bar, forwarded unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' If Load is the first event, reading Controlador here creates the controller before its own
    ''' Form_Load logic runs.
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
