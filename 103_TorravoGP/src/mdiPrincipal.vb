Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary.VB6Methods

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class mdiPrincipal
    Inherits SUMdiForm

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The close request is passed to supMDIFormQueryUnload, and its result is written back through
    ''' the ByRef Cancel. A nonzero value keeps the window open; zero lets it close.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            ' If supMDIFormQueryUnload throws, Cancel is never assigned and keeps the value it had
            ' on entry. The error is then handled by supTrataErro instead of ending the
            ' application.
            Cancel = supMDIFormQueryUnload()
        Catch excSys As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "Menu"
    ''' <summary>
    ''' Every menu handler follows the same order: authorization check, then the user's permissions
    ''' for that function, then the form is opened. When authorization fails, the handler returns
    ''' before any permission is read or any form is touched.
    ''' </summary>
    Private Sub MenuCCF_RMP_Click() Handles MenuCCF_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuCCF_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuCCF_RMP)

        '*** Inicializações Magic UNLOAD 
        Unload6(frmRMIPParametros)
        ' frmRMIPParametros is shared by several menus, and only glbItemSelect tells them apart:
        ' 3, 4, 5, 6, 9, 12 and 14 are used in this file. Each handler that opens it must set its
        ' own value, and no two menus may reuse the same one.
        glbItemSelect = "6"
        ' The menu caption becomes the window title with "&" removed, because "&" only marks the
        ' keyboard shortcut in a menu. For example, "&Parâmetros" gives "Parâmetros".
        frmRMIPParametros.Caption = Replace(MenuCCF_RMP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPParametros.Show()

    End Sub

    ''' <summary>
    ''' This follows the same pattern as MenuCCF_RMP_Click: the shared parameter form is unloaded,
    ''' then glbItemSelect is set to 3, then the caption is set. The form is unloaded before
    ''' glbItemSelect changes, so an instance left open for another item is not shown under this
    ''' one.
    ''' </summary>
    Private Sub MenuES_RMP_Click() Handles MenuES_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuES_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuES_RMP)

        '*** Inicializações Magic UNLOAD 
        Unload6(frmRMIPParametros)
        glbItemSelect = "3"
        frmRMIPParametros.Caption = Replace(MenuES_RMP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPParametros.Show()

    End Sub

    ''' <summary>
    ''' This handler opens its own form directly. It does not use glbItemSelect or unload the shared
    ''' parameter form.
    ''' </summary>
    Private Sub MenuGRIN_RMP_Click() Handles MenuGRIN_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuGRIN_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuGRIN_RMP)

        '*** Chamada do form 
        frmRMIPGrauInstrucao.Caption = Replace(MenuGRIN_RMP.Caption, "&", "")
        frmRMIPGrauInstrucao.Show()

    End Sub
