' Handles field events on the external-entity form. Each handler validates or looks up a value,
' writes the result back into the masked controls, and sends any runtime error to supTrataErro.
' Lookup handlers call a query routine and then read the shared global glbItemSelect, where an
' empty string means nothing was chosen. The inscription-type combo drives which controls are
' enabled or visible, and it feeds the TCE parameter container. That container's fields are
' created in Form_Initialize, which must run before cboTpInscricao_Leave writes to them. When a
' rule on contract dates, registration code or bank data fails, the handler warns and returns
' focus with supVoltaCampo.
Option Strict Off
Option Explicit On

Imports Torravo.Comum
Imports SUCommon
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum.VO
Imports GP.Comum.Builders
Imports GP.Comum.Config
Imports GP.ESocial.Comum.Builders
Imports GP.ESocial.Forms
Imports GP.Comum.DAO
Imports ESocial.Factory
Partial Public Class clrEntidadeExterna
	Inherits SUControlador

	''' <summary>
	''' Runs when focus leaves the inscription-type combo. It rejects an empty choice and protects
	''' TCE data when leaving type 0. On any change of type it clears dependent fields, then stores
	''' the index in the TCE parameters and sets control state from it.
	''' </summary>
	Public Sub cboTpInscricao_Leave()

		On Error GoTo trata

		If Not supValidaCampo(cboTpInscricao) Then Exit Sub

		' A ListIndex of -1 means no item is selected. Tab 0 is brought forward so the warning and
		' refocus land on a visible control.
		If cboTpInscricao.ListIndex = -1 Then
			Call TrocaTab(SSTabEntidade, 0)
			Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation + vbOKOnly)
			Call supVoltaCampo(cboTpInscricao)
			Exit Sub
		End If

		''função que garante que apenas uma tabela TCE será cadastrada para cada entidade
		If LocTpInscricao = 0 And cboTpInscricao.ListIndex > 0 Then
			' If ValidarCampos reports TCE data, the user must confirm losing it. Answering No
			' restores the previously accepted index kept in LocTpInscricao and stops. Answering
			' Yes clears the TCE form and continues.
			If locFactoryTriggerTCE.ValidarCampos() Then
				If supFMsgBox("Informação do Campo Entidade do TCE, será excluído, Confirma?", vbYesNo + vbQuestion, 0) = vbNo Then
					cboTpInscricao.ListIndex = LocTpInscricao
					Call supVoltaCampo(cboTpInscricao)
					Exit Sub
				Else
					locFactoryTriggerTCE.LimparForm()
				End If
			End If
		End If

		' Any change of type invalidates the inscription number and the category and agent codes,
		' so their text and descriptions are wiped. Leaving again with the same index keeps them.
		If LocTpInscricao <> cboTpInscricao.ListIndex Then
			msknrInscricao.Text = ""
			txtnrCampo1.Text = ""
			txtnrCampo1.Description = ""
			txtnrCampo2.Text = ""
			txtnrCampo2.Description = ""
			mskcdCategoria.Text = ""
			mskcdCategoria.Description = ""
            mskcdCategoriaTrabalhadorESocial.Text = ""
            mskcdCategoriaTrabalhadorESocial.Description = ""
			mskcdAgenteNocivo.Text = ""
			mskcdAgenteNocivo.Description = ""

		End If
		' The selected index itself is stored as the inscription type. The trigger's Evento then
		' receives the updated container, and formataInscricao runs with the new index in place.
		locParametrosTCE.FieldByName("TPInscricao").Value = Val(cboTpInscricao.ListIndex)
		locFactoryTriggerTCE.Evento(locParametrosTCE)
		formataInscricao()
		' Index 0 enables the whole group tied to cboRegPt. Index 1 hides the cooperative box and
		' shows birth date and eSocial category. For example, index 2 keeps the cooperative box
		' visible, disables the group, and hides both birth date and category.
		chkCooperativa.Visible = cboTpInscricao.ListIndex <> 1
		cboRegPt.Enabled = cboTpInscricao.ListIndex = 0
		mskCdAtividadeEconomica.Enabled = cboRegPt.Enabled
		cboContApr.Enabled = cboRegPt.Enabled
		mskNrProcessoAprendiz.Enabled = cboRegPt.Enabled
		cboContEntEd.Enabled = cboRegPt.Enabled
		trgGrade.Enabled = cboRegPt.Enabled

		txtDtNascimento.Visible = cboTpInscricao.ListIndex = 1
        mskcdCategoriaTrabalhadorESocial.Visible = (cboTpInscricao.ListIndex = 1)

		Exit Sub

trata:
		Call supTrataErro(Err, vbNullString)
	End Sub

	Public Sub chkinConsideraSefip_Click()

		On Error GoTo trata

		' The registration code is editable only while SEFIP is checked. Unchecking clears it so
		' no stale code remains.
		mskcdRegistroTrab.Enabled = (chkinConsideraSefip.Value = 1)

		If Not mskcdRegistroTrab.Enabled Then
			mskcdRegistroTrab.Clear()
		End If

		Exit Sub

trata:
		Call supTrataErro(Err, vbNullString)

	End Sub
	Public Sub chkinPessoa_Click()

		On Error GoTo trata

		Dim snpPessoa As DAORecordset

		' This only acts when the box is checked and locinConsultaPessoa is true. A person is
		' accepted only if no other external entity uses them and at least one contract has no
		' termination date or one on or after glbDtRef.
		If (chkinPessoa.Value = 1) And (locinConsultaPessoa = True) Then

			Call ConsultaTabela("Pessoa", "")
			If glbItemSelect <> "" Then

				' The current entity code is excluded, so reselecting the person already linked to
				' this entity is not flagged.
				If Not supCreateRecordset("SELECT * FROM EntidadeExterna" & _
						" WHERE cdEntidade <>" & Val(mskCdEntidade.Text) & _
						"   AND cdPessoa =" & Val(CStr(glbItemSelect)), _
						0, _
						glbDataBaseEmpresa, _
						glbDatabaseEmpresaODBC, , glbPlataforma, snpPessoa) Then Exit Sub

				' Any row returned means another entity already holds this person, so the checkbox
				' is reset and nothing is stored.
				If snpPessoa.EOF = False Then
					Call supSMsgBox("Pessoa com Contrato já Vinculado a outra Entidade Externa", vbExclamation + vbOKOnly)
					snpPessoa.Close()
					chkinPessoa.Value = 0
					Exit Sub
				Else
					snpPessoa.Close()
				End If

				' The reference date is written as month/day/year between # delimiters. An empty
				' result means every contract of the person ended before glbDtRef.
				If Not supCreateRecordset("SELECT cdMatricula,sqContrato,Funcionario.dtRescisao FROM Funcionario" & _
						" WHERE cdPessoa =" & Val(CStr(glbItemSelect)) & _
						"   AND (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)", _
						0, _
						glbDataBaseEmpresa, _
						glbDatabaseEmpresaODBC, , glbPlataforma, snpPessoa) Then Exit Sub

				If snpPessoa.EOF = True Then
					Call supSMsgBox("Pessoa com Contrato Rescindido.", vbExclamation + vbOKOnly)
					snpPessoa.Close()
					chkinPessoa.Value = 0
					Exit Sub
				Else
					snpPessoa.Close()
				End If

				' The selection is kept both in the global glbCdPessoa and in Loccdpessoa before
				' MostraDadosPessoa runs.
				glbCdPessoa = glbItemSelect
				Loccdpessoa = glbCdPessoa
				Call MostraDadosPessoa

			End If

		ElseIf locinConsultaPessoa <> False Then
			' Unchecking while lookups are enabled forgets the linked person.
			Loccdpessoa = 0

		End If


		Exit Sub


trata:
		Call supTrataErro(Err, vbNullString)
	End Sub

	Public Sub ChkinProdutorRural_Click()
		On Error Goto trata
		' A rural producer forces SEFIP on and locks that box, which also enables the registration
		' code. Clearing the producer flag only unlocks the box and leaves its value.
		If ChkinProdutorRural.Value = 1 then
		chkinConsideraSefip.Value = 1
		mskcdRegistroTrab.Enabled = (chkinConsideraSefip.Value = 1)
		chkinConsideraSefip.Enabled = false
	Else 
		chkinConsideraSefip.Enabled = true
	End If

		exit Sub
trata:
		Call supTrataErro(Err,vbNullString)
	End sub


	Public Sub cmdAtoLegal_Click()
		On Error GoTo trata

		' An empty contract number stops here. Focus is returned only when the field is editable.
		If (Not supCampoPreenchido(msknrContrato)) Then
			If (msknrContrato.Enabled = True) Then Call supVoltaCampo(msknrContrato)
			Exit Sub
		End If

		GlbCdMatriculaAtoL = 0
		GlbSqContratoAtoL = 0

		
		' Only a positive contract number opens the legal-act screen, and its text becomes the key
		' in glbChaveAtoL.
		If Val(msknrContrato.Text) > 0 Then
			GlbCdMatriculaAtoL = 6
			glbChaveAtoL = msknrContrato.Text
			GlbcdTipoMovimentoAto = 0

		Else
			Exit Sub
		End If

		' The globals set from here on stay in place while frmCadastraAtoLegal is opened modally
		' (Show with 1) at the end.
		glbFrmMovimentoLegalIndividual = True
		glbNmModulo = "ENT1"
		 
		glbItemSelect = "TB@Contrato@@"
		GlbcdTipoMovimentoAto = 0
		GlbcdTipoEfetividade = 0
		cmdAtoLegal.Enabled = False
		
		glbDocumentoLegal.InModulo = "EE"

		cmdAtoLegal.Enabled = True
		Call supLePermissoesFuncao(sbbButtonBar.Menu)
		Call CType(GPForms.frmCadastraAtoLegal, frmBase).Show(1, Nothing)

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)
	End Sub

	Public Sub cmdCancela_Click()

		On Error GoTo trata

		' Cancel restores the form through DesativaObjetos(1) and re-enables the print and clear
		' buttons.
		Call DesativaObjetos(1)
		sbbButtonBar.Buttons.Item("Imprime").Enabled = True
		sbbButtonBar.Buttons.Item("Limpa").Enabled = True

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)

	End Sub

	Public Sub cmdOK_Click()

		On Error GoTo trata

		' OK performs the same DesativaObjetos(1) reset and then prints the entity.
		Call DesativaObjetos(1)
		Call ImprimeEntidade
		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)
	End Sub

	Protected Sub Form_Initialize()

		On Error GoTo trata
		' This builds the TCE parameter container: one record with integer fields ID and
		' TpInscricao, which cboTpInscricao_Leave later fills by name.
		Call FactoryTriggerTCE_Initialize()
		locParametrosTCE.Insert()
		locParametrosTCE.AddField("ID", enuContainerDataType.cwInteger)
		locParametrosTCE.AddField("TpInscricao", enuContainerDataType.cwInteger)

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)

	End Sub
	Public Sub mskcdAgenteNocivo_ButtonClick()

		On Error GoTo trata

		' After a choice, the agent's description is fetched by code. The mouse pointer is reset
		' to default whether or not anything was chosen.
		Call ConsultaTabela("AgenteNocivo", "")
		If glbItemSelect <> "" Then
			mskcdAgenteNocivo.Text = CStr(glbItemSelect)
			mskcdAgenteNocivo.Description = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "dsAgenteNocivo", "")
			Call supVoltaCampo(mskcdAgenteNocivo)
		Else
			Call supVoltaCampo(mskcdAgenteNocivo)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)
	End Sub

	Public Sub MskCdBairro_ButtonClick()

		On Error GoTo trata
        
        VB6Methods.DoEvents6()

        ' The neighborhood lookup needs a municipality; without one the handler does nothing.
        ' After a choice the code is written and a TAB keystroke moves focus on.
        If Not supCampoPreenchido(txtCdMunicipio) Then Exit Sub
        Call ConsultaBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text))
        Call supVoltaCampo(MskCdBairro)
		If glbItemSelect <> "" Then

			MskCdBairro.Text = CStr(glbItemSelect)
			Call SendKeys("{TAB}", False)
		End If

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)
    End Sub
    Public Sub mskCdLogradouro_Enter()
        On Error GoTo trata
        ' The street code as it stood on entry is kept in locCodLogradouro.
        locCodLogradouro = Val(mskCdLogradouro.Text)
        Exit Sub
trata:
        Call supTrataErro(Err, vbNullString)
    End Sub
	Public Sub mskcdRegistroTrab_Leave()
		On Error Goto trata
		
		 ' The registration code must be unique twice: first against employee registrations, then
		 ' against other external entities. Each failure warns and keeps focus here.
		 If(Not supValidaCampo(mskcdRegistroTrab))Then exit sub
         if(Not supCampoPreenchido(mskcdRegistroTrab)) then exit sub
         if(funVerExisteCdRegTrabXCdMatricula(Val(mskcdRegistroTrab.Text)))then
				Call supSMsgBox("O código digitado já existe para alguma matrícula.", vbExclamation + vbOKOnly)
					 Call supVoltaCampo(mskcdRegistroTrab)
					 exit sub
         end if
         
		if(funVerExisteCdRegTrab(Val(mskcdRegistroTrab.Text)))then
				Call supSMsgBox("O código digitado já foi informado em alguma entidade externa.", vbExclamation + vbOKOnly)
					 Call supVoltaCampo(mskcdRegistroTrab)
					 exit sub
		End if
		Exit sub
trata:
	call supTrataErro(Err,vbNullString)

	End sub

    Public Sub mskCdTipoLogradouro_ButtonClick()
        On Error GoTo trata

        VB6Methods.DoEvents6()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call ConsultaTipoLogradouro()
        If glbItemSelect <> "" Then
            ' glbItemSelect comes back as code and description joined by "@". Part 0 fills the
            ' text and part 1 the description.
            mskCdTipoLogradouro.Text = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)(0)
            mskCdTipoLogradouro.Description = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)(1)
        Else
            Call supVoltaCampo(mskCdTipoLogradouro)
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
trata:
        Call supTrataErro(Err, vbNullString)

    End Sub
    Public Sub mskCdTipoLogradouro_Leave()
        Dim sSQL As String
        Try

            If Not supValidaCampo(mskCdTipoLogradouro) Then Exit Sub
            ' Empty text or "0" is refused outright. Other text whose Val is not positive, such as
            ' "abc", skips the query and is left unchanged.
            If mskCdTipoLogradouro.Text = "" Or mskCdTipoLogradouro.Text = "0" Then
                Call supSMsgBox("É obrigatório informar um código válido para o Tipo de Logradouro", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskCdTipoLogradouro)
                Exit Sub
            End If

            If Val(mskCdTipoLogradouro.Text) > 0 Then
                sSQL = " SELECT * FROM TipoLogradouro WHERE cdTipoLogradouro = " & Val(mskCdTipoLogradouro.Text) & " ORDER BY nmTipoLogradouro "

                If Not supCreateRecordset(sSQL, _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, , glbPlataforma, SnpPosicaoLograd) Then Exit Sub

                If SnpPosicaoLograd.EOF Then
                    Call supSMsgBox("Tipo de logradouro não encontrado", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskCdTipoLogradouro)
                    Exit Sub
                Else
                    ' A found row rewrites both code and name from the table, replacing what was
                    ' typed.
                    mskCdTipoLogradouro.Text = SnpPosicaoLograd("CdTipoLogradouro").Value
                    mskCdTipoLogradouro.Description = SnpPosicaoLograd("nmtipologradouro").Value
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)

        Finally
            ' Finally closes the shared recordset on every exit path, including the early Exit Sub
            ' paths.
            If SnpPosicaoLograd IsNot Nothing Then
                SnpPosicaoLograd.Close()
            End If
        End Try
    End Sub
    Public Sub mskDigContaCorrente_Enter()
        On Error GoTo trata

        Call TrocaTab(SSTabEntidade, 0)

        Exit Sub
trata:
        Call supTrataErro(Err, vbNullString)

    End Sub
	

	Public Sub mskDigContaCorrente_Leave()
		On Error GoTo trata

		If Not supValidaCampo(mskDigContaCorrente) Then Exit Sub

		' A filled check digit requires the account number to be filled. The return value of
		' supCampoPreenchido is not used here.
		If mskDigContaCorrente.Text <> "" Then
			Call supCampoPreenchido(mskNrContaCorrente)
		End If

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)

	End Sub


	Public Sub mskdsServicos_Enter()
		On Error GoTo trata

		Call TrocaTab(SSTabEntidade, 2)

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)
	End Sub
	Public Sub mskdsServicos_Leave()

		On Error GoTo trata

		' The contract number and the services description require each other. With a contract,
		' the description must be filled; a description without a contract demands the contract
		' number.
		If Trim(msknrContrato.Text) <> vbNullString Then
			If Not supValidaCampo(mskdsServicos) Then Exit Sub
			If Not supCampoPreenchido(mskdsServicos) Then Exit Sub
		End If

		If (Trim(mskdsServicos.Text) <> vbNullString And Trim(msknrContrato.Text) = vbNullString) Then
			If Not supValidaCampo(mskdsServicos) Then Exit Sub
			If Not supCampoPreenchido(msknrContrato) Then Exit Sub
		End If

		' Focus then moves to cboRegPt, which is enabled only for inscription type index 0.
		If cboRegPt.Enabled = True Then
			Call supVoltaCampo(cboRegPt)
		End If

		Exit Sub

trata:
		Call supTrataErro(Err, vbNullString)
		
	End Sub
	Public Sub mskDtFimContrato_Leave()
		On Error GoTo trata

		If mskDtFimContrato.Text <> vbNullString Then
			If Not supValidaData(mskDtFimContrato, mskDtFimContrato) Then Exit Sub
		End If

		If Not supValidaCampo(mskDtFimContrato) Then Exit Sub

        ' The dates are compared as yyyymmdd strings, so text order matches date order. A start
        ' later than the end warns and refocuses, but the checks below still run.
        If Not mskDtIniContrato.Text = "" And Not mskDtFimContrato.Text = "" Then
            If (VB6Methods.Format6(mskDtIniContrato.Text, "yyyymmdd", 0, 0) > VB6Methods.Format6(mskDtFimContrato.Text, "yyyymmdd", 0, 0)) Then
                Call supSMsgBox("Data de Fim do Contrato deve ser Maior que Data de Início do Contrato.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskDtFimContrato)
            End If
        End If

        ' A filled end date also requires a contract number.
        If Trim(mskDtFimContrato.Text) <> vbNullString And Trim(msknrContrato.Text) = vbNullString Then
            If Not supCampoPreenchido(msknrContrato) Then Exit Sub
        End If

        If Trim(mskDtFimContrato.Text) <> vbNullString Then
            ' When funVerificaPagamento returns true, the end date conflicts with recorded
            ' payments. Tab 2 is shown before refocusing.
            If funVerificaPagamento() Then
                Call supSMsgBox("Data de Fim do Contrato não pode ser inferior aos pagamentos realizados.", vbExclamation + vbOKOnly)
                Call TrocaTab(SSTabEntidade, 2)
                Call supVoltaCampo(mskDtFimContrato)
            End If
        End If

        Exit Sub
trata:
        Call supTrataErro(Err, vbNullString)

    End Sub
    Public Sub mskDtIniContrato_Leave()
        On Error GoTo trata

        ' As with the services field, the start date and the contract number require each other.
        ' The date format is checked only when the field is filled.
        If Trim(msknrContrato.Text) <> "" Then
            If Not supValidaCampo(mskDtIniContrato) Then Exit Sub
            If Not supCampoPreenchido(mskDtIniContrato) Then Exit Sub
        End If

        If Trim(mskDtIniContrato.Text) <> "" And Trim(msknrContrato.Text) = "" Then
            If Not supValidaCampo(mskDtIniContrato) Then Exit Sub
            If Not supCampoPreenchido(msknrContrato) Then Exit Sub
        End If


        If mskDtIniContrato.Text <> vbNullString Then
            If Not supValidaData(mskDtIniContrato, mskDtIniContrato) Then Exit Sub
        End If

        Call supValidaCampo(mskDtIniContrato)

        Exit Sub
trata:
        Call supTrataErro(Err, vbNullString)
    End Sub

	Public Sub mskNrAgenciaContaCor_ButtonClick()

		On Error GoTo trata

		' The chosen bank code is handed to the agency lookup through glbParametro. After a
		' successful choice, focus jumps to the account number.
		glbParametro = mskNrBancoContaCor.Text

		Call ConsultaTabela("Agência", "")

		If glbItemSelect <> "" Then
			mskNrAgenciaContaCor.Text = CStr(glbItemSelect)
			mskNrAgenciaContaCor.Description = LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)
			Call supVoltaCampo(mskNrContaCorrente)
		Else
			Call supVoltaCampo(mskNrAgenciaContaCor)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)
	End Sub

	Public Sub mskNrBancoContaCor_ButtonClick()

		On Error GoTo trata

		' Choosing a bank enables the agency field and moves focus there, leading on to the agency
		' lookup.
		Call ConsultaTabela("Banco", "")
		If glbItemSelect <> "" Then
			mskNrBancoContaCor.Text = CStr(glbItemSelect)
			mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)
			mskNrAgenciaContaCor.Enabled = True
			Call supVoltaCampo(mskNrAgenciaContaCor)
		Else
			Call supVoltaCampo(mskNrBancoContaCor)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
trata:
		Call supTrataErro(Err, vbNullString)
	End Sub

End Class
