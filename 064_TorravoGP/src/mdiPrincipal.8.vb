' Opens forms for salary tables, pay adjustments, salary reports, people, employment contracts,
' contract histories and registration reports from the main MDI window's menu. Each handler
' follows the same steps. It asks supVerificaAutorizacao whether the clicked item is allowed,
' reads that item's permissions with supLePermissoesFuncao, records the click with supLog, and
' only then shows its form. The menu item object is passed to all three calls, so the same item
' links authorization, permissions and logging. Exceptions raised in a handler are caught there
' and passed to supTrataErro instead of leaving the click event unhandled.
Imports GPForms = Torravo.GP.Forms
Imports CargosForms = Torravo.GP.Cargos.Forms
Imports ContabilForms = Torravo.GP.Contabil.Forms
Imports ContratoForms = Torravo.GP.Contratos.Forms
Imports CursosTreinamentoForms = Torravo.GP.CursosTreinamento.Forms
Imports DepartamentoForms = Torravo.GP.Departamento.Forms
Imports FolhaPgtoForms = Torravo.GP.FolhaPgto.Forms
Imports eSocialForms = Torravo.GP.GPeSocial.Forms
Imports LayoutsESocialForms = Torravo.GP.LayoutsESocial.Forms
Imports PlanosTrabalhoForms = Torravo.GP.PlanosTrabalho.Forms
Imports VPNSSCForms = Torravo.GP.VPNSSC.Forms
Imports Torravo.Modelo.Entidades

Imports SULibrary.modSULIB
Imports Torravo.Modelo.Repositorio
Imports Torravo.Modelo.Entidades.Enums

Partial Friend Class mdiPrincipal
    Inherits GPMdiForm

#Region " controles de menus "

    ''' <summary>
    ''' The other handlers in this region repeat this shape. A new menu entry should keep the three
    ''' calls in this order and wrap them in the same Try block.
    ''' </summary>
    Private Sub menuTabelasRCA_Click() Handles menuTabelasRCA.Click
    Try

        ' When authorization is refused, the handler returns here. Permissions are not read, the
        ' click is not logged and no form opens.
        If Not supVerificaAutorizacao(menuTabelasRCA) Then Exit Sub
        ' Permissions for this menu item are read before the form is shown. Moving the Show call
        ' above this line would open the form before that read.
        supLePermissoesFuncao(menuTabelasRCA)
        ' The log call receives the menu item and an empty detail string. Because it runs only
        ' after the check passes, this handler logs only permitted clicks.
        supLog(menuTabelasRCA, "")

        GPForms.frmAtribuicoes.Show()

    Catch ex As Exception

        ' Err is the Visual Basic error object, which the runtime fills from the caught exception.
        ' supTrataErro therefore gets the error details even though ex itself is not passed.
        supTrataErro(Err, Nothing)
    End Try

End Sub
''' <summary>
''' Repeats the check, permission, log and show steps, keyed on menuTabelasQC, and opens a quadro
''' form from CargosForms.
''' </summary>
Private Sub menuTabelasQC_Click() Handles menuTabelasQC.Click
    Try

        If Not supVerificaAutorizacao(menuTabelasQC) Then Exit Sub
        supLePermissoesFuncao(menuTabelasQC)
        supLog(menuTabelasQC, "")

        CargosForms.frmQuadroVagas.Show()

    Catch ex As Exception

        supTrataErro(Err, Nothing)
    End Try

End Sub
''' <summary>
''' Same steps for menuTabelasQD. A typo in any of the three menu arguments would check one item and
''' open another item's form, so all three must name the handler's own item.
''' </summary>
Private Sub menuTabelasQD_Click() Handles menuTabelasQD.Click
    Try

        If Not supVerificaAutorizacao(menuTabelasQD) Then Exit Sub
        supLePermissoesFuncao(menuTabelasQD)
        supLog(menuTabelasQD, "")

        CargosForms.frmQuadroVagasLotacao.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuTabelasQN_Click() Handles menuTabelasQN.Click
    Try

        If Not supVerificaAutorizacao(menuTabelasQN) Then Exit Sub
        supLePermissoesFuncao(menuTabelasQN)
        supLog(menuTabelasQN, "")

        CargosForms.frmQuadroVagasNivel.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Opens the consultation variant of the quadro forms. It uses the same guarded steps as the three
