' Fills the branch (Filial) maintenance form from the database and checks some of its fields when
' focus leaves them. When the branch code field is left, mskCdFilial_Leave queries Filial. If a
' row exists it calls MostraDados, which reads the branch, its free-text address or its registered
' street position, and its bank, FGTS, indicator and eSocial data. If no row exists it switches
' the form to inclusion. The country and state codes that MostraDados stores in
' LocCdPaisLogradouro and LocCdUFLogradouro are reused later by MskCdBairro_Leave. The shared
' glbSQL and glbSnapShot are overwritten by each query, so each step reads them right after its
' own query.
Option Strict Off
Option Explicit On
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports SUControls.enuSUWindowState


Partial Public Class clrFilial
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Loads one branch into the form. When parRealizaLeituraFilial is True it queries Filial again
	''' by mskCdFilial. Otherwise glbSnapShot must already hold the branch query from the caller.
	''' snpEmpresa must also be open, because the matrix-root, FGTS and inscription logic reads it.
	''' Every early exit resets the hourglass pointer.
	''' </summary>
	Private Sub MostraDados(ByVal parRealizaLeituraFilial As Object)

		Screen.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		If parRealizaLeituraFilial = True Then
			'se é o valor default então esta lendo as filiais da consulta
			glbSQL = "Select * from Filial where CdFilial = " & Val(mskCdFilial.Text)
			' A failed query returns before glbSnapShot is cloned, so the form keeps its previous
			' contents.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardDoNotLockReadOnly, glbPlataforma) Then
				Screen.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
		End If

		'copia na estrutura snpfilial emprestimo
		snpFilial = glbSnapShot.Clone()
		'fecha o snapshot
		glbSnapShot.Close()

		' An unknown code closes the clone and returns with the form untouched, so the address
		' query is never run.
		If snpFilial.RecordCount = 0 Then
			snpFilial.Close()
			Screen.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		LocInclui = 0 'como nao é inclusao zera a variavel

		glbSQL = "Select * from EnderecoFilial Where CdFilial = " & Val(mskCdFilial.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardDoNotLockReadOnly, glbPlataforma, SnpEnderecoFilial) Then
			snpFilial.Close()
			Screen.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		'Nome da filial
		If IsNull(snpFilial.Fields("NmFilial").Value) Then
			' A null name is shown as a single space rather than an empty text.
			txtNmFilial.Text = " "
		Else
			txtNmFilial.Text = snpFilial.Fields("NmFilial").Value
		End If

		'Nome abreviado
		If IsNull(snpFilial.Fields("NaFilial").Value) Then
			txtNaFilial.Text = " "
		Else
			txtNaFilial.Text = snpFilial.Fields("NaFilial").Value
		End If

		'se a filial for igual a matriz seta o campo como sim
		If locCdFilial = CDbl(mskCdFilial.Text) Then
			' The branch counts as the matrix only when its code equals locCdFilial. The state
			' shown here is copied into glfFilialMatrizAnt on the next line.
			chkFilialMatriz.Value = System.Windows.Forms.CheckState.Checked
		Else
			chkFilialMatriz.Value = System.Windows.Forms.CheckState.Unchecked
		End If
		glfFilialMatrizAnt = chkFilialMatriz.Value

		'caso o N. da filial não seja igual ao CODIGO DA MATRIZ da passa a checkbox para 1 (nao)
		'esta gambiarra é feita pois o codigo da filial matriz é setado no campo 1 do SnpEmpresa, campo cdfilial
		chkInCentralizaRecFGTS.Value = System.Windows.Forms.CheckState.Checked
		' Centralized FGTS stays checked unless the collection type is "1" and this branch is the
		' collecting branch. For example, with CdFilialRecFGTS = 3, loading branch 3 unchecks it
		' and loading branch 5 leaves it checked.
		If snpEmpresa.Fields("TpRecolhimentoFGTS").Value = "1" Then
			If snpEmpresa.Fields("CdFilialRecFGTS").Value = snpFilial.Fields("cdFilial").Value Then
				chkInCentralizaRecFGTS.Value = System.Windows.Forms.CheckState.Unchecked
			End If
		End If
		'verifica se é uma filial ou uma empresa
		If snpEmpresa.Fields("tpInscricao").Value = 1 Then '1 CNPJm 2 CEI
			' The company inscription is padded to 14 digits, so 1234567000189 becomes
			' "01234567000189". Its first eight characters, "01234567", are formatted as the root
			' shown before "/" in the label. The branch's own inscription goes into the mask next
			' to it.
			locStringCGC = VB6Methods.Format6(snpEmpresa.Fields("nrInscricao").Value, "00000000000000", 0, 0)
			lblnrInscricao.Caption = VB6Methods.Format6(Mid(locStringCGC, 1, 8), "00,000,000", 0, 0) & "/"
			mskNrInscricao.Text = snpFilial.Fields("nrInscricao").Value
		Else
			mskNrInscricao.Text = snpFilial.Fields("nrInscricao").Value
		End If


		' A null or zero country gives code 0 and an empty label. The country code feeds every
		' later lookup of state, municipality, neighbourhood and street, including the one in
		' MskCdBairro_Leave.
		If IsNullOrZero(snpFilial.Fields("cdPais").Value) Then
			LocCdPaisLogradouro = 0
			lblNmPais.Caption = ""
		Else
			'Modifica os valores de pais e uf para empresa para não gerar problema de incompatibilidade de tipos
			LocCdPaisLogradouro = snpFilial.Fields("cdPais").Value
			lblNmPais.Caption = ProcuraPais((LocCdPaisLogradouro))
		End If

		If IsNullOrZero(snpFilial.Fields("cdUF").Value) Then
			LocCdUFLogradouro = 0
			ufFilialAnterior = String.Empty
		Else
			LocCdUFLogradouro = snpFilial.Fields("cdUF").Value
			' After ProcuraUF, supRetiraRetorno is called twice in this order. The first value is
			' stored as ufFilialAnterior, and the second is appended to the country label after "
			' -  ". Swapping the calls would swap the two uses.
			glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)
			glbSQL = supRetiraRetorno

			ufFilialAnterior = glbSQL

			glbSQL = supRetiraRetorno
			lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
		End If

		' A cleared municipality makes Val(txtCdMunicipio.Text) give 0 in the neighbourhood and
		' street lookups below.
		If IsNullOrZero(snpFilial.Fields("cdMunicipio").Value) Then
			txtCdMunicipio.Clear()
			txtCdMunicipio.Description = ""
		Else
			txtCdMunicipio.Text = snpFilial.Fields("cdMunicipio").Value
			txtCdMunicipio.Description = LeituraMunicipio(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text))
		End If

		mskNrEndereco.Text = snpFilial.Fields("NrEndereco").Value

		' A street code of 0 means the address is free text from EnderecoFilial and stays
		' editable. Any other code takes the address from PosicaoLogradouro and locks the address
		' fields.
		If (snpFilial.Fields("cdLogradouro").Value = 0) Then
			'Rotina para incluir
			If (Not SnpEnderecoFilial.EOF) Then
				' The EnderecoFilial fields are read only when that query returned a row.
				' Otherwise the address controls keep whatever they held before.
				If IsNullOrSpace(SnpEnderecoFilial.Fields("DsEndereco").Value) Then
					txtDsEndereco.Clear()
				Else
					txtDsEndereco.Text = SnpEnderecoFilial.Fields("DsEndereco").Value
				End If


				If (IsNullOrZero(SnpEnderecoFilial.Fields("cdBairro").Value)) Then
					MskCdBairro.Text = "0"
					MskCdBairro.Description = ""
				Else
					MskCdBairro.Text = SnpEnderecoFilial.Fields("cdBairro").Value
					MskCdBairro.Description = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), Val(MskCdBairro.Text))
				End If

				If (IsNullOrZero(SnpEnderecoFilial.Fields("cdCep").Value)) Then
					mskCdCep.Text = "0"
				Else
					' The CEP is padded to eight digits, so 1310100 is shown as "01310100".
					mskCdCep.Text = VB6Methods.Format6(SnpEnderecoFilial.Fields("cdCep").Value, "00000000", 0, 0)
				End If
			End If

			locLogradouroAnt = 0
			txtDsEndereco.Enabled = True
			MskCdBairro.Enabled = True
			mskCdCep.Enabled = True
		Else
			'Se ja possui logradouro cadastrado
			locLogradouroAnt = snpFilial.Fields("cdLogradouro").Value
			' The street position is keyed by country, state, municipality, street and segment.
			' For that reason the municipality text and LocNrSegmento are set before the query is
			' built.
			locNmLogradouro = ProcuraLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), snpFilial.Fields("cdLogradouro").Value)
			LocNrSegmento = snpFilial.Fields("nrSegmento").Value
			glbSQL = "Select * from PosicaoLogradouro where "
			glbSQL = glbSQL & "CdPais = " & LocCdPaisLogradouro & " and "
			glbSQL = glbSQL & "CdUF = " & LocCdUFLogradouro & " And "
			glbSQL = glbSQL & "CdMunicipio = " & Val(txtCdMunicipio.Text) & " And "
			glbSQL = glbSQL & "CdLogradouro = " & snpFilial.Fields("cdLogradouro").Value & " And "
			glbSQL = glbSQL & "NrSegmento = " & LocNrSegmento
			' On failure both recordsets opened so far are closed before returning.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardDoNotLockReadOnly, glbPlataforma, SnpPosicaoLograd) Then
				snpFilial.Close()
				SnpEnderecoFilial.Close()
				Screen.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			If Not SnpPosicaoLograd.EOF Then
				MskCdBairro.Text = SnpPosicaoLograd.Fields("cdBairro").Value
				MskCdBairro.Description = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), SnpPosicaoLograd.Fields("cdBairro").Value)

				' The address text is the trimmed street type followed by the trimmed street name,
				' such as "RUA" and "DAS FLORES" giving "RUA DAS FLORES".
				txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd.Fields("cdTipoLogradouro").Value)) & " " & RTrim(locNmLogradouro)
				mskCdCep.Text = SnpPosicaoLograd.Fields("cdCep").Value
				LocNrSegmento = SnpPosicaoLograd.Fields("nrSegmento").Value

				txtDsEndereco.Enabled = False
				MskCdBairro.Enabled = False
				mskCdCep.Enabled = False

				SnpPosicaoLograd.Close()
			End If
		End If


		'Preenche os dados do endereco
		msknrCaixaPostal.Text = snpFilial.Fields("nrCaixaPostal").Value
		If IsNullOrSpace(snpFilial.Fields("DsComplemento").Value) Then
			txtdsComplemento.Clear
		Else
			txtdsComplemento.Text = snpFilial.Fields("DsComplemento").Value
		End If

		'trata valor nulo, vazio ou maior que 0
		If IsNull(snpFilial.Fields("NrFone").Value) Then
			txtNrTelefone.Text = "0"
		Else
			txtNrTelefone.Text = snpFilial.Fields("NrFone").Value
		End If

		'trata valor nulo, vazio ou maior que 0
		If IsNull(snpFilial.Fields("NrFoneFax").Value) Then
			txtNrFoneFax.Text = "0"
		Else
			txtNrFoneFax.Text = snpFilial.Fields("NrFoneFax").Value
		End If

		If IsNullOrSpace(snpFilial.Fields("email").Value) Then
			txtEmail.Clear()
		Else
			txtEmail.Text = snpFilial.Fields("email").Value
		End If

		If IsNullOrSpace(snpFilial.Fields("NrInscricaoEstadual").Value) Then
			txtNrInscricaoEstadual.Clear()
		Else
			txtNrInscricaoEstadual.Text = snpFilial.Fields("NrInscricaoEstadual").Value
		End If

		' A blank or null FGTS account is shown as "0".
		If Trim(snpFilial.Fields("NrContaFGTS").Value) = "" Or IsNull(snpFilial.Fields("NrContaFGTS").Value) Then
			txtnrContaFGTS.Text = "0"
		Else
			txtnrContaFGTS.Text = snpFilial.Fields("NrContaFGTS").Value
		End If

		If Not IsNullOrEmpty(snpFilial.Fields("cdLogradouro").Value) Then
			mskCdLogradouro.Text = snpFilial.Fields("cdLogradouro").Value
		End If

		'codigo do segmento do logradouro
		If Not IsNullOrEmpty(snpFilial.Fields("nrSegmento").Value) Then
			LocNrSegmento = snpFilial.Fields("nrSegmento").Value
		End If

		' Only the value "S" checks rural activity; any other value, including null, unchecks it.
		If snpFilial.Fields("InAtividadeRural").Value = "S" Then
			chkAtividadeRural.Value = System.Windows.Forms.CheckState.Checked
		Else
			chkAtividadeRural.Value = System.Windows.Forms.CheckState.Unchecked
		End If

		If Not IsNullOrEmpty(snpFilial.Fields("NrContaCorrente").Value) Then
			txtnrContaCorrente.Text = snpFilial.Fields("NrContaCorrente").Value
		End If

		txtnrContaFGTS.Text = snpFilial.Fields("NrContaFGTS").Value

		If Not IsNullOrEmpty(snpFilial.Fields("nrBancoContaCorrente").Value) Then
			mskNrBancoContaCor.Text = snpFilial.Fields("nrBancoContaCorrente").Value
			'busca a descrição
			mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)
		End If

		' The agency description is looked up with the bank text set just above, so the bank field
		' must be filled first. The FGTS pair below follows the same order.
		If Not IsNullOrEmpty(snpFilial.Fields("nrAgenciaContaCorrente").Value) Then
			mskNrAgenciaContaCor.Text = snpFilial.Fields("nrAgenciaContaCorrente").Value
			'busca a descrição
			mskNrAgenciaContaCor.Description = LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)
		End If

		If Not IsNullOrEmpty(snpFilial.Fields("nrBancoContaFgts").Value) Then
			mskNrBancoContaFGTS.Text = snpFilial.Fields("nrBancoContaFgts").Value
			'busca a descrição
			mskNrBancoContaFGTS.Description = LeituraBanco(mskNrBancoContaFGTS.Text)
		End If

		If Not IsNullOrEmpty(snpFilial.Fields("nrAgenciaContaFgts").Value) Then
			mskNrAgenciaContaFGTS.Text = snpFilial.Fields("nrAgenciaContaFgts").Value
			'busca a descrição
			mskNrAgenciaContaFGTS.Description = LeituraAgencia(mskNrBancoContaFGTS.Text, mskNrAgenciaContaFGTS.Text)
		End If

		If IsNullOrZero(snpFilial.Fields("cdIndicadorMedia").Value) Then
			mskcdIndicador.Text = "0"
			mskcdIndicador.Description = ""
		Else
			mskcdIndicador.Text = snpFilial.Fields("cdIndicadorMedia").Value
			mskcdIndicador.Description = BuscaIndicador(mskcdIndicador.Text)
		End If

		If IsNullOrZero(snpFilial.Fields("cdIndicadorSalario").Value) Then
			mskcdIndicadorSlr.Text = "0"
			mskcdIndicadorSlr.Description = ""
		Else
			mskcdIndicadorSlr.Text = snpFilial.Fields("cdIndicadorSalario").Value
			mskcdIndicadorSlr.Description = BuscaIndicador(mskcdIndicadorSlr.Text)
		End If
		'verifica o conteudo do campo cdIndicador para enviar para a rotina de carrega grids
		LocCdIndicadorSalario = mskcdIndicadorSlr.Text
		msknrMesDataBaseReajuste.Text = snpFilial.Fields("nrMesDataBaseReajuste").Value

		'se o tipo de folha for Globais não carrega os campos
		If LocInFicharegistro = "G" Then
			MsknrRegistroFichaInicial.Text = "0"
		Else
			MsknrRegistroFichaInicial.Text = snpFilial.Fields("nrFichaRegistroInicial").Value
		End If

		'Datas
		If IsNull(snpFilial.Fields("DT_DESATIVACAO").Value) Then
			mskdtDesativacao.Clear()
		Else
			' The deactivation date is shown as day/month/year, and glfdtDesativacaoAnt keeps the
			' text as loaded.
			mskdtDesativacao.Text = VB6Methods.Format6(snpFilial.Fields("DT_DESATIVACAO").Value, "dd/mm/yyyy", 0, 0)
		End If

		glfdtDesativacaoAnt = mskdtDesativacao.Text

		' The TCE parameters receive the branch code before Ler runs, so the TCE data belongs to
		' this branch.
		locParametrosTCE.FieldByName("cdFilial").Value = Val(mskCdFilial.Text)
		locFactoryTriggerTCE.Ler(locParametrosTCE)

		' The eSocial fields are read first and then enabled or disabled, and the tab is
		' positioned after that. The recordsets are closed only once everything has been read.
		eSocialLeitura()
		eSocialHabilitaCampos()

		'Posiciona o tab default
		PosicionaCampoTAB()

		snpFilial.Close()
		SnpEnderecoFilial.Close()

		Screen.MousePointer = VBRUN.MousePointerConstants.vbDefault

	End Sub

	''' <summary>
	''' Validates a typed neighbourhood against the country, state and municipality currently
	''' loaded. An unknown code shows a message and returns focus to the field.
	''' </summary>
	Public Sub MskCdBairro_Leave()
		Try
			If Not supValidaCampo(MskCdBairro) Then
				Exit Sub
			End If
			If Not supCampoPreenchido(MskCdBairro) Then
				Exit Sub
			End If

			MskCdBairro.Description = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), Val(MskCdBairro.Text))

			If MskCdBairro.Description = "" Then
				supSMsgBox("Bairro não cadastrado.", vbExclamation)
				supVoltaCampo(MskCdBairro)
			End If

		Catch ex As Exception
			' Any exception is passed as Err to supTrataErro instead of propagating out of the
			' event.
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' After validation and the filled check, an empty CEP is stored as "0".
	''' </summary>
	Public Sub mskcdCep_Leave()
		Try
			If Not supValidaCampo(mskCdCep) Then
				Exit Sub
			End If
			If Not supCampoPreenchido(mskCdCep) Then
				Exit Sub
			End If
			If mskCdCep.Text = "" Then
				mskCdCep.Text = "0"
			End If

		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Looks up the typed branch code. A found row is loaded by MostraDados(True), which runs the
	''' same query again. A missing row closes the snapshot and switches the form to inclusion.
	''' </summary>
	Public Sub mskCdFilial_Leave()

		Try

			If supValidaCampo(mskCdFilial) = False Then Exit Sub
			If supCampoPreenchido(mskCdFilial) = False Then Exit Sub

			If Not supCreateRecordset("Select * from Filial where CdFilial = " & Val(mskCdFilial.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardDoNotLockReadOnly, glbPlataforma) Then
				Exit Sub
			End If

			'Verifica se existe a filial digitada
			If Not glbSnapShot.EOF Then
				MostraDados(True)
			Else
				glbSnapShot.Close()
				LocInclui = True 'caso for inclusao, marca o campo inclui
				'se for o caso de inclusao carrega o campo nr.Inscricao com a matriz
				If snpEmpresa.Fields("tpInscricao").Value = 1 Then '1 CNPJm 2 CEI
					locStringCGC = VB6Methods.Format6(snpEmpresa.Fields("nrInscricao").Value, "00000000000000", 0, 0)
					lblnrInscricao.Caption = VB6Methods.Format6(Mid(locStringCGC, 1, 8), "00,000,000", 0, 0) & "/"
				End If
			End If

			' Buttons are updated in both the load and inclusion paths.
			HabilitaBotoes()

		Catch ex As System.Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Validates the economic indicator used for averages. A code of 0 skips the lookup. Otherwise
	''' a code with no description from BuscaIndicador shows a message and returns focus.
	''' </summary>
	Public Sub mskcdIndicador_Leave()

		Try
			If Not supValidaCampo(mskcdIndicador) Then
				Exit Sub
			End If
			'se não foi preenchido sai
			If Val(mskcdIndicador.Text) = 0 Then
				Exit Sub
			End If
			If mskcdIndicador.Text = "" Then
				mskcdIndicador.Text = "0"
				mskcdIndicador.Description = ""
				Exit Sub
			End If

			mskcdIndicador.Description = BuscaIndicador(mskcdIndicador.Text)

			If mskcdIndicador.Description = "" Then
				supSMsgBox("Indicador Econômico para Média, inválido.", vbExclamation)
				supVoltaCampo(mskcdIndicador)
			End If

		Catch ex As System.Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
