' Partial part of the main MDI form that declares the menu items of the benefits-in-kind group and
' the web-service parameters entry, plus a security object whose events the form can handle. Its
' two methods warn the user that the station returned by a lookup is starting a system update or a
' monthly rollover, and ask them to save and close.
#Region "Imports"

Imports System.Threading

Imports System.Xml.XPath

Imports GP
Imports GP.Enumeracoes
Imports GP.Utils
Imports GP.Menus

Imports GPCS

Imports GP.Comum
Imports GP.Comum.DLLs
Imports GP.Comum.ConstantesMDI

Imports SUControls

Imports SULibrary
Imports SULibrary.Constantes

#End Region

Partial Class mdiPrincipal
Inherits GPMdiForm

#Region "Menus"

#Region "Benefícios em Espécie"

    ''' <summary>
    ''' Declared WithEvents so that handlers written with Handles on these fields attach to whatever
    ''' menu object is assigned; reassigning a field moves those handlers to the new object.
    ''' </summary>
    Public WithEvents menuCL_CSP As SUControls.SUMenu
    Public WithEvents menuCG_CSP As SUControls.SUMenu
    Public WithEvents menuAUDESP_CSP As SUControls.SUMenu
    Public WithEvents menuParAUDESP_CSP As SUControls.SUMenu
    Public WithEvents menuAgentesPoE_CSP As SUControls.SUMenu
    Public WithEvents menuAgentesPol_CSP As SUControls.SUMenu
    Public WithEvents menuAgentesPolC_CSP As SUControls.SUMenu
    Public WithEvents menuFormasFix_CSP As SUControls.SUMenu
    Public WithEvents menuNatDocLegal_CSP As SUControls.SUMenu
    Public WithEvents menuFormasVer_CSP As SUControls.SUMenu
    Public WithEvents menuFormasMC_CSP As SUControls.SUMenu
    Public WithEvents menuAtosTpDoc_CSP As SUControls.SUMenu
    Public WithEvents menuAtosEscol_CSP As SUControls.SUMenu
    Public WithEvents menuAtosTpAp_CSP As SUControls.SUMenu
    Public WithEvents menuAtosSHLot_CSP As SUControls.SUMenu
    Public WithEvents mnuAudespAtosGerais As SUControls.SUMenu
    Public WithEvents mnuAudespLFG As SUControls.SUMenu
    Public WithEvents mnuAgruEmp As SUControls.SUMenu
    Public WithEvents menuGerAUDESP_CSP As SUControls.SUMenu
    Public WithEvents menuEnvioAUDESP As SUControls.SUMenu
    Public WithEvents menuGerAPCSP As SUControls.SUMenu
    Public WithEvents menuGerIAAUDESP_CSP As SUControls.SUMenu
    Public WithEvents menuRelatorioTCESP As SUControls.SUMenu
    Public WithEvents menuRelatorioRAC As SUControls.SUMenu
    Public WithEvents menuTempoServico1E As SUControls.SUMenu

#Region "Art. 17 320"

#End Region

#Region "Separador 10"
    ''' <summary>
    ''' Separator inside the benefits-in-kind group, kept in its own region apart from the menu
    ''' items.
    ''' </summary>
    Public WithEvents SuMenuSeparator10 As SUControls.SUMenuSeparator
#End Region

#End Region

    Public WithEvents menuParametrosWS As SUControls.SUMenu

#End Region

    ''' <summary>
    ''' Private and WithEvents, so only this form reaches it, and its events reach the handlers
    ''' declared here with Handles.
    ''' </summary>
    Private WithEvents glfInstanciaSeguranca As SULibrary.clsSeguranca

#Region "Constantes"

    ''' <summary>
    ''' BeginInvoke queues the message on the form's UI thread and returns at once, so this can be
    ''' called from a non-UI thread without blocking while the box is open.
    ''' </summary>
    Private Sub ExibirMensagemAtualizacao()

        Me.BeginInvoke(
            Sub()
                ' Exclamation icon with a single OK button.
                supMsgBox(
                    String.Format("O processo de atualização do sistema será iniciado pela estação {0}." & vbCrLf & vbCrLf & "Salve o seu trabalho e finalize o sistema.",
                                  ObterEstacaoIniciouProcessoAtualizacao()),
                    vbExclamation + vbOKOnly, "")
            End Sub)

    End Sub

    ''' <summary>
    ''' Same pattern as the update warning, for the monthly rollover; the station name is looked up
    ''' only when the queued delegate runs.
    ''' </summary>
    Private Sub ExibirMensagemViradaMensal()

        Me.BeginInvoke(
            Sub()
                supMsgBox(
                    String.Format("O processo de virada mensal será iniciado pela estação {0}." & vbCrLf & vbCrLf & "Salve o seu trabalho e finalize o sistema.",
                                  ObterEstacaoIniciouProcessoViradaMensal()),
                    vbExclamation + vbOKOnly, "")
            End Sub)

    End Sub

#End Region

End Class