''' handlers above.
''' </summary>
Private Sub menuTabelasQL_Click() Handles menuTabelasQL.Click
    Try

        If Not supVerificaAutorizacao(menuTabelasQL) Then Exit Sub
        supLePermissoesFuncao(menuTabelasQL)
        supLog(menuTabelasQL, "")

        CargosForms.frmQuadroVagasConsulta.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' The name prefix differs here (mnu instead of menu), but the handler behaves exactly like its
''' neighbours.
''' </summary>
Private Sub mnuTabelasTS_Click() Handles mnuTabelasTS.Click
    Try

        If Not supVerificaAutorizacao(mnuTabelasTS) Then Exit Sub
        supLePermissoesFuncao(mnuTabelasTS)
        supLog(mnuTabelasTS, "")

        CargosForms.frmTipoSalario.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' The two adjustment handlers open CargosForms forms through the parameterless Show, like the
''' table handlers.
''' </summary>
Private Sub menuReajustesF_Click() Handles menuReajustesF.Click
    Try

        If Not supVerificaAutorizacao(menuReajustesF) Then Exit Sub
        supLePermissoesFuncao(menuReajustesF)
        supLog(menuReajustesF, "")

        CargosForms.frmFaixaReajusteSalarial.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

Private Sub menuReajustesP_Click() Handles menuReajustesP.Click
    Try
        If Not supVerificaAutorizacao(menuReajustesP) Then Exit Sub
        supLePermissoesFuncao(menuReajustesP)
        supLog(menuReajustesP, "")

        CargosForms.frmReajusteFaixas.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' From here to the people handlers, the report handlers call Show with the argument 0. Keep that
''' argument when copying one of them, because it selects a different overload from the
''' parameterless Show used elsewhere.
''' </summary>
Private Sub menuRelatoriosRCarg_Click() Handles menuRelatoriosRCarg.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosRCarg) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosRCarg)
        supLog(menuRelatoriosRCarg, "")

        ' Passes 0 to Show, unlike the table handlers above.
        CargosForms.frmCargosSalarios.Show(0)

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuRelatoriosS_Click() Handles menuRelatoriosS.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosS) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosS)
        supLog(menuRelatoriosS, "")

        CargosForms.frmComparaMediaSalarial.Show(0)

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' This report form comes from GPForms, not CargosForms, even though its handler sits among the
''' salary reports.
''' </summary>
Private Sub menuRelatoriosEvo_Click() Handles menuRelatoriosEvo.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosEvo) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosEvo)
        supLog(menuRelatoriosEvo, "")

        GPForms.frmEvolucaoVerba.Show(0)

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuRelatoriosV_Click() Handles menuRelatoriosV.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosV) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosV)
        supLog(menuRelatoriosV, "")

        CargosForms.frmVagasCargo.Show(0)

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuRelatoriosP_Click() Handles menuRelatoriosP.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosP) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosP)
        supLog(menuRelatoriosP, "")

        CargosForms.frmProgressaoFuncional.Show(0)

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Its two extra blank lines inside the Catch change nothing. The error path is the same as in
''' every other handler.
''' </summary>
Private Sub menuRelDemTabSal_Click() Handles menuRelDemTabSal.Click
    Try

        If Not supVerificaAutorizacao(menuRelDemTabSal) Then Exit Sub
        supLePermissoesFuncao(menuRelDemTabSal)
        supLog(menuRelDemTabSal, "")

        CargosForms.frmDemonstrativoTabSalarial.Show(0)

    Catch ex As Exception
        supTrataErro(Err, Nothing)

    End Try
End Sub

''' <summary>
''' The people handlers also pass 0 to Show. The contract handlers below call Show with no argument.
''' </summary>
Private Sub menuPessoasP_Click() Handles menuPessoasP.Click
    Try

        If Not supVerificaAutorizacao(menuPessoasP) Then Exit Sub
        supLePermissoesFuncao(menuPessoasP)
        supLog(menuPessoasP, "")

        ContratoForms.frmPessoa.Show(0)

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuPessoasD_Click() Handles menuPessoasD.Click
    Try

        If Not supVerificaAutorizacao(menuPessoasD) Then Exit Sub
        supLePermissoesFuncao(menuPessoasD)
        supLog(menuPessoasD, "")

        ContratoForms.frmDependentesPessoa.Show(0)

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Contract maintenance starts here. Each contract form comes from ContratoForms and opens through
''' the parameterless Show.
''' </summary>
Private Sub menuContratosR_Click() Handles menuContratosR.Click
    Try

        If Not supVerificaAutorizacao(menuContratosR) Then Exit Sub
        supLePermissoesFuncao(menuContratosR)
        supLog(menuContratosR, "")

        ContratoForms.frmRegistroEmpregado.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Reintegration is checked and logged against its own menu item, so its authorization is granted
