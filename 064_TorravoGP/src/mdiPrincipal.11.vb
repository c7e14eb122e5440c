' Routes the main window's menu items to the MovimentForms, Decimo3Forms, FeriasForms and GPForms
' screens. Every handler follows the same sequence inside a Try. It calls supVerificaAutorizacao
' on its own menu item, then supLePermissoesFuncao and supLog for that item, then Show on one
' form. Any error goes to supTrataErro. The two calculation handlers put
' VerificaSePermiteAcesso(True) ahead of that sequence. Three handlers set shared state before
' Show: glbParametro1, glbParametro, and the calculation group on the demonstrativo form's
' controller, which two menu items write with different values.
Imports SULibrary

Partial Friend Class mdiPrincipal
	Inherits GPMdiForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Handles accepts this parameterless signature through relaxed delegate conversion, so neither
    ''' the sender nor the event arguments are available here or in any other handler in this class.
    ''' </summary>
    Private Sub menuMovimentoMI_Click() Handles menuMovimentoMI.Click
        Try

            ' A False result ends the handler at once, so a refused click doesn't read
            ' permissions, doesn't log and doesn't open the form.
            If Not supVerificaAutorizacao(menuMovimentoMI, "") Then Exit Sub
            ' Permissions are read for the same menu item that was just checked, after the gate
            ' passes and before Show, so this call has finished its work before the form opens.
            supLePermissoesFuncao(menuMovimentoMI)
            ' Logging comes only after the authorization gate, so a refused attempt produces no
            ' supLog entry from this handler.
            supLog(menuMovimentoMI, "")

            ' An exception from any step in the Try, including this Show, goes straight to the
            ' Catch, and the steps after it don't run.
            MovimentForms.frmMovimentoRateio.Show(0, Nothing)

        Catch ex As Exception
            ' The Err object is passed rather than ex; the Visual Basic runtime fills Err from the
            ' exception caught in a Catch block, and every handler in this class reports errors
            ' the same way.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRestPgtoIndevido_Click() Handles menuRestPgtoIndevido.Click
        Try

            If Not supVerificaAutorizacao(menuRestPgtoIndevido, "") Then Exit Sub
            supLePermissoesFuncao(menuRestPgtoIndevido)
            supLog(menuRestPgtoIndevido, "")

            MovimentForms.frmRestituicaoPgtoIndevido.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovMultVinculo_Click() Handles menuMovMultVinculo.Click
        Try

            If Not supVerificaAutorizacao(menuMovMultVinculo, "") Then Exit Sub
            supLePermissoesFuncao(menuMovMultVinculo)
            supLog(menuMovMultVinculo, "")

            MovimentForms.frmMovimentoMultiploVinculo.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuContFrequencia_Click() Handles menuContFrequencia.Click
        Try

            If Not supVerificaAutorizacao(menuContFrequencia, "") Then Exit Sub
            supLePermissoesFuncao(menuContFrequencia)
            supLog(menuContFrequencia, "")

            MovimentForms.frmControleFrequencia.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuFrequenciaH_Click() Handles menuFrequenciaH.Click
        Try

            If Not supVerificaAutorizacao(menuFrequenciaH, "") Then Exit Sub
            supLePermissoesFuncao(menuFrequenciaH)
            supLog(menuFrequenciaH, "")

            MovimentForms.frmHistoricoMensalAfastFalta.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpS_Click() Handles menuMovimentoImpS.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpS, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpS)
            supLog(menuMovimentoImpS, "")

            MovimentForms.frmSequenciaImportacao.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpL_Click() Handles menuMovimentoImpL.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpL, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpL)
            supLog(menuMovimentoImpL, "")

            MovimentForms.frmLimitesFaltaAfastamento.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpVB_Click() Handles menuMovimentoImpVB.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpVB, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpVB)
            supLog(menuMovimentoImpVB, "")

            MovimentForms.frmVerbasBloqueio.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpAF_Click() Handles menuMovimentoImpAF.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpAF, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpAF)
            supLog(menuMovimentoImpAF, "")

            MovimentForms.frmMVAfastamentoFalta.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpM_Click() Handles menuMovimentoImpM.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpM, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpM)
            supLog(menuMovimentoImpM, "")

            ' The import handlers from menuMovimentoImpM through menuMovimentoImpC set no shared
            ' value before Show, so as far as this class is concerned they can be opened in any
            ' order.
            MovimentForms.frmImportacaoMv.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRetArqImport_Click() Handles menuRetArqImport.Click
        Try

            If Not supVerificaAutorizacao(menuRetArqImport, "") Then Exit Sub
            supLePermissoesFuncao(menuRetArqImport)
            supLog(menuRetArqImport, "")

            MovimentForms.frmRetornoArquivoImportacao.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpF_Click() Handles menuMovimentoImpF.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpF, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpF)
            supLog(menuMovimentoImpF, "")

            MovimentForms.frmImportacaoMvFaltas.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpA_Click() Handles menuMovimentoImpA.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpA, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpA)
            supLog(menuMovimentoImpA, "")

            MovimentForms.frmImportacaoMvAfastamento.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpI_Click() Handles menuMovimentoImpI.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpI, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpI)
            supLog(menuMovimentoImpI, "")

            MovimentForms.frmImportacaoMvFixo.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuMovimentoImpC_Click() Handles menuMovimentoImpC.Click
        Try

            If Not supVerificaAutorizacao(menuMovimentoImpC, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoImpC)
            supLog(menuMovimentoImpC, "")

            MovimentForms.frmImportacaoMvContrato.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRelatorioMC_Click() Handles menuRelatorioMC.Click
        Try

            If Not supVerificaAutorizacao(menuRelatorioMC, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatorioMC)
            supLog(menuRelatorioMC, "")

            MovimentForms.frmLicencaPremio.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRelatorioMF_Click() Handles menuRelatorioMF.Click
        Try

            If Not supVerificaAutorizacao(menuRelatorioMF, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatorioMF)
            supLog(menuRelatorioMF, "")

            MovimentForms.frmDemonstrativoMovFixo.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRelatorioMV_Click() Handles menuRelatorioMV.Click
        Try

            If Not supVerificaAutorizacao(menuRelatorioMV, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatorioMV)
            supLog(menuRelatorioMV, "")

            MovimentForms.frmDemonstrativoMovVariavel.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRelatorioMP_Click() Handles menuRelatorioMP.Click
        Try

            If Not supVerificaAutorizacao(menuRelatorioMP, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatorioMP)
            supLog(menuRelatorioMP, "")

            MovimentForms.frmDemonstrativoPagamentoIndevido.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRelatorioMR_Click() Handles menuRelatorioMR.Click
        Try

            If Not supVerificaAutorizacao(menuRelatorioMR, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatorioMR)
            supLog(menuRelatorioMR, "")

            MovimentForms.frmRelMovRejeitados.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

	Private Sub menuParam1_Click() Handles menuParam1.Click
		Try

			If Not supVerificaAutorizacao(menuParam1, "") Then Exit Sub
			supLePermissoesFuncao(menuParam1)
			supLog(menuParam1, "")

			' The Decimo3Forms handlers from here through menuProgramacaoO_Click run only the
			' plain gate; the calculation entry below is the one that adds
			' VerificaSePermiteAcesso.
			Decimo3Forms.frmInstalacao13Salario.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuPeriodosM_Click() Handles menuPeriodosM.Click
		Try

			If Not supVerificaAutorizacao(menuPeriodosM, "") Then Exit Sub
			supLePermissoesFuncao(menuPeriodosM)
			supLog(menuPeriodosM, "")

			Decimo3Forms.frmManutencao13S.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuProgramacaoO_Click() Handles menuProgramacaoO.Click
		Try

			If Not supVerificaAutorizacao(menuProgramacaoO, "") Then Exit Sub
			supLePermissoesFuncao(menuProgramacaoO)
			supLog(menuProgramacaoO, "")

			Decimo3Forms.frmProgramacao13Salario.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuCalculo1_Click() Handles menuCalculo1.Click
		Try

			' This access check runs before the authorization gate. When it returns False, the
			' handler leaves without calling supVerificaAutorizacao, reading permissions or
			' logging. Only this handler and menuCalculosRFer_Click have the extra check, and each
			' is ahead of a calculation form.
			If Not VerificaSePermiteAcesso(True) Then Exit Sub

			If Not supVerificaAutorizacao(menuCalculo1, "") Then Exit Sub
			supLePermissoesFuncao(menuCalculo1)
			supLog(menuCalculo1, "")

			Decimo3Forms.frmCalculo13.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub mnuRelatoriosMO_Click() Handles mnuRelatoriosMO.Click
		Try

			If Not supVerificaAutorizacao(mnuRelatoriosMO, "") Then Exit Sub
			supLePermissoesFuncao(mnuRelatoriosMO)
			supLog(mnuRelatoriosMO, "")

			' glbParametro1 is shared state assigned just before Show. No other handler in this
			' class assigns it, so the value stays after this screen opens until other code
			' changes it.
			glbParametro1 = "197"
			GPForms.frmImprimeContracheque.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub mnuRelatoriosMX_Click() Handles mnuRelatoriosMX.Click
		Try

			If Not supVerificaAutorizacao(mnuRelatoriosMX, "") Then Exit Sub
			supLePermissoesFuncao(mnuRelatoriosMX)
			supLog(mnuRelatoriosMX, "")

			' mnuRelatoriosMX_Click and menuRelatoriosMX_Click both open frmEmissaoExtratoMedias.
			' Each one checks, reads permissions and logs against its own menu item, so the gate
			' and the log entry are tied to whichever item was clicked.
			GPForms.frmEmissaoExtratoMedias.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub mnuRelatoriosMC_Click() Handles mnuRelatoriosMC.Click
		Try

			If Not supVerificaAutorizacao(mnuRelatoriosMC, "") Then Exit Sub
			supLePermissoesFuncao(mnuRelatoriosMC)
			supLog(mnuRelatoriosMC, "")

			' The demonstrativo screen is also opened from menuRelatoriosDEFO with Ferias.
			' Each entry point sets the calculation group itself, right before Show, so the screen
			' opens with the group for this menu item rather than whatever the other item last
			' assigned.
			GPForms.frmDemonstrativoFolha.Controlador.glfGrupoTipoCalculo = Enums.GrupoTipoCalculo.Salario13
			GPForms.frmDemonstrativoFolha.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	Private Sub mnuRelatoriosEFA_Click() Handles mnuRelatoriosEFA.Click
		Try

			If Not supVerificaAutorizacao(mnuRelatoriosEFA, "") Then Exit Sub
			supLePermissoesFuncao(mnuRelatoriosEFA)
			supLog(mnuRelatoriosEFA, "")

			' CStr(False) stores the text "False" in glbParametro ahead of Show. No other handler
			' here assigns glbParametro, so the value remains after the screen is open.
			glbParametro = CStr(False)

			GPForms.frmExtratoFaltasAfastamentos.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	Private Sub menuInstalacaoF_Click() Handles menuInstalacaoF.Click
		Try

			If Not supVerificaAutorizacao(menuInstalacaoF, "") Then Exit Sub
			supLePermissoesFuncao(menuInstalacaoF)
			supLog(menuInstalacaoF, "")

			' The FeriasForms handlers follow the same plain gate, except menuCalculosRFer_Click,
			' which places the access check first.
			FeriasForms.frmInstalacaoFerias.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub menuPeriodosE_Click() Handles menuPeriodosE.Click
		Try

			If Not supVerificaAutorizacao(menuPeriodosE, "") Then Exit Sub
			supLePermissoesFuncao(menuPeriodosE)
			supLog(menuPeriodosE, "")

			FeriasForms.frmExclusaoPeriodos.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

    Private Sub menuProgramacoesN_Click() Handles menuProgramacoesN.Click
        Try

            If Not supVerificaAutorizacao(menuProgramacoesN, "") Then Exit Sub
            supLePermissoesFuncao(menuProgramacoesN)
            supLog(menuProgramacoesN, "")

            FeriasForms.frmConcessaoFerias.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuProgramacoesI_Click() Handles menuProgramacoesI.Click
        Try

            If Not supVerificaAutorizacao(menuProgramacoesI, "") Then Exit Sub
            supLePermissoesFuncao(menuProgramacoesI)
            supLog(menuProgramacoesI, "")

            FeriasForms.frmInterrupcaoFerias.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

	Private Sub menuCalculosRFer_Click() Handles menuCalculosRFer.Click
		Try

			' This is the same extra access check as in menuCalculo1_Click. Because it comes
			' first, a refusal here also skips the authorization call and the log entry.
			If Not VerificaSePermiteAcesso(True) Then Exit Sub

			If Not supVerificaAutorizacao(menuCalculosRFer, "") Then Exit Sub
			supLePermissoesFuncao(menuCalculosRFer)
			supLog(menuCalculosRFer, "")

			FeriasForms.frmCalculoFerias.Show(0, Nothing)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

    Private Sub menuRelatoriosMCFer_Click() Handles menuRelatoriosMCFer.Click
        Try

            If Not supVerificaAutorizacao(menuRelatoriosMCFer, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatoriosMCFer)
            supLog(menuRelatoriosMCFer, "")

            FeriasForms.frmComunicacaoCancFerias.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRelatoriosED_Click() Handles menuRelatoriosED.Click
        Try

            If Not supVerificaAutorizacao(menuRelatoriosED, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatoriosED)
            supLog(menuRelatoriosED, "")

            ' frmDemonstrativoFerias is a separate form from frmDemonstrativoFolha, which
            ' menuRelatoriosDEFO_Click opens below, and this handler sets no calculation group
            ' before showing it.
            FeriasForms.frmDemonstrativoFerias.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuRelatoriosDEFO_Click() Handles menuRelatoriosDEFO.Click
        Try

            If Not supVerificaAutorizacao(menuRelatoriosDEFO, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatoriosDEFO)
            supLog(menuRelatoriosDEFO, "")

            ' This sets the Ferias group for the same screen that mnuRelatoriosMC opens as
            ' Salario13. The assignment must stay ahead of Show and must not be dropped, or the
            ' group last set by the other item would still be there.
            GPForms.frmDemonstrativoFolha.Controlador.glfGrupoTipoCalculo = Enums.GrupoTipoCalculo.Ferias
            GPForms.frmDemonstrativoFolha.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub menuRelatoriosMX_Click() Handles menuRelatoriosMX.Click
        Try

            If Not supVerificaAutorizacao(menuRelatoriosMX, "") Then Exit Sub
            supLePermissoesFuncao(menuRelatoriosMX)
            supLog(menuRelatoriosMX, "")

            ' This mirrors mnuRelatoriosMX_Click above. Unlike the two demonstrativo items,
            ' neither handler sets a shared value before Show, so the only difference between them
            ' is which menu item is authorized and logged.
            GPForms.frmEmissaoExtratoMedias.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region
End Class