#End Region

    Private Sub MenuPR_RMP_Click() Handles MenuPR_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuPR_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuPR_TIDE)

        '*** Chamada do form 
        frmRMIPVerbasDescVant.Show()

    End Sub

    Private Sub MenuPR_TIDE_Click() Handles MenuPR_TIDE.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuPR_TIDE) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuPR_TIDE)

        '*** Chamada do form 
        frmTIDE.Show()

    End Sub

    Private Sub MenuPTQ_rmip_Click() Handles MenuPTQ_rmip.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuPTQ_rmip) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuPTQ_rmip)

        '*** Chamada do form 
        frmRMIPQuadro.Caption = Replace(MenuPTQ_rmip.Caption, "&", "")
        frmRMIPQuadro.Show()

    End Sub

    Private Sub MenuPTQQ_remip_Click() Handles MenuPTQQ_remip.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuPTQQ_remip) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuPTQQ_remip)

        '*** Inicializações Magic UNLOAD 
        Unload6(frmRMIPParametros)
        ' Item 9 of the shared parameter form.
        glbItemSelect = "9"
        frmRMIPParametros.Caption = Replace(MenuPTQQ_remip.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPParametros.Show()

    End Sub

    Private Sub MenuPV_rmip_Click() Handles MenuPV_rmip.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuPV_rmip) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuPV_rmip)

        '*** Chamada do form 
        frmRMIPVerbasProventos.Show()

    End Sub

    Private Sub MenuSFC_RMP_Click() Handles MenuSFC_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuSFC_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuSFC_RMP)

        '*** Inicializações Magic UNLOAD 
        Unload6(frmRMIPParametros)
        ' Item 4 of the shared parameter form.
        glbItemSelect = "4"
        frmRMIPParametros.Caption = Replace(MenuSFC_RMP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPParametros.Show()

    End Sub

    Private Sub MenuST_RMP_Click() Handles MenuST_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuST_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuST_RMP)

        '*** Chamada do form 
        frmRMIPSituacao.Caption = Replace(MenuST_RMP.Caption, "&", "")
        frmRMIPSituacao.Show()

    End Sub

    Private Sub MenuSTESCI_RMP_Click() Handles MenuSTESCI_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuSTESCI_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuSTESCI_RMP)

        '*** Chamada do form 
        frmRMIPSitEstCivil.Caption = Replace(MenuSTESCI_RMP.Caption, "&", "")
        frmRMIPSitEstCivil.Show()

    End Sub

    Private Sub MenuVI_RMP_Click() Handles MenuVI_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuVI_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuVI_RMP)

        '*** Inicializações Magic UNLOAD 
        Unload6(frmRMIPParametros)
        ' Item 5 of the shared parameter form.
        glbItemSelect = "5"
        frmRMIPParametros.Caption = Replace(MenuVI_RMP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPParametros.Show()

    End Sub

    Private Sub MenuVIC_RMP_Click() Handles MenuVIC_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(MenuVIC_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(MenuVIC_RMP)

        '*** Chamada do form 
        frmRMIPVinculo.Caption = Replace(MenuVIC_RMP.Caption, "&", "")
        frmRMIPVinculo.Show()

    End Sub

    Private Sub mnuEventos_RMP_Click() Handles mnuEventos_RMP.Click

        ' The events object is created before the authorization check. When access is denied, it
        ' is simply dropped when the handler returns.
        Dim objClsEventos As New SULibrary.clsEventos

        Try

            '*** Verifica autorização de acesso

            If Not supVerificaAutorizacao(mnuEventos_RMP) Then
                Exit Sub
            End If

            '*** Lê dos permissionamentos do usuário 
            supLePermissoesFuncao(mnuEventos_RMP)

            '*** Inicializações para gerar log
            supLog(mnuEventos_RMP)

            '*** Chamada do form           
            If Not objClsEventos.MostraJanela() Then
                Exit Sub
            End If

            objClsEventos = Nothing

        Catch excSys As Exception

            ' Any error raised while logging or showing the event window is shown as a translated
            ' critical message and is not passed to the caller.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' The registration and mapping screens from here on each have a dedicated form. They set only
    ''' its caption and do not use glbItemSelect.
    ''' </summary>
    Private Sub mnuNE_RMIP_Click() Handles mnuNE_RMIP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuNE_RMIP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuNE_RMIP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPNeceEsp.Caption = Replace(mnuNE_RMIP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPNeceEsp.Show()

    End Sub

    Private Sub mnuNED_RMIP_Click() Handles mnuNED_RMIP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuNED_RMIP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuNED_RMIP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPNeceEspDePara.Caption = Replace(mnuNED_RMIP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPNeceEspDePara.Show()

    End Sub

    Private Sub mnuRC_RMIP_Click() Handles mnuRC_RMIP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuRC_RMIP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuRC_RMIP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPRacaCor.Caption = Replace(mnuRC_RMIP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPRacaCor.Show()

    End Sub

    Private Sub mnuRCD_RMIP_Click() Handles mnuRCD_RMIP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuRCD_RMIP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuRCD_RMIP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPRacaCorDePara.Caption = Replace(mnuRCD_RMIP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPRacaCorDePara.Show()

    End Sub

    Private Sub mnuRmipCadastro_RMP_Click() Handles mnuRmipCadastro_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuRmipCadastro_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuRmipCadastro_RMP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPManutCadastral.Caption = Replace(mnuRmipCadastro_RMP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPManutCadastral.Show()

    End Sub

    Private Sub mnuRmipLocal_RMP_Click() Handles mnuRmipLocal_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuRmipLocal_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuRmipLocal_RMP)

        '*** Inicializações Magic UNLOAD 
        Unload6(frmRMIPParametros)
        ' Item 12 of the shared parameter form.
        glbItemSelect = "12"
        frmRMIPParametros.Caption = Replace(mnuRmipLocal_RMP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPParametros.Show()

    End Sub

    Private Sub mnuRmipFundo_RMP_Click() Handles mnuRmipFundo_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuRmipFundo_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuRmipFundo_RMP)

        '*** Inicializações Magic UNLOAD 
        Unload6(frmRMIPParametros)
        ' Item 14 of the shared parameter form.
        glbItemSelect = "14"
        frmRMIPParametros.Caption = Replace(mnuRmipFundo_RMP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPParametros.Show()

    End Sub

    Private Sub mnuSIT_RMIP_Click() Handles mnuSIT_RMIP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuSIT_RMIP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuSIT_RMIP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPSituacaoTitulacao.Caption = Replace(mnuSIT_RMIP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPSituacaoTitulacao.Show()

    End Sub

    Private Sub mnuSITG_RMIP_Click() Handles mnuSITG_RMIP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuSITG_RMIP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuSITG_RMIP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPSituacaoTitulacaoDePara.Caption = Replace(mnuSITG_RMIP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPSituacaoTitulacaoDePara.Show()

    End Sub
    ''' <summary>
    ''' The about box goes through the same authorization and permission steps as the other menus,
    ''' and access is logged before the window opens.
    ''' </summary>
    Private Sub mnusobresobre_RMP_Click() Handles mnusobresobre_RMP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnusobresobre_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnusobresobre_RMP)

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnusobresobre_RMP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnusobresobre_RMP)

        ' The about object is created only after both checks have passed.
        Dim objClsSobre As SULibrary.clsSobre = New SULibrary.clsSobre

        Try

            '*** Inicializações para gerar log
            supLog(mnusobresobre_RMP)

            '*** Chamada do form           
            objClsSobre.MostraJanelaSobre()

            objClsSobre = Nothing

        Catch excSys As System.Exception

            ' Errors from logging or from the about window are shown as a translated critical
            ' message, so the main window stays open.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    Private Sub mnuTIT_RMIP_Click() Handles mnuTIT_RMIP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuTIT_RMIP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuTIT_RMIP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPTitulacao.Caption = Replace(mnuTIT_RMIP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPTitulacao.Show()

    End Sub

    Private Sub mnuTITG_RMIP_Click() Handles mnuTITG_RMIP.Click

        '*** Verifica autorização de acesso
        If Not supVerificaAutorizacao(mnuTITG_RMIP) Then
            Exit Sub
        End If

        '*** Lê dos permissionamentos do usuário 
        supLePermissoesFuncao(mnuTITG_RMIP)

        '*** Inicializações Magic UNLOAD 
        frmRMIPTitulacaoDePara.Caption = Replace(mnuTITG_RMIP.Caption, "&", "")

        '*** Chamada do form 
        frmRMIPTitulacaoDePara.Show()

    End Sub

#Region "SUB_sbbButtonBar"
    ''' <summary>
    ''' The button bar reports its commands by name. Only "Saida" is acted on, and any other name
    ''' falls through the Select without effect or error.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            '*** OS Comandos são decodificados
            Select Case parEvento
                Case "Saida"
                    ' Exit is routed through the same handler as the exit command, so both paths
                    ' behave alike.
                    cmdSaida_Click()
            End Select

        Catch excSys As Exception

            ' A failure during exit is shown to the user as a critical message and is not raised
            ' further.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub
#End Region

End Class