''' separately from the registration item above.
''' </summary>
Private Sub menuReintegra_Click() Handles menuReintegra.Click
    Try

        If Not supVerificaAutorizacao(menuReintegra) Then Exit Sub
        supLePermissoesFuncao(menuReintegra)
        supLog(menuReintegra, "")

        ContratoForms.frmReintegracao.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuContratosM_Click() Handles menuContratosM.Click
    Try

        If Not supVerificaAutorizacao(menuContratosM) Then Exit Sub
        supLePermissoesFuncao(menuContratosM)
        supLog(menuContratosM, "")

        ContratoForms.frmMovimentoIndicadorFuncional.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

Private Sub menuContratosA_Click() Handles menuContratosA.Click
    Try

        If Not supVerificaAutorizacao(menuContratosA) Then Exit Sub
        supLePermissoesFuncao(menuContratosA)
        supLog(menuContratosA, "")

        ContratoForms.frmAnotacoes.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuContratosD_Click() Handles menuContratosD.Click
    Try

        If Not supVerificaAutorizacao(menuContratosD) Then Exit Sub
        supLePermissoesFuncao(menuContratosD)
        supLog(menuContratosD, "")

        ContratoForms.frmDependenteVerba.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

Private Sub menuContratosB_Click() Handles menuContratosB.Click
    Try

        If Not supVerificaAutorizacao(menuContratosB) Then Exit Sub
        supLePermissoesFuncao(menuContratosB)
        supLog(menuContratosB, "")

        ContratoForms.frmBeneficiario.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' The registration sheet is opened from GPForms rather than ContratoForms. Moving it between
''' namespaces would require changing this qualifier.
''' </summary>
Private Sub menuContratosF_Click() Handles menuContratosF.Click
    Try

        If Not supVerificaAutorizacao(menuContratosF) Then Exit Sub
        supLePermissoesFuncao(menuContratosF)
        supLog(menuContratosF, "")

        GPForms.frmFichaRegistro.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' The history handlers from here through menuContratosHCF each guard and open one history form.
''' They differ only in the menu item and form name.
''' </summary>
Private Sub menuContratosH_Click() Handles menuContratosH.Click
    Try

        If Not supVerificaAutorizacao(menuContratosH) Then Exit Sub
        supLePermissoesFuncao(menuContratosH)
        supLog(menuContratosH, "")

        ContratoForms.frmHistoricoRegistro.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuContratosHM_Click() Handles menuContratosHM.Click
    Try

        If Not supVerificaAutorizacao(menuContratosHM) Then Exit Sub
        supLePermissoesFuncao(menuContratosHM)
        supLog(menuContratosHM, "")

        ContratoForms.frmHistoricoMovimentacao.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)

    End Try
End Sub

Private Sub menuContratosHMM_Click() Handles menuContratosHMM.Click
    Try

        If Not supVerificaAutorizacao(menuContratosHMM) Then Exit Sub
        supLePermissoesFuncao(menuContratosHMM)
        supLog(menuContratosHMM, "")

        ContratoForms.frmHistoricoManutencao.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuContratosHL_Click() Handles menuContratosHL.Click
    Try

        If Not supVerificaAutorizacao(menuContratosHL) Then Exit Sub
        supLePermissoesFuncao(menuContratosHL)
        supLog(menuContratosHL, "")

        ContratoForms.frmHistoricoLotacao.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuContratosHCF_Click() Handles menuContratosHCF.Click
    Try

        If Not supVerificaAutorizacao(menuContratosHCF) Then Exit Sub
        supLePermissoesFuncao(menuContratosHCF)
        supLog(menuContratosHCF, "")

        ContratoForms.frmHistoricoCargo.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Opens the admission-date change form. Like every handler here, it relies on
