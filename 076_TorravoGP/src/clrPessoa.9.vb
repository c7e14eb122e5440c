' Implements part of a person-registration form controller: a calendar picker for one date field,
' a person lookup, a street-segment lookup that fills the address fields, delete helpers for
' related rows, an F2 handler and the form's load routine. The lookups talk to their search
' screens through globals such as glbItemSelect, glbCdPessoa and glbdtCalendario, which the
' screens fill before control returns here. The delete helpers share loccdPessoa, LoccdMatricula
' and locSqcontrato. They also share locErroExclusao, which each one resets to 0 and sets to -1
' when its error handler classifies a failure as case 2. Form_Load fills the combo lists and reads
' default country and state codes from the first company/branch row. It then makes sure a Foto row
' with cdPessoa 0 exists, sets required flags when partial registration is allowed, and finally
' clears and builds the form.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports Torravo.GP.Dominio
Imports Torravo.GP.DAO
Imports Torravo.GP.SocialValida

Partial Public Class clrPessoa
	Inherits SUControlador

    ''' <summary>
    ''' The field text is placed in glbdtCalendario before the calendar opens modally (Show with 1),
    ''' and the result is read back from the same global. Only a value that IsDate6 accepts replaces
    ''' the field text; focus goes back to the field in both cases.
    ''' </summary>
    Public Sub MskDtValidadeCTPSEstrang_ButtonClick()
        Try
            glbdtCalendario = MskDtValidadeCTPSEstrang.Text
            GPForms.frmCalendario.Show(1, Nothing)
            If VBLibrary.VB6Methods.IsDate6(glbdtCalendario) Then
                MskDtValidadeCTPSEstrang.Text = glbdtCalendario
                supVoltaCampo(MskDtValidadeCTPSEstrang)
            Else
                supVoltaCampo(MskDtValidadeCTPSEstrang)
            End If

        Catch excecao As Exception
            ' supTrataErro receives the VB Err object rather than the caught excecao.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does anything only while no person is loaded, meaning loccdPessoa is not greater than 0. The
    ''' search opens over the Pessoa table keyed by NmPessoa; the chosen code comes back in
    ''' glbCdPessoa and the raw selection in glbItemSelect.
    ''' </summary>
    Private Sub ConsultaPessoa()
        Dim dblNulo As Double
        If Not loccdPessoa > 0 Then
            glbTituloConsulta = "Pessoa"
            glbParametro = "NmPessoa"
            ConsultaTabela("Pessoa", "")
            loccdPessoa = glbCdPessoa
            ' dblNulo is only ever 0 here, and glbItemSelect is reset to it after each read so a
            ' later lookup does not reuse the old selection.
            If IsNull(glbItemSelect) Then
                dblNulo = 0
            End If
            If loccdPessoa > 0 Then
                ' A person outside the user's lotação closes SnpConsulta, shows a warning and
                ' returns focus to the name field without reading the record.
                If Not LIB_PermiteLotacao(loccdPessoa, True, 0, 0) Then
                    SnpConsulta.Close()
                    supSMsgBox("Usuário com acesso restrito por lotação.", vbExclamation)
                    supVoltaCampo(txtnmPessoa)
                    Exit Sub
                End If
                If Not IsNull(glbItemSelect) Then
                    LeituraPessoa()
                    glbItemSelect = dblNulo
                End If
            Else
                ' With no code in glbCdPessoa, a non-empty, non-"0" selection text is converted
                ' with CDbl and used as the person code.
                If glbItemSelect <> "" And glbItemSelect <> "0" Then
                    loccdPessoa = CDbl(glbItemSelect)
                    LeituraPessoa()
                    glbItemSelect = dblNulo
                Else
                    glbItemSelect = ""
                End If
                ' An empty selection sets loccdPessoa to 9999999 for the LeituraPessoa call below.
                ' The check after that call turns it back to 0, so the form stays in its no-person
                ' state.
                If IsNull(glbItemSelect) Or glbItemSelect = "" Then
                    loccdPessoa = 9999999
                End If
                ' LeituraPessoa runs here on every path through this branch, even after the read
                ' above. Afterwards the Grava button follows supPermiteGravacao and the name field
                ' is unlocked.
                LeituraPessoa()
                glbItemSelect = dblNulo
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                txtnmPessoa.Enabled = True
                If loccdPessoa = 9999999 Then loccdPessoa = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' The segment search uses the current country, state, city and street codes; the chosen
    ''' segment number comes back as text in glbItemSelect.
    ''' </summary>
    Private Sub ConsultaPosicao()
        Call ConsultaPosicaoLogradouro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(mskCdLogradouro.Text))
        If glbItemSelect <> "" Then
            locNrSegmento = CShort(glbItemSelect)
            ' Reads the PosicaoLogradouro row for country, UF, municipality, street and segment,
            ' and copies its neighbourhood, street type and CEP into the form. Those fields are
            ' then disabled, so they follow the chosen segment.
            If (Not supCreateRecordset("SELECT * FROM PosicaoLogradouro" & " WHERE CdPais = " & loccdPaisLogradouro & " AND cdUf = " & loccdUFLogradouro & " AND cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " AND CdLogradouro = " & Val(mskCdLogradouro.Text) & " AND NrSegmento = " & locNrSegmento, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpPosicaoLograd)) = 0 Then
                MskCdBairro.Text = snpPosicaoLograd("cdBairro").Value
                MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdCidadeLogradouro.Text), snpPosicaoLograd("cdBairro").Value)
                ' The address text is the trimmed street-type description, a space, then the
                ' trimmed locNmLogradouro; for example "Rua" and "das Flores" give "Rua das
                ' Flores". The same text is kept in LocDsEnderecoSefip.
                txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpPosicaoLograd("CdTipoLogradouro").Value)) & " " & RTrim(locNmLogradouro)
                mskCdTipoLogradouro.Text = snpPosicaoLograd("CdTipoLogradouro").Value
                mskCdTipoLogradouro.Description = BuscaTipoLogradouro(snpPosicaoLograd("CdTipoLogradouro").Value)
                LocDsEnderecoSefip = txtDsEndereco.Text
                mskcdCep.Text = snpPosicaoLograd("cdCep").Value
                locNrSegmento = snpPosicaoLograd("nrSegmento").Value
                txtDsEndereco.Enabled = False
                mskCdTipoLogradouro.Enabled = False
                MskCdBairro.Enabled = False
                mskcdCep.Enabled = False
            End If
        Else
            ' An empty selection clears the segment number to 0 and leaves the address fields
            ' unchanged.
            locNrSegmento = 0
        End If
    End Sub
	
	Private Sub ExcluiDadosEnderecoPessoa()
		
		' Removes every EnderecoPessoa row of the current person; if the command fails,
		' supRollback is called.
		If Not supCreateRecordset("DELETE FROM EnderecoPessoa" & " WHERE cdPessoa =" & loccdPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAlteracao, glbPlataforma) Then
			supRollback()
		End If
	End Sub
	
	''' <summary>
	''' Deletes all Dependente rows of loccdPessoa. locErroExclusao is reset first, so after the
	''' call it reflects only this deletion.
	''' </summary>
	Private Sub ExcluiDependente()
		Dim SQL As String
		
		On Error GoTo Erro
		
		locErroExclusao = 0
		SQL = "DELETE * "
		SQL = SQL & " FROM Dependente "
		SQL = SQL & "WHERE Dependente.CdPessoa = " & loccdPessoa
		If (Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAlteracao, glbPlataforma)) = 0 Then
			Exit Sub
		End If
		Exit Sub
		
