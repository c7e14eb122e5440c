' Drives a report screen for external entities with two modes: a per-verba mode, where one entity
' code is typed and its verba is looked up, and a payment mode, which enables a date range,
' branch, CPF/CNPJ and SEFIP filters and opens a modal entity selection form. Impressao and
' Impressao_sefip pick the print routine from ChkFilial and optVerba. The print helpers read the
' current rows of snpRelato and snpControleQuebra and add values into the per-level table
' locTabNiveis, using glbSQL as a scratch buffer for printed text. totalFilial prints the branch
' accumulators and then zeroes them for the next branch.
Imports SUCONTROLS.VB
Imports SULIBRARY
Imports VBLibrary
Imports Torravo.GP.clrSelecionaEntidade.SelecaoAutonomo
Imports Torravo.GP.modGPLIB


Partial Public Class clrImprimeEntidadeExterna
	Inherits SUControlador


	''' <summary>
	''' Returns -1 when parTabela has a row with the typed entity code and 0 otherwise, because Not
	''' EOF is a Boolean converted to Short. It also returns 0 if the recordset cannot be created.
	''' </summary>
	Private Function Existe(ByVal parTabela As Object) As Short
		Dim snpTabela As DAORecordset

		Existe = 0
		If Not supCreateRecordset("SELECT cdEntidade FROM " & parTabela & " WHERE cdEntidade = " & Val(mskCdEntidade.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapshot, glbPlataforma, snpTabela) Then Exit Function

		Existe = Not snpTabela.EOF
		snpTabela.Close()
	End Function
	Public Sub Form_Load()
		Try
			Call modGPLIB.ajustaPropriedadesPadrao(Form)

			' The default end date is one month after glbDtRef minus one day, so a reference on
			' the first of a month gives that month's last day.
			dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
			dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

			' Both period bounds start as the first day of the reference month.
			LocDataInicio = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
			LocDataFim = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

			' The controls open in per-verba mode, so the payment filters stay disabled until
			' optPagto is chosen.
			mskDtDe.Enabled = False
			mskdtAte.Enabled = False
			ChkFilial.Enabled = False

			fraInformar.Enabled = False
			optCpf.Enabled = False
			optCnpj.Enabled = False
			chkParticipaSefip.Enabled = False
			ChkProdutoRural.Enabled = False

			Call Limpa_form()
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub Form_Unload(ByRef Cancel As Short)
		Try
			' Restores the normal pointer, which MostraDados sets to an hourglass; any error here
			' is ignored.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' A branch report takes priority over the verba/payment choice.
	''' </summary>
	Private Sub Impressao()
		If ChkFilial.Value Then
			Call subimprimemovimentoFilial()
		Else
			If optVerba.Value Then
				Call subImprimeVerba()
			Else
				Call subimprimemovimento()
			End If
		End If
	End Sub
	''' <summary>
	''' Same dispatch as Impressao except that payment mode uses the SEFIP routine and errors are
	''' routed to supTrataErro.
	''' </summary>
	Private Sub Impressao_sefip()
		Try
			If ChkFilial.Value Then
				Call subimprimemovimentoFilial()
			ElseIf optVerba.Value Then
				Call subImprimeVerba()
			Else
				Call subimprimemovimentoSefip()
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub ImprimeDados()
		' Only the analytic layout prints one detail line per row. Both layouts still add up the
		' totals below.
		If dadosSelecaoFuncionario.inAnalitico Then
			' The registration number is masked as six characters, a dash and one more, followed
			' by "/" and the contract sequence.
			glbColunas(1).dsTexto = VB6Methods.Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelato("Sqcontrato").Value
			glbColunas(3).dsTexto = snpRelato("nmFuncionario").Value
			glbColunas(5).dsTexto = VB6Methods.Format6(snpRelato("vlTotal").Value, "###,###,##0.00", 0, 0)
			supMontaImprimeLinhaDetalhe()
		End If
		locTotalVerba = locTotalVerba + snpRelato("vlTotal").Value

		' Adds the row value to the current break level so that level totals can be printed.
		locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + snpRelato("vlTotal").Value
	End Sub
	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)


		' glbSQL is reused here only as a text buffer for the heading.
		glbSQL = parcdCargo & " - " & parDsCargo
		supImprimeLinha(glbSQL, "<N>")
		supImprimeLinha("", "")
		' Clears the pending job-title break once its heading has been printed.
		locQuebrouCargo = False
	End Sub
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		Dim Nv As Short

		' A level of zero prints nothing.
		If parNivel Then
			For Nv = 1 To parNivel
				' A level name is skipped when its code matches locLotacaoAnterior or while a page
				' break is pending.
				If (locLotacaoAnterior <> locTabNiveis(Nv).cdLotacao) And Not locSaltarDePagina Then
					' Indents each name by its level number in spaces, so deeper levels appear
					' further right.
					glbSQL = VB6Methods.String6(locTabNiveis(Nv).Nivel, " ") & locTabNiveis(Nv).nome
					If dadosSelecaoFuncionario.inAnalitico Then supImprimeLinha(glbSQL, "<N>")
				End If
			Next
			If dadosSelecaoFuncionario.inAnalitico Then supImprimeLinha("", "")
		End If
	End Sub
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
		' Prints only levels within the chosen totalization depth that actually read records.
		If ((Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao) AndAlso (locTabNiveis(Nivel).reglidos <> 0)) Then
			' Requests a page break when the break level is within the page-break depth, unless a
			' break has already happened.
			If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then locSaltarDePagina = True
			locImprimeCabecalho = True
			If locImprimeTotal Then
				supImprimeLinha("", "")
				locImprimeTotal = False
			End If
			If dadosSelecaoFuncionario.inAnalitico Then
				glbSQL = "                        "
				glbSQL = glbSQL & "Total "
				' Keeps the text after the first "-" of the level name, so "01.02-Vendas" gives
				' "Total Vendas". With no dash, InStr is 0 and the whole name is kept.
				glbSQL = glbSQL & Mid(locTabNiveis(Nivel).nome, InStr(locTabNiveis(Nivel).nome, "-") + 1, VB6Methods.Len6(locTabNiveis(Nivel).nome) - InStr(locTabNiveis(Nivel).nome, "-"))
			Else
				glbSQL = "  "
				glbSQL = glbSQL & locTabNiveis(Nivel).nome
			End If
			supImprimeLinha(glbSQL, "<N><CR>")
		End If
	End Sub
	''' <summary>
	''' A nonzero ZeraNivel empties the level. Otherwise the level is loaded from the current
	''' snpControleQuebra row, keyed by branch or by lotação.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			If ChkFilial.Value Then
				locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdFilial").Value
				' The branch code is padded to two digits, so 3 becomes "03-" followed by the
				' branch name.
				locTabNiveis(Nivel).nome = VB6Methods.Format6(snpControleQuebra("cdFilial").Value, "00", 0, 0) & "-" & BuscaDescricao("Filial", snpControleQuebra("cdFilial").Value, "cdFilial", "nmFilial", "")
			Else
				locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
				locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
			End If
		End If

		' The accumulators are reset in both cases, so a level always starts counting from zero.
		locTabNiveis(Nivel).ValAtu = 0
		locTabNiveis(Nivel).reglidos = 0
	End Sub
	Private Function LeituraAgencia(ByVal PBanco As Object, ByVal PAgencia As Object) As String
		Dim snpAgencia As DAORecordset

		' An empty string is returned when the query cannot be created or no agency matches.
		LeituraAgencia = ""
		glbSQL = "SELECT * FROM Agencia where NrBanco = " & PBanco & " And NrAgencia = " & PAgencia
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapshot, glbPlataforma, snpAgencia) Then Exit Function
		If Not snpAgencia.EOF Then LeituraAgencia = snpAgencia("NmAgencia").Value
		snpAgencia.Close()
	End Function
	Private Function LeituraBanco(ByVal PBanco As Object) As String
		Dim snpBanco As DAORecordset

		LeituraBanco = ""
		' Val turns a blank or non-numeric bank code into 0 before it is placed in the SQL.
		If Not supCreateRecordset("SELECT NmBanco FROM Banco where NrBanco = " & Val(PBanco), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapshot, glbPlataforma, snpBanco) Then Exit Function
		If Not snpBanco.EOF Then LeituraBanco = snpBanco("NmBanco").Value
		snpBanco.Close()
	End Function
	Private Sub Limpa_form()
		Try
			sbbButtonBar.Buttons("Seleciona").Enabled = True
			mskCdEntidade.Clear()
			mskcdVerba.Text = "0"
			lbldsVerba.Caption = ""
			optVerba.Value = True
			optPagto.Value = False
			mskDtDe.Enabled = False
			mskdtAte.Enabled = False
			ChkFilial.Enabled = False
			mskDtDe.Clear()
			mskdtAte.Clear()
			optCpf.Value = True
			chkParticipaSefip.Value = 0
			ChkFilial.Value = 0
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' When parCriaSnapshot is True the entity is re-queried. Otherwise the already open
	''' SnpEntidade is reused. The recordset is closed at the end in both cases.
	''' </summary>
	Private Sub MostraDados(ByVal parCriaSnapshot)
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		If parCriaSnapshot = True Then
			If Not supCreateRecordset("Select * from EntidadeExterna where CdEntidade = " & Val(mskCdEntidade.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapshot, glbPlataforma, SnpEntidade) Then Exit Sub
		End If
		If Not SnpEntidade.EOF Then
			' A null name is shown as a single space.
			If IsNull(SnpEntidade("NmEntidade").Value) Then
				mskCdEntidade.Description = " "
			Else
				mskCdEntidade.Description = SnpEntidade("NmEntidade").Value
			End If
			' The linked verba is shown only when the inscription type is not 2.
			If SnpEntidade("tpInscricao").Value <> 2 Then
				mskcdVerba.Text = SnpEntidade("nrCampo1").Value
				lbldsVerba.Caption = Procuraverba(mskcdVerba.Text, "")
			End If
		End If
		SnpEntidade.Close()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	Public Sub mskCdEntidade_Leave()
		Try
			' Skips validation when focus moves to optPagto, because payment mode clears this
			' field anyway.
			If Form.ActiveControl6 Is optPagto Then Exit Sub
			If Not supValidaCampo(mskCdEntidade) Then Exit Sub
			If mskCdEntidade.Text = "" And Val(mskCdEntidade.Text) > 0 Then
				supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
				mskCdEntidade.Description = ""
				supVoltaCampo(mskCdEntidade)
			Else
				' The inner join with Verba means an entity whose nrCampo1 has no matching verba
				' is reported as not registered.
				If Not supCreateRecordset("Select * from EntidadeExterna, Verba where CdEntidade = " & Val(mskCdEntidade.Text) & " and EntidadeExterna.nrCampo1 = Verba.cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapshot, glbPlataforma, SnpEntidade) Then Exit Sub
				If Not SnpEntidade.EOF Then
					Call MostraDados(True)
				Else
					supSMsgBox("Entidade não cadastrada.", 48)
					mskCdEntidade.Description = ""
					supVoltaCampo(mskCdEntidade)
					SnpEntidade.Close()
				End If
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub MskDtAte_Leave()
		Try
			If Not ValidaData(mskdtAte) Then Exit Sub
			If Not supValidaCampo(mskdtAte) Then Exit Sub
			If Not supCampoPreenchido(mskdtAte) Then Exit Sub

			' When the end date is before the start date, the message is shown and focus returns
			' to the start date.
			If VB6Methods.CDate6(mskdtAte.Text) < VB6Methods.CDate6(mskDtDe.Text) Then
				supSMsgBox("Valor final (" & mskdtAte.Text & ") " & "não pode ser menor que valor inicial (" & mskDtDe.Text & ") para o campo Até.", 48)
				supVoltaCampo(mskDtDe)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub mskDtDe_Enter()
		Try
			' An empty start date defaults to the reference date on entry.
			If mskDtDe.Text = "" Then
				mskDtDe.Text = glbDtRef
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub mskDtDe_Leave()
		Try
			If Not ValidaData(mskDtDe) Then Exit Sub
			If Not supValidaCampo(mskDtDe) Then Exit Sub
			If Not supCampoPreenchido(mskDtDe) Then Exit Sub

			' A missing end date, or one earlier than the start date, becomes the start date plus
			' one month minus one day. Both dates are compared as yyyy/mm/dd strings, so text
			' order matches date order.
			If Not VB6Methods.IsDate6(mskdtAte.Text) Then
				mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskDtDe.Text))
			ElseIf VB6Methods.Format6(mskDtDe.Text, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(mskdtAte.Text, "yyyy/mm/dd", 0, 0) Then
				mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskDtDe.Text))
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub optPagto_Click()
		Try
			If optPagto.Value Then
				sbbButtonBar.Buttons("Seleciona").Enabled = True
				ChkFilial.Enabled = True
				mskCdEntidade.Enabled = False
				mskCdEntidade.Clear()
				mskcdVerba.Clear()
				lbldsVerba.Caption = ""
				mskDtDe.Enabled = True
				mskdtAte.Enabled = True
				fraInformar.Enabled = True
				chkParticipaSefip.Enabled = True
				optCpf.Enabled = True
				optCnpj.Enabled = True
				ChkProdutoRural.Enabled = True
				' Resets the selection array to a single element and sets entity type 1 before the
				' modal selection form opens, so the form starts from an empty selection.
				ReDim glbSelecaoAutonomo2(0)
				glbSelecaoAutonomo.inTipoEntidade = 1
				supAbreFormModal(supInicializaFormModal(Of frmSelecionaEntidadeExterna, clrSelecionaEntidadeExterna)(), "", True)
				Call supVoltaCampo(mskDtDe)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Repeats the payment-mode setup when focus leaves the option, but without enabling the
	''' branch, CPF/CNPJ, SEFIP and rural producer controls.
	''' </summary>
	Public Sub optPagto_Leave()
		Try
			If Not supValidaCampo(optPagto) Then Exit Sub
			If optPagto.Value Then
				mskCdEntidade.Enabled = False
				mskCdEntidade.Clear()
				mskcdVerba.Clear()
				lbldsVerba.Caption = ""
				mskDtDe.Enabled = True
				mskdtAte.Enabled = True
				ReDim glbSelecaoAutonomo2(0)
				glbSelecaoAutonomo.inTipoEntidade = 1
				supAbreFormModal(supInicializaFormModal(Of frmSelecionaEntidadeExterna, clrSelecionaEntidadeExterna)(), "", True)
				supVoltaCampo(mskDtDe)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Reverses payment mode: the entity code is enabled again, and the date and filter controls
	''' are disabled and cleared.
	''' </summary>
	Public Sub optVerba_Click()
		Try
			If optVerba.Value Then

				sbbButtonBar.Buttons("Seleciona").Enabled = True
				ChkFilial.Enabled = False
				mskCdEntidade.Enabled = True
				mskDtDe.Enabled = False
				mskdtAte.Enabled = False
				fraInformar.Enabled = False
				optCpf.Enabled = False
				optCnpj.Enabled = False
				chkParticipaSefip.Enabled = False
				ChkProdutoRural.Enabled = False
				mskDtDe.Clear()
				mskdtAte.Clear()

			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub optVerba_Leave()
		Try
			If Not supValidaCampo(optVerba) Then Exit Sub
			If optVerba.Value Then
				sbbButtonBar.Buttons("Seleciona").Enabled = True
				mskCdEntidade.Enabled = True
				mskDtDe.Enabled = False
				mskdtAte.Enabled = False
				mskDtDe.Clear()
				mskdtAte.Clear()
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	Private Sub totalFilial()

		' The total line is a fixed 155-character buffer, and each value is placed at its column
		' with the given width and alignment.
		locLinha = Space(155)
		supMontaLinha(locLinha, Space(25) & "TOTAL FILIAL", 37, "E", 1)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlRATFil, "0.00", 0, 0), 6, "D", 50)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlISSFil, "0.00", 0, 0), 9, "D", 57)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlPISFil, "0.00", 0, 0), 6, "D", 66)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlIRPJFil, "0.00", 0, 0), 6, "D", 73)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlCofinsFil, "0.00", 0, 0), 6, "D", 80)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlCSLLFil, "0.00", 0, 0), 6, "D", 86)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlBaseFil, "0.00", 0, 0), 12, "D", 92)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlDescFil, "0.00", 0, 0), 8, "D", 104)
		supMontaLinha(locLinha, VB6Methods.Format6(LocvlIRRFFil, "0.00", 0, 0), 8, "D", 112)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlINSSFil, "0.00", 0, 0), 10, "D", 120)
		supMontaLinha(locLinha, VB6Methods.Format6(locvlLiqFil, "0.00", 0, 0), 12, "D", 130)
		supMontaLinha(locLinha, VB6Methods.Format6(LocVlFilialOutras, "0.00", 0, 0), 12, "D", 143)
		supImprimeLinha(locLinha, "")
		supImprimeLinha("", "")

		' Zeroes every branch accumulator, including locvlwkFil, which is not printed, so the next
		' branch starts from zero.
		locvlBaseFil = 0
		LocvlIRRFFil = 0
		locvlDescFil = 0
		locvlINSSFil = 0
		locvlLiqFil = 0
		locvlRATFil = 0
		locvlISSFil = 0
		locvlPISFil = 0
		locvlIRPJFil = 0
		locvlCofinsFil = 0
		locvlCSLLFil = 0
		locvlwkFil = 0
		LocVlFilialOutras = 0
	End Sub
	Private Sub txtNmEntidade_Leave()
		Try
			' Validates the entity description shown next to the code field.
			Call supValidaCampo(mskCdEntidade.Description)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