''' supVerificaAutorizacao alone to stop unauthorized use before the form appears.
''' </summary>
Private Sub menuContratosHDA_Click() Handles menuContratosHDA.Click
    Try

        If Not supVerificaAutorizacao(menuContratosHDA) Then Exit Sub
        supLePermissoesFuncao(menuContratosHDA)
        supLog(menuContratosHDA, "")

        ContratoForms.frmAlteraDataAdmissao.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' The report handlers from here on use ContratoForms and the parameterless Show, unlike the salary
''' reports that pass 0.
''' </summary>
Private Sub menuRelatoriosLegQ_Click() Handles menuRelatoriosLegQ.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosLegQ) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosLegQ)
        supLog(menuRelatoriosLegQ, "")

        ContratoForms.frmQuadroHorario.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuRelatoriosLegT_Click() Handles menuRelatoriosLegT.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosLegT) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosLegT)
        supLog(menuRelatoriosLegT, "")

        ContratoForms.frmTermoResponsabilidade.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' The capitalised menu name is used unchanged in all three calls and in the Handles clause.
''' </summary>
Private Sub MenuRelatorioE_Click() Handles MenuRelatorioE.Click
    Try

        If Not supVerificaAutorizacao(MenuRelatorioE) Then Exit Sub
        supLePermissoesFuncao(MenuRelatorioE)
        supLog(MenuRelatorioE, "")

        ContratoForms.frmCriticasDocumentacao.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuRelatorioD_Click() Handles menuRelatorioD.Click
    Try

        If Not supVerificaAutorizacao(menuRelatorioD) Then Exit Sub
        supLePermissoesFuncao(menuRelatorioD)
        supLog(menuRelatorioD, "")

        ContratoForms.frmDemonstrativoPessoa.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
Private Sub menuRelatorioA_Click() Handles menuRelatorioA.Click
    Try

        If Not supVerificaAutorizacao(menuRelatorioA) Then Exit Sub
        supLePermissoesFuncao(menuRelatorioA)
        supLog(menuRelatorioA, "")

        ContratoForms.frmRelacaoAniversariantes.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' Opens a form from ContratoForms. Like the others, it is guarded by its own menu item's
''' authorization and permissions.
''' </summary>
Private Sub MenuRelatorioF_Click() Handles MenuRelatorioF.Click
    Try

        If Not supVerificaAutorizacao(MenuRelatorioF) Then Exit Sub
        supLePermissoesFuncao(MenuRelatorioF)
        supLog(MenuRelatorioF, "")

        ContratoForms.frmRelacaoDependenteFunc.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

''' <summary>
''' The registration report handlers each guard, log and open one printing or listing form.
''' </summary>
Private Sub menuRelatoriosCadC_Click() Handles menuRelatoriosCadC.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosCadC) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosCadC)
        supLog(menuRelatoriosCadC, "")

        ContratoForms.frmImprimeContrato.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub

Private Sub menuRelatoriosCadD_Click() Handles menuRelatoriosCadD.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosCadD) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosCadD)
        supLog(menuRelatoriosCadD, "")

        ContratoForms.frmRelacaoDependentes.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub


Private Sub menuRelatoriosCadE_Click() Handles menuRelatoriosCadE.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosCadE) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosCadE)
        supLog(menuRelatoriosCadE, "")

        ContratoForms.frmImprimeEtiqueta.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub


''' <summary>
''' This is the last handler in the region. Any failure while opening the form is passed to
''' supTrataErro with the same arguments as every other handler.
''' </summary>
Private Sub menuRelatoriosCadP_Click() Handles menuRelatoriosCadP.Click
    Try

        If Not supVerificaAutorizacao(menuRelatoriosCadP) Then Exit Sub
        supLePermissoesFuncao(menuRelatoriosCadP)
        supLog(menuRelatoriosCadP, "")

        ContratoForms.frmRelacaoPresenca.Show()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub


#End Region

End Class
