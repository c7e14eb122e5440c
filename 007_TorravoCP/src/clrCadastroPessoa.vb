' Runs a person-registration form: it looks a person up by code or CPF, fills the fields, and
' saves, deletes or prints PPAPessoa rows. Leaving mskCdPessoa or msknrCPF loads the record
' through glfPessoaServico. That sets the shared flags glfInclusao (no record found, so saving
' inserts) and glfCadastroIntegrado (stored IntegradoGD is "S"), which later validation and saving
' read. Saving and deleting run inside a transaction with a multi-user lock and write a log entry.
' Saving may also send the person to the document-management integration service, and Limpa
' returns the form to its initial lookup state.
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class clrCadastroPessoa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' True when the last lookup found no person, so Grava inserts instead of updating, the CPF
    ''' duplicate check applies and FunCadastroIntegrado returns False; Limpa resets it to False.
    ''' </summary>
    Dim glfInclusao As Boolean
    ''' <summary>
    ''' True only when the loaded person's IntegradoGD is "S"; FunValidarIntegracao1Doc then skips
    ''' the sector and function requirements.
    ''' </summary>
    Dim glfCadastroIntegrado As Boolean
    ''' <summary>
    ''' Integration service that supplies the sector list, the Integrado1Doc switch and
    ''' GravarUsuario, which sends the person as a user.
    ''' </summary>
    Private ReadOnly glfIntegracaoGD As IIntegracaoGestaoDocumentosServico
    ''' <summary>
    ''' Person service used for lookups by code or CPF, the search dialogs and the next free code.
    ''' </summary>
    Private ReadOnly glfPessoaServico As IPessoaServico

    Public WithEvents txtdsEnderecoEletronico As SUControls.ISUMask
    Public WithEvents msknrCPF As SUControls.ISUMask
    Public WithEvents mskCdPessoa As SUControls.ISUMask
    Public WithEvents cboSetor1Doc As SUControls.ISUComboBox
    Public WithEvents fraIntegracao1Doc As SUControls.ISUFrame
    Public WithEvents txtnmPessoa As SUControls.ISUMask
    Public WithEvents txtnrIdentidade As SUControls.ISUMask
    Public WithEvents txtnrCRC As SUControls.ISUMask
    Public WithEvents txtnrMatricula As SUControls.ISUMask
    Public WithEvents txtnmOrgaoEmissor As SUControls.ISUMask
    Public WithEvents mskdtEmissaoIdentidade As SUControls.ISUMask
    Public WithEvents txtdsEndereco As SUControls.ISUMask
    Public WithEvents txtdsBairro As SUControls.ISUMask
    Public WithEvents txtdsCidade As SUControls.ISUMask
    Public WithEvents mskCdCEP As SUControls.ISUMask
    Public WithEvents txtsgUF As SUControls.ISUMask
    Public WithEvents txtnrTelefoneResidencial As SUControls.ISUMask
    Public WithEvents txtnrTelefoneComercial As SUControls.ISUMask
    Public WithEvents txtnrTelefoneCelular As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskFuncao1Doc As SUControls.ISUMask

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

        Me.glfIntegracaoGD = New IntegracaoGestaoDocumentosServico(False)
        Me.glfPessoaServico = New PessoaServico(False)

    End Sub


    ''' <summary>
    ''' An empty field also fails here, so the e-mail is mandatory both on Leave and when saving.
    ''' </summary>
    Private Function funValidaEmail() As Boolean
        If Not SULibrary.supCampoPreenchido(txtdsEnderecoEletronico) Then
            funValidaEmail = False
        ElseIf Not FuncoesValidacaoGenericas.fugValidaEmail(txtdsEnderecoEletronico.Text, True) Then
            funValidaEmail = False
        Else
            funValidaEmail = True
        End If
    End Function


    ''' <summary>
    ''' parGravandoRegistro enables the duplicate-CPF lookup only while saving a new person; on
    ''' Leave it is False because an existing CPF is expected and is then loaded for editing.
    ''' </summary>
    Private Function funValidaCPF(ByVal parGravandoRegistro As Boolean) As Boolean
        If Not SULibrary.supCampoPreenchido(msknrCPF) Then
            funValidaCPF = False
        ElseIf Not FuncoesValidacaoGenericas.fugValidaCPF(msknrCPF.Text, True) Then
            funValidaCPF = False
        ElseIf glfInclusao AndAlso parGravandoRegistro AndAlso Not glfPessoaServico.ObterPorCPF(Val(msknrCPF.Text), glbDataBasePAODBC) Is Nothing Then
            SULibrary.supSMsgBox("Já existe uma pessoa cadastrada com o CPF informado.", MsgBoxStyle.Exclamation)
            funValidaCPF = False
        Else
            funValidaCPF = True
        End If
    End Function
    ''' <summary>
    ''' Fills the sector combo once per form load, fixes the CPF mask to digits only, and marks the
    ''' form so the first Paint clears it.
    ''' </summary>
    Public Sub Form_Load()

        subPoeHelpContexIdObjetos(Form)
        SULibrary.supAtribuiPermissaoBotoes(Form)
        SULibrary.supCentralizaForm(Form)
        SULibrary.supTornaLabelTransparente(Form)

        SubPrepararTelaCamposIntegracao()

        msknrCPF.Mask = "000000000-00"

        Form.Tag = "#LIMPAR#"
    End Sub

    ''' <summary>
    ''' Paint fires many times, so resetting the tag makes the clear and the KeyPreview setting
    ''' happen only on the first paint after Form_Load.
    ''' </summary>
    Public Sub Form_Paint()

        If Form.Tag = "#LIMPAR#" Then

            Form.Tag = ""

            SULibrary.supLimpaForm(Form)

            If SULibrary.supAmbienteDesktop Then
                Form.KeyPreview = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints one block per row of locConsulta, building each line in a 132-character blank buffer
    ''' where each supMontaLinha call places a value at a given width and column. Each block ends
    ''' with a 132-dot separator. It stops early when glbRelatorioCancelado is set, and it resets
    ''' the hourglass only if the report initialised; sbbButtonBar_Imprime resets it again
    ''' afterwards.
    ''' </summary>
    Private Sub ImprimeTabela(ByVal locConsulta As SULibrary.clsContainer)

        Dim strLinha As String = ""

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' For this entry-system value the library's global database handles are pointed at the PA
        ' databases, both before and after the report is initialised.
        If SISTEMA_ENTRADA = "IAcetil" Then
            SULibrary.glbDatabase = glbDataBasePA
            SULibrary.glbNomeDatabase = glbNomeDataBasePA
            SULibrary.glbDataBaseODBC = glbDataBasePAODBC
        End If

        If SULibrary.supInicializaRelatorio(296, "<@ " + glbnmEstado + "@><@ Cadastro de Pessoa @><@ " + glbnmPrefeitura + "@><1/6>", Nothing) Then

            If SISTEMA_ENTRADA = "IAcetil" Then
                SULibrary.glbDatabase = glbDataBasePA
                SULibrary.glbNomeDatabase = glbNomeDataBasePA
                SULibrary.glbDataBaseODBC = glbDataBasePAODBC
            End If

            Do While Not locConsulta.EOF

                If SULibrary.glbRelatorioCancelado Then
                    Exit Do
                End If

                strLinha = VBLibrary.VB6Methods.String6(132, " ")
                ' The code is zero-padded to four digits, so 7 prints as 0007; the CPF is then
                ' formatted with dots and a hyphen, for example 12345678901 becomes
                ' 123.456.789-01.
                SULibrary.supMontaLinha(strLinha, VBLibrary.VB6Methods.Format6(locConsulta.FieldByName("cdPessoa").AsInteger, "0000", 0, 0), 4, "E", 1)
                SULibrary.supMontaLinha(strLinha, "Nome: ", 6, "E", 9)
                SULibrary.supMontaLinha(strLinha, Left(locConsulta.FieldByName("nmPessoa").AsString, 80), 80, "E", 15)
                SULibrary.supMontaLinha(strLinha, "CPF: ", 5, "E", 98)
                SULibrary.supMontaLinha(strLinha, VBLibrary.VB6Methods.Format6(locConsulta.FieldByName("nrCPF").AsString, "###\.###\.###-##", 0, 0), 14, "E", 103)
                SULibrary.supImprimeLinha(strLinha, "")

                SULibrary.supMontaLinha(strLinha, "Identidade/Emissor: ", 22, "E", 9)
                SULibrary.supMontaLinha(strLinha, Left(locConsulta.FieldByName("nrIdentidade").AsString, 20), 20, "E", 29)
                SULibrary.supMontaLinha(strLinha, Left(locConsulta.FieldByName("nmOrgaoEmissor").AsString, 20), 20, "E", 60)
                SULibrary.supMontaLinha(strLinha, "Data emissão: ", 15, "E", 98)
                SULibrary.supMontaLinha(strLinha, VBLibrary.VB6Methods.Format6(locConsulta.FieldByName("dtEmissaoIdentidade").Value, "dd/mm/yyyy", 0, 0), 10, "D", 112)
                SULibrary.supImprimeLinha(strLinha, "")

                ' The address block prints only when address or city is filled. The contact block
                ' is nested inside it, so phones and e-mail are omitted for a person with no
                ' address and no city.
                If (locConsulta.FieldByName("dsEndereco").AsString <> "") Or (locConsulta.FieldByName("dsCidade").AsString <> "") Then

                    SULibrary.supMontaLinha(strLinha, "Endereço: ", 11, "E", 9)
                    SULibrary.supMontaLinha(strLinha, Left(locConsulta.FieldByName("dsEndereco").AsString, 80), 80, "E", 19)
                    SULibrary.supImprimeLinha(strLinha, "")

                    SULibrary.supMontaLinha(strLinha, "Bairro: ", 8, "E", 9)
                    SULibrary.supMontaLinha(strLinha, Left(locConsulta.FieldByName("dsBairro").AsString, 50), 50, "E", 17)
                    SULibrary.supMontaLinha(strLinha, "CRC: ", 5, "E", 70)
                    SULibrary.supMontaLinha(strLinha, locConsulta.FieldByName("nrCRC").AsString, 20, "E", 75)
                    SULibrary.supMontaLinha(strLinha, "Matrícula: ", 11, "E", 98)
                    SULibrary.supMontaLinha(strLinha, locConsulta.FieldByName("nrMatricula").AsString, 20, "E", 109)
                    SULibrary.supImprimeLinha(strLinha, "")

                    SULibrary.supMontaLinha(strLinha, "Cidade/UF: ", 14, "E", 9)
                    SULibrary.supMontaLinha(strLinha, Left(locConsulta.FieldByName("dsCidade").AsString, 50), 50, "E", 20)
                    SULibrary.supMontaLinha(strLinha, locConsulta.FieldByName("sgUF").AsString, 2, "E", 80)
                    SULibrary.supMontaLinha(strLinha, "CEP: ", 5, "E", 98)
                    ' The CEP is stored as an integer, so the 00000-000 pattern restores leading
                    ' zeros: 1234567 prints as 01234-567.
                    SULibrary.supMontaLinha(strLinha, VBLibrary.VB6Methods.Format6(locConsulta.FieldByName("cdCEP").AsInteger, "00000-000", 0, 0), 9, "E", 103)
                    SULibrary.supImprimeLinha(strLinha, "")

                    If (Trim(locConsulta.FieldByName("nrTelefoneResidencial").AsString) <> "") Or (Trim(locConsulta.FieldByName("nrTelefoneComercial").AsString) <> "") Or (Trim(locConsulta.FieldByName("nrTelefoneCelular").AsString) <> "") Or (Trim(locConsulta.FieldByName("dsEnderecoEletronico").AsString) <> "") Then

                        SULibrary.supMontaLinha(strLinha, "Tel. Com.: ", 11, "E", 9)
                        SULibrary.supMontaLinha(strLinha, Left(Trim(locConsulta.FieldByName("nrTelefoneComercial").AsString), 20), 20, "E", 20)
                        SULibrary.supMontaLinha(strLinha, "Tel. Res.: ", 11, "E", 98)
                        SULibrary.supMontaLinha(strLinha, Left(Trim(locConsulta.FieldByName("nrTelefoneResidencial").AsString), 20), 20, "E", 109)
                        SULibrary.supImprimeLinha(strLinha, "")

                        SULibrary.supMontaLinha(strLinha, "Tel. Celular: ", 14, "E", 9)
                        SULibrary.supMontaLinha(strLinha, Left(Trim(locConsulta.FieldByName("nrTelefoneCelular").AsString), 20), 20, "E", 23)
                        SULibrary.supImprimeLinha(strLinha, "")

                        SULibrary.supMontaLinha(strLinha, "E-mail: ", 8, "E", 9)
                        SULibrary.supMontaLinha(strLinha, Left(Trim(locConsulta.FieldByName("dsEnderecoEletronico").AsString), 100), 100, "E", 17)
                        SULibrary.supImprimeLinha(strLinha, "")
                    End If
                End If

                SULibrary.supImprimeLinha(VBLibrary.VB6Methods.String6(132, "."), "")

                locConsulta.MoveNext()
            Loop

            ImprimeRodapeRelatorioRel()

            SULibrary.supFinalizaRelatorio(Nothing)

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End If

    End Sub

    ''' <summary>
    ''' Opens the person search; on a selection the code is filled and focus moves on, which fires
    ''' mskCdPessoa_Leave to load the record.
    ''' </summary>
    Public Sub mskCdPessoa_ButtonClick()
        Dim pessoa As PPAPessoaViewModel

        pessoa = glfPessoaServico.Consultar(False, glbDataBasePAODBC)
        If Not pessoa Is Nothing Then
            mskCdPessoa.Text = pessoa.cdPessoa
            SULibrary.supProximoCampo(Form)
        End If
    End Sub

    ''' <summary>
    ''' Loads every sector into cboSetor1Doc with the name as text and the code as item value, which
    ''' FunIntegrarPessoa1Doc later reads back. A failure is reported and leaves the combo partially
    ''' filled or empty.
    ''' </summary>
    Private Sub SubPrepararTelaCamposIntegracao()
        Try
            Dim setores As ICollection(Of IntegracaoGestaoDocumentosSetorViewModel)
            setores = glfIntegracaoGD.ObterTodosSetores()

            For Each setor As IntegracaoGestaoDocumentosSetorViewModel In setores
                sugInsereRegistroCombo(cboSetor1Doc, setor.Nome, setor.Codigo)
            Next
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The integration frame shows only when integration is on and the person is not already
    ''' integrated; "S" marks the record as integrated. Limpa passes "", which hides the frame and
    ''' clears the flag.
    ''' </summary>
    Private Sub SubAjustarTelaCamposIntegracao(ByVal parIntegradoGD As String)
        fraIntegracao1Doc.Visible = parIntegradoGD = "N" AndAlso glfIntegracaoGD.Integrado1Doc
        glfCadastroIntegrado = parIntegradoGD = "S"
    End Sub

    ''' <summary>
    ''' Sets glfInclusao from whether a person was found; on Nothing it returns without touching the
    ''' fields, so any values already typed remain for the new record.
    ''' </summary>
    Private Sub SubPreencherTelaViewModel(ByVal parPessoa As PPAPessoaViewModel)
        glfInclusao = parPessoa Is Nothing
        If glfInclusao Then
            Exit Sub
        End If

        mskCdPessoa.Text = parPessoa.cdPessoa
        ' Pads the CPF to eleven digits so leading zeros survive the numeric value, for example
        ' 1234567890 becomes 01234567890.
        msknrCPF.Text = VBLibrary.VB6Methods.Format6(parPessoa.nrCPF, "00000000000", 0, 0)

        ' For an integrated person the CPF field is hidden and the formatted CPF is shown as the
        ' code field's description.
        If parPessoa.IntegradoGD = "S" Then
            msknrCPF.Visible = False
            mskCdPessoa.Description = String.Format("CPF: {0}", parPessoa.nrCPFFormatado)
        Else
            msknrCPF.Visible = True
            mskCdPessoa.Description = ""
        End If

        txtnmPessoa.Text = parPessoa.nmPessoa
        txtnrIdentidade.Text = parPessoa.nrIdentidade
        txtnrCRC.Text = parPessoa.nrCRC
        txtnrMatricula.Text = parPessoa.nrMatricula
        txtnmOrgaoEmissor.Text = parPessoa.nmOrgaoEmissor

        ' The date is shown only when later than the literal in the test, so an unset value leaves
        ' the cleared field empty.
        If parPessoa.dtEmissaoIdentidade > #12/30/1899# Then
            mskdtEmissaoIdentidade.Text = parPessoa.dtEmissaoIdentidade
        End If

        txtdsEndereco.Text = parPessoa.dsEndereco
        txtdsBairro.Text = parPessoa.dsBairro
        txtdsCidade.Text = parPessoa.dsCidade
        mskCdCEP.Text = parPessoa.cdCEP

        txtsgUF.Text = parPessoa.sgUF
        txtnrTelefoneResidencial.Text = parPessoa.nrTelefoneResidencial
        txtnrTelefoneComercial.Text = parPessoa.nrTelefoneComercial
        txtnrTelefoneCelular.Text = parPessoa.nrTelefoneCelular
        txtdsEnderecoEletronico.Text = parPessoa.dsEnderecoEletronico
        ' Delete is enabled only here, so it is available only after an existing person has been
        ' loaded.
        sbbButtonBar.Buttons("Exclui").Enabled = True
    End Sub

    ''' <summary>
    ''' A blank or zero code is replaced by the next free number, so a new person gets a code. The
    ''' code is then looked up, and a miss puts the form in inclusion mode. Either way the code
    ''' field is locked and Grava is enabled.
    ''' </summary>
    Public Sub mskCdPessoa_Leave()

        Dim pessoa As PPAPessoaViewModel

        If Not SULibrary.supValidaCampo(mskCdPessoa) Then
            Exit Sub
        End If
        If Val(mskCdPessoa.Text) = 0 Then
            mskCdPessoa.Text = glfPessoaServico.ObterProximaNumeracao(glbDataBasePAODBC)
        End If
        If SULibrary.supCampoPreenchido(mskCdPessoa) Then

            pessoa = glfPessoaServico.ObterPorCodigo(Val(mskCdPessoa.Text), glbDataBasePAODBC)
            SubPreencherTelaViewModel(pessoa)
            SubAjustarTelaCamposIntegracao(If(pessoa Is Nothing, "N", pessoa.IntegradoGD))

            sbbButtonBar.Buttons("Grava").Enabled = True
            mskCdPessoa.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The calendar form exchanges its date through glbDtCalendario, which is seeded with the
    ''' movement date before the form is shown modally (Show(1)). The result is copied back only if
    ''' it is still a valid date.
    ''' </summary>
    Public Sub mskdtEmissaoIdentidade_ButtonClick()

        glbDtCalendario = VariaveisGlobais.glbDtMovimento
        If SULibrary.supAmbienteDesktop Then
            ' The popup is placed next to the field only on the desktop; elsewhere the previous
            ' glbTopCalendario and glbLeftCalendario values are reused.
            glbTopCalendario = mskdtEmissaoIdentidade.Top + Form.Top + 1350
            glbLeftCalendario = mskdtEmissaoIdentidade.Left + mskdtEmissaoIdentidade.Width + Form.Left + 100
        End If

        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(1)

        If VBLibrary.VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtEmissaoIdentidade.Text = glbDtCalendario
        End If
    End Sub

    ''' <summary>
    ''' Identity number and date blank together is accepted. Otherwise the date must pass the mask
    ''' and date checks, and its year must be above 1900 and not after glbExercicio. Any failure
    ''' returns focus to the field.
    ''' </summary>
    Public Sub mskdtEmissaoIdentidade_Leave()

        Dim objData

        If Trim(txtnrIdentidade.Text) = "" And mskdtEmissaoIdentidade.Text = "" Then
            Exit Sub
        End If

        If Not SULibrary.supValidaCampo(mskdtEmissaoIdentidade) Then
            Exit Sub
        End If

        If Not SULibrary.supCampoPreenchido(mskdtEmissaoIdentidade) Then
            Exit Sub
        End If

        If Not SULibrary.supValidaData(mskdtEmissaoIdentidade, objData) Then
            SULibrary.supVoltaCampo(mskdtEmissaoIdentidade)
            Exit Sub
        End If
        If Year(mskdtEmissaoIdentidade.Text) <= 1900 OrElse CInt(glbExercicio) < Year(mskdtEmissaoIdentidade.Text) Then
            SULibrary.supSMsgBox("Data inválida.", MsgBoxStyle.Exclamation)
            SULibrary.supVoltaCampo(mskdtEmissaoIdentidade)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The search result carries the formatted CPF, so dots and hyphen are removed to fit the
    ''' digit-only mask set in Form_Load.
    ''' </summary>
    Public Sub msknrCPF_ButtonClick()
        Dim pessoa As PPAPessoaViewModel

        pessoa = glfPessoaServico.Consultar(True, glbDataBasePAODBC)
        If Not pessoa Is Nothing Then
            msknrCPF.Text = pessoa.nrCPFFormatado.Replace(".", "").Replace("-", "")
            SULibrary.supProximoCampo(Form)
        End If
    End Sub

    ''' <summary>
    ''' After format validation the CPF is looked up, and a miss means inclusion. Both key fields
    ''' are then locked, so they can only be changed after Limpa.
    ''' </summary>
    Public Sub msknrCPF_Leave()
        Dim pessoa As PPAPessoaViewModel

        If Not SULibrary.supValidaCampo(msknrCPF) Then
            Exit Sub
        End If
        If Not funValidaCPF(False) Then
            SULibrary.supVoltaCampo(msknrCPF)
            Exit Sub
        End If

        pessoa = glfPessoaServico.ObterPorCPF(Val(msknrCPF.Text), glbDataBasePAODBC)
        SubPreencherTelaViewModel(pessoa)
        SubAjustarTelaCamposIntegracao(If(pessoa Is Nothing, "N", pessoa.IntegradoGD))

        mskCdPessoa.Enabled = False
        msknrCPF.Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = True

    End Sub

    ''' <summary>
    ''' Blocks deletion when the person has identifiers in the PA database or is a travel-document
    ''' beneficiary in the TC database; a failed query also blocks it.
    ''' </summary>
    Private Function funPodeExcluir() As Boolean
        Dim rs As VBLibrary.DAORecordset

        'Não permite excluir pessoas com identificadores cadastrados
        If Not SULibrary.supConsultaSQL("SELECT TOP 1 1 FROM PPAIdentificadorPessoa WHERE cdPessoa = " & Val(mskCdPessoa.Text), 0, glbDataBasePAODBC, rs) Then
            Return False
        End If
        If Not rs.EOF Then
            SULibrary.supSMsgBox("Não é possível realizar a exclusão pois existem identificadores cadastrados para a pessoa selecionada.", MsgBoxStyle.Information)
            Return False
        End If
        rs.Close()

        'Não permite excluir pessoas vinculadas a beneficiários de Documentos de Viagens
        If Not SULibrary.supConsultaSQL("SELECT TOP 1 1 FROM BeneficiarioViagens WHERE cdTipoBeneficiario = 1 AND cdBeneficiario = " & Val(mskCdPessoa.Text), 0, glbDataBaseTCODBC, rs) Then
            Return False
        End If
        If Not rs.EOF Then
            SULibrary.supSMsgBox("Não é possível realizar a exclusão pois a pessoa selecionada foi definida como um beneficiário de Documento de Viagens.", MsgBoxStyle.Information)
            Return False
        End If
        rs.Close()

        Return True
    End Function

    ''' <summary>
    ''' Checks for dependents and asks for confirmation first. It then reloads the row by CPF to
    ''' detect a deletion made by another user, and inside a transaction deletes by CPF and writes
    ''' the log. Errors jump to Erro, which rolls back and reports.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim Data As SULibrary.clsContainer
        Dim objContainerDB As clsContainerDB

        On Error GoTo Erro

        If Not funPodeExcluir() Then Exit Sub

        If Not SULibrary.supConfirmaExclusao() Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Data = New SULibrary.clsContainer

        SULibrary.glbSQL = "SELECT * FROM PPAPessoa"
        SULibrary.glbSQL = SULibrary.glbSQL & " WHERE nrCPF = " & Val(msknrCPF.Text)

        CarregaSQL_PA(SULibrary.glbSQL, Data, False)

        objContainerDB = New clsContainerDB

        If Not Data.EOF Then

            ' The authorization check happens after the reload and before the transaction starts,
            ' so a refusal leaves nothing to roll back.
            If Not SULibrary.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            sugBeginTrans()

            ' The multi-user lock is taken only after the transaction begins, so it is released
            ' with the commit or rollback.
            SugBloqueiaAcessoMultiUsuario()

            objContainerDB.Inicializar("PPAPessoa", enuBancoFinanceira.FINANCEIRA, SULibrary.TipoParametro.ENTRADA)

            objContainerDB.Servico = enumContainerDBServico.enuDelete

            objContainerDB.Data.FieldByName("nrCPF").AsString = Val(msknrCPF.Text)

            ' The delete matches rows by nrCPF, not by cdPessoa.
            objContainerDB.CamposChave = "nrCPF"

            If Not objContainerDB.Executar() Then
                sugRollback()

                GoTo Erro
            End If

            objContainerDB = Nothing

            glbFuncao = Form.Text
            glbServico = "Exclusão: Pessoa " & Val(msknrCPF.Text)

            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                sugRollback()

                Exit Sub
            End If

            sugCommitTrans()

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            SULibrary.supLimpaForm(Form)
        Else
            Data = Nothing

            SULibrary.supSMsgBox("Pessoa não encontrada! A mesma foi excluída por outro usuário. ", MsgBoxStyle.Information)
            SULibrary.supLimpaForm(Me.Form)
        End If

        Exit Sub
