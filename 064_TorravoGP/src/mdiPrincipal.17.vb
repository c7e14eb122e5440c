' Menu click handlers for the main MDI window, each of which opens one screen from the
' VerbasForms, EventosForms, GPForms, GeradorForms, DocumentosForms, AtoLegalForms or modSUFORMS
' collections. Most handlers run the same fixed sequence. They ask supVerificaAutorizacao about
' the clicked menu item and stop if it returns False, then pass the item to supLePermissoesFuncao
' and supLog, and finally show the form. The generator-related handlers skip the authorization
' step, and menuEspecificoF also skips logging. The handler for menuAtosLegaisD fills the shared
' glbDocumentoLegal structure and other globals before showing its form. Errors are reported
' either through supTrataErro or as a translated critical message box.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Math
Imports Torravo.GP.GPMP
Imports Torravo.GP.GPCO
Imports Torravo.GP.GPME
Imports Torravo.GP.GPCS
Imports Torravo.GP.GPCT
Imports Torravo.GP.GPTS
Imports Torravo.GP.GPTR
Imports Torravo.GP.GPMV
Imports Torravo.GP.GPPV
Imports Torravo.GP.GP13
Imports Torravo.GP.GPPP
Imports Torravo.GP.GPVT
Imports Torravo.GP.GPRM
Imports Torravo.GP.GPVA
Imports Torravo.GP.GPFE
Imports Torravo.GP.GPRE
Imports Torravo.GP.GPFP
Imports Torravo.GP.GPTB
Imports Torravo.GP.GPLT
Imports Torravo.GP.GPVE
Imports Torravo.GP.GPEV
Imports Torravo.GP.GPFD
Imports Torravo.GP.GPTCMG
Imports Torravo.GP.GPTCPA
Imports Torravo.GP.GPTCPE
Imports Torravo.GP.GPTCPR
Imports Torravo.GP.GPPS
Imports Torravo.GP.GARBEBEX
Imports Torravo.GP.GPTCRO
Imports Torravo.GP.GPTCRS
Imports Torravo.GP.GPTCSC
Imports Torravo.GP.GPTCSP
Imports Torravo.GP.GPAV
Imports Torravo.GP.GPMC
Imports Torravo.GP.GPCW
Imports Torravo.GP.GPPortalServidor
Imports GPConcurso
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports Torravo.GP.GPGERA

