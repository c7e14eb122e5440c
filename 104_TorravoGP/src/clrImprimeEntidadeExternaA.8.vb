Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports GPTADModule
Imports GetTrace

Partial Public Class clrImprimeEntidadeExternaA
	Inherits SULibrary.SUControlador

	Public WithEvents optCnpj As SUControls.ISUOptionButton
	Public WithEvents fraInformar As SUControls.ISUFrame
	Public WithEvents optCpf As SUControls.ISUOptionButton

	Public Sub Form_Load()
		
		Try 

			Call ajustaPropriedadesPadrao(Form)

			' The start date defaults to the reference date itself, in dd/mm/yyyy form.
			dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
			' End date is the reference date plus one month minus one day. A reference on the 1st
			' of a 30-day month gives the 30th. A reference on the 10th gives the 9th of the next
			' month.
			dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

			' Holds the first day of the reference month as the text "01/mm/yyyy".
			glfDataInicio = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
			glfDataFim = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

			' These controls stay disabled until an option button is clicked. optPagto_Click and
			' optVerba_Click decide which ones become available.
			mskDtDe.Enabled = False
			mskdtAte.Enabled = False
			ChkFilial.Enabled = False
			fraInformar.Enabled = False
			optCpf.Enabled = False
			optCnpj.Enabled = False
			chkParticipaSefip.Enabled = False
			ChkProdutoRural.Enabled = False
			ChkFilial.Enabled = False

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub

	Public Sub Form_Paint()
		
		Try 
			Call supLimpaForm(Form)

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' The branch checkbox takes precedence over the option buttons. Without it, the pay-item
	''' option chooses the item report and otherwise the payment-period report is printed.
	''' </summary>
	Private Sub Impressao()

		'UPGRADE_WARNING: Não é possível resolver todas as sobrecargas deste método. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="FB3EFE45-EC15-4B3C-B92B-2A6AE6413653"'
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
	''' Branch mode takes precedence here too. With the pay-item option selected, this routine
	''' prints nothing.
	''' </summary>
	Private Sub Impressao_sefip()

		Try

			'UPGRADE_WARNING: Não é possível resolver todas as sobrecargas deste método. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="FB3EFE45-EC15-4B3C-B92B-2A6AE6413653"'
			If ChkFilial.Value Then
				Call subimprimemovimentoFilial()
			ElseIf optVerba.Value Then
			Else
				Call subimprimemovimentoSefip()
			End If

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub

	Private Sub ImprimeDados()

		Dim lin1 As String
		Dim lin2 As String

		' The detail line is printed only in analytic mode, but the item total and the current
		' level's ValAtu are still summed afterwards. Synthetic output therefore keeps correct
		' totals without any detail lines.
		If dadosSelecaoFuncionario.inAnalitico Then

			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos snpRelato(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			lin1 = VB6Methods.Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/"
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos snpRelato(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			lin1 = lin1 & snpRelato("sqContrato").Value
			' Registration formatted with "@@@@@@-@" followed by "/" and the contract sequence, so
			' 1234567 with contract 2 gives "123456-7/2".
			glbColunas(1).dsTexto = lin1

			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos snpRelato(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			lin2 = snpRelato("nmFuncionario").Value
			glbColunas(3).dsTexto = lin2

			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos snpRelato(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glbColunas(5).dsTexto = VB6Methods.Format6(snpRelato("vlTotal").Value, "###,###,##0.00", 0, 0)

			Call supMontaImprimeLinhaDetalhe()

		End If
		'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos snpRelato(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glfTotalVerba = glfTotalVerba + snpRelato("vlTotal").Value
		'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos snpRelato(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glfTabNiveis(glfIndNivel).ValAtu = glfTabNiveis(glfIndNivel).ValAtu + snpRelato("vlTotal").Value


	End Sub

	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

		Dim linha As String

		linha = CStr(parcdCargo) & " - " & parDsCargo
		Call supImprimeLinha(linha, "<N>")

		linha = ""
		Call supImprimeLinha(linha, "")

		' Clears the role-break flag so the role heading is not printed again until the next break
		' sets it.
		glfQuebrouCargo = 0

	End Sub

	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

		Dim indTab As Short
		Dim linha As String

		' Level 0 prints nothing. Levels are read from index 1 up to parNivel.
		If parNivel Then
			For indTab = 1 To parNivel
				' A level whose code matches glfLotacaoAnterior is not printed again. While
				' glfSaltarDePagina is set, no level heading is printed at all.
				If (glfLotacaoAnterior = glfTabNiveis(indTab).cdLotacao) = False And Not glfSaltarDePagina Then
					' Each level name is indented by its level number in spaces, so level 3 gets
					' three leading spaces.
					linha = VB6Methods.String6(glfTabNiveis(indTab).Nivel, " ") & glfTabNiveis(indTab).nome
					If dadosSelecaoFuncionario.inAnalitico Then Call supImprimeLinha(linha, "<N>")
				End If
			Next indTab
			If dadosSelecaoFuncionario.inAnalitico Then
				linha = ""
				Call supImprimeLinha(linha, "")
			End If
		End If

	End Sub

	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

		Dim linha As String

		' Levels deeper than nrNivelTotalizacao get no total line. Levels that read no records
		' print nothing either, so empty groups leave no trace on the report.
		If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub
		If glfTabNiveis(Nivel).reglidos = 0 Then Exit Sub ': Se não tem registro não imprime nada

		' Reads nrNivel from the current SnpControleQuebra row, so that recordset must be open and
		' positioned when totals are printed. A page break is flagged only for levels up to
		' nrNivelSaltoPagina and only when no page jump has already happened.
		If (SnpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (Not glbSaltouPagina) Then glfSaltarDePagina = True
		' Forces the page header to print again after a total line.
		glfImprimeCabecalho = True

		' A blank separator line is printed only once, and the flag is then cleared.
		If glfImprimeTotal Then
			linha = ""
			Call supImprimeLinha(linha, "")
			glfImprimeTotal = 0
		End If

		If dadosSelecaoFuncionario.inAnalitico = True Then
			linha = Space(24) & "Total "
			' Strips everything up to and including the first "-", so "0102-Sales" prints as
			' "Sales". With no "-", InStr gives 0 and the whole name is kept. The name itself is
			' built with that separator in Inicializar_Array_De_Niveis.
			linha = linha & Mid(glfTabNiveis(Nivel).nome, InStr(glfTabNiveis(Nivel).nome, "-") + 1, Len(glfTabNiveis(Nivel).nome) - InStr(glfTabNiveis(Nivel).nome, "-"))
		Else
			' Synthetic totals show the full level name, code included, indented by two spaces.
			linha = Space(2) & glfTabNiveis(Nivel).nome
		End If

		Call supImprimeLinha(linha, "<N><CR>")

	End Sub

	''' <summary>
	''' With ZeraNivel set, only the level's identity is blanked. In both branches ValAtu and
	''' reglidos are reset, so the level starts counting from zero.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

		If ZeraNivel Then
			glfTabNiveis(Nivel).Nivel = 0
			glfTabNiveis(Nivel).cdLotacao = ""
			glfTabNiveis(Nivel).nome = ""
		Else
			glfTabNiveis(Nivel).Nivel = Nivel
			If ChkFilial.Value Then
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos SnpControleQuebra(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glfTabNiveis(Nivel).cdLotacao = SnpControleQuebra("cdFilial").Value
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos SnpControleQuebra(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glfTabNiveis(Nivel).nome = VB6Methods.Format6(SnpControleQuebra("cdFilial").Value, "00", 0, 0) & "-" & BuscaDescricao("Filial", SnpControleQuebra("cdFilial").Value, "cdFilial", "nmFilial", "")
			Else
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos SnpControleQuebra(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glfTabNiveis(Nivel).cdLotacao = SnpControleQuebra("cdLotacao").Value
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos SnpControleQuebra(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glfTabNiveis(Nivel).nome = supEditaMascara(SnpControleQuebra("cdLotacao").Value, glfMascara) & "-" & SnpControleQuebra("nmLotacao").Value
			End If
		End If
		glfTabNiveis(Nivel).ValAtu = 0
		glfTabNiveis(Nivel).reglidos = 0

	End Sub
	''' <summary>
	''' Returns "" when the query cannot be opened or no agency matches. Both numbers are Short, so
	''' only numeric values reach the SQL text.
	''' </summary>
	Private Function LeituraAgencia(ByVal PBanco As Short, ByVal PAgencia As Short) As String

		Dim Linha As String
		Dim sql As String
		Dim rdo As DAORecordset

		Linha = ""
		'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos têm seu tipo padrão definido como Long. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EA88A2E5-DA00-4810-B333-CBD24F432D8D"'
		sql = "SELECT * " & vbCrLf
		sql = sql & "FROM Agencia " & vbCrLf
		sql = sql & "WHERE NrBanco   = " & PBanco & vbCrLf
		sql = sql & "AND NrAgencia = " & PAgencia

		If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DDBopen, glbPlataforma, rdo) Then Return ""

		If Not rdo.EOF Then
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos rdo(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Linha = rdo("NmAgencia").Value
		End If
		' Reached only when the recordset opened, because a failed open returns earlier.
		rdo.Close()

		Return Linha

	End Function
	''' <summary>
	''' Returns "" when the query cannot be opened or no bank matches.
	''' </summary>
	Private Function LeituraBanco(ByVal PBanco As Short) As String

		Dim Linha As String
		Dim sql As String
		Dim rdo As DAORecordset

		Linha = ""
		'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos têm seu tipo padrão definido como Long. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EA88A2E5-DA00-4810-B333-CBD24F432D8D"'
		'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos têm seu tipo padrão definido como Long. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EA88A2E5-DA00-4810-B333-CBD24F432D8D"'
		sql = "SELECT NmBanco " & vbCrLf
		sql = sql & "FROM Banco " & vbCrLf
		sql = sql & "WHERE NrBanco = " & Val(PBanco)

		If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DDBopen, glbPlataforma, rdo) Then Return ""

		If Not rdo.EOF Then
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos rdo(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Linha = rdo("NmBanco").Value
		End If
		rdo.Close()

		Return Linha

	End Function
	''' <summary>
	''' Restores payment-period mode: no entity, pay item "0", dates enabled and empty, CPF chosen
	''' and both checkboxes unchecked.
	''' </summary>
	Private Sub Limpa_form()
		
		Try 
			mskCdEntidade.Clear()
			mskCdEntidade.Description = ""

			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskcdVerba.Text = "0"
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskcdVerba.Description = ""
			optVerba.Value = False
			optPagto.Value = True
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskDtDe.Enabled = True
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtAte. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskdtAte.Enabled = True
			ChkFilial.Enabled = False
			mskDtDe.Clear()
			mskdtAte.Clear()
			optCpf.Value = True
			chkParticipaSefip.Value = 0
			ChkFilial.Value = 0

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub
	''' <summary>
	''' With parCriaSnapshot False, SnpEntidade must already be open and positioned on the entity
	''' row. Either way the method closes SnpEntidade before returning, so callers cannot read it
	''' afterwards.
	''' </summary>
	Private Sub MostraDados(ByVal parCriaSnapshot As Boolean)

		Dim Sql As String

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		If parCriaSnapshot Then

			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos têm seu tipo padrão definido como Long. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EA88A2E5-DA00-4810-B333-CBD24F432D8D"'
			Sql = "SELECT * " & vbCrLf
			Sql = Sql & "FROM ENTIDADEEXTERNAOUTROS " & vbCrLf
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos têm seu tipo padrão definido como Long. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EA88A2E5-DA00-4810-B333-CBD24F432D8D"'
			Sql = Sql & "WHERE CdEntidade = " & Val(mskCdEntidade.Text)

			If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DDBopen, glbPlataforma, SnpEntidade) Then Return

			' No entity row was found, so the recordset is closed and the normal pointer restored
			' before leaving.
			If SnpEntidade.EOF Then
				SnpEntidade.Close()
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

		End If

		' A null entity name shows as a single space instead of leaving the previous description
		' in place.
		If IsNull(SnpEntidade("NmEntidade").Value) Then
			mskCdEntidade.Description = " "
		Else
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos SnpEntidade(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskCdEntidade.Description = SnpEntidade("NmEntidade").Value
		End If
		'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos SnpEntidade(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If SnpEntidade("tpInscricao").Value <> eParAtribuido.Outros Then
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos SnpEntidade(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"''UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskcdVerba.Text = SnpEntidade("nrCampo1").Value
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "")
		End If

		SnpEntidade.Close()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

	End Sub


    Public Sub mskCdEntidade_Leave()

        Try

            ' Leaving toward optPagto skips every check. The user can then switch to payment mode
            ' without first entering a valid entity.
            If Form.ActiveControl6 Is optPagto Then Exit Sub

            If Not supValidaCampo(mskCdEntidade) Then Exit Sub

            If (mskCdEntidade.Text = "" And Val(mskCdEntidade.Text) > 0) Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                mskCdEntidade.Description = ""
                Call supVoltaCampo(mskCdEntidade)
                Exit Sub
            End If

            ' The join with Verba means an entity whose nrCampo1 has no matching Verba row is
            ' reported as not registered. MostraDados(True) then reopens SnpEntidade by entity
            ' code alone, replacing this recordset.
            If Not supCreateRecordset("SELECT * " & vbCrLf & _
                             "FROM ENTIDADEEXTERNAOUTROS, Verba" & vbCrLf & _
                             "WHERE CdEntidade = " & Val(mskCdEntidade.Text) & vbCrLf & _
                             "AND ENTIDADEEXTERNAOUTROS.nrCampo1 = Verba.cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DDBopen, glbPlataforma, SnpEntidade) Then Return

            If Not SnpEntidade.EOF Then
                Call MostraDados(True)
            Else
                Call supSMsgBox("Entidade não cadastrada.", vbExclamation)
                mskCdEntidade.Description = ""
                Call supVoltaCampo(mskCdEntidade)
                ' The recordset is closed only on a miss. On a hit MostraDados takes over and
                ' closes it.
                SnpEntidade.Close()
            End If

        Catch ex As Exception
            Call supTrataErro(VB.Err, Nothing)
        End Try

    End Sub
	Public Sub MskDtAte_Leave()

		Try 
			If Not ValidaData(mskdtAte) Then Exit Sub

			If supValidaCampo(mskdtAte) = False Then Exit Sub

			If supCampoPreenchido(mskdtAte) = False Then Exit Sub

			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtAte. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If VB6Methods.CDate6(mskdtAte.Text) < VB6Methods.CDate6(mskDtDe.Text) Then
				' After this message focus goes back to the start field, not the end field. The
				' start field's own Leave handler then re-derives the end date.
				Call supSMsgBox("Valor final (" + mskdtAte.Text + ") não pode ser menor que valor inicial (" + mskDtDe.Text + ") para o campo Até.", vbExclamation)
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Call supVoltaCampo(mskDtDe)
				Exit Sub
			End If

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub

	Public Sub mskDtDe_Enter()

		Try 
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If mskDtDe.Text = "" Then
				mskDtDe.Text = glbDtRef
			End If

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub
	Public Sub mskDtDe_Leave()

		Try 
			If Not ValidaData(mskDtDe) Then Exit Sub

			If supValidaCampo(mskDtDe) = False Then Exit Sub

			If supCampoPreenchido(mskDtDe) = False Then Exit Sub

			If VB6Methods.IsDate6(mskdtAte.Text) = False Then
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskDtDe.Text))
			Else
				' Both dates are compared as yyyy/mm/dd strings so that text order matches date
				' order; as dd/mm/yyyy, 02/03 would sort after 01/04 even though it falls earlier
				' in the year.
				If VB6Methods.Format6((mskDtDe.Text), "yyyy/mm/dd", 0, 0) > VB6Methods.Format6((mskdtAte.Text), "yyyy/mm/dd", 0, 0) Then
					'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskDtDe.Text))
				End If
			End If

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Payment-period mode: entity and pay item are cleared and disabled, the period dates and
	''' CPF/CNPJ choice are enabled, and entity selection is done through a dialog.
	''' </summary>
	Public Sub optPagto_Click()

		Try 
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos ChkFilial. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optPagto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If optPagto.Value Then
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos ChkFilial. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				ChkFilial.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdEntidade. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdEntidade.Enabled = False
				mskCdEntidade.Clear()
				mskCdEntidade.Description = ""
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskcdVerba.Clear()
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskcdVerba.Description = ""
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskDtDe.Enabled = True
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtAte. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskdtAte.Enabled = True
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos fraInformar. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				fraInformar.Enabled = True
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos chkParticipaSefip. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				chkParticipaSefip.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optCpf. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				optCpf.Enabled = True
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optCpf. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				optCnpj.Enabled = True
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos ChkProdutoRural. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				ChkProdutoRural.Enabled = False
				'UPGRADE_WARNING: Alterar o UBound da matriz definida pelo usuário glbSelecaoAutonomo2 requer uma nova definição de dimensões da instrução Dim. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
				ReDim glbSelecaoAutonomo2(0)
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos Variável global telaFormEntidade. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSelecaoAutonomo.inTipoEntidade = 1
				' Show(1) opens the entity selection dialog modally. Moving focus to mskDtDe
				' therefore happens only after the dialog closes.
				RotinasAForms.frmSelecionaEntidadeCP.Show(1, Nothing)
				Call supVoltaCampo(mskDtDe)
			End If

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Repeats the payment-mode setup when focus leaves the option, including opening the selection
	''' dialog again.
	''' </summary>
	Public Sub optPagto_Leave()

		Try 
			If supValidaCampo(optPagto) = False Then Exit Sub
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optPagto. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If optPagto.Value Then
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdEntidade. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdEntidade.Enabled = False
				mskCdEntidade.Clear()
				mskCdEntidade.Description = ""
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskcdVerba.Clear()
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskcdVerba.Description = ""
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskDtDe.Enabled = True
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtAte. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskdtAte.Enabled = True
				'UPGRADE_WARNING: Alterar o UBound da matriz definida pelo usuário glbSelecaoAutonomo2 requer uma nova definição de dimensões da instrução Dim. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
				ReDim glbSelecaoAutonomo2(0)
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos Variável global telaFormEntidade. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1C-2EC21E9037B2"'
				glbSelecaoAutonomo.inTipoEntidade = 1
				RotinasAForms.frmSelecionaEntidadeCP.Show(1, Nothing)
				Call supVoltaCampo(mskDtDe)
			End If

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub
	''' <summary>
	''' Pay-item mode: the entity field is enabled, and the period dates are cleared and disabled
	''' because this mode does not use them.
	''' </summary>
	Public Sub optVerba_Click()

		Try 
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos ChkFilial. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If optVerba.Value Then
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos ChkFilial. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				ChkFilial.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdEntidade. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdEntidade.Enabled = True
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskDtDe.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtAte. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskdtAte.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos fraInformar. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				fraInformar.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optCpf. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				optCpf.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optCnpj. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				optCnpj.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos chkParticipaSefip. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				chkParticipaSefip.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos ChkProdutoRural. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				ChkProdutoRural.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1C-2EC21E9037B2"'
				mskDtDe.Clear()
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtAte. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1C-2EC21E9037B2"'
				mskdtAte.Clear()
			End If

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Repeats the pay-item setup on leaving the option, clearing and disabling the period dates
	''' again.
	''' </summary>
	Public Sub optVerba_Leave()

		Try 
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If supValidaCampo(optVerba) = False Then Exit Sub
			'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos optVerba. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If optVerba.Value Then
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskCdEntidade. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskCdEntidade.Enabled = True
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskDtDe.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtAte. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mskdtAte.Enabled = False
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtDe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1C-2EC21E9037B2"'
				mskDtDe.Clear()
				'UPGRADE_WARNING: Não é possível resolver as propriedades padrão dos objetos mskDtAte. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1C-2EC21E9037B2"'
				mskdtAte.Clear()
			End If

		Catch ex As Exception
			Call supTrataErro(VB.Err, Nothing)
		End Try

	End Sub
	Private Sub totalFilial()

		Dim Linha As String


		' Every value goes into its own fixed column of a 155-character line. The last column
		' starts at 143 and is 12 wide, ending exactly at 155, so a wider column or a later start
		' would run past the line.
		glfLinha = Space(155)
		Call supMontaLinha(glfLinha, Space(25) & "TOTAL FILIAL", 37, "E", 1)
		' Values use "0.00" with no thousands grouping, so 1234.5 prints as "1234.50" and takes 7
		' characters. That length counts against the narrow 6-wide columns.
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlRATFil, "0.00", 0, 0), 6, "D", 50)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlISSFil, "0.00", 0, 0), 9, "D", 57)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlPISFil, "0.00", 0, 0), 6, "D", 66)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlIRPJFil, "0.00", 0, 0), 6, "D", 73)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlCofinsFil, "0.00", 0, 0), 6, "D", 80)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlCSLLFil, "0.00", 0, 0), 6, "D", 86)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlBaseFil, "0.00", 0, 0), 12, "D", 92)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlDescFil, "0.00", 0, 0), 8, "D", 104)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlIRRFFil, "0.00", 0, 0), 8, "D", 112)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlINSSFil, "0.00", 0, 0), 10, "D", 120)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfvlLiqFil, "0.00", 0, 0), 12, "D", 130)
		Call supMontaLinha(glfLinha, VB6Methods.Format6(glfVlFilialOutras, "0.00", 0, 0), 12, "D", 143)
		' A blank line follows the branch total to separate it from the next branch.
		Call supImprimeLinha(glfLinha, "")
		Linha = ""
		Call supImprimeLinha(Linha, "")

		'LIMPA AS VERBAS QUE SAO DO SEFIP E NAO EMITEM NOS RELATOS

		glfvlBaseFil = 0
		glfvlIRRFFil = 0
		glfvlDescFil = 0
		glfvlINSSFil = 0
		glfvlLiqFil = 0
		glfvlRATFil = 0
		glfvlISSFil = 0
		glfvlPISFil = 0
		glfvlIRPJFil = 0
		glfvlCofinsFil = 0
		glfvlCSLLFil = 0

		'TOTALIZA PELO VALOR DAS CONTAS DO ORSE IMPRESSAS NO RELATORIO

		glfvlwkFil = 0
		glfVlFilialOutras = 0

	End Sub


End Class