Erro:
        sugRollback()
        sugTrataMensagensSistema()
    End Sub


    ''' <summary>
    ''' Requires a name and a valid, non-duplicate CPF when including, plus a valid e-mail. UF is
    ''' required only when a city is given. Integration fields are required when
    ''' FunValidarIntegracao1Doc asks for them.
    ''' </summary>
    Private Function funPodeGravar() As Boolean

        If Not SULibrary.supCampoPreenchido(txtnmPessoa) Then
            Return False
        End If
        If Not funValidaCPF(True) Then
            SULibrary.supVoltaCampo(msknrCPF)
            Return False
        End If
        If Not funValidaEmail() Then
            SULibrary.supVoltaCampo(txtdsEnderecoEletronico)
            Return False
        End If

        If Not String.IsNullOrWhiteSpace(txtdsCidade.Text) Then
            If Not SULibrary.supCampoPreenchido(txtsgUF) Then
                Return False
            End If
        End If

        If Not Me.FunValidarIntegracao1Doc Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Skips the checks when integration is off or the person is already integrated; otherwise
    ''' sector and function must both be filled.
    ''' </summary>
    Private Function FunValidarIntegracao1Doc() As Boolean

        If Not glfIntegracaoGD.Integrado1Doc OrElse glfCadastroIntegrado Then
            Return True
        End If

        If Not SULibrary.supCampoPreenchido(cboSetor1Doc) Then
            Return False
        End If
        If Not SULibrary.supCampoPreenchido(mskFuncao1Doc) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sends name, e-mail, function as profile, selected sector code and the digit-only CPF to the
    ''' integration service; the result is False when the service reports failure.
    ''' </summary>
    Private Function FunIntegrarPessoa1Doc() As Boolean

        Dim usuarioViewModel As New IntegracaoGestaoDocumentosUsuarioViewModel With {
                .Nome = txtnmPessoa.Text,
                .Email = txtdsEnderecoEletronico.Text,
                .Perfil = mskFuncao1Doc.Text,
                .CodigoSetor = fugRetornaValorCombo(cboSetor1Doc),
                .CPF = msknrCPF.Text
            }

        If Not glfIntegracaoGD.GravarUsuario(usuarioViewModel) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' The log text depends on glfInclusao, for example "Inclusão: Pessoa, CPF Nro. 12345678901".
    ''' </summary>
    Private Function FunIncluirLog() As Boolean
        glbFuncao = Form.Text

        glbServico = If(glfInclusao, "Inclusão", "Alteração")
        glbServico &= ": Pessoa, CPF Nro. " & Val(msknrCPF.Text)

        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Decides whether Grava must call the integration service: True (skip) when integration is off
    ''' or the stored flag is "S", False for a new person or a stored "N". If the code no longer
    ''' finds a row, pessoa is Nothing and the comparison gives Nothing, which Return converts to
    ''' False.
    ''' </summary>
    Private Function FunCadastroIntegrado() As Boolean

        If Not glfIntegracaoGD.Integrado1Doc Then
            Return True
        End If

        If glfInclusao Then
            Return False
        End If

        Dim pessoa As PPAPessoaViewModel = glfPessoaServico.ObterPorCodigo(Val(mskCdPessoa.Text), glbDataBasePAODBC)
        Return pessoa?.IntegradoGD = "S"
    End Function

    ''' <summary>
    ''' Inside the locked transaction, a new person whose code was taken meanwhile gets the next
    ''' free number. The ByRef flag lets Grava tell the user after the commit.
    ''' </summary>
    Private Sub SubAjustarProximaNumeracao(ByRef parAlterouNumeracao As Boolean)
        If glfInclusao AndAlso glfPessoaServico.ObterPorCodigo(Val(mskCdPessoa.Text), glbDataBasePAODBC) IsNot Nothing Then
            mskCdPessoa.Text = glfPessoaServico.ObterProximaNumeracao(glbDataBasePAODBC)
            parAlterouNumeracao = True
        End If
    End Sub

    ''' <summary>
    ''' Validates, then in one transaction takes the lock and fixes a duplicate code. It reads the
    ''' integration state before the write changes it, inserts or updates by CPF, logs, and
    ''' integrates if needed. Any exception rolls everything back.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim objContainerDB As clsContainerDB
        Dim blfAlterouNumeracao As Boolean
        Dim blfIntegrado1Doc As Boolean

        If Not funPodeGravar() Then
            Exit Sub
        End If

        Try
            If Not SULibrary.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível verificar a permissão.")
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            ' Must run after the lock so the chosen code cannot be taken by another user before
            ' the insert.
            Call SubAjustarProximaNumeracao(blfAlterouNumeracao)

            'Esta chamada deve ser feita antes de executar o
            'container pois o mesmo pode alterar a integração GD pessoa.
            blfIntegrado1Doc = FunCadastroIntegrado()


            objContainerDB = New clsContainerDB

            objContainerDB.Inicializar("PPAPessoa", enuBancoFinanceira.FINANCEIRA, SULibrary.TipoParametro.ENTRADA)

            ' glfInclusao decides the operation; in both cases the row is matched by nrCPF.
            objContainerDB.Servico = If(glfInclusao, enumContainerDBServico.enuInsert, enumContainerDBServico.enuUpdate)

            objContainerDB.CamposChave = "nrCPF"

            objContainerDB.Data.FieldByName("nrCPF").AsString = msknrCPF.Text
            objContainerDB.Data.FieldByName("cdPessoa").AsInteger = mskCdPessoa.Text
            objContainerDB.Data.FieldByName("cdUnidadeGestora").AsInteger = CInt(glbcdUgCriacao)
            objContainerDB.Data.FieldByName("nmPessoa").AsString = txtnmPessoa.Text
            objContainerDB.Data.FieldByName("nrIdentidade").AsString = txtnrIdentidade.Text
            objContainerDB.Data.FieldByName("nmOrgaoEmissor").AsString = txtnmOrgaoEmissor.Text
            objContainerDB.Data.FieldByName("dtEmissaoIdentidade").Value = mskdtEmissaoIdentidade.Text
            objContainerDB.Data.FieldByName("nrCRC").AsString = txtnrCRC.Text
            objContainerDB.Data.FieldByName("nrMatricula").AsString = txtnrMatricula.Text
            objContainerDB.Data.FieldByName("dsEndereco").AsString = txtdsEndereco.Text
            objContainerDB.Data.FieldByName("dsBairro").AsString = txtdsBairro.Text
            objContainerDB.Data.FieldByName("dsCidade").AsString = txtdsCidade.Text
            objContainerDB.Data.FieldByName("cdCEP").AsInteger = Val(mskCdCEP.Text)
            objContainerDB.Data.FieldByName("sgUF").AsString = txtsgUF.Text
            objContainerDB.Data.FieldByName("nrTelefoneResidencial").AsString = txtnrTelefoneResidencial.Text
            objContainerDB.Data.FieldByName("nrTelefoneComercial").AsString = txtnrTelefoneComercial.Text
            objContainerDB.Data.FieldByName("nrTelefoneCelular").AsString = txtnrTelefoneCelular.Text
            objContainerDB.Data.FieldByName("dsEnderecoEletronico").AsString = txtdsEnderecoEletronico.Text
            ' The stored flag follows the current integration switch, so after saving with
            ' integration on the person is marked "S" and later saves skip GravarUsuario.
            objContainerDB.Data.FieldByName("INTEGRADO_GD").AsString = If(glfIntegracaoGD.Integrado1Doc, "S", "N")

            If Not objContainerDB.Executar() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a pessoa.")
            End If


            If Not Me.FunIncluirLog Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível incluir o log.")
            End If

            ' Integration runs after the database write but before the commit, so a service
            ' failure can still roll the row and the log back.
            If Not blfIntegrado1Doc AndAlso Not Me.FunIntegrarPessoa1Doc Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível integrar o cadastro da pessoa.")
            End If

            sugCommitTrans()

            ' The message uses the code reassigned by SubAjustarProximaNumeracao, and appears only
            ' after a successful commit.
            If blfAlterouNumeracao Then
                SULibrary.supSMsgBox("O cadastro foi gravado com sucesso mas o código da pessoa mudou para " + mskCdPessoa.Text + ".", MsgBoxStyle.Information)
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            SULibrary.supLimpaForm(Me.Form)

        Catch ex As Exception
            sugRollback()
            sugTrataMensagensSistema(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Prints every person ordered by name. The button is disabled while the report runs and
    ''' re-enabled afterwards, and the form is cleared at the end.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim Data As SULibrary.clsContainer

        Data = New SULibrary.clsContainer

        sbbButtonBar.Buttons("Imprime").Enabled = False

        SULibrary.glbSQL = "SELECT * FROM PPAPessoa"
        SULibrary.glbSQL = SULibrary.glbSQL & " ORDER BY nmPessoa"
        CarregaSQL_PA(SULibrary.glbSQL, Data, False)


        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If Data.EOF Then
            SULibrary.supSMsgBox("Não possui registros a serem impressos!", MsgBoxStyle.Exclamation)
        Else
            ImprimeTabela(Data)
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Data = Nothing

        sbbButtonBar.Buttons("Imprime").Enabled = True

        SULibrary.supLimpaForm(Form)
    End Sub

    ''' <summary>
    ''' Restores the initial lookup state: fields and the sector choice cleared, key fields enabled
    ''' and CPF visible. Save and delete are disabled, inclusion mode is off, focus returns to the
    ''' code, and the integration frame is hidden.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Me.mskCdPessoa.Clear()
        Me.msknrCPF.Clear()
        Me.msknrCPF.Visible = True
        Me.txtnmPessoa.Clear()
        Me.txtnrIdentidade.Clear()
        Me.txtnrCRC.Clear()
        Me.txtnrMatricula.Clear()
        Me.txtnmOrgaoEmissor.Clear()
        Me.mskdtEmissaoIdentidade.Clear()
        Me.txtdsEndereco.Clear()
        Me.txtdsBairro.Clear()
        Me.txtdsCidade.Clear()
        Me.txtsgUF.Clear()
        Me.txtnrTelefoneResidencial.Clear()
        Me.txtnrTelefoneComercial.Clear()
        Me.txtnrTelefoneCelular.Clear()
        Me.txtdsEnderecoEletronico.Clear()
        Me.mskCdPessoa.Enabled = True
        Me.msknrCPF.Enabled = True
        mskCdCEP.Clear()
        cboSetor1Doc.ListIndex = -1
        mskFuncao1Doc.Clear()

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        glfInclusao = False

        SULibrary.supVoltaCampo(Me.mskCdPessoa)
        SubAjustarTelaCamposIntegracao("")
    End Sub

    ''' <summary>
    ''' Checks the e-mail when the field is left and returns focus to it if it is empty or
    ''' malformed.
    ''' </summary>
    Public Sub txtdsEnderecoEletronico_Leave()
        If Not SULibrary.supValidaCampo(txtdsEnderecoEletronico) Then
            Exit Sub
        End If

        If Not funValidaEmail() Then
            SULibrary.supVoltaCampo(txtdsEnderecoEletronico)
        End If
    End Sub

    ''' <summary>
    ''' Once a name is entered the CPF must already be filled; then both key fields are locked so
    ''' the loaded identity cannot change.
    ''' </summary>
    Public Sub txtNmPessoa_Leave()
        If Not SULibrary.supValidaCampo(txtnmPessoa) Then Exit Sub
        If Not SULibrary.supCampoPreenchido(txtnmPessoa) Then Exit Sub

        If Not SULibrary.supCampoPreenchido(msknrCPF) Then
            SULibrary.supVoltaCampo(msknrCPF)
            Exit Sub
        End If

        mskCdPessoa.Enabled = False
        msknrCPF.Enabled = False

    End Sub

    ''' <summary>
    ''' The table lookup returns the choice in glbItemSelect, where an empty value means nothing was
    ''' picked; the TAB keystroke moves focus on and triggers txtsgUF_Leave.
    ''' </summary>
    Public Sub txtsgUF_ButtonClick()
        Dim strTabela As String

        strTabela = "UnidadeFederacao"

        funConsultaTabela(strTabela, True)

        If SULibrary.glbItemSelect <> "" Then
            Me.txtsgUF.Text = SULibrary.glbItemSelect
            SULibrary.supSendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Upper-cases the key, then keeps only backspace (8), digits (48–57) and capitals (65–90);
    ''' anything else becomes 0 and is discarded. For example "a" (97) becomes "A" (65) and is kept,
    ''' while "-" (45) and Tab (9) are dropped.
    ''' </summary>
    Public Sub txtsgUF_KeyPress(ByRef KeyAscii As Short)
        KeyAscii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(KeyAscii)))

        If (KeyAscii < 48 And KeyAscii <> 8) Or (KeyAscii > 57 And KeyAscii < 65) Or (KeyAscii > 90) Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' UF is required only when a city is filled. A non-blank UF must exist in PPAUnidadeFederacao,
    ''' and the value is passed through the SQL string helper before it goes into the query.
    ''' </summary>
    Public Sub txtsgUF_Leave()

        If Not SULibrary.supValidaCampo(txtsgUF) Then Exit Sub

        If Not String.IsNullOrWhiteSpace(txtdsCidade.Text) Then
            If Not SULibrary.supCampoPreenchido(txtsgUF) Then
                Exit Sub
            End If
        End If

        If Not String.IsNullOrWhiteSpace(txtsgUF.Text) Then
            If SULibrary.supExisteSQL(String.Format("SELECT TOP 1 1 FROM PPAUnidadeFederacao WHERE PPAUnidadeFederacao.sgUF = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(txtsgUF.Text)), 512, glbDataBasePAODBC) = False Then
                SULibrary.supSMsgBox("M2601 - Unidade da Federação não cadastrada!", MsgBoxStyle.Exclamation)
                SULibrary.supVoltaCampo(txtsgUF)
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the generic field checks run here; the requirement depending on integration is enforced
    ''' in FunValidarIntegracao1Doc when saving.
    ''' </summary>
    Public Sub mskFuncao1Doc_Leave()
        If Not SULibrary.supValidaCampo(mskFuncao1Doc) Then Exit Sub
        If Not SULibrary.supCampoPreenchido(mskFuncao1Doc) Then Exit Sub
    End Sub


    ''' <summary>
    ''' Same as the function field: Leave runs the generic checks, and the sector is made mandatory
    ''' only when saving.
    ''' </summary>
    Public Sub cboSetor1Doc_Leave()
        If Not SULibrary.supValidaCampo(cboSetor1Doc) Then Exit Sub
        If Not SULibrary.supCampoPreenchido(cboSetor1Doc) Then Exit Sub
    End Sub

    Public Sub txtnrTelefoneComercial_Leave()

        'Ao ser teclado o DDD ,o DDD fica obrigatório.

        If Not SULibrary.supValidaCampo(txtnrTelefoneComercial) Then Exit Sub

        If Not funValidaDDD(txtnrTelefoneComercial.FormattedText) Then
            SULibrary.supVoltaCampo(txtnrTelefoneComercial)
        End If

    End Sub

    Public Sub txtnrTelefoneCelular_Leave()
        'Ao ser teclado o DDD ,o DDD fica obrigatório.
        If Not SULibrary.supValidaCampo(txtnrTelefoneCelular) Then Exit Sub

        If Not funValidaDDD(txtnrTelefoneCelular.FormattedText) Then
            SULibrary.supVoltaCampo(txtnrTelefoneCelular)
        End If
    End Sub

    Public Sub txtnrTelefoneResidencial_Leave()
        'Ao ser teclado o DDD ,o DDD fica obrigatório.
        If Not SULibrary.supValidaCampo(txtnrTelefoneResidencial) Then Exit Sub

        If Not funValidaDDD(txtnrTelefoneResidencial.FormattedText) Then
            SULibrary.supVoltaCampo(txtnrTelefoneResidencial)
        End If
    End Sub

    ''' <summary>
    ''' Reads the two characters after the first one of the formatted number as the area code. For
    ''' "(00)12345678" they are "00", CInt gives 0 and the number is rejected. A blank number is
    ''' accepted.
    ''' </summary>
    Private Function funValidaDDD(ByVal parNrTel As String) As Boolean
        If Not String.IsNullOrWhiteSpace(parNrTel) AndAlso CInt(parNrTel.Substring(1, 2)) = "0" Then
            SULibrary.supSMsgBox("O DDD do telefone é obrigatório!", MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True
    End Function
End Class