Erro: 
		' supVerificaErro classifies the error: 1 repeats the failing statement through Resume,
		' and 2 sets locErroExclusao to -1. Any other result leaves the flag at 0 and ends the
		' Sub.
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
			locErroExclusao = -1
		End Select
	End Sub
	
	''' <summary>
	''' Deletes the Foto rows of loccdPessoa, calling supRollback if the command fails. Errors are
	''' handled the same way as in ExcluiDependente.
	''' </summary>
	Private Sub ExcluiFotoPessoa()
		Dim SQL As String
		
		On Error GoTo Erro
		
		locErroExclusao = 0
		SQL = "DELETE * "
		SQL = SQL & " FROM Foto "
		SQL = SQL & "WHERE Foto.CdPessoa = " & loccdPessoa
		If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAlteracao, glbPlataforma) Then
			supRollback()
		End If
		Exit Sub
		
Erro: 
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
			locErroExclusao = -1
		End Select
	End Sub
	
	''' <summary>
	''' parTabela is concatenated into the SQL as the table name. Rows are matched on LoccdMatricula
	''' and locSqcontrato, so one call clears a single contract's rows from whichever table is
	''' passed.
	''' </summary>
	Private Sub ExcluiFuncRelacionamentos(ByVal parTabela As String)
		Dim SQL As String
		
		On Error GoTo Erro
		
		locErroExclusao = 0
		SQL = "DELETE "
		SQL = SQL & " FROM " & parTabela
		SQL = SQL & " WHERE CdMatricula = " & LoccdMatricula & " and sqContrato = " & locSqcontrato
		If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAlteracao, glbPlataforma) Then
			supRollback()
		End If
		Exit Sub
		
Erro: 
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
			locErroExclusao = -1
		End Select
	End Sub
	
	''' <summary>
	''' F2 while the photo button has focus only sends focus back to that button through
	''' supVoltaCampo.
	''' </summary>
	Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = Keys.F2 Then
                If Form.ActiveControl6 Is CmdConsultaFoto Then supVoltaCampo(CmdConsultaFoto)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Public Sub Form_Load()
        Try
            Dim cta As clsCadastroVariavel
            Dim snpFoto As VBLibrary.DAORecordset

            ' Form_Initialize runs before the selection helper and the eSocial validator are
            ' created, so later steps see initialized state.
            Call Form_Initialize()
            ' Binds the employee-selection helper to the name field. PermitePessoaSemCadastro is
            ' set so that persons without a prior registration can be chosen.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtnmPessoa, Nothing, Nothing, "", False)
            SelecaoFuncionario.PermitePessoaSemCadastro = True
            glfClsSocialValida = New clseSocialValida()
            '
            '   Variável de Implementação que identifica se existe algum erro declarado
            '   na camada de DAO.
            locErro = False
            Call ajustaPropriedadesPadrao(Form)


            locPrimeiraVez = True
            picImpressao.Enabled = False

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' A leading blank entry in several combos stands for "not informed". Where ListIndex
            ' is set to 0, that blank entry is the default.
            cboTipoSanguineo.AddItem(" ", -1)
            cboTipoSanguineo.AddItem("A", -1)
            cboTipoSanguineo.AddItem("B", -1)
            cboTipoSanguineo.AddItem("AB", -1)
            cboTipoSanguineo.AddItem("O", -1)

            cboRacaCor.AddItem("Amarela", -1)
            cboRacaCor.AddItem("Branca", -1)
            cboRacaCor.AddItem("Indígena", -1)
            cboRacaCor.AddItem("Parda", -1)
            cboRacaCor.AddItem("Preta", -1)
            cboRacaCor.AddItem("Não Informado", -1)

            cboDeficiente.AddItem("Sim", -1)
            cboDeficiente.AddItem("Não", -1)
            cboTipoDeficiencia.AddItem(" ", -1)
            cboTipoDeficiencia.AddItem("1-Visual", -1)
            cboTipoDeficiencia.AddItem("2-Auditivo", -1)
            cboTipoDeficiencia.AddItem("3-Físico", -1)
            cboTipoDeficiencia.AddItem("4-Mental", -1)
            cboTipoDeficiencia.AddItem("5-Outros", -1)
            cboTipoDeficiencia.AddItem("6-Reabilitado", -1)
            cboTipoDeficiencia.AddItem("7-Mobilidade Reduzida", -1)
            cboTipoDeficiencia.AddItem("8-Intelectual", -1)
            cboTipoDeficiencia.ListIndex = 0

            cboFatorRh.AddItem(" ", -1)
            cboFatorRh.AddItem("Positivo", -1)
            cboFatorRh.AddItem("Negativo", -1)
            cboFatorRh.ListIndex = 0

            CboDeclaracaoBens.AddItem("Sim", -1)
            CboDeclaracaoBens.AddItem("Não", -1)
            ' Both yes/no combos default to index 1, which is "Não".
            CboDeclaracaoBens.ListIndex = 1

            CboLaudoInspecao.AddItem("Sim", -1)
            CboLaudoInspecao.AddItem("Não", -1)
            CboLaudoInspecao.ListIndex = 1


            Call CarregaTempoResidencia()

            Call InicializaGridEventos()

            supCentralizaForm(Form)

            locFactoryTriggerTCEE.Init(Form)

            '
            '   Classe criada por causa do cadastro de variáveis
            '   Objetivo: Envolver alguns atributos que são utilizados em vários
            '   métodos
            objCadastroVariavelVisual = New clsCadastroVariavelPessoaVisual()

            cta = New clsCadastroVariavel()
            objTipoTab = New clsContainer
            ' objTipoTab is replaced by what CarregarCadastrosVariaveis(1) returns, so the
            ' container created just before is not kept.
            objTipoTab = cta.CarregarCadastrosVariaveis(1)

            cta = Nothing

            ' Takes one Empresa row joined to its Filial. If the query fails or returns no row, a
            ' Ctrl+F4 keystroke is sent to close the form and loading stops.
            If Not supCreateRecordset("SELECT TOP 1 Empresa.*, CdMunicipio, cdPais, cdUF" & " FROM Empresa, Filial where Empresa.CdFilial = Filial.CdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpEmpresa) Then
                SendKeys("^{f4}", False)
                Exit Sub
            End If
            If snpEmpresa.EOF Then
                supSMsgBox("Falta Cadastramento da Filial Matriz.", vbExclamation)
                snpEmpresa.Close()
                SendKeys("^{f4}", False)
                Exit Sub
            End If

            ' Branch, work-card, identity, birth and street country codes all default to the
            ' branch's cdPais. Birth and street UF default to its cdUF.
            loccdPaisFilial = snpEmpresa("cdPais").Value

            locCdPaisCarteira = snpEmpresa("cdPais").Value

            locCdPaisIdentidade = snpEmpresa("cdPais").Value
            locCdPaisNascimento = snpEmpresa("cdPais").Value
            loccdPaisLogradouro = snpEmpresa("cdPais").Value
            locCdUFNascimento = snpEmpresa("cdUF").Value
            loccdUFLogradouro = snpEmpresa("cdUF").Value

            'Inicialização da paginação da Foto
            If Not supCreateRecordset("SELECT * FROM Foto Where cdPessoa = 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpFoto) Then
                SendKeys("^{f4}", False)
                Exit Sub
            End If

            If snpFoto.EOF Then
                If Not supCreateRecordset("INSERT INTO Foto (" & "cdPessoa) " & " VALUES (" & "0" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAlteracao, glbPlataforma) Then
                    SendKeys("^{f4}", False)
                    Exit Sub
                End If
            End If
            snpFoto.Close()

            ' The placeholder image is assigned only when supAmbienteDesktop reports a desktop
            ' environment.
            If supAmbienteDesktop() = True Then
                imgFuncionario.Picture = ImagemVulto.Picture
            End If

            mskNrCpf.ThousandDelimiter = False

            ' With ThousandDelimiter off, the mask formats the 11 CPF digits as 000.000.000-00.
            mskNrCpf.Mask = "000.000.000-00"
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            locPermiteInformacoesParciais = funPermiteInformacoesParciaisPessoa()


            ' When partial registration is allowed, birth date and nationality are always
            ' required. Every other field asks funCampoObrigatorio, passing a group number from 1
            ' to 6 and a Tag. Some dependent fields pass a related control's Tag, so they share
            ' that control's rule; for example, work-card series and state follow
            ' mskNrCarteiraprof.
            If locPermiteInformacoesParciais Then

                lblMensagem.Visible = True

                mskDtNascimento.Required = True
                mskcdNacionalidade.Required = True

                txtnmPessoaAbreviado.Required = funCampoObrigatorio(1, txtnmPessoaAbreviado.Tag)
                mskDtObito.Required = funCampoObrigatorio(1, mskDtObito.Tag)
                txtNrRegistroObito.Required = funCampoObrigatorio(1, txtNrRegistroObito.Tag)
                txtdsApelido.Required = funCampoObrigatorio(1, txtdsApelido.Tag)
                TxtCdCidadeNascimento.Required = funCampoObrigatorio(1, TxtCdCidadeNascimento.Tag)
                TxtNmPai.Required = funCampoObrigatorio(1, TxtNmPai.Tag)
                TxtNmMae.Required = funCampoObrigatorio(1, TxtNmMae.Tag)
                mskCdEstadoCivil.Required = funCampoObrigatorio(1, mskCdEstadoCivil.Tag)
                mskcdRegimeCasamento.Required = funCampoObrigatorio(1, mskcdRegimeCasamento.Tag)

                mskNrCpf.Required = funCampoObrigatorio(2, mskNrCpf.Tag)
                mskNrCI.Required = funCampoObrigatorio(2, mskNrCI.Tag)
                mskNrCarteiraprof.Required = funCampoObrigatorio(2, mskNrCarteiraprof.Tag)
                txtNrSerieCarteiraProf.Required = funCampoObrigatorio(2, mskNrCarteiraprof.Tag)
                txtSgEstadoCarteira.Required = funCampoObrigatorio(2, mskNrCarteiraprof.Tag)
                MskDtExpedicaoCTPS.Required = funCampoObrigatorio(2, MskDtExpedicaoCTPS.Tag)
                mskNrPis.Required = funCampoObrigatorio(2, mskNrPis.Tag)
                MskDtCadastroPIS.Required = funCampoObrigatorio(2, MskDtCadastroPIS.Tag)
                txtNrIdentidade.Required = funCampoObrigatorio(2, txtNrIdentidade.Tag)
                MskDtExpedicaoIdentidade.Required = funCampoObrigatorio(2, MskDtExpedicaoIdentidade.Tag)
                TxtNmOrgaoIdentidade.Required = funCampoObrigatorio(2, TxtNmOrgaoIdentidade.Tag)
                txtSgEstadoIdentidade.Required = funCampoObrigatorio(2, TxtNmOrgaoIdentidade.Tag)
                mskNrTituloEleitoral.Required = funCampoObrigatorio(2, mskNrTituloEleitoral.Tag)
                mskNrZonaEleitoral.Required = funCampoObrigatorio(2, mskNrZonaEleitoral.Tag)
                mskNrSecaoEleitoral.Required = funCampoObrigatorio(2, mskNrZonaEleitoral.Tag)
                txtCdCidadeTituloEleitoral.Required = funCampoObrigatorio(2, txtCdCidadeTituloEleitoral.Tag)
                MskDtEmissaoTitEleitoral.Required = funCampoObrigatorio(2, MskDtEmissaoTitEleitoral.Tag)
                txtNrCarteiraReservista.Required = funCampoObrigatorio(2, txtNrCarteiraReservista.Tag)
                txtSerieCarteiraReservista.Required = funCampoObrigatorio(2, txtNrCarteiraReservista.Tag)
                txtCategoriaReservista.Required = funCampoObrigatorio(2, txtCategoriaReservista.Tag)
                txtCdCidadeCartReservista.Required = funCampoObrigatorio(2, txtCdCidadeCartReservista.Tag)
                MskDtEmisCartReservista.Required = funCampoObrigatorio(2, MskDtEmisCartReservista.Tag)
                mskNrCarteiraHabilitacao.Required = funCampoObrigatorio(2, mskNrCarteiraHabilitacao.Tag)
                txtdsCategoriaHabilitacao.Required = funCampoObrigatorio(2, txtdsCategoriaHabilitacao.Tag)
                mskDtValidadeHabilitacao.Required = funCampoObrigatorio(2, mskDtValidadeHabilitacao.Tag)
                mskDtEmissaoHabilitacao.Required = funCampoObrigatorio(2, mskDtEmissaoHabilitacao.Tag)
                txtSgUFCNH.Required = funCampoObrigatorio(2, txtSgUFCNH.Tag)
                mskDtPrimeiraHabilitacao.Required = funCampoObrigatorio(2, mskDtPrimeiraHabilitacao.Tag)

                txtnmCartorio.Required = funCampoObrigatorio(3, txtnmCartorio.Tag)
                msknrRegistro.Required = funCampoObrigatorio(3, msknrRegistro.Tag)
                txtnrLivro.Required = funCampoObrigatorio(3, txtnrLivro.Tag)
                txtnrFolha.Required = funCampoObrigatorio(3, txtnrFolha.Tag)
                mskdtRegistro.Required = funCampoObrigatorio(3, mskdtRegistro.Tag)
                txtDsObservacaoDeficiencia.Required = funCampoObrigatorio(3, txtDsObservacaoDeficiencia.Tag)

                txtCdCidadeLogradouro.Required = funCampoObrigatorio(4, txtCdCidadeLogradouro.Tag)
                mskCdLogradouro.Required = funCampoObrigatorio(4, mskCdLogradouro.Tag)
                txtDsComplLogradouro.Required = funCampoObrigatorio(4, txtDsComplLogradouro.Tag)
                txtNrEndereco.Required = funCampoObrigatorio(4, txtNrEndereco.Tag)
                txtNrDDD.Required = funCampoObrigatorio(4, txtNrDDD.Tag)
                txtNrTelefone.Required = funCampoObrigatorio(4, txtNrTelefone.Tag)
                txtnrCelular.Required = funCampoObrigatorio(4, txtnrCelular.Tag)
                txtnrTelRecado.Required = funCampoObrigatorio(4, txtnrTelRecado.Tag)
                txtEmail.Required = funCampoObrigatorio(4, txtEmail.Tag)
                txtEmailPessoal.Required = funCampoObrigatorio(4, txtEmailPessoal.Tag)
                txtLogonIntranet.Required = funCampoObrigatorio(4, txtLogonIntranet.Tag)
                mskCdTipoLogradouro.Required = funCampoObrigatorio(4, mskCdTipoLogradouro.Tag)

                MskCdInstrucao.Required = funCampoObrigatorio(5, MskCdInstrucao.Tag)
                mskdtInstrucao.Required = funCampoObrigatorio(5, mskdtInstrucao.Tag)

                mskDtAnoChegada.Required = funCampoObrigatorio(6, mskDtAnoChegada.Tag)
                mskTpVisto.Required = funCampoObrigatorio(6, mskTpVisto.Tag)
                TxtNrCIde.Required = funCampoObrigatorio(6, TxtNrCIde.Tag)
                MskDtValidadeCIEstrang.Required = funCampoObrigatorio(6, MskDtValidadeCIEstrang.Tag)
                TxtNrCTPS.Required = funCampoObrigatorio(6, TxtNrCTPS.Tag)
                TxtSerieCTPS.Required = funCampoObrigatorio(6, TxtNrCTPS.Tag)
                MskDtValidadeCTPSEstrang.Required = funCampoObrigatorio(6, MskDtValidadeCTPSEstrang.Tag)
                MskDtExpedicaoCTPSEstran.Required = funCampoObrigatorio(6, MskDtExpedicaoCTPSEstran.Tag)
                txtNmOrgaoEmissorRNE.Required = funCampoObrigatorio(6, txtNmOrgaoEmissorRNE.Tag)
                mskDtExpedicaoRNE.Required = funCampoObrigatorio(6, mskDtExpedicaoRNE.Tag)
            Else
                lblMensagem.Visible = False
            End If


            ' Clearing and building the form come last, after the defaults and required flags are
            ' in place.
            Call limpa_form()
            Call NavegaMonta()


            ' locPossuiIntegracaoEDUSoft stores whether PossuiControleAlteracoes reports that
            ' change control is active.
            objEDUSoftIntegracao = New clsEDUAlteracoesCadastrais
            locPossuiIntegracaoEDUSoft = objEDUSoftIntegracao.PossuiControleAlteracoes()


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
