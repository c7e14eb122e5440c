' Holds the Click handlers for the main MDI window's menu items, each of which opens one child
' form only after an access check. Every handler follows the same fixed order on its own menu
' item. supVerificaAutorizacao decides whether to go on, then supLePermissoesFuncao and supLog
' run, and then the target form is shown. The handlers take no sender or event arguments, which
' Visual Basic allows in a Handles clause, so each one names its menu field directly. A few
' handlers set a shared global or a form caption just before Show. Any exception is passed to
' supTrataErro.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports GP.Comum.DAO
Imports SUDAO = SULibrary.DAO
Imports SULibrary
Imports SULibrary.SUDAO
Imports VBLibrary
Imports GPMenuForms = GP.DAO.Forms.Menu
Imports ValeTranForms = GPVT.DAO.Forms.ValeTransporte
Imports TransferForms = GPTR.DAO.Forms.Transferencia
Imports MovPesForms = GPMP.DAO.Forms.MovimentoPessoal
Imports MovimentForms = GPMV.DAO.Forms.Movimento
Imports PlanoSaudeForms = GPPS.DAO.Forms.PlanoSaude
Imports UtilitarioForms = GPCS.DAO.Forms.Utilitario

''' <summary>
''' Classe parcial com a codificção dos eventos click dos menus da classe mdiPrincipal.
''' </summary>
Partial Class mdiPrincipal
    Inherits GPMdiForm


    '+-------------------------------+
    '¦       Menu Extrato            ¦
    '+-------------------------------+
    Private Sub MenuTempoServicoEFA_Click() Handles MenuTempoServicoEFA.Click
        ' Each of the first three calls receives the clicked menu item itself, so the
        ' authorization check, the permission lookup and the log entry are all tied to this entry.
        Try
            ' A False result ends the handler at once through Exit Sub, so a denied click reads no
            ' permissions, writes no log entry and opens no form. No exception is raised on that
            ' path, so supTrataErro is not called either.
            If Not supVerificaAutorizacao(MenuTempoServicoEFA) Then Exit Sub
            ' Permissions are read only after authorization has passed and before Show, so they
            ' are already loaded when the form is opened.
            supLePermissoesFuncao(MenuTempoServicoEFA)
            ' Logging comes after the permission read, so if that read throws, control jumps to
            ' the Catch and this log call is skipped.
            supLog(MenuTempoServicoEFA)

            '---------------------------------------------------------------------
            ' Tempo de Servico EFA
            '---------------------------------------------------------------------
            glbParametro = False

            ' glbParametro is a shared global that is set to False just above, before Show. Any
            ' code that reads it while this form loads therefore sees False, whatever an earlier
            ' handler left in it.
            GPForms.frmExtratoFaltasAfastamentos.Show(0, Nothing)
        Catch ex As Exception
            ' Visual Basic fills the Err object on entering a Catch block, so supTrataErro gets
            ' the caught exception's details through Err and ex is not used. Every handler in this
            ' class passes Nothing as the second argument.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '+------------------------------------+
    '¦       Menu Plano de Saude          ¦
    '+------------------------------------+
    Private Sub menuOpePlanoSaude_Click() Handles menuOpePlanoSaude.Click
        ' The operator registry handler touches no global before Show. This is the plain form of
        ' the sequence that most handlers below repeat.
        Try
            ' The guard sits inside the Try, so an exception thrown by the authorization check
            ' itself is also handled by supTrataErro and does not reach the menu.
            If Not supVerificaAutorizacao(menuOpePlanoSaude) Then Exit Sub
            supLePermissoesFuncao(menuOpePlanoSaude)
            supLog(menuOpePlanoSaude)

            '---------------------------------------------------------------------
            ' Operadora de Plano de Saude
            '---------------------------------------------------------------------
            PlanoSaudeForms.frmOperadoraConvenioSaude2.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The field uses the mnu prefix, not menu. Handles binds the click by this exact field name,
    ''' so renaming the field means changing the Handles clause and all three calls that pass the
    ''' item.
    ''' </summary>
    Private Sub mnuTipDespPlaSa_Click() Handles mnuTipDespPlaSa.Click
        Try
            If Not supVerificaAutorizacao(mnuTipDespPlaSa) Then Exit Sub
            supLePermissoesFuncao(mnuTipDespPlaSa)
            supLog(mnuTipDespPlaSa)

            '---------------------------------------------------------------------
            ' Tipo de Despesa Plano de Saude
            '---------------------------------------------------------------------
            PlanoSaudeForms.frmTipoDespesaPlanoSaude.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' This handler opens its form from GPForms, not from the PlanoSaudeForms alias that the
    ''' operator, expense type, expense entry and report handlers of the same group use. Moving
    ''' health plan forms between namespaces must update this handler separately.
    ''' </summary>
    Private Sub menuBenePlanSaude_Click() Handles menuBenePlanSaude.Click
        Try
            If Not supVerificaAutorizacao(menuBenePlanSaude) Then Exit Sub
            supLePermissoesFuncao(menuBenePlanSaude)
            supLog(menuBenePlanSaude)

            '---------------------------------------------------------------------
            ' Beneficiario PS
            '---------------------------------------------------------------------
            GPForms.frmBeneficiarioPlanoSaude.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The financial record form also comes from GPForms. The guard calls use menuFichaFinPlanSau,
    ''' so authorization and logging refer to this entry and not to the beneficiary entry above.
    ''' </summary>
    Private Sub menuFichaFinPlanSau_Click() Handles menuFichaFinPlanSau.Click
        Try
            If Not supVerificaAutorizacao(menuFichaFinPlanSau) Then Exit Sub
            supLePermissoesFuncao(menuFichaFinPlanSau)
            supLog(menuFichaFinPlanSau)

            '---------------------------------------------------------------------
            ' Ficha financeira PS
            '---------------------------------------------------------------------
            GPForms.frmFichaFinanceiraPlanoSaude.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Health plan expense entry opens a PlanoSaudeForms form. The Show call is inside the Try, so
    ''' an exception it raises is caught below like one from the guard calls.
    ''' </summary>
    Private Sub menuLancaDesp_Click() Handles menuLancaDesp.Click
        Try
            If Not supVerificaAutorizacao(menuLancaDesp) Then Exit Sub
            supLePermissoesFuncao(menuLancaDesp)
            supLog(menuLancaDesp)

            '---------------------------------------------------------------------
            ' Lancamento de despesas Plano SAude
            '---------------------------------------------------------------------
            PlanoSaudeForms.frmLancamentoDespesaPlanoSaude.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the menu field and the target form differ from the other handlers, so a new health plan
    ''' report entry can copy this handler and change just those two.
    ''' </summary>
    Private Sub menuRelatoriosPS_Click() Handles menuRelatoriosPS.Click
        Try
            If Not supVerificaAutorizacao(menuRelatoriosPS) Then Exit Sub
            supLePermissoesFuncao(menuRelatoriosPS)
            supLog(menuRelatoriosPS)

            '---------------------------------------------------------------------
            ' Relatorios Plano de Saude
            '---------------------------------------------------------------------
            PlanoSaudeForms.frmRelatorioPlanoSaude.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+-------------------------------------------------+
    '¦   Menu GP(Cadastros) Vale Transporte            ¦
    '+-------------------------------------------------+
    Private Sub menuValeTransporteTE_Click() Handles menuValeTransporteTE.Click
        ' Transport company registry begins the registry part of the transit voucher menu. Every
        ' handler from TE through TA opens a ValeTranForms form, and the handlers differ only in
        ' the letters after menuValeTransporte.
        Try
            If Not supVerificaAutorizacao(menuValeTransporteTE) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteTE)
            supLog(menuValeTransporteTE)

            '---------------------------------------------------------------------
            ' Cadastro empresa de transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmEmpresaTransporte.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The two-letter suffix is all that separates this field from menuValeTransporteTE, so a
    ''' mistyped suffix in any of the four references would check or log a different entry.
    ''' </summary>
    Private Sub menuValeTransporteTL_Click() Handles menuValeTransporteTL.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteTL) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteTL)
            supLog(menuValeTransporteTL)

            '---------------------------------------------------------------------
            ' Cadastro de linha de transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmLinhaTransporte.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Transport mode registry (bus, shared van and so on). The target is frmTipoTransporte, whose
    ''' name does not echo the TM suffix, so searching by the suffix will not find the form.
    ''' </summary>
    Private Sub menuValeTransporteTM_Click() Handles menuValeTransporteTM.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteTM) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteTM)
            supLog(menuValeTransporteTM)

            '---------------------------------------------------------------------
            ' Cadastro de modo de transporte(onibus/lotacao etc)
            '---------------------------------------------------------------------
            ValeTranForms.frmTipoTransporte.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Day period registry. Because the calls run in the usual order, a failure in
    ''' supLePermissoesFuncao skips both the log and the form.
    ''' </summary>
    Private Sub menuValeTransporteTP_Click() Handles menuValeTransporteTP.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteTP) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteTP)
            supLog(menuValeTransporteTP)

            '---------------------------------------------------------------------
            ' Periodos de dia 
            '---------------------------------------------------------------------
            ValeTranForms.frmPeriodoTransporte.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The fare per line form, frmTarifaTransporte, opens only after authorization for
    ''' menuValeTransporteTT has passed.
    ''' </summary>
    Private Sub menuValeTransporteTT_Click() Handles menuValeTransporteTT.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteTT) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteTT)
            supLog(menuValeTransporteTT)

            '---------------------------------------------------------------------
            ' Tarifas por linha de transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmTarifaTransporte.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The lines each employee uses are kept in frmFuncionarioLinha. No global is reset here, so
    ''' the form opens with whatever shared state already exists.
    ''' </summary>
    Private Sub menuValeTransporteTU_Click() Handles menuValeTransporteTU.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteTU) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteTU)
            supLog(menuValeTransporteTU)

            '---------------------------------------------------------------------
            ' Linhas utilizadas pelo funcionario
            '---------------------------------------------------------------------
            ValeTranForms.frmFuncionarioLinha.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This absence and leave form belongs to ValeTranForms and is a separate type from
    ''' frmMovimentoAfastamento in the movement region further down.
    ''' </summary>
    Private Sub menuValeTransporteTA_Click() Handles menuValeTransporteTA.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteTA) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteTA)
            supLog(menuValeTransporteTA)

            '---------------------------------------------------------------------
            ' Afastamento/Falta VT
            '---------------------------------------------------------------------
            ValeTranForms.frmAfastamentoFalta.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+-------------------------------------------------+
    '¦   Menu GP(Calculo) Vale Transporte              ¦
    '+-------------------------------------------------+
    Private Sub menuValeTransporteU_Click() Handles menuValeTransporteU.Click
        ' Monthly installation begins the calculation part of the voucher menu. The handler
        ' calculates nothing itself and only opens frmInstalValeTransporte after the guard.
        Try
            If Not supVerificaAutorizacao(menuValeTransporteU) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteU)
            supLog(menuValeTransporteU)

            '---------------------------------------------------------------------
            ' Instalacao mensal Vale Transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmInstalValeTransporte.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The ME suffix also appears in menuMovimentoME in the movement region. The prefixes differ,
    ''' so these are two separate fields bound to two separate handlers.
    ''' </summary>
    Private Sub menuValeTransporteME_Click() Handles menuValeTransporteME.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteME) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteME)
            supLog(menuValeTransporteME)

            '---------------------------------------------------------------------
            ' Manutencao dos valores mensais de vales transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmManutencaoValeTransporte.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+-------------------------------------------------+
    '¦   Menu GP(Calculo) Selecao                      ¦
    '+-------------------------------------------------+
    Private Sub menuValeTransporteMS_Click() Handles menuValeTransporteMS.Click
        ' Selection-based calculation opens frmManutencaoVTSelecao and, unlike the full
        ' calculation handler below, does not clear glbItemSelect first.
        Try
            If Not supVerificaAutorizacao(menuValeTransporteMS) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteMS)
            supLog(menuValeTransporteMS)

            '---------------------------------------------------------------------
            ' Calculo do Vale Transporte - Selecao
            '---------------------------------------------------------------------
            ValeTranForms.frmManutencaoVTSelecao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+-------------------------------------------------+
    '¦   Menu GP(Calculo)                              ¦
    '+-------------------------------------------------+
    Private Sub menuValeTransporteC_Click() Handles menuValeTransporteC.Click
        ' The full calculation handler is the only voucher handler that writes a shared global
        ' before opening its form.
        Try
            If Not supVerificaAutorizacao(menuValeTransporteC) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteC)
            supLog(menuValeTransporteC)

            '---------------------------------------------------------------------
            ' Calculo do Vale Transporte
            '---------------------------------------------------------------------
            glbItemSelect = ""

            ' glbItemSelect is cleared just above, before Show, so this form does not start with a
            ' selection left in the shared global by earlier code.
            ValeTranForms.frmCalculoValeTransp.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '+-------------------------------------------------+
    '¦   Menu GP(Movimento)                            ¦
    '+-------------------------------------------------+
    Private Sub menuValeTransporteRD_Click() Handles menuValeTransporteRD.Click
        ' The declaration report opens the voucher report handlers. Apart from their target report
        ' forms, they repeat the same guard, permission, log and show steps.
        Try
            If Not supVerificaAutorizacao(menuValeTransporteRD) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteRD)
            supLog(menuValeTransporteRD)

            '---------------------------------------------------------------------
            ' Relatorio Declaracao do Vale Transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmDeclaracaoValeTransp.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so the lowercase p in this suffix does not set the
    ''' field apart from one spelled with RP.
    ''' </summary>
    Private Sub menuValeTransporteRp_Click() Handles menuValeTransporteRp.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteRp) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteRp)
            supLog(menuValeTransporteRp)

            '---------------------------------------------------------------------
            ' Relatorio Protocolo do Vale Transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmProtocoloValeTransp.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The position report form, frmPosicaoValeTransp, opens only after authorization for
    ''' menuValeTransporteRO has passed.
    ''' </summary>
    Private Sub menuValeTransporteRO_Click() Handles menuValeTransporteRO.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteRO) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteRO)
            supLog(menuValeTransporteRO)

            '---------------------------------------------------------------------
            ' Relatorio Posicao do Vale Transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmPosicaoValeTransp.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The form name frmQtdadeMensal has no voucher prefix, but the form is still reached through
    ''' the ValeTranForms alias like the other voucher reports.
    ''' </summary>
    Private Sub menuValeTransporteRL_Click() Handles menuValeTransporteRL.Click
        Try
            If Not supVerificaAutorizacao(menuValeTransporteRL) Then Exit Sub
            supLePermissoesFuncao(menuValeTransporteRL)
            supLog(menuValeTransporteRL)

            '---------------------------------------------------------------------
            ' Relatorio Quantidade Mensal do Vale Transporte
            '---------------------------------------------------------------------
            ValeTranForms.frmQtdadeMensal.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '+-------------------------------+
    '¦       Menu Transferencia      ¦
    '+-------------------------------+
    Private Sub menuTransferE_Click() Handles menuTransferE.Click
        ' Company transfer begins the transfer group. Each of its four handlers opens a different
        ' TransferForms form.
        Try
            If Not supVerificaAutorizacao(menuTransferE) Then Exit Sub
            supLePermissoesFuncao(menuTransferE)
            supLog(menuTransferE)

            '---------------------------------------------------------------------
            ' Transferencia de Empresa
            '---------------------------------------------------------------------
            TransferForms.frmTransferenciaEmpresa.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Branch transfer uses the same sequence as company transfer, tied to menuTransferF.
    ''' </summary>
    Private Sub menuTransferF_Click() Handles menuTransferF.Click
        Try
            If Not supVerificaAutorizacao(menuTransferF) Then Exit Sub
            supLePermissoesFuncao(menuTransferF)
            supLog(menuTransferF)

            '---------------------------------------------------------------------
            ' Transferencia de Filial
            '---------------------------------------------------------------------
            TransferForms.frmTransferenciaFilial.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' History transfer uses menuTransferH for authorization, permissions and logging.
    ''' </summary>
    Private Sub menuTransferH_Click() Handles menuTransferH.Click
        Try
            If Not supVerificaAutorizacao(menuTransferH) Then Exit Sub
            supLePermissoesFuncao(menuTransferH)
            supLog(menuTransferH)

            '---------------------------------------------------------------------
            ' Transferencia de Historico
            '---------------------------------------------------------------------
            TransferForms.frmTransferenciaHistorico.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Authorization and permissions use menuTransferL, but the log call receives menuTransferL.Tag
    ''' instead of the item. What supLog gets here therefore depends on what that Tag holds.
    ''' </summary>
    Private Sub menuTransferL_Click() Handles menuTransferL.Click
        Try
            If Not supVerificaAutorizacao(menuTransferL) Then Exit Sub
            supLePermissoesFuncao(menuTransferL)
            supLog(menuTransferL.Tag)

            '---------------------------------------------------------------------
            ' Transferencia de Local
            '---------------------------------------------------------------------
            TransferForms.frmTransferenciaLocal.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '+------------------------------------------------+
    '¦       Menu Movimento Pessoal                   ¦
    '+------------------------------------------------+
    Private Sub menuMovimentoHistAlt_Click() Handles menuMovimentoHistAlt.Click
        ' This handler is the only one in the class that uses the MovPesForms alias, opening
        ' frmLogCadastro for the history of changes to employee records.
        Try
            If Not supVerificaAutorizacao(menuMovimentoHistAlt) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoHistAlt)
            supLog(menuMovimentoHistAlt)

            '---------------------------------------------------------------------
            ' Historico de alteracao no cadastro do funcionario
            '---------------------------------------------------------------------
            MovPesForms.frmLogCadastro.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '+------------------------------------------------+
    '¦       Menu Movimento                           ¦
    '+------------------------------------------------+
#Region "Menu Movimento"
    ''' <summary>
    ''' Movement installation begins this region. Most of its handlers open MovimentForms forms, and
    ''' the cedência handler uses GPForms instead.
    ''' </summary>
    Private Sub MnuInstalacaoM_Click() Handles MnuInstalacaoM.Click
        Try
            If Not supVerificaAutorizacao(MnuInstalacaoM) Then Exit Sub
            supLePermissoesFuncao(MnuInstalacaoM)
            supLog(MnuInstalacaoM)

            '-----------------------------------------------------------------------
            ' Instalacao Movimento
            '-----------------------------------------------------------------------
            MovimentForms.frmInstalacaoMovimento.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The handler is guarded and logged under mnuSaldoNegativoBloq before frmSaldoNegativoBloqueio
    ''' opens.
    ''' </summary>
    Private Sub mnuSaldoNegativoBloq_Click() Handles mnuSaldoNegativoBloq.Click
        Try
            If Not supVerificaAutorizacao(mnuSaldoNegativoBloq) Then Exit Sub
            supLePermissoesFuncao(mnuSaldoNegativoBloq)
            supLog(mnuSaldoNegativoBloq)

            '-----------------------------------------------------------------------
            ' Saldos negativos
            '-----------------------------------------------------------------------
            MovimentForms.frmSaldoNegativoBloqueio.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' frmMovimentoAfastamento.Show takes an extra Boolean first argument before the usual two.
    ''' This entry passes False.
    ''' </summary>
    Private Sub menuMovimentoMT_Click() Handles menuMovimentoMT.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoMT) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoMT)
            supLog(menuMovimentoMT)

            '-----------------------------------------------------------------------
            ' Movimento Afastamento
            '-----------------------------------------------------------------------
            MovimentForms.frmMovimentoAfastamento.Show(False, 0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This handler opens the same form type as the entry above. It assigns the caption CID and
    ''' passes True where that entry passes False.
    ''' </summary>
    Private Sub menuMovimentoMTCID_Click() Handles menuMovimentoMTCID.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoMTCID) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoMTCID)
            supLog(menuMovimentoMTCID)

            '-----------------------------------------------------------------------
            ' Movimento Afastamento
            '-----------------------------------------------------------------------
            MovimentForms.frmMovimentoAfastamento.Text = "CID"
            ' Text is assigned before Show, so the caption is already in place when the form
            ' appears.
            MovimentForms.frmMovimentoAfastamento.Show(True, 0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The menu suffixes are not initials of their targets. MA opens frmMovimentoFalta, which is a
    ''' different form from the frmMovimentoAfastamento used by MT and MTCID.
    ''' </summary>
    Private Sub menuMovimentoMA_Click() Handles menuMovimentoMA.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoMA) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoMA)
            supLog(menuMovimentoMA)

            '-----------------------------------------------------------------------
            ' Movimento Falta
            '-----------------------------------------------------------------------
            MovimentForms.frmMovimentoFalta.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The MF suffix opens frmMovimentoFixo. Search by form name, not by suffix, when tracing an
    ''' entry.
    ''' </summary>
    Private Sub menuMovimentoMF_Click() Handles menuMovimentoMF.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoMF) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoMF)
            supLog(menuMovimentoMF)

            '-----------------------------------------------------------------------
            ' Movimento Fixo
            '-----------------------------------------------------------------------
            MovimentForms.frmMovimentoFixo.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Variable movement opens frmMovimentoVariavel with the plain two-argument Show.
    ''' </summary>
    Private Sub menuMovimentoMV_Click() Handles menuMovimentoMV.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoMV) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoMV)
            supLog(menuMovimentoMV)

            '-----------------------------------------------------------------------
            ' Movimento Variavel
            '-----------------------------------------------------------------------
            MovimentForms.frmMovimentoVariavel.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This is the only handler in the region whose form comes from GPForms rather than
    ''' MovimentForms.
    ''' </summary>
    Private Sub menuMovimentoMC_Click() Handles menuMovimentoMC.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoMC) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoMC)
            supLog(menuMovimentoMC)

            '-----------------------------------------------------------------------
            ' Movimento Cedencia
            '-----------------------------------------------------------------------
            GPForms.frmMovimentoCedencia.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' menuMovimentoME is a different field from menuValeTransporteME, even though both end in ME.
    ''' Each one has its own Handles binding.
    ''' </summary>
    Private Sub menuMovimentoME_Click() Handles menuMovimentoME.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoME) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoME)
            supLog(menuMovimentoME)

            '-----------------------------------------------------------------------
            ' Movimento Escala
            '-----------------------------------------------------------------------
            MovimentForms.frmMovimentoEscala.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The MU suffix opens frmMovimentoFuncao after the usual guard, permission and log steps.
    ''' </summary>
    Private Sub menuMovimentoMU_Click() Handles menuMovimentoMU.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoMU) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoMU)
            supLog(menuMovimentoMU)

            '-----------------------------------------------------------------------
            ' Movimento Funcao
            '-----------------------------------------------------------------------
            MovimentForms.frmMovimentoFuncao.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Allowance readjustment closes the region. Like every handler here, it opens its form only
    ''' after the guard passes and logs nothing when authorization fails.
    ''' </summary>
    Private Sub menuMovimentoMR_Click() Handles menuMovimentoMR.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoMR) Then Exit Sub
            supLePermissoesFuncao(menuMovimentoMR)
            supLog(menuMovimentoMR)

            '-----------------------------------------------------------------------
            ' Reajuste de verbas
            '-----------------------------------------------------------------------
            MovimentForms.frmReajusteVerbas.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