''' <summary>
''' Implementa a tela principal do sistema.
''' </summary>
Partial Friend Class mdiPrincipal
    Inherits GPMdiForm

    ''' <summary>
    ''' Each handler passes its own menu item to every helper, so the helpers can tell which
    ''' function was chosen from that one argument. The order is authorization, then permissions,
    ''' then log, then show. A denied click therefore never reaches the log or the form.
    ''' </summary>
    Private Sub menuVerbaE_Click() Handles menuVerbaE.Click
        Try
            ' A False result leaves the Sub at once, and nothing further happens for this click.
            ' The empty second argument is passed the same way by every handler in this file.
            If Not supVerificaAutorizacao(menuVerbaE, "") Then
                Exit Sub
            End If
            ' This call comes after the authorization gate and before the form is shown, so it
            ' runs only for permitted clicks.
            supLePermissoesFuncao(menuVerbaE)
            supLog(menuVerbaE, "")
            ' Passing 0 as the mode shows the form modeless with no owner. The call returns as
            ' soon as the form is displayed, so the handler finishes right away.
            VerbasForms.frmTipoMedia.Show(0, Nothing)
        Catch ex As Exception
            ' The VB Err object is filled from the caught exception when the Catch block runs, so
            ' supTrataErro receives that error rather than ex. The handler then returns normally
            ' to the menu.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same gate, permission and log sequence as menuVerbaE, with only the target form changed.
    ''' </summary>
    Private Sub menuVerbaM_Click() Handles menuVerbaM.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaM, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaM)
            supLog(menuVerbaM, "")
            VerbasForms.frmInstalacaoMedia.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaA_Click() Handles menuVerbaA.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaA, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaA)
            supLog(menuVerbaA, "")
            VerbasForms.frmInstalacaoCalendario.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The pattern is unchanged here, and any exception still goes to supTrataErro with no owner.
    ''' </summary>
    Private Sub menuVerbaD_Click() Handles menuVerbaD.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaD, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaD)
            supLog(menuVerbaD, "")
            VerbasForms.frmInstalDependente.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaP_Click() Handles menuVerbaP.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaP, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaP)
            supLog(menuVerbaP, "")
            VerbasForms.frmPersonalizacaoVerba.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaT_Click() Handles menuVerbaT.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaT, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaT)
            supLog(menuVerbaT, "")
            VerbasForms.frmEmpresaVTVerba.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaN_Click() Handles menuVerbaN.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaN, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaN)
            supLog(menuVerbaN, "")
            VerbasForms.frmVinculoEmpregaticioVerba.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The menu item is checked, logged and its form shown the same way as the other Verbas
    ''' entries.
    ''' </summary>
    Private Sub menuVerbaTP_Click() Handles menuVerbaTP.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaTP, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaTP)
            supLog(menuVerbaTP, "")
            VerbasForms.frmTipoProcesso.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaMA_Click() Handles menuVerbaMA.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaMA, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaMA)
            supLog(menuVerbaMA, "")
            VerbasForms.frmMotivoAfastamento.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaMF_Click() Handles menuVerbaMF.Click
        Try
            If Not supVerificaAutorizacao(menuVerbaMF, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuVerbaMF)
            supLog(menuVerbaMF, "")
            VerbasForms.frmMotivoFalta.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The menu name uses the mnu prefix rather than menu, but the sequence is the same and the
    ''' form is still taken from VerbasForms.
    ''' </summary>
    Private Sub mnuVerbaContVencLiq_Click() Handles mnuVerbaContVencLiq.Click
        Try
            If Not supVerificaAutorizacao(mnuVerbaContVencLiq, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(mnuVerbaContVencLiq)
            supLog(mnuVerbaContVencLiq, "")
            VerbasForms.frmVerba3239Destino.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mnuVerbaTpRPInd_Click() Handles mnuVerbaTpRPInd.Click
        Try
            If Not supVerificaAutorizacao(mnuVerbaTpRPInd, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(mnuVerbaTpRPInd)
            supLog(mnuVerbaTpRPInd, "")
            VerbasForms.frmTipoRestituicaoPgtoIndevido.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This is the last VerbasForms entry in the file, using the same authorization-first order.
    ''' </summary>
    Private Sub mnuParMargemReal_Click() Handles mnuParMargemReal.Click
        Try
            If Not supVerificaAutorizacao(mnuParMargemReal, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(mnuParMargemReal)
            supLog(mnuParMargemReal, "")
            VerbasForms.frmParametroMargemReal.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The event screens below reuse the exact sequence of the Verbas handlers, with the forms
    ''' taken from EventosForms.
    ''' </summary>
    Private Sub menuEventos1E_Click() Handles menuEventos1E.Click
        Try
            If Not supVerificaAutorizacao(menuEventos1E, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuEventos1E)
            supLog(menuEventos1E, "")
            EventosForms.frmEventoFuncional.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRegistro2E_Click() Handles menuRegistro2E.Click
        Try
            If Not supVerificaAutorizacao(menuRegistro2E, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuRegistro2E)
            supLog(menuRegistro2E, "")
            EventosForms.frmEventoFuncionario.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form opened here comes from EventosForms as well, and it follows the same gate,
    ''' permission and log steps.
    ''' </summary>
    Private Sub menuEventos3E_Click() Handles menuEventos3E.Click
        Try
            If Not supVerificaAutorizacao(menuEventos3E, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuEventos3E)
            supLog(menuEventos3E, "")
            EventosForms.frmImprimeEvento.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' There is no supVerificaAutorizacao call and no supLog call in this handler. Clicking the
    ''' item always reads permissions and opens the filter generator form, unless an exception
    ''' occurs.
    ''' </summary>
    Private Sub menuEspecificoF_Click() Handles menuEspecificoF.Click
        Try
            supLePermissoesFuncao(menuEspecificoF)
            GPForms.frmGeradorFiltro.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This handler also has no authorization gate, but unlike menuEspecificoF it does log the
    ''' click before showing the form.
    ''' </summary>
    Private Sub menuEspecificoFR_Click() Handles menuEspecificoFR.Click
        Try
            supLePermissoesFuncao(menuEspecificoFR)
            supLog(menuEspecificoFR, "")
            GeradorForms.frmFiltroResultado.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The generator screens from here down to menuAcertoDeCampos use only the permission, log and
    ''' show steps, with forms taken from GeradorForms.
    ''' </summary>
    Private Sub menuEspecifico0_Click() Handles menuEspecifico0.Click
        Try
            supLePermissoesFuncao(menuEspecifico0)
            supLog(menuEspecifico0, "")
            GeradorForms.frmGeradorParametro.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuEspecifico1_Click() Handles menuEspecifico1.Click
        Try
            supLePermissoesFuncao(menuEspecifico1)
            supLog(menuEspecifico1, "")
            GeradorForms.frmGeradorRelatorio.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuEspecificoE_Click() Handles menuEspecificoE.Click
        Try
            supLePermissoesFuncao(menuEspecificoE)
            supLog(menuEspecificoE, "")
            GeradorForms.frmGeradorExpImpFormatos.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form comes from GeradorForms, and no authorization check runs before the permission
    ''' read.
    ''' </summary>
    Private Sub menuGeradorP_Click() Handles menuGeradorP.Click
        Try
            supLePermissoesFuncao(menuGeradorP)
            supLog(menuGeradorP, "")
            GeradorForms.frmGeradorPermissao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This is the last handler without an authorization gate, and it follows the same permission,
    ''' log and show order.
    ''' </summary>
    Private Sub menuAcertoDeCampos_Click() Handles menuAcertoDeCampos.Click
        Try
            supLePermissoesFuncao(menuAcertoDeCampos)
            supLog(menuAcertoDeCampos, "")
            GeradorForms.frmAcertoDeCampos.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The steps before the Catch are the usual gate, permission and log. The error path is
    ''' different, though, as explained on the Catch line.
    ''' </summary>
    Private Sub MenuSeguroDesemprego_Click() Handles MenuSeguroDesemprego.Click
        Try
            If Not supVerificaAutorizacao(MenuSeguroDesemprego, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(MenuSeguroDesemprego)
            supLog(MenuSeguroDesemprego, "")
            DocumentosForms.frmSeguroDesemprego.Show(0, Nothing)
        Catch ex As Exception
            ' The error is turned into text by supRetornaErroTraduzido and shown directly in a
            ' critical message box, instead of going through supTrataErro. The handler still
            ' returns normally afterward.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' This Documentos handler reports errors through the translated message box, like
    ''' MenuSeguroDesemprego.
    ''' </summary>
    Private Sub menuDoc_oficio_Click() Handles menuDoc_oficio.Click
        Try
            If Not supVerificaAutorizacao(menuDoc_oficio, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuDoc_oficio)
            supLog(menuDoc_oficio, "")
            DocumentosForms.frmParametrosOficioPagamento.Show(0, Nothing)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Errors here also go through the translated critical message box rather than supTrataErro.
    ''' </summary>
    Private Sub menuCamp_Financ_Click() Handles menuCamp_Financ.Click
        Try
            If Not supVerificaAutorizacao(menuCamp_Financ, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuCamp_Financ)
            supLog(menuCamp_Financ, "")
            DocumentosForms.frmParamCamposFichaFinanceira.Show(0, Nothing)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike its neighbours in the Documentos group, this handler sends errors to supTrataErro.
    ''' </summary>
    Private Sub menuDocInformado_Click() Handles menuDocInformado.Click
        Try
            If Not supVerificaAutorizacao(menuDocInformado, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuDocInformado)
            supLog(menuDocInformado, "")
            DocumentosForms.frmFDConteudoInformado.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This is the one handler in the file that shows its form modally.
    ''' </summary>
    Private Sub menuFormatacaoDoc_Click() Handles menuFormatacaoDoc.Click
        Try
            If Not supVerificaAutorizacao(menuFormatacaoDoc, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuFormatacaoDoc)
            supLog(menuFormatacaoDoc, "")
            ' Passing vbModal and Me makes this window the owner. The call does not return until
            ' the formatting form closes, so any exception raised while the form is open is caught
            ' by this handler.
            modSUFORMS.frmFormatacaoDocumento.Show(vbModal, Me)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub menuImpressaoDoc_Click() Handles menuImpressaoDoc.Click
        Try
            If Not supVerificaAutorizacao(menuImpressaoDoc, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuImpressaoDoc)
            supLog(menuImpressaoDoc, "")
            DocumentosForms.frmImprimeDocumento.Show(0, Nothing)
        Catch ex As Exception
            ' Errors from the print form are reported through the translated critical message box.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The legal act screens below follow the standard sequence, with forms taken from
    ''' AtoLegalForms and errors passed to supTrataErro.
    ''' </summary>
    Private Sub MenuPA_Click() Handles MenuPA.Click
        Try
            If Not supVerificaAutorizacao(MenuPA, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(MenuPA)
            supLog(MenuPA, "")
            AtoLegalForms.frmParametrizacaoAto.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuAtosLegaisTT_Click() Handles menuAtosLegaisTT.Click
        Try
            If Not supVerificaAutorizacao(menuAtosLegaisTT, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuAtosLegaisTT)
            supLog(menuAtosLegaisTT, "")
            AtoLegalForms.frmGrupoAto.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The type screen is opened modeless after the usual gate, permission and log steps.
    ''' </summary>
    Private Sub menuAtosLegaisTA_Click() Handles menuAtosLegaisTA.Click
        Try
            If Not supVerificaAutorizacao(menuAtosLegaisTA, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuAtosLegaisTA)
            supLog(menuAtosLegaisTA, "")
            AtoLegalForms.frmTipoAto.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuAtosLegaisTD_Click() Handles menuAtosLegaisTD.Click
        Try
            If Not supVerificaAutorizacao(menuAtosLegaisTD, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuAtosLegaisTD)
            supLog(menuAtosLegaisTD, "")
            AtoLegalForms.frmTipoDocumento.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuAtosLegaisTL_Click() Handles menuAtosLegaisTL.Click
        Try
            If Not supVerificaAutorizacao(menuAtosLegaisTL, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuAtosLegaisTL)
            supLog(menuAtosLegaisTL, "")
            AtoLegalForms.frmFundamentacaoLegal.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the other AtoLegalForms entries.
    ''' </summary>
    Private Sub menuAtosLegaisTP_Click() Handles menuAtosLegaisTP.Click
        Try
            If Not supVerificaAutorizacao(menuAtosLegaisTP, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuAtosLegaisTP)
            supLog(menuAtosLegaisTP, "")
            AtoLegalForms.frmTipoPublicacaoLegal.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuAtosLegaisTE_Click() Handles menuAtosLegaisTE.Click
        Try
            If Not supVerificaAutorizacao(menuAtosLegaisTE, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuAtosLegaisTE)
            supLog(menuAtosLegaisTE, "")
            AtoLegalForms.frmTipoEfetividade.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence again, with only the target form changed.
    ''' </summary>
    Private Sub menuAtosLegaisND_Click() Handles menuAtosLegaisND.Click
        Try
            If Not supVerificaAutorizacao(menuAtosLegaisND, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuAtosLegaisND)
            supLog(menuAtosLegaisND, "")
            AtoLegalForms.frmNaturezaAtoLegal.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This handler prepares shared state before opening GPForms.frmAtoLegal instead of simply
    ''' showing a form.
    ''' </summary>
    Private Sub menuAtosLegaisD_Click() Handles menuAtosLegaisD.Click
        Try
            If Not supVerificaAutorizacao(menuAtosLegaisD, "") Then
                Exit Sub
            End If
            supLePermissoesFuncao(menuAtosLegaisD)
            ' The fields of glbDocumentoLegal are overwritten on every permitted click: Ano
            ' becomes 0, Numero becomes empty, cdReferencia becomes "1" and ChamaMovimento becomes
            ' 2. Values left by an earlier use are therefore replaced before the form opens.
            glbDocumentoLegal.Ano = 0
            glbDocumentoLegal.Numero = ""
            glbDocumentoLegal.cdReferencia = "1"
            glbDocumentoLegal.ChamaMovimento = 2
            ' In this handler the log call sits between the assignments rather than directly
            ' before Show, so it happens after part of the global state has been set.
            supLog(menuAtosLegaisD, "")
            ' InModulo, glbNmModulo and glbFrmDocumentotoLegal are all assigned before Show.
            ' Because they are globals, they remain set after this handler returns.
            glbDocumentoLegal.InModulo = "AL"
            glbNmModulo = "ATO"
            glbFrmDocumentotoLegal = False
            ' MDIChild is set to True before Show so that the form opens under this MDI window.
            GPForms.frmAtoLegal.MDIChild = True
            GPForms.frmAtoLegal.Show(0, Nothing)
        Catch ex As Exception
            ' An exception raised partway through can leave glbDocumentoLegal and the other
            ' globals partly assigned, because the assignments are not undone before supTrataErro
            ' runs.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
