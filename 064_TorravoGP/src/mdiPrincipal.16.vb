Imports SUControls.Component
Imports RotinasPForms
Imports TabelasForms
Imports LotacaoForms
Imports RelLotacaoForms
Imports VerbasForms
Imports RelVerbasForms
Imports MovimentacoesForms
Imports RelMovimentacoesForms
Imports AuxiliaresForms
Imports PontoForms
Imports RelPontoForms
Imports UtilitariosForms
Imports RelUtilitariosForms
Imports TreinamentoForms
Imports RotinasESocialForms
Imports RelFACEForms
Imports RotinasFACEForms
Imports CAForms
Imports RelCAForms
Imports RotinasPortalServidorForms
Imports ConcursoForms
Imports PortalServidorForms


Partial Friend Class mdiPrincipal

    Inherits GPMdiForm

#Region "Rotinas Pessoal"


    ''' <summary>
    ''' Every handler in this window follows the same order: check authorization, read the user's
    ''' rights for the routine, write the audit entry, then show the screen. A denied user returns
    ''' before any rights are read or any log entry is written. The rights for this routine are in
    ''' place before the screen opens. The handler takes no parameters because relaxed delegate
    ''' conversion lets it handle Click, so each handler names its own menu item.
    ''' </summary>
    Private Sub menuRotinasPP_Click() Handles menuRotinasPP.Click

        ' The same menu item goes to all three calls because it identifies the routine. Passing a
        ' different item would check one routine while reading rights and logging for another.
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuRotinasPP) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuRotinasPP)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuRotinasPP)

            'EXIBE A TELA
            frmCadastramentoPasep.Show()

        Catch ex As Exception
            ' Inside a Catch block the Visual Basic Err object holds the caught exception, so
            ' passing Err hands over the same error as ex. Nothing is rethrown, so a failure in
            ' any step ends the click here and the main window stays open.
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "Parametrizações"

    ''' <summary>
    ''' The audit entry is written before Show, so a logged entry does not prove that the screen
    ''' actually opened.
    ''' </summary>
    Private Sub menuParametrizacaoCC_Click() Handles menuParametrizacaoCC.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuParametrizacaoCC) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuParametrizacaoCC)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuParametrizacaoCC)

            'EXIBE A TELA
            frmParametroContracheque.Show()

        Catch ex As Exception
            ' A failure in the authorization check, in reading rights, in logging or in opening
            ' the screen all reach this same handler with no way to tell which step failed.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuParametrizacaoTM_Click() Handles menuParametrizacaoTM.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuParametrizacaoTM) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuParametrizacaoTM)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuParametrizacaoTM)

            'EXIBE A TELA
            frmMensagemCCheque.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuParametrizacaoTR_Click() Handles menuParametrizacaoTR.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuParametrizacaoTR) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuParametrizacaoTR)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuParametrizacaoTR)

            'EXIBE A TELA
            frmInstalacaoRelacaoINSS.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuParametrizacaoTE_Click() Handles menuParametrizacaoTE.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuParametrizacaoTE) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuParametrizacaoTE)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuParametrizacaoTE)

            'EXIBE A TELA
            frmParametroEtiqueta.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub menuParametrizacaoIF_Click() Handles menuParametrizacaoIF.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuParametrizacaoIF) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuParametrizacaoIF)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuParametrizacaoIF)

            'EXIBE A TELA
            frmParamIndicadorFuncional.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuParametrizacaoC_Click() Handles menuParametrizacaoC.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuParametrizacaoC) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuParametrizacaoC)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuParametrizacaoC)

            'EXIBE A TELA
            frmParametrizacaoConsulta.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Tabelas"

    ''' <summary>
    ''' This handler guards the screen with menuParPessoaObrig, so rights for this screen are
    ''' granted through that menu item and not through the menuTabelas items around it.
    ''' </summary>
    Private Sub menuParPessoaObrig_Click() Handles menuParPessoaObrig.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuParPessoaObrig) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuParPessoaObrig)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuParPessoaObrig)

            'EXIBE A TELA
            frmCamposObrigatoriosPessoa.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasEB_Click() Handles menuTabelasEB.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasEB) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasEB)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasEB)

            'EXIBE A TELA
            frmBairro.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasEL_Click() Handles menuTabelasEL.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasEL) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasEL)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasEL)

            'EXIBE A TELA
            frmLogradouro.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasEN_Click() Handles menuTabelasEN.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasEN) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasEN)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasEN)

            'EXIBE A TELA
            frmBanco.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasEH_Click() Handles menuTabelasEH.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasEH) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasEH)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasEH)

            'EXIBE A TELA
            frmHorario.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasEE_Click() Handles menuTabelasEE.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasEE) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasEE)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasEE)

            'EXIBE A TELA
            frmEscala.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasES_Click() Handles menuTabelasES.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasES) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasES)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasES)

            'EXIBE A TELA
            frmSindicato.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Menu Tabelas Pessoal"

    Private Sub menuTabelasCT_Click() Handles menuTabelasCT.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasCT) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasCT)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasCT)

            'EXIBE A TELA
            frmCategoriaTrabalhador.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' menuTabelaCT, singular, is a separate menu item from menuTabelasCT above and opens a
    ''' different screen. Keep the two apart when editing either, because each handler passes its
    ''' own item to the checks.
    ''' </summary>
    Private Sub menuTabelaCT_Click() Handles menuTabelaCT.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelaCT) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelaCT)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelaCT)

            'EXIBE A TELA
            frmTurno.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelaCP_Click() Handles menuTabelaCP.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelaCP) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelaCP)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelaCP)

            'EXIBE A TELA
            frmTipoAposentadoria.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub menuTabelasCF_Click() Handles menuTabelasCF.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasCF) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasCF)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasCF)

            'EXIBE A TELA
            frmGrupoFuncional.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form name is qualified with GPForms, so changes to the Imports list do not change which
    ''' form opens.
    ''' </summary>
    Private Sub menuGrupoAfastFaltas_Click() Handles menuGrupoAfastFaltas.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuGrupoAfastFaltas) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuGrupoAfastFaltas)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuGrupoAfastFaltas)

            'EXIBE A TELA
            GPForms.frmGrupoFaltasAfastamentos.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This form is also qualified with GPForms, as is the screen under menuTabelasCR.
    ''' </summary>
    Private Sub mnuTbevFxTempo_Click() Handles mnuTbevFxTempo.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(mnuTbevFxTempo) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(mnuTbevFxTempo)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(mnuTbevFxTempo)

            'EXIBE A TELA
            GPForms.frmFaixaTempoEvento.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasCG_Click() Handles menuTabelasCG.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasCG) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasCG)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasCG)

            'EXIBE A TELA
            frmGrupoIndicadorFuncional.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasCI_Click() Handles menuTabelasCI.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasCI) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasCI)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasCI)

            'EXIBE A TELA
            frmTipoIndicadorFuncional.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasCR_Click() Handles menuTabelasCR.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasCR) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasCR)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasCR)

            'EXIBE A TELA
            GPForms.frmResponsavel.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuTabelasSC_Click() Handles menuTabelasSC.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuTabelasSC) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuTabelasSC)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuTabelasSC)

            'EXIBE A TELA
            frmSituacaoContrato.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Menu Lotação"

    ''' <summary>
    ''' The Lotação handlers have no licence check, so opening them depends only on the user's
    ''' authorization for each menu item.
    ''' </summary>
    Private Sub menuFilialR_Click() Handles menuFilialR.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuFilialR) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuFilialR)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuFilialR)

            'EXIBE A TELA
            GPForms.frmFilial.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuFilialE_Click() Handles menuFilialE.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuFilialE) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuFilialE)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuFilialE)

            'EXIBE A TELA
            frmFeriado.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuOrgaO_Click() Handles menuOrgaO.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuOrgaO) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuOrgaO)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuOrgaO)

            'EXIBE A TELA
            frmOrganograma.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuOrgaL_Click() Handles menuOrgaL.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuOrgaL) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuOrgaL)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuOrgaL)

            'EXIBE A TELA
            frmLocal.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuOrgaC_Click() Handles menuOrgaC.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuOrgaC) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuOrgaC)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuOrgaC)

            'EXIBE A TELA
            frmLocalContabil.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuOrgaM_Click() Handles menuOrgaM.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuOrgaM) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuOrgaM)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuOrgaM)

            'EXIBE A TELA
            frmManutencaoLocal.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuOrgaT_Click() Handles menuOrgaT.Click
        ' The form is qualified with LotacaoForms even though that namespace is imported. If
        ' another imported namespace also has a frmLotacao, this keeps the screen tied to
        ' LotacaoForms.
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuOrgaT) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuOrgaT)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuOrgaT)

            'EXIBE A TELA
            LotacaoForms.frmLotacao.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' This form is qualified the same way, so it stays with LotacaoForms even if another imported
    ''' namespace holds a form of the same name.
    ''' </summary>
    Private Sub menuOrgaQ_Click() Handles menuOrgaQ.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuOrgaQ) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuOrgaQ)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuOrgaQ)

            'EXIBE A TELA
            LotacaoForms.frmOrganogramaQuebra.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Menu Verbas"

    Private Sub menuVerbaV_Click() Handles menuVerbaV.Click
        ' The licence check runs before the user's own authorization. When it fails, nothing else
        ' happens: no rights are read, no audit entry is written and the screen stays closed.
        Try
            'verifica se exibe a tela de licença protegido por senha
            If (Not VerificaSePermiteAcesso(False)) Then
                ' Leaving here also skips the authorization check. A user who holds rights to this
                ' routine still cannot open it without licence access.
                Exit Sub
            End If

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuVerbaV) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuVerbaV)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuVerbaV)

            'EXIBE A TELA
            frmVerba.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike menuVerbaV, menuVerbaI and menuVerbaO, this pay item screen has no licence check, so
    ''' user authorization alone decides access.
    ''' </summary>
    Private Sub menuVerbaGC_Click() Handles menuVerbaGC.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuVerbaGC) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuVerbaGC)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuVerbaGC)

            'EXIBE A TELA
            frmGrupoConstanteCalculo.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaC_Click() Handles menuVerbaC.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuVerbaC) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuVerbaC)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuVerbaC)

            'EXIBE A TELA
            frmConstanteCalculo.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaF_Click() Handles menuVerbaF.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuVerbaF) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuVerbaF)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuVerbaF)

            'EXIBE A TELA
            frmFaixaCalculo.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaI_Click() Handles menuVerbaI.Click
        ' This handler has the same licence gate as menuVerbaV, and it also runs before
        ' authorization.
        Try
            'verifica se exibe a tela de licença protegido por senha
            If (Not VerificaSePermiteAcesso(False)) Then
                ' A failed licence check ends the click without writing an audit entry, so refused
                ' attempts leave no log entry from this handler.
                Exit Sub
            End If

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuVerbaI) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuVerbaI)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuVerbaI)

            'EXIBE A TELA
            frmIncidenciaCalculo.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbaO_Click() Handles menuVerbaO.Click
        ' This handler has the same licence gate as menuVerbaV and menuVerbaI. These three are the
        ' only handlers in this window that call VerificaSePermiteAcesso.
        Try
            'verifica se exibe a tela de licença protegido por senha
            If (Not VerificaSePermiteAcesso(False)) Then
                ' Returning here leaves the user's rights unread and nothing logged, as in the
                ' other two licence-gated handlers.
                Exit Sub
            End If

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuVerbaO) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuVerbaO)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuVerbaO)

            'EXIBE A TELA
            frmFormula.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Like the other pay item handlers without a licence gate, this one relies on authorization
    ''' alone before logging and opening the screen.
    ''' </summary>
    Private Sub menuVerbaU_Click() Handles menuVerbaU.Click
        Try

            'VERIFICA SE USUÁRIO TEM PERMISSÃO DE ACESSO A ESTA ROTINA
            If Not supVerificaAutorizacao(menuVerbaU) Then Exit Sub

            'LÊ AS PERMISSÕES DO USUÁRIO PARA A ROTINA
            supLePermissoesFuncao(menuVerbaU)

            'GRAVA LOG DE AUDITORIA SE HABILITADO
            supLog(menuVerbaU)

            'EXIBE A TELA
            frmFundoPrevidencia.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
