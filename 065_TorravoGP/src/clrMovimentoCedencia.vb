' Edits the cession history of one employee contract and saves it to the database, together with
' the absence records, absence intervals and legal acts tied to each cession, and then queues the
' matching eSocial events. The grid is a virtual view over historicosCedencia. A clone of it,
' historicosCedenciaOriginais, is taken when the movements are loaded, and on save the two lists
' are compared to find the rows to delete, alter and include. Selecting an employee loads the
' movements, grid events edit the selected row, and the fraEntidade frame edits that row's
' complementary fields. Saving and deleting each run inside one transaction, and eSocial calls are
' made only after the commit. At every step a trigger object, chosen from the company's state
' code, receives the shared containerParametrosTCE.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports GARMETIX.eSocial.Layouts

Imports GP.Dominio
Imports GP.Dominio.Enums
Imports GP.DAO
Imports GP.Dominio.Extensoes
Imports GARMETIX.Utils

''' <summary>
''' Event handlers are public Subs named after a control and an event. Only the ones marked Handles
''' are bound by the language in this class; the others depend on the form wiring done by
''' SUControlador.
''' </summary>
Public Class clrMovimentoCedencia
    Inherits SUControlador

#Region " Variaveis Globais "

    ''' <summary>
    ''' A single-record parameter bag for triggerTCE. Its seven string fields are created in
    ''' Form_Initialize_VB6. Each caller overwrites only the fields it needs, so a field that is not
    ''' reassigned keeps the value from the previous call. For example, "id" is never set by
    ''' CarregarMovimentos or ExcluirLinha.
    ''' </summary>
    Private ReadOnly containerParametrosTCE As New clsContainer
    ''' <summary>
    ''' Created in Form_Load over the name, matrícula and contract controls. It supplies Matricula,
    ''' Contrato, Codigo and InformacaoDoFuncionario, and its AposSelecaoCompleta event drives the
    ''' loading of movements.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' Most DAOs here use glbDatabaseEmpresaODBC. The eSocial category DAO uses glbDataBaseODBC,
    ''' the same connection that the category lookup in mskCdCategoriaRecebido_ButtonClick uses.
    ''' </summary>
    Private ReadOnly entidadeExternaDao As EntidadeExternaDAO = New EntidadeExternaDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly eSocialCategoriaTrabalhadorDao As New eSocialCategoriaTrabalhadorDAO(glbDataBaseODBC)

    Private ReadOnly historicoAfastamentoDao As New HistoricoAfastamentoDAO(glbDatabaseEmpresaODBC, glbDataBaseODBC)
    Private ReadOnly historicoAfastamentoIntervaloDao As New HistoricoAfastamentoIntervaloDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly historicoCedenciaDao As New HistoricoCedenciaDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly motivoAfastamentoDao As New MotivoAfastamentoDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly movimentoAtoLegalDao As MovimentoAtoLegalDAO = New MovimentoAtoLegalDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly vinculoEmpregaticioDao As VinculoEmpregaticioDAO = New VinculoEmpregaticioDAO(glbDatabaseEmpresaODBC)

    ''' <summary>
    ''' Set to True only right after supCommitTrans in sbbButtonBar_Grava. It is reset in
    ''' Form_Initialize_VB6 and exposed through FoiSalvo.
    ''' </summary>
    Private _foiSalvo As Boolean
    ''' <summary>
    ''' Set in Form_Load and cleared by the first Form_Paint, so the initial clear and the optional
    ''' preload of an employee happen once.
    ''' </summary>
    Private carregandoForm As Boolean
    ''' <summary>
    ''' The translated eSocial category of the employee's employment bond, or 0 when there is no
    ''' matrícula or no bond category. It is refreshed at the end of CarregarMovimentos and controls
    ''' every category 410 rule in this class.
    ''' </summary>
    Private categoriaeSocialVinculoEmpregaticioFuncionario As Integer
    ''' <summary>
    ''' Holds the rescission date only when its month is not after the reference month. Otherwise it
    ''' stays at the default Date value, so the IsValid checks below treat the employee as not
    ''' rescinded.
    ''' </summary>
    Private dataRescisaoFuncionario As Date
    ''' <summary>
    ''' Rows shown in the grid, including rows marked as deleted and the blank placeholder row. The
    ''' grid's row indices are mapped to this list by GetObjectByGridRowIndex.
    ''' </summary>
    Private historicosCedencia As New List(Of HistoricoCedenciaModel)
    ''' <summary>
    ''' A snapshot cloned right after loading. Rows are matched to it by UId on save, and it is the
    ''' list that sbbButtonBar_Exclui walks, so rows that were never saved are not deleted from the
    ''' database.
    ''' </summary>
    Private historicosCedenciaOriginais As New List(Of HistoricoCedenciaModel)
    ''' <summary>
    ''' The row object for the grid's current row, set by trgHistoricoCedencia_RowChange and
    ''' ExcluirLinha and cleared by Limpa_form. Many handlers read it without a null check, so they
    ''' need a row to have been selected first.
    ''' </summary>
    Private historicoSelecionado As HistoricoCedenciaModel
    ''' <summary>
    ''' The employee's cdlocal, read after selection and stamped as CdLocalOrigem on each new row.
    ''' </summary>
    Private localFuncionario As Integer
    Private triggerTCE As ITriggerTCE
    Private utilizarAtoLegal As Boolean
    Private vinculoEmpregaticioFuncionario As Integer

    Public WithEvents cboCedido As ISUComboBox
    Public WithEvents cboPagamento As ISUComboBox
    Public WithEvents cmdAtoLegal As ISUCommandButton
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents cmdCancela As ISUCommandButton
    Public WithEvents cmdOK As ISUCommandButton
    Public WithEvents fraEntidade As ISUFrame
    Public WithEvents Label1_000 As ISULabel
    Public WithEvents Label1_004 As ISULabel
    Public WithEvents lblAfastamento As ISULabel
    Public WithEvents lblEntidade As ISULabel
    Public WithEvents mskcdAfastamento As ISUMask
    Public WithEvents mskCdCategoriaRecebido As ISUMask
    Public WithEvents mskDtAdmissaoRecebido As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents msksqContratoEntidade As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgHistoricoCedencia As ISUGrid
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents txtMatriculaEntidade As ISUMask
    Public WithEvents txtMatriculaESocialRecebidoEntidade As ISUMask
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents txtObservacao As ISUMask
#End Region

#Region " Propriedades "
    ''' <summary>
    ''' Lets the code that opened this form see whether a save was committed.
    ''' </summary>
    Public ReadOnly Property FoiSalvo As Boolean
        Get
            Return _foiSalvo
        End Get
    End Property
#End Region

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#Region " Controles "

    Public Sub cboCedido_SelectedIndexChanged(sender As Object, e As EventArgs)
        AjustarConformeSelecaoCboCedido()
    End Sub

    Public Sub cmdAtoLegal_Click()
        Try
            glbCdMatriculaAtoL = SelecaoFuncionario.Matricula
            glbSqContratoAtoL = SelecaoFuncionario.Contrato

            If cboCedido.ListIndex = 1 Then
                glbcdTipoMovimentoAto = 18
            Else
                glbcdTipoMovimentoAto = 5
            End If

            glbcdTipoEfetividade = 0
            glbItemSelect = "MA@ "
            glbItemSelect &= String.Format("@{0}@{1}@{2}", DiaMesEAno(historicoSelecionado.DtInicio), DiaMesEAno(historicoSelecionado.DtFim), historicoSelecionado.CdAfastamento)

            If historicoSelecionado.DtInicio.IsValid Then
                glbDocumentoLegal.ChamaMovimento = 1
                glbDocumentoLegal.InModulo = "MA"
                ' This flag makes Form_Activate disable this form and move focus to the legal-act
                ' form while that form is open.
                glbFrmMovimentoLegalIndividual = True
                glbNmModulo = "MOCE"

                Dim clr = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                supLePermissoesFuncao(sbbButtonBar.Menu)
                supAbreFormModal(clr, "", True)
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup over employees. Its title, columns, widths, return fields and SQL
    ''' are passed through glb* globals, and the chosen row comes back through glbItemSelect and
    ''' supRetiraRetorno. The SQL lists only contracts with at least one HistoricoCedencia row whose
    ''' rescission calculation date is empty or not before glbDtRef.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            CmdBotaoConsultaEspecifica.Enabled = False
            glbNomeDatabase = String.Empty
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Funcionários Cedidos/Recebidos"
            glbNomeTabela = "Funcionario"

            '---Coloque em glbCampo os nomes dos campos a serem carregados pela instrução SELECT
            glbCampo = "[CdMatricula][sqContrato]@[nmPessoa][dtadmissao][dtRescisao]"

            'Colunas da Consulta: (nome que serão exibidos no visor)
            glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão]  [Rescisao]"
            'Tamanho das Colunas em pixel:
            glbTamanhoColunas = "10 7 50 12 12 "
            glbRetorno = "cdMatricula sqContrato cdPessoa"

            glbSQL = vbCrLf & "SELECT" &
                     vbCrLf & "    cdMatricula," &
                     vbCrLf & "    sqContrato," &
                     vbCrLf & "    nmPessoa," &
                     vbCrLf & "    dtAdmissao," &
                     vbCrLf & "    dtRescisao," &
                     vbCrLf & "    Pessoa.cdPessoa" &
                     vbCrLf & "FROM Funcionario, Pessoa" &
                     vbCrLf & "WHERE Pessoa.cdPessoa = Funcionario.cdPessoa" &
                     vbCrLf & "  AND EXISTS(select HistoricoCedencia.cdMatricula" &
                     vbCrLf & "             from HistoricoCedencia" &
                     vbCrLf & "             WHERE funcionario.cdMatricula = HistoricoCedencia.cdMatricula" &
                     vbCrLf & "               AND funcionario.sqContrato = HistoricoCedencia.sqContrato)" &
                     vbCrLf & "AND (funcionario.dtCalcRescisao is null OR" &
                     vbCrLf & $"     funcionario.dtCalcRescisao >= '{Format6(glbDtRef, "mm/dd/yyyy", 0, 0)}')"

            supConsultaTabela("", Nothing)
            glbParametro = "0"
            glbParametro1 = "0"

            ' glbItemSelect is tested as a truth value; an empty result means the lookup was
            ' cancelled.
            If glbItemSelect Then 'Não foi cancelada a consulta
                supVoltaCampo(mskSqContrato)
                ' The matrícula and contract are taken from the return queue by two
                ' supRetiraRetorno calls in that order. glbItemSelect, converted to Integer, is
                ' passed as the person code.
                Dim cdMatricula As String = supRetiraRetorno()
                Dim codContrato As String = supRetiraRetorno()
                SelecaoFuncionario.CarregarFuncionario(CType(glbItemSelect, Integer), cdMatricula, CShort(codContrato))
            Else
                txtCdMatricula.Clear()
                supLimpaForm(Form)
            End If

            CmdBotaoConsultaEspecifica.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Ignored unless the Cancel button holds focus. Closes the complementary-data frame without
    ''' copying its fields back to the row, and re-enables Grava and Exclui, which
    ''' trgHistoricoCedencia_ClickOnPoint disables while the frame is open.
    ''' </summary>
    Public Sub cmdCancela_Click()

        Try
            If Not Form.ActiveControl6 Is cmdCancela Then Exit Sub
            fraEntidade.Visible = False
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            supVoltaCampo(trgHistoricoCedencia)

        Catch
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Copies the frame's fields into the selected row. Empty numeric text gives 0 through Val, and
    ''' Date.TryParse leaves the eSocial admission date at its default when the text is not a date.
    ''' The row is updated even when the mandatory received fields are missing; in that case the
    ''' frame just stays open.
    ''' </summary>
    Public Sub cmdOK_Click()


        Try

            If Not Form.ActiveControl6 Is cmdOK Then Exit Sub

            Dim camposObrigatoriosPreenchidos = VerificaCamposObrigatoriosRecebido()

            historicoSelecionado.InCedido = cboCedido.ListIndex
            historicoSelecionado.InPagamento = cboPagamento.ListIndex
            historicoSelecionado.CdMatriculaEntidade = Val(txtMatriculaEntidade.Text)
            historicoSelecionado.SqContratoEntidade = Val(msksqContratoEntidade.Text)
            historicoSelecionado.DsObservacao = txtObservacao.Text
            historicoSelecionado.CdAfastamento = Val(mskcdAfastamento.Text)

            'Recebido
            historicoSelecionado.Cd_Matricula_eSocial = txtMatriculaESocialRecebidoEntidade.Text
            Date.TryParse(mskDtAdmissaoRecebido.Text, historicoSelecionado.Dt_Admissao_eSocial)
            ' The eSocial category is kept only for a Recebido row and is forced to 0 for any
            ' other type.
            historicoSelecionado.Cd_Categoria_eSocial = If(historicoSelecionado.InCedido = MovimentoCedenciaTipo.Recebido,
                                                           Val(mskCdCategoriaRecebido.Text), 0)

            trgHistoricoCedencia.Refresh(0)

            ' When the trigger rejects the fields, the method returns with the row already changed
            ' and the frame still open.
            If Not triggerTCE.ValidarCampos Then Exit Sub

            containerParametrosTCE.FieldByName("UIdHistoricoCedencia").AsString = historicoSelecionado.UId.ToString
            containerParametrosTCE.FieldByName("cdMatricula").AsString = SelecaoFuncionario.Matricula
            containerParametrosTCE.FieldByName("sqContrato").AsString = mskSqContrato.Text
            containerParametrosTCE.FieldByName("dtInicio").AsString = DiaMesEAno(historicoSelecionado.DtInicio)
            containerParametrosTCE.FieldByName("row").Value = trgHistoricoCedencia.RowIndex
            containerParametrosTCE.FieldByName("operação").Value = "Alterar"
            containerParametrosTCE.FieldByName("id").AsString = String.Empty

            triggerTCE.Critica(containerParametrosTCE)

            If camposObrigatoriosPreenchidos Then
                fraEntidade.Visible = False
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If

            ' The row count is recomputed from the non-deleted rows so the grid stays in step with
            ' the list.
            trgHistoricoCedencia.Rows = historicosCedencia.CountNotDeleted()

        Catch
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Runs on every activation. While the legal-act form opened by cmdAtoLegal_Click is flagged,
    ''' this form is disabled and focus is sent back to it. Errors are silently ignored.
    ''' </summary>
    Public Sub Form_Activate()

        Try
            DoEvents6()
            If glbFrmMovimentoLegalIndividual Then
                Form.Enabled = False
                GPForms.frmCadastraAtoLegal.SetFocus()
            End If
        Catch
        End Try


    End Sub

    ''' <summary>
    ''' Form_Initialize_VB6 must run before triggerTCE.Init, because it creates both the trigger and
    ''' the parameter container.
    ''' </summary>
    Public Sub Form_Load()

        ' Chama Tratamento de Erros

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            Form_Initialize_VB6()

            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", True)

            ajustaPropriedadesPadrao(Form)
            carregandoForm = True

            ' The company setting decides whether the legal-act button is shown at all.
            utilizarAtoLegal = New EmpresaDAO(glbDatabaseEmpresaODBC).UtilizarAtoLegal(glbCdEmpresa)
            cmdAtoLegal.Visible = utilizarAtoLegal

            ' Column 3 (the local code) is hidden. Column 4 (the entity) gets the help button that
            ' calls trgHistoricoCedencia_ButtonClick.
            trgHistoricoCedencia.ColumnVisible(3) = False
            trgHistoricoCedencia.Column(4).HelpButton = True

            ' On desktop the frame is placed over the grid, so opening it covers the grid instead
            ' of appearing elsewhere.
            If supAmbienteDesktop() Then
                CObj(fraEntidade).Top = CObj(trgHistoricoCedencia).Top
                CObj(fraEntidade).Left = CObj(trgHistoricoCedencia).Left
            End If

            ' The combo is filled from MovimentoCedenciaTipo. ListIndex is compared to that enum
            ' and written into InCedido, so the item order must match the enum values.
            cboCedido.AddEnumItems(Of MovimentoCedenciaTipo)(False)

            triggerTCE.Init(Form)
            glbCdAtivo = 0

        Catch
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Only the first paint after Form_Load does any work. When GlbMovimentoCedenciadoContrato
    ''' carries a matrícula, that contract is loaded directly, and sbbButtonBar_Grava later closes
    ''' the form after a successful save.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If Not carregandoForm Then Exit Sub
            carregandoForm = False
            Limpa_form()
            If GlbMovimentoCedenciadoContrato.cdMatricula Then
                SelecaoFuncionario.CarregarFuncionario(GlbMovimentoCedenciadoContrato.cdPessoa,
                                                       GlbMovimentoCedenciadoContrato.cdMatricula,
                                                       CType(GlbMovimentoCedenciadoContrato.sqContrato, Short))

                supVoltaCampo(trgHistoricoCedencia)
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        SelecaoFuncionario.Finalize()
    End Sub

    ''' <summary>
    ''' Lookup over MotivoAfastamento with no custom SQL. The chosen code is written to the field,
    ''' and the TAB key is sent so focus leaves the field and mskcdAfastamento_Leave validates it.
    ''' </summary>
    Public Sub mskcdAfastamento_ButtonClick()


        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Motivo Afastamento"
            glbNomeTabela = "MotivoAfastamento"
            glbCampo = "[CdAfastamento][DsAfastamento]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdAfastamento"
            glbSQL = String.Empty
            glbNomeDatabase = String.Empty
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> String.Empty Then
                mskcdAfastamento.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

            supVoltaCampo(mskcdAfastamento)

        Catch
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try


    End Sub

    ''' <summary>
    ''' An empty or zero code returns at the Val check without a message, leaving the description
    ''' caption unchanged.
    ''' </summary>
    Public Sub mskcdAfastamento_Leave()

        Try
            If Not supValidaCampo(mskcdAfastamento) Then Exit Sub

            If Val(mskcdAfastamento.Text) = 0 Then Exit Sub

            lblAfastamento.Caption = String.Empty
            If String.IsNullOrWhiteSpace(mskcdAfastamento.Text) Then
                supSMsgBox("Informe o Código do Afastamento.", vbExclamation)
                supVoltaCampo(mskcdAfastamento)
                Exit Sub
            End If

            ' The description doubles as an existence check, since an unregistered code yields an
            ' empty caption. The legal-act button is enabled only once a code with a description
            ' has been confirmed.
            lblAfastamento.Caption = motivoAfastamentoDao.ObterDescricao(Val(mskcdAfastamento.Text))
            If String.IsNullOrWhiteSpace(lblAfastamento.Caption) Then
                supSMsgBox("Código do Afastamento não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdAfastamento)
                Exit Sub
            End If

            cmdAtoLegal.Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The lookup runs on glbDataBaseODBC and leaves category 410 out of the list. The two return
    ''' values are taken in the order code, then description.
    ''' </summary>
    Public Sub mskCdCategoriaRecebido_ButtonClick()


        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = String.Empty
            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Categoria do trabalhador no eSocial do Servidor Recebido"
            glbNomeTabela = "eSocial_Categoria_Trabalhador"

            glbCampo = "[CD_CATEGORIA_TRABALHADOR][DS_DESCRICAO]"

            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CD_CATEGORIA_TRABALHADOR DS_DESCRICAO"

            glbSQL = vbCrLf & "SELECT" &
                     vbCrLf & "    CD_CATEGORIA_TRABALHADOR," &
                     vbCrLf & "    DS_DESCRICAO" &
                     vbCrLf & "FROM eSocial_Categoria_Trabalhador" &
                     vbCrLf & "WHERE CD_CATEGORIA_TRABALHADOR <> 410" &
                     vbCrLf & "ORDER BY DS_DESCRICAO"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> String.Empty Then
                mskCdCategoriaRecebido.Text = supRetiraRetorno()
                mskCdCategoriaRecebido.Description = supRetiraRetorno()

                supVoltaCampo(mskCdCategoriaRecebido)
                SendKeys("{TAB}", False)
            End If

        Catch
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' When the employee's bond category is 410, eSocial is enabled for "Empregado" and the field
    ''' is empty, the field is left without checks. Otherwise a typed code must have a description,
    ''' and 410 is rejected and cleared while eSocial is enabled.
    ''' </summary>
    Public Sub mskCdCategoriaRecebido_Leave()
        Try
            If Not supValidaCampo(mskCdCategoriaRecebido) Then Exit Sub

            If (CShort(categoriaeSocialVinculoEmpregaticioFuncionario = 410) And
                funHabilitaeSocial("Empregado", False) And
                Not (supCampoPreenchido(mskCdCategoriaRecebido))) Then Exit Sub

            If Not String.IsNullOrWhiteSpace(mskCdCategoriaRecebido.Text) Then
                mskCdCategoriaRecebido.Description = eSocialCategoriaTrabalhadorDao.ObterDescricaoCategoriaTrabalhador(Val(mskCdCategoriaRecebido.Text))

                If String.IsNullOrWhiteSpace(mskCdCategoriaRecebido.Description) Then
                    supSMsgBox("Categoria não cadastrada.", vbExclamation)
                    supVoltaCampo(mskCdCategoriaRecebido)
                    Exit Sub
                End If
            End If

            If CShort(mskCdCategoriaRecebido.Text = "410") And funHabilitaeSocial("Empregado", False) Then
                supSMsgBox("não é permitido Categoria de Trabalhador do eSocial igual a 410", vbExclamation)
                mskCdCategoriaRecebido.Clear()
                supVoltaCampo(mskCdCategoriaRecebido)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The calendar form is shown modally and its result comes back in glbdtCalendario. A valid
    ''' date is written to the field, and the TAB key triggers mskDtAdmissaoRecebido_Leave.
    ''' </summary>
    Public Sub mskDtAdmissaoRecebido_ButtonClick()

        Try
            GPForms.frmCalendario.Show(vbModal, Nothing)

            If IsDate6(glbdtCalendario) Then
                mskDtAdmissaoRecebido.Text = glbdtCalendario
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskDtAdmissaoRecebido)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Applies only to Recebido rows. Both dates are formatted as yyyymmdd strings, so the string
    ''' comparison follows date order. The received admission date must be strictly earlier than the
    ''' contract's admission date: when the two strings are equal the date is rejected.
    ''' </summary>
    Public Sub mskDtAdmissaoRecebido_Leave()

        Try
            If cboCedido.ListIndex <> MovimentoCedenciaTipo.Recebido Then Exit Sub
            If Not supValidaCampo(mskDtAdmissaoRecebido) Then Exit Sub

            If (CShort(categoriaeSocialVinculoEmpregaticioFuncionario = 410) And
               funHabilitaeSocial("Empregado", False) And
               Not (supCampoPreenchido(mskDtAdmissaoRecebido))) Then Exit Sub

            Dim dtAdmi = SelecaoFuncionario.InformacaoDoFuncionario("dtAdmissao")
            If Format6(dtAdmi, "yyyymmdd", 0, 0) <= Format6(mskDtAdmissaoRecebido.Text, "yyyymmdd", 0, 0) Then
                MsgBox6($"Data de Admissao do eSocial Recebido deve ser inferior a Data de Admissão do contrato ({dtAdmi}).", MsgBoxStyle.OkOnly, Nothing)
                supVoltaCampo(mskDtAdmissaoRecebido)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region " Metodos "
    ''' <summary>
    ''' Reads the bond code from the employee record, looks up its eSocial category and translates
    ''' it through RetornaCodigoCategoriaTrabalhador. It returns 0 when there is no matrícula or no
    ''' category. As a side effect it stores the bond code in vinculoEmpregaticioFuncionario.
    ''' </summary>
    Public Function ObterCategoriaeSocialVinculoEmpregaticioFuncionario() As Integer
        If String.IsNullOrWhiteSpace(SelecaoFuncionario.Matricula) Then
            Return 0
        End If

        vinculoEmpregaticioFuncionario =
                BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula,
                                           CStr(SelecaoFuncionario.Contrato),
                                           "CdVinculoEmpregaticio")

        Dim vinculoEmpregaticio = vinculoEmpregaticioDao.ObterCategoriaeSocial(vinculoEmpregaticioFuncionario)
        If vinculoEmpregaticio IsNot Nothing Then
            Return New clseSocialValida().RetornaCodigoCategoriaTrabalhador(vinculoEmpregaticio.CdCategoriaTrabalhador_eSocial)
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Deletes every saved cession of the contract, not just the selected row. It first checks the
    ''' closed calculation for the reference month, then the category 410 block, the user's
    ''' confirmation and the authorization. All database work shares one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()


        Dim newRows As Integer
        Dim msgLogAtualiz As String
        Dim ehCategoria410 As Boolean


        Dim cliseSocial = New clseSocialValida
        If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then

            If VerificaCalculoFechado(-1, 9) Then
                Exit Sub
            End If

        End If

        ' For a category 410 contract, cession movements can only be altered, never deleted, so
        ' the method stops here.
        If trgHistoricoCedencia.RowIndex > 0 Then
            ehCategoria410 = cliseSocial.RetornaCodigoCategoriaTrabalhador(
                CType(BuscaDescricao("VinculoEmpregaticio",
                  BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula,
                                             CStr(SelecaoFuncionario.Contrato),
                                             "cdVinculoEmpregaticio"),
            "cdVinculoEmpregaticio",
            "cdCategoriaTrabalhador_eSocial", ""),
                    Integer)) = 410

            If ehCategoria410 Then
                supSMsgBox("Para a Categoria de Trabalhador do eSocial igual a 410, não é permitido excluir o Movimento de Cedência.", vbExclamation)
                Exit Sub
            End If
        End If

        If MsgBox6(
           "Excluir todos os lançamentos? " + Chr(13) + "Para excluir individualmente, utilize as teclas shift+del",
           vbYesNo + vbQuestion, "Mensagem") = vbNo Then
            Exit Sub

        End If

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            supBeginTrans()

            ' Walks the originals so that only rows already in the database are deleted. For each
            ' one it removes the linked legal-act movement (found only when an absence exists),
            ' the absence, the absence filter results, the cession and the absence intervals.
            For Each historicoCedencia As HistoricoCedenciaModel In historicosCedenciaOriginais
                Dim historicoAfastamento = historicoAfastamentoDao.ObterUId(historicoCedencia.CdMatricula, historicoCedencia.SqContrato, historicoCedencia.CdAfastamento, historicoCedencia.DtInicio, historicoCedencia.DtFim)
                If historicoAfastamento IsNot Nothing Then

                    Dim movimentoAtoLegal = movimentoAtoLegalDao.ObterId(historicoCedencia.CdMatricula, historicoCedencia.SqContrato, historicoCedencia.DtInicio, enuTpMoviPrinc.Cedencia, historicoCedencia.CdAfastamento)
                    If movimentoAtoLegal IsNot Nothing Then
                        movimentoAtoLegalDao.Excluir(movimentoAtoLegal, "MovimentoAtoLegal")
                    End If

                    historicoAfastamentoDao.Excluir(historicoAfastamento, "HISTORICOAFASTAMENTO")
                End If


                DeletaFiltroResultado(SelecaoFuncionario.Matricula, mskSqContrato.Text, "HistoricoAfastamento", 0)

                historicoCedenciaDao.Excluir(historicoCedencia, "HISTORICOCEDENCIA")

                msgLogAtualiz = $"EXC HISTORICOCEDENCIA - Matrícula:{SelecaoFuncionario.Matricula}"
                msgLogAtualiz &= $" ;Contrato:{SelecaoFuncionario.Contrato}"
                msgLogAtualiz &= $" ;Data Início:{historicoCedencia.DtInicio.DiaMesEAno}"
                msgLogAtualiz &= $" ;Data Fim:{historicoCedencia.DtFim.DiaMesEAno}"

                supLogAtualizacao(sbbButtonBar.Menu, msgLogAtualiz)

                ' newRows is used as a flag. The end-date check runs after the start-date check
                ' and can override it. For example, a start date in the payroll movement month
                ' with the calculation open gives -1. If the end date is also in that month but
                ' the calculation is closed, the flag goes back to 0 and the calculation is not
                ' deleted.
                newRows = 0
                If VerificaDataMovimentoFolha(historicoCedencia.DtInicio.DiaMesEAno, "") Then
                    newRows = -1
                    If VerificaCalculoFechado(0, 9) Then
                        newRows = 0
                    End If
                End If


                If VerificaDataMovimentoFolha(historicoCedencia.DtFim.DiaMesEAno, "") Then
                    newRows = -1
                    If VerificaCalculoFechado(0, 9) Then
                        newRows = 0
                    End If
                End If

                historicoAfastamentoIntervaloDao.Excluir(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, historicoCedencia.DtInicio, historicoCedencia.CdAfastamento)

                If newRows <> 0 Then
                    DeletaCalculoMatricula(SelecaoFuncionario.Codigo, SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, glbDtRef, 9,
                                           1, False, False, False, 0, True, 0)
                End If
            Next

            containerParametrosTCE.FieldByName("cdMatricula").Value = SelecaoFuncionario.Matricula
            containerParametrosTCE.FieldByName("sqContrato").Value = mskSqContrato.Text
            containerParametrosTCE.FieldByName("dtInicio").Value = String.Empty
            containerParametrosTCE.FieldByName("row").Value = 0
            containerParametrosTCE.FieldByName("operação").Value = "Excluir todos"
            ' A failed trigger deletion is raised as an exception, so the Catch block rolls back
            ' the whole transaction.
            If triggerTCE.Excluir(containerParametrosTCE) = False Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            supCommitTrans()

            ' The S-2231 exclusions are sent only after the commit, one per original row, each
            ' addressed by matrícula, contract and start date.
            For Each historicoCedencia As HistoricoCedenciaModel In historicosCedenciaOriginais
                eSocial_EnviaFilaExcluirS2231(historicoCedencia.CdMatricula, historicoCedencia.SqContrato, historicoCedencia.DtInicio)
            Next

            supLimpaForm(Form)

        Catch
            ' Rollback is attempted only when a transaction is open, because the exception can
            ' also come from before supBeginTrans.
            If glbInTransacao Then supRollback()
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Saves all grid changes. ValidarGravacao may set excluirFichaFinanceira, and the trigger's
    ''' "ValidaGrava" check must pass. Authorization is checked before the transaction starts, so a
    ''' refusal changes nothing.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()


        Dim excluirFichaFinanceira As Boolean
        Dim msgLogAtualiz As String = String.Empty

        Dim objLayS2300 = New clseSocialLayoutS2300
        Dim camposCriticaS2231 As List(Of CamposCritica)
        Dim camposCriticaTOTAL As New List(Of CamposCritica)
        Dim cliseSocialCategoriaTrab = New clseSocialValida

        If Not ValidarGravacao(excluirFichaFinanceira) Then Exit Sub

        containerParametrosTCE.FieldByName("cdMatricula").Value = SelecaoFuncionario.Matricula
        containerParametrosTCE.FieldByName("sqContrato").Value = mskSqContrato.Text
        containerParametrosTCE.FieldByName("dtInicio").Value = String.Empty
        containerParametrosTCE.FieldByName("row").Value = 0
        containerParametrosTCE.FieldByName("operação").Value = "ValidaGrava"
        containerParametrosTCE.FieldByName("id").AsString = String.Empty

        If Not triggerTCE.Critica(containerParametrosTCE) Then
            supSMsgBox("É necessário informar o código da Entidade para o TCE.", vbExclamation)
            supVoltaCampo(trgHistoricoCedencia)
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Three work sets. Deleted originals are those whose UId matches a row marked
            ' Excluido. Altered rows are rows in the Alterado state with a UId. Included rows are
            ' rows in the Incluido state whose start date was set, which leaves out the blank
            ' placeholder row from IncluirNovaLinha.
            Dim historicosOriginaisParaExcluir = historicosCedenciaOriginais.Where(Function(hco) historicosCedencia.Exists(Function(hc) hco.UId = hc.UId AndAlso hc.Excluido AndAlso hc.UId <> Guid.Empty)).ToList
            Dim historicosParaAlterar = historicosCedencia.Where(Function(hc) hc.EstadoDaEntidade = DominioBase.EstadoEntidade.Alterado AndAlso hc.UId <> Guid.Empty).ToList
            Dim historicosParaIncluir = historicosCedencia.Where(Function(hc) hc.EstadoDaEntidade = DominioBase.EstadoEntidade.Incluido AndAlso hc.DtInicio > Date.MinValue).ToList

            supBeginTrans()

            For Each hc In historicosParaAlterar
                ' First pass over altered rows. When the start date, end date or absence code
                ' changed, the legal-act movement keyed on the original values is deleted after
                ' the user confirms. A refusal, or a closed calculation for the original period,
                ' rolls back and ends the save.
                Dim historicoCedenciaOriginal = historicosCedenciaOriginais.First(Function(hco) hco.UId = hc.UId)

                'vamos excluir o movimento de ato, pois houve alterações...
                If hc.DtInicio <> historicoCedenciaOriginal.DtInicio OrElse
              hc.DtFim <> historicoCedenciaOriginal.DtFim OrElse
              hc.CdAfastamento <> historicoCedenciaOriginal.CdAfastamento Then

                    msgLogAtualiz = $"EXC MOVIMENTO FUNÇÃO- Matrícula:{SelecaoFuncionario.Matricula}"
                    msgLogAtualiz &= $" ;Contrato:{SelecaoFuncionario.Contrato}"
                    msgLogAtualiz &= $" ;Data Início:{historicoCedenciaOriginal.DtInicio.DiaMesEAno}"
                    msgLogAtualiz &= $" ;Data Fim:{historicoCedenciaOriginal.DtFim.DiaMesEAno}"

                    If VerificaDataMovimentoFolha(historicoCedenciaOriginal.DtInicio.DiaMesEAno, historicoCedenciaOriginal.DtFim.DiaMesEAno) Then

                        excluirFichaFinanceira = True
                        If VerificaCalculoFechado(-1, 9) Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            supRollback()
                            Exit Sub
                        End If

                    End If
                    'essa verificação será feita para a de cedência, afastamento
                    Dim movimentoAtoLegal = movimentoAtoLegalDao.Obter(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, historicoCedenciaOriginal.DtInicio, enuTpMoviPrinc.Cedencia, historicoCedenciaOriginal.CdAfastamento)
                    If movimentoAtoLegal IsNot Nothing Then
                        If Not supFMsgBox("Houve alteração de data no Movimento. Confirma a exclusão deste Movimento de Atos Legais?", vbYesNo + vbQuestion, 0) = vbYes Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            glbSnapShot.Close()
                            supRollback()
                            Exit Sub
                        End If
                        movimentoAtoLegalDao.Excluir(movimentoAtoLegal, "MovimentoAtoLegal")
                        supLogAtualizacao(sbbButtonBar.Menu, msgLogAtualiz)
                    End If
                End If
            Next

            'as cedências originais excluídas ou com data de início alterada terão o S-2231 excluído
            Dim historicosOriginaisParaExcluirS2231 = New List(Of HistoricoCedenciaModel)
            historicosOriginaisParaExcluirS2231.AddRange(historicosOriginaisParaExcluir)
            historicosOriginaisParaExcluirS2231.AddRange(historicosCedenciaOriginais.Where(Function(hc) historicosParaAlterar.Exists(Function(hco) hco.UId = hc.UId AndAlso hco.DtInicio <> hc.DtInicio)))

            ' Checked only when the form was opened for a specific contract that is not an
            ' inclusion. It decides whether the S-2300 inclusion is skipped after the commit.
            Dim somenteAlteracaoData As Boolean = False
            If GlbMovimentoCedenciadoContrato.cdMatricula Then
                If Not GlbMovimentoCedenciadoContrato.EhInclusao Then
                    somenteAlteracaoData = EhSomenteAlteracaoData()
                End If
            End If

            ' Each deleted original loses its absence (looked up by its original key) and its
            ' cession record, and a deletion is logged.
            historicosOriginaisParaExcluir.ForEach(Sub(hc)
                                                       Dim histAfast = historicoAfastamentoDao.ObterUId(hc.CdMatricula, hc.SqContrato, hc.CdAfastamento, hc.DtInicio, hc.DtFim)
                                                       If histAfast IsNot Nothing Then
                                                           historicoAfastamentoDao.Excluir(histAfast, "HISTORICOAFASTAMENTO")
                                                       End If

                                                       historicoCedenciaDao.Excluir(hc, "HISTORICOCEDENCIA")

                                                       supLogAtualizacao(sbbButtonBar.Menu, $"EXC HISTORICOCEDENCIA - cdMatricula: {txtCdMatricula.Text};sqContrato:{mskSqContrato.Text}")
                                                   End Sub)

            historicosParaAlterar.ForEach(Sub(hc)

                                              ' The absence is looked up by the original row's
                                              ' key, because matrícula, contract, code and dates
                                              ' may all have changed. It is deleted when the row
                                              ' has no entity, the combo index is 1, there is no
                                              ' absence code, or the motive does not generate
                                              ' absences. Otherwise it is updated to the new
                                              ' values. When none exists, a new one is created
                                              ' from the row.
                                              historicoCedenciaDao.Alterar(hc, "HISTORICOCEDENCIA")

                                              'Caso já tenha um afastamento para esta cedência, ele é excluído ou atualizado; senão um novo é incluído.
                                              Dim hcOrignal As HistoricoCedenciaModel = historicosCedenciaOriginais.First(Function(hco) hco.UId = hc.UId)

                                              ' obtem o afastamento da cedência original
                                              Dim histAfast = historicoAfastamentoDao.Obter(hcOrignal.CdMatricula,
                                                                                            hcOrignal.SqContrato,
                                                                                            hcOrignal.CdAfastamento,
                                                                                            hcOrignal.DtInicio,
                                                                                            hcOrignal.DtFim _
                                                                                            )
                                              Dim continua As Boolean = False
                                              Dim ehAfastamento As Boolean = historicoCedenciaDao.GerarAfastamento(hc.CdAfastamento)
                                              If histAfast IsNot Nothing AndAlso
                                                  (hc.CdEntidade = 0 OrElse
                                                  hc.InCedido = 1 OrElse
                                                  hc.CdAfastamento = 0 OrElse
                                                  ehAfastamento = False) Then
                                                  'Entidade: Informação não obrigatória que identifica o órgão ou empresa onde o funcionário exercerá suas atividades.

                                                  historicoAfastamentoDao.Excluir(histAfast, "HISTORICOAFASTAMENTO")
                                                  continua = True
                                              ElseIf histAfast IsNot Nothing Then
                                                  histAfast.DtInicioAfastamento = hc.DtInicio
                                                  histAfast.DtFimAfastamento = hc.DtFim
                                                  histAfast.CdMotivoAfastamento = hc.CdAfastamento
                                                  histAfast.DtGravacao = hc.DtInicio

                                                  historicoAfastamentoDao.Alterar(histAfast, "HISTORICOAFASTAMENTO")
                                                  continua = True
                                              Else
                                                  Dim hAfastamento = CriarAfastamento(hc)
                                                  historicoAfastamentoDao.Incluir(hAfastamento, "HISTORICOAFASTAMENTO")

                                                  continua = True
                                              End If

                                              ' Every branch above sets continua, so the absence
                                              ' intervals are rewritten and the absence filter
                                              ' results are cleared for each altered row.
                                              If continua = True Then
                                                  If Not GravaHistoricoAfastamentoIntervalos(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, hc.DtInicio, hc.DtFim, hc.CdAfastamento) Then
                                                      supRollback()
                                                      Exit Sub
                                                  End If

                                                  DeletaFiltroResultado(SelecaoFuncionario.Matricula, mskSqContrato.Text, "HistoricoAfastamento", 0)
                                              End If

                                              supLogAtualizacao(sbbButtonBar.Menu, $"ALT HISTORICOCEDENCIA - cdMatricula: {txtCdMatricula.Text};sqContrato:{mskSqContrato.Text}")
                                          End Sub)

            'Inclusão de uma nova cedência, com o afastamento gerado quando for o caso.

            historicosParaIncluir.ForEach(Sub(hc)

                                              historicoCedenciaDao.Incluir(hc, "HISTORICOCEDENCIA")

                                              ' A new cession gets an absence only when the motive
                                              ' generates absences, an entity is set, the row is
                                              ' Cedido and an absence code is given.
                                              If historicoCedenciaDao.GerarAfastamento(hc.CdAfastamento) AndAlso hc.CdEntidade > 0 AndAlso hc.InCedido = MovimentoCedenciaTipo.Cedido AndAlso hc.CdAfastamento > 0 Then
                                                  Dim histAfast = CriarAfastamento(hc)
                                                  historicoAfastamentoDao.Incluir(histAfast, "HISTORICOAFASTAMENTO")

                                                  If Not GravaHistoricoAfastamentoIntervalos(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, hc.DtInicio, hc.DtFim, hc.CdAfastamento) Then
                                                      supRollback()
                                                      Exit Sub
                                                  End If

                                                  DeletaFiltroResultado(SelecaoFuncionario.Matricula, mskSqContrato.Text, "HistoricoAfastamento", 0)
                                              End If

                                              supLogAtualizacao(sbbButtonBar.Menu, $"INC HISTORICOCEDENCIA - cdMatricula: {txtCdMatricula.Text};sqContrato:{mskSqContrato.Text}")
                                          End Sub)

            ' Deletes the payroll calculation when validation or the first pass found a change
            ' touching an open movement month.
            If excluirFichaFinanceira Then DeletaCalculoMatricula(SelecaoFuncionario.Codigo, SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, glbDtRef, 9,
                                                                  1, False, False, False, 0, True, 0)


            containerParametrosTCE.FieldByName("cdMatricula").Value = SelecaoFuncionario.Matricula
            containerParametrosTCE.FieldByName("sqContrato").Value = mskSqContrato.Text
            containerParametrosTCE.FieldByName("dtInicio").Value = String.Empty
            containerParametrosTCE.FieldByName("row").Value = 0
            containerParametrosTCE.FieldByName("operação").Value = "Gravar todos"
            ' The trigger's bulk save takes part in the same transaction; its failure rolls
            ' everything back.
            If Not triggerTCE.Gravar(True, containerParametrosTCE) Then
                supRollback()
                Exit Sub
            End If


            supCommitTrans()
            _foiSalvo = True

            ' After the commit, a worker without an employment bond gets an S-2300 inclusion
            ' unless only the dates changed. Otherwise, when eSocial is enabled for "Empregado"
            ' and no rescission is in effect, S-2231 exclusions, inclusions and retifications are
            ' queued. Problems reported by the S-2300 call are collected in camposCriticaTOTAL.
            If ehTrabalhadorSemVinculo(
                        CType(SelecaoFuncionario.Matricula, Integer),
                        CType(mskSqContrato.Text, Integer)) Then
                If Not somenteAlteracaoData Then
                    camposCriticaS2231 = objLayS2300.Incluir(SelecaoFuncionario.Matricula, CType(mskSqContrato.Text, Short))
                    If camposCriticaS2231 IsNot Nothing AndAlso camposCriticaS2231.Count > 0 Then
                        camposCriticaTOTAL.AddRange(camposCriticaS2231)
                    End If
                End If
            Else

                If funHabilitaeSocial("Empregado", False) Then
                    If Not dataRescisaoFuncionario.IsValid Then
                        'Excluir s-2231 das cedências originais excluídas ou com data de início alterada
                        For Each historicoCedenciaOriginal In historicosOriginaisParaExcluirS2231
                            eSocial_EnviaFilaExcluirS2231(historicoCedenciaOriginal.CdMatricula, historicoCedenciaOriginal.SqContrato, historicoCedenciaOriginal.DtInicio)
                        Next
                        'Incluir s-2231 para as novas cedências e retificar as alteradas
                        historicosParaIncluir.ForEach(Sub(hc)
                                                          eSocial_EnviaFilaIncluiS2231(hc.CdMatricula, hc.SqContrato, hc.DtInicio)
                                                      End Sub)
                        historicosParaAlterar.ForEach(Sub(hc)
                                                          eSocial_EnviaFilaAlteraS2231(hc.CdMatricula, hc.SqContrato, hc.DtInicio)
                                                      End Sub)
                    End If
                End If
            End If

            supLimpaForm(Form)
            CObj(sbbButtonBar).ButtonVisible("Limpa") = True

            ' When the form was opened for a specific contract, it closes after saving.
            If GlbMovimentoCedenciadoContrato.cdMatricula <> 0 Then
                supFechaForm()
            End If

        Catch
            If glbInTransacao Then supRollback()
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()
        ' Chama Tratamento de Erros

        Try

            Limpa_form()

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after an employee is chosen. A rescission is kept only when its month is not after the
    ''' reference month, so a rescission one month after it is ignored. CarregarMovimentos must run
    ''' before the visibility check, because it refreshes the category that the check reads. With no
    ''' Catch, errors raised here leave the handler after the cursor is reset.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            Dim reescisao As Date

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            localFuncionario = CInt(SelecaoFuncionario.InformacaoDoFuncionario("cdlocal"))
            Date.TryParse(SelecaoFuncionario.InformacaoDoFuncionario("dtRescisao"), reescisao)

            dataRescisaoFuncionario = Nothing
            If reescisao <> Nothing AndAlso reescisao.ToString("yyyyMM") <= Format6(glbDtRef, "yyyymm", 0, 0) Then
                dataRescisaoFuncionario = reescisao
            End If

            CarregarMovimentos()
            ' eSocial

            If (CShort(categoriaeSocialVinculoEmpregaticioFuncionario = 410) And
          funHabilitaeSocial("Empregado", False)) Then
                Label1_000.Visible = True
                txtMatriculaESocialRecebidoEntidade.Visible = True
                mskDtAdmissaoRecebido.Visible = True
                mskCdCategoriaRecebido.Visible = True
            Else
                Label1_000.Visible = False
                txtMatriculaESocialRecebidoEntidade.Visible = False
                mskDtAdmissaoRecebido.Visible = False
                mskCdCategoriaRecebido.Visible = False
            End If

            SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
            supVoltaCampo(trgHistoricoCedencia)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Lookups for grid cells. Column 3 uses the Local table, and column 4 lists external entities
    ''' except those with inscription type 2, the same type that CellValidate rejects. glbItemSelect
    ''' is reset to Null6 afterwards so a later check does not pick up the stale choice.
    ''' </summary>
    Public Sub trgHistoricoCedencia_ButtonClick()
        Try
            Select Case trgHistoricoCedencia.ColumnIndex
                Case 3
                    ConsultaTabela("Local", "")

                    If glbItemSelect <> String.Empty Then
                        supTGItemSelect(trgHistoricoCedencia)
                        SendKeys("{TAB}", False)

                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                Case 4
                    glbNomeDatabase = String.Empty
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    glbTituloConsulta = "Entidade Externa"
                    glbNomeTabela = "EntidadeExterna"

                    glbCampo = "[cdEntidade] [nmEntidade]"
                    glbTamanhoColunas = "8 45"

                    glbNomeColunas = "[Código] [Nome Entidade]"
                    glbRetorno = "cdEntidade"

                    glbSQL = vbCrLf & "SELECT" &
                             vbCrLf & "    cdEntidade," &
                             vbCrLf & "    nmEntidade" &
                             vbCrLf & "FROM EntidadeExterna" &
                             vbCrLf & "WHERE tpInscricao <> 2" &
                             vbCrLf & "ORDER BY nmEntidade"

                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> String.Empty Then
                        supTGItemSelect(trgHistoricoCedencia)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a typed cell before it is stored on the selected row. Several checks cancel the
    ''' edit and clear the value; the closed-calculation and rescission checks cancel it but keep
    ''' the typed text.
    ''' </summary>
    Public Sub trgHistoricoCedencia_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgHistoricoCedencia.CellValidate


        Try
            If Not supValidaCampo(trgHistoricoCedencia) Then Exit Sub

            Select Case Col
                Case 1
                    Dim dataInicio As Date
                    ' An unchanged start date skips all checks, so reselecting a row does not
                    ' report its own date as a duplicate.
                    If DiaMesEAno(historicoSelecionado.DtInicio) = Value Then Exit Sub

                    Date.TryParse(Value, dataInicio)

                    If Not dataInicio.IsValid Then
                        supSMsgBox("Data de Início inválida.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    ' The year and month are compared as a number: 01/1753 gives 175301, which is
                    ' below 175302 and is rejected.
                    If AnoMes(dataInicio) < 175302 Then
                        supSMsgBox("Data de Início não pode ser menor que 02/1753 (" & Value & ").", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    'qualquer alteração com cálculo total fechado 
                    If VerificaCalculoFechado(0, 9) Then
                        If dataInicio < CDate6(glbDtRef) Then
                            supSMsgBox("Cálculo Total Fechado." & Chr(13) & "Data de Início não pode ser menor que a Data de Competência.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If VerificaDataMovimentoFolha(Value, glbDtRef) Then

                        If VerificaCalculoFechado(-1, 9) Then
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    If dataRescisaoFuncionario.IsValid AndAlso dataInicio > dataRescisaoFuncionario Then
                        supSMsgBox("Data Início não pode ser maior que data de rescisão.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Duplicate and overlap checks skip the row being edited but include every
                    ' other row in the list.
                    If historicosCedencia.Exists(Function(mov) mov IsNot historicoSelecionado AndAlso mov.DtInicio = dataInicio) Then
                        supSMsgBox("Data de Início já informada.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    If historicosCedencia.Exists(Function(mov) mov IsNot historicoSelecionado AndAlso dataInicio.EstaEntre(mov.DtInicio, mov.DtFim)) Then
                        supSMsgBox("Data de Início está contida em período já informado.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    historicoSelecionado.DtInicio = dataInicio

                    ' The new start date is passed to the trigger as an "Alterar" operation for
                    ' this row.
                    containerParametrosTCE.FieldByName("UIdHistoricoCedencia").AsString = historicoSelecionado.UId.ToString
                    containerParametrosTCE.FieldByName("cdMatricula").AsString = SelecaoFuncionario.Matricula
                    containerParametrosTCE.FieldByName("sqContrato").AsString = CStr(SelecaoFuncionario.Contrato)
                    containerParametrosTCE.FieldByName("dtInicio").AsString = dataInicio
                    containerParametrosTCE.FieldByName("row").Value = Row
                    containerParametrosTCE.FieldByName("operação").Value = "Alterar"
                    triggerTCE.Critica(containerParametrosTCE)

                Case 2
                    Dim dataFim As Date

                    Date.TryParse(Value, dataFim)
                    If Not dataFim.IsValid Then
                        supSMsgBox("Data de Fim inválida.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    ' An end date equal to the start date passes, so a one-day cession is allowed.
                    If dataFim < historicoSelecionado.DtInicio Then
                        supSMsgBox("Data de Fim não pode ser menor que a data de início do período.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    If dataRescisaoFuncionario.IsValid AndAlso dataFim > dataRescisaoFuncionario Then
                        supSMsgBox("Data Fim não pode ser maior que data de rescisão.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If historicosCedencia.Exists(Function(mov) mov IsNot historicoSelecionado AndAlso mov.DtFim = dataFim) Then
                        supSMsgBox("Data de Fim já informada.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    If historicosCedencia.Exists(Function(mov) mov IsNot historicoSelecionado AndAlso dataFim.EstaEntre(mov.DtInicio, mov.DtFim)) Then
                        supSMsgBox("Data de Fim está contida em período já informado.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    historicoSelecionado.DtFim = dataFim

                Case 4
                    If String.IsNullOrWhiteSpace(Value) Then Exit Sub

                    ' A non-numeric value makes CInt raise an error, which is reported by the
                    ' Catch block.
                    Dim cdEntidade As Integer = CInt(Value)
                    Dim entidadeExterna = entidadeExternaDao.TipoInscricao(cdEntidade)
                    If entidadeExterna Is Nothing Then
                        supSMsgBox("Entidade Externa não cadastrada.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    If entidadeExterna.tpInscricao = 2 Then
                        supSMsgBox("Tipo de Inscrição da Entidade deverá ser CNPJ ou CEI.", vbExclamation)
                        Cancel = True
                        Value = String.Empty
                        Exit Sub
                    End If

                    ' Choosing an entity clears the local code, and the entity's name becomes the
                    ' description shown in column 5.
                    historicoSelecionado.CdLocalCedencia = 0
                    historicoSelecionado.CdEntidade = cdEntidade

                    historicoSelecionado.DescricaoLocalCedencia = entidadeExternaDao.ObterNome(cdEntidade)

            End Select

            ' Redraws the edited row so the fetch handler shows the updated values.
            trgHistoricoCedencia.Refresh(Row)
        Catch
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub trgHistoricoCedencia_Click()

    End Sub

    ''' <summary>
    ''' Clicks on the header row or on rows past the current row index are ignored. For the "ES"
    ''' state the trigger is initialized again on every accepted click. A row without a start date
    ''' always sends focus to column 1.
    ''' </summary>
    Public Sub trgHistoricoCedencia_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean)
        Try
            If Row > trgHistoricoCedencia.RowIndex OrElse Row = 0 Then Exit Sub

            trgHistoricoCedencia.RowIndex = Row

            Dim siglaUsuario = RetornaSiglaUFEmpresa()
            If siglaUsuario = "ES" Then triggerTCE.Init(Form)

            If Not historicoSelecionado.DtInicio.IsValid() Then
                trgHistoricoCedencia.ColumnIndex = 1
                Exit Sub
            End If

            ' Column 7 opens the complementary-data frame, but only for a row that has an entity.
            ' Grava and Exclui stay disabled until cmdOK_Click or cmdCancela_Click closes the
            ' frame.
            If Col = 7 Then 'informações complementares

                If historicoSelecionado.CdEntidade <= 0 Then
                    trgHistoricoCedencia.ColumnIndex = 4
                    Exit Sub
                End If

                CarregarInformacoesComplementares()

                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                fraEntidade.Visible = True
                cmdAtoLegal.Enabled = historicoSelecionado.CdAfastamento > 0
                supVoltaCampo(cmdOK)
            Else
                ' Column 5 holds the entity name and is not edited, so focus is moved to column 3.
                If trgHistoricoCedencia.ColumnIndex = 5 Then
                    trgHistoricoCedencia.ColumnIndex = 3
                End If
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The help button on column 4 is set again on each column change. Entering column 7 sends TAB,
    ''' so the keyboard skips it and the frame opens only by clicking.
    ''' </summary>
    Public Sub trgHistoricoCedencia_ColumnChange()

        Try
            trgHistoricoCedencia.Column(4).HelpButton = True

            If trgHistoricoCedencia.ColumnIndex = 7 Then
                SendKeys("{TAB}", False)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgHistoricoCedencia_Enter()

        Try
            supTGGotFocus(trgHistoricoCedencia)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid asks for each cell by row and column, and values come from the mapped list item.
    ''' Column 6 stays empty on a row without a start date, such as the placeholder row.
    ''' </summary>
    Public Sub trgHistoricoCedencia_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgHistoricoCedencia.Fetch
        Try
            Dim cedencia = historicosCedencia.GetObjectByGridRowIndex(Row)

            Select Case Col
                Case 1
                    Value = cedencia.DtInicio.DiaMesEAno

                Case 2
                    Value = cedencia.DtFim.DiaMesEAno

                Case 3
                    Value = cedencia.CdLocalCedencia

                Case 4
                    Value = cedencia.CdEntidade

                Case 5
                    Value = cedencia.DescricaoLocalCedencia

                Case 6
                    Value = String.Empty
                    If cedencia.DtInicio.IsValid Then
                        Value = cedencia.InCedido.GetDescription
                    End If

            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgHistoricoCedencia_Leave()

        Try
            supValidaCampo(trgHistoricoCedencia)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Row 0 is ignored, so the previous selection stays in place.
    ''' </summary>
    Public Sub trgHistoricoCedencia_RowChange()

        If Not trgHistoricoCedencia.RowIndex = 0 Then
            historicoSelecionado = historicosCedencia.GetObjectByGridRowIndex(trgHistoricoCedencia.RowIndex)
        End If


    End Sub

    ''' <summary>
    ''' Row deletion follows the Exclui button, which is disabled while the frame is open and after
    ''' Limpa_form.
    ''' </summary>
    Public Sub trgHistoricoCedencia_RowDelete(Row As Integer)
        Try
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            ExcluirLinha()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgHistoricoCedencia_RowInsert(Row As Integer)

        Try
            IncluirNovaLinha()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts backspace (8) and the digits 0 to 9 (codes 48 to 57); any other key is discarded by
    ''' setting KeyAscii to 0.
    ''' </summary>
    Public Sub txtMatriculaEntidade_KeyPress(ByRef KeyAscii As Short)

        Try
            If KeyAscii = 8 Then Exit Sub
            If KeyAscii < 48 Or KeyAscii > 57 Then KeyAscii = 0

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtMatriculaESocialRecebidoEntidade_Leave()

        Try

            If Not supValidaCampo(txtMatriculaESocialRecebidoEntidade) Then Exit Sub

            If (CShort(categoriaeSocialVinculoEmpregaticioFuncionario = 410) And
                funHabilitaeSocial("Empregado", False) And
                Not (supCampoPreenchido(txtMatriculaESocialRecebidoEntidade))) Then Exit Sub

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtObservacao_Leave()

        Try
            supValidaCampo(txtObservacao)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region " Initialize_VB6 "

    ''' <summary>
    ''' The trigger must exist before Form_Load calls triggerTCE.Init. Insert creates the single
    ''' record before the fields are added, and each FieldByName call elsewhere must use these exact
    ''' names, including "operação".
    ''' </summary>
    Protected Sub Form_Initialize_VB6()

        Try
            FactoryTriggerTCE_Initialize()

            containerParametrosTCE.Insert()
            containerParametrosTCE.AddField("UIdHistoricoCedencia", enuContainerDataType.String)
            containerParametrosTCE.AddField("cdMatricula", enuContainerDataType.String)
            containerParametrosTCE.AddField("sqContrato", enuContainerDataType.String)
            containerParametrosTCE.AddField("dtInicio", enuContainerDataType.String)
            containerParametrosTCE.AddField("row", enuContainerDataType.String)
            containerParametrosTCE.AddField("operação", enuContainerDataType.String)
            containerParametrosTCE.AddField("id", enuContainerDataType.String)

            _foiSalvo = False

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region " Private "
    ''' <summary>
    ''' The absence fields are hidden for Recebido rows. The three eSocial received fields are shown
    ''' only for a category 410 contract on a Recebido row with eSocial enabled. Any other
    ''' combination hides and clears them, so switching the combo away from Recebido discards what
    ''' was typed there.
    ''' </summary>
    Private Sub AjustarConformeSelecaoCboCedido()
        Try
            If cboCedido.ListIndex = MovimentoCedenciaTipo.Recebido Then
                Label1_004.Visible = False
                mskcdAfastamento.Visible = False
                lblAfastamento.Visible = False
            Else
                Label1_004.Visible = True
                mskcdAfastamento.Visible = True
                lblAfastamento.Visible = True
            End If


            If (CShort(categoriaeSocialVinculoEmpregaticioFuncionario = 410 And cboCedido.ListIndex = MovimentoCedenciaTipo.Recebido) And
               funHabilitaeSocial("Empregado", False)) Then
                Label1_000.Visible = True
                txtMatriculaESocialRecebidoEntidade.Visible = True
                mskDtAdmissaoRecebido.Visible = True
                mskCdCategoriaRecebido.Visible = True
            Else

                Label1_000.Visible = False
                txtMatriculaESocialRecebidoEntidade.Visible = False
                txtMatriculaESocialRecebidoEntidade.Clear()
                mskDtAdmissaoRecebido.Visible = False
                mskDtAdmissaoRecebido.Clear()
                mskDtAdmissaoRecebido.Description = String.Empty
                mskCdCategoriaRecebido.Visible = False
                mskCdCategoriaRecebido.Clear()
                mskCdCategoriaRecebido.Description = String.Empty
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the frame from the selected row and notifies the trigger with a "Ler" operation.
    ''' AjustarConformeSelecaoCboCedido runs after the combo and matrícula are set and may clear the
    ''' received fields it hides. The category and admission date are loaded only when the row has a
    ''' non-zero category.
    ''' </summary>
    Private Sub CarregarInformacoesComplementares()
        lblEntidade.Caption = $"De {historicoSelecionado.DtInicio.DiaMesEAno} até {historicoSelecionado.DtFim.DiaMesEAno} - {historicoSelecionado.DescricaoLocalCedencia}"

        cboCedido.ListIndex = historicoSelecionado.InCedido
        cboPagamento.AddEnumItems(Of MovimentoCedenciaTipoOnus)(False)
        cboPagamento.ListIndex = historicoSelecionado.InPagamento
        txtMatriculaEntidade.Text = CStr(historicoSelecionado.CdMatriculaEntidade)
        msksqContratoEntidade.Text = CStr(historicoSelecionado.SqContratoEntidade)
        txtObservacao.Text = historicoSelecionado.DsObservacao
        mskcdAfastamento.Text = CStr(historicoSelecionado.CdAfastamento)

        txtMatriculaESocialRecebidoEntidade.Text = historicoSelecionado.Cd_Matricula_eSocial

        AjustarConformeSelecaoCboCedido()


        If historicoSelecionado.Cd_Categoria_eSocial Then
            mskCdCategoriaRecebido.Text = historicoSelecionado.Cd_Categoria_eSocial
            mskCdCategoriaRecebido.Description = eSocialCategoriaTrabalhadorDao.ObterDescricaoCategoriaTrabalhador(Val(mskCdCategoriaRecebido.Text))
            mskDtAdmissaoRecebido.Text = historicoSelecionado.Dt_Admissao_eSocial.DiaMesEAno
        Else
            mskCdCategoriaRecebido.Clear()
            mskCdCategoriaRecebido.Description = String.Empty
        End If

        lblAfastamento.Caption = motivoAfastamentoDao.ObterDescricao(Val(mskcdAfastamento.Text))


        containerParametrosTCE.FieldByName("UIdHistoricoCedencia").AsString = historicoSelecionado.UId.ToString
        containerParametrosTCE.FieldByName("cdMatricula").AsString = SelecaoFuncionario.Matricula
        containerParametrosTCE.FieldByName("sqContrato").AsString = mskSqContrato.Text
        containerParametrosTCE.FieldByName("dtInicio").AsString = historicoSelecionado.DtInicio.DiaMesEAno
        containerParametrosTCE.FieldByName("row").Value = trgHistoricoCedencia.RowIndex
        containerParametrosTCE.FieldByName("operação").Value = "Ler"

        triggerTCE.Critica(containerParametrosTCE)
    End Sub

    ''' <summary>
    ''' Loads the contract's cessions and clones them as the originals. It resets the trigger with
    ''' "Limpa Container" and replays every row to it as "Incluir", using 1-based row numbers.
    ''' SetarParaNaoModificado keeps the loaded rows out of the save sets until they are edited.
    ''' </summary>
    Private Sub CarregarMovimentos()

        Dim cliseSocial = New clseSocialValida
        historicosCedencia = historicoCedenciaDao.CarregarMovimentos(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato)
        historicosCedenciaOriginais = historicosCedencia.ClonarLista()

        CmdBotaoConsultaEspecifica.Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        ' Exclui is enabled only when the contract has saved rows and deletion is permitted.
        sbbButtonBar.Buttons("Exclui").Enabled = historicosCedencia.Count > 0 AndAlso supPermiteExclusao(Form, False, False)

        containerParametrosTCE.FieldByName("cdMatricula").Value = SelecaoFuncionario.Matricula
        containerParametrosTCE.FieldByName("sqContrato").Value = SelecaoFuncionario.Contrato
        containerParametrosTCE.FieldByName("dtInicio").Value = String.Empty
        containerParametrosTCE.FieldByName("row").Value = 0
        containerParametrosTCE.FieldByName("operação").Value = "Limpa Container"
        triggerTCE.Critica(containerParametrosTCE)

        Dim contador As Integer = 1

        historicosCedencia.ForEach(
            Sub(cedencia)

                containerParametrosTCE.FieldByName("UIdHistoricoCedencia").AsString = cedencia.UId.ToString
                containerParametrosTCE.FieldByName("cdMatricula").Value = cedencia.CdMatricula
                containerParametrosTCE.FieldByName("sqContrato").Value = cedencia.SqContrato
                containerParametrosTCE.FieldByName("dtInicio").Value = cedencia.DtInicio
                containerParametrosTCE.FieldByName("row").Value = contador
                containerParametrosTCE.FieldByName("operação").Value = "Incluir"

                triggerTCE.Ler(containerParametrosTCE)

                contador += 1
                cedencia.SetarParaNaoModificado(False)
            End Sub
                                  )

        ' A blank row is added when the list is empty or the category is not 410, so a category
        ' 410 contract with saved rows gets none. The category is looked up directly here because
        ' the field is refreshed only at the end of this method.
        If historicosCedencia.Count = 0 OrElse
           cliseSocial.RetornaCodigoCategoriaTrabalhador(
                    CType(BuscaDescricao("VinculoEmpregaticio",
                      BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula,
                                                 mskSqContrato.Text,
                                                 "cdVinculoEmpregaticio"),
                "cdVinculoEmpregaticio",
                "cdCategoriaTrabalhador_eSocial", ""),
                        Integer)) <> 410 Then
            IncluirNovaLinha()
        End If

        ' The grid count includes the blank row, and the last row is selected when any row exists.
        trgHistoricoCedencia.Rows = historicosCedencia.Count
        If historicosCedencia.Count > 0 Then
            supTGPosicionaUltimaLinha(trgHistoricoCedencia)
        End If

        ' Warns only when the rescission month is strictly before the reference month.
        If dataRescisaoFuncionario.IsValid AndAlso AnoMes(dataRescisaoFuncionario) < Format6(glbDtRef, "yyyymm", 0, 0) Then
            supSMsgBox($"Funcionário Demitido em {dataRescisaoFuncionario.DiaMesEAno}.", vbExclamation)
        End If

        categoriaeSocialVinculoEmpregaticioFuncionario = ObterCategoriaeSocialVinculoEmpregaticioFuncionario()
    End Sub

    ''' <summary>
    ''' Builds an absence that mirrors the cession's dates and motive for the selected contract. Its
    ''' recording date is the cession's start date.
    ''' </summary>
    Private Function CriarAfastamento(hc As HistoricoCedenciaModel) As HistoricoAfastamentoModel
        Return New HistoricoAfastamentoModel() With {
            .CdMatricula = SelecaoFuncionario.Matricula,
            .SqContrato = SelecaoFuncionario.Contrato,
            .DtInicioAfastamento = hc.DtInicio,
            .DtFimAfastamento = hc.DtFim,
            .CdMotivoAfastamento = hc.CdAfastamento,
            .DtGravacao = hc.DtInicio
        }
    End Function

    ''' <summary>
    ''' Looks only at the first row of each list, so both lists must have at least one row. It
    ''' returns True when the start or end date differs and every other listed field is equal.
    ''' </summary>
    Private Function EhSomenteAlteracaoData() As Boolean
        Return (historicosCedenciaOriginais(0).DtInicio <> historicosCedencia(0).DtInicio OrElse
        historicosCedenciaOriginais(0).DtFim <> historicosCedencia(0).DtFim) AndAlso
        historicosCedenciaOriginais(0).CdLocalCedencia = historicosCedencia(0).CdLocalCedencia And
        historicosCedenciaOriginais(0).CdEntidade = historicosCedencia(0).CdEntidade And
        historicosCedenciaOriginais(0).DescricaoLocalCedencia = historicosCedencia(0).DescricaoLocalCedencia And
        historicosCedenciaOriginais(0).CdLocalOrigem = historicosCedencia(0).CdLocalOrigem And
        historicosCedenciaOriginais(0).InCedido = historicosCedencia(0).InCedido And
        historicosCedenciaOriginais(0).InPagamento = historicosCedencia(0).InPagamento And
        historicosCedenciaOriginais(0).CdMatriculaEntidade = historicosCedencia(0).CdMatriculaEntidade And
        historicosCedenciaOriginais(0).SqContratoEntidade = historicosCedencia(0).SqContratoEntidade And
        historicosCedenciaOriginais(0).DsObservacao = historicosCedencia(0).DsObservacao And
        historicosCedenciaOriginais(0).CdAfastamento = historicosCedencia(0).CdAfastamento

    End Function
    ''' <summary>
    ''' Each eSocial wrapper builds a new S-2231 layout object and reports its own errors, so a
    ''' failure for one row does not stop the loop over the others. They are called only after the
    ''' commit.
    ''' </summary>
    Private Sub eSocial_EnviaFilaAlteraS2231(parCdMatricula As Integer,
                                    parSqContrato As Short,
                                    pardtIni As String)
        Dim objLayS2231 = New clseSocialLayoutS2231


        Try
            objLayS2231.Retificar(parCdMatricula, parSqContrato, pardtIni)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub eSocial_EnviaFilaExcluirS2231(parCdMatricula As Integer,
                                     parSqContrato As Integer,
                                     pardtIni As String)
        Dim objLayS2231 = New clseSocialLayoutS2231


        Try
            objLayS2231.Excluir(parCdMatricula, parSqContrato, pardtIni)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub eSocial_EnviaFilaIncluiS2231(parCdMatricula As Integer,
                                    parSqContrato As Short,
                                    pardtIni As String)
        Dim objLayS2231 = New clseSocialLayoutS2231

        Try
            objLayS2231.Incluir(parCdMatricula, parSqContrato, pardtIni, enuOperAfast.Original)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Marks the selected row as deleted and notifies the trigger; the database deletion happens on
    ''' save. The row count is recomputed, and if no row is left a blank one is added.
    ''' </summary>
    Private Sub ExcluirLinha()
        If trgHistoricoCedencia.RowIndex = 0 Then Exit Sub


        'se o contrato de trabalho for de 410 e for o unico movimento então não pode deletar , somente alterar

        Dim clieSocial = New clseSocialValida

        ' For a category 410 contract the first row cannot be deleted, only altered.
        If trgHistoricoCedencia.RowIndex = 1 AndAlso
           clieSocial.RetornaCodigoCategoriaTrabalhador(
                CType(BuscaDescricao("VinculoEmpregaticio",
                                     BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula,
                                                                mskSqContrato.Text,
                                                                "cdVinculoEmpregaticio"),
                                     "cdVinculoEmpregaticio",
                                     "cdCategoriaTrabalhador_eSocial", ""), Integer)) = 410 Then
            supSMsgBox("Para a Categoria de Trabalhador do eSocial igual a 410, não é permitido excluir o Movimento de Cedência.", vbExclamation)
            Exit Sub
        End If

        containerParametrosTCE.FieldByName("UIdHistoricoCedencia").AsString = historicoSelecionado.UId.ToString
        containerParametrosTCE.FieldByName("row").Value = trgHistoricoCedencia.RowIndex
        containerParametrosTCE.FieldByName("operação").Value = "Excluir"

        triggerTCE.Critica(containerParametrosTCE)

        historicoSelecionado.SetarParaExcluido()

        Dim newRows As Integer
        newRows = historicosCedencia.CountNotDeleted

        ' With rows still left, the grid is resized and historicoSelecionado is set to the row at
        ' the new current index.
        If newRows = 0 Then
            Call IncluirNovaLinha()
        Else
            trgHistoricoCedencia.Rows = newRows
            trgHistoricoCedencia.Refresh(0)
            historicoSelecionado = historicosCedencia.GetObjectByGridRowIndex(trgHistoricoCedencia.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the trigger class from the company's state code. Any code not listed gets the base
    ''' TriggerTCE.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Try
            Select Case RetornaSiglaUFEmpresa()
                Case "ES"
                    triggerTCE = New clsTriggerTCEESMvtoCedencia
                Case "PE"
                    triggerTCE = New clsTriggerTCEPEMvtoCedencia
                Case "PR"
                    triggerTCE = New clsTriggerTCEPRMvtoCedencia
                Case "SP"
                    triggerTCE = New clsTriggerTCESPMvtoCedencia
                Case "RS"
                    triggerTCE = New clsTriggerTCERSMvtoCedencia
                Case "RJ"
                    triggerTCE = New clsTriggerTCERJMvtoCedencia
                Case "SC"
                    triggerTCE = New clsTriggerFENRETECMvtoCedencia

                Case Else
                    triggerTCE = New TriggerTCE
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A new row gets a fresh UId so the save can tell it apart, plus the contract and the origin
    ''' local. Its start date stays at the default, which keeps it out of the inclusion set until it
    ''' is filled in.
    ''' </summary>
    Private Sub IncluirNovaLinha()
        Dim cliseSocial = New clseSocialValida


        Dim hcedencia As New HistoricoCedenciaModel With {
            .UId = Guid.NewGuid,
            .CdMatricula = SelecaoFuncionario.Matricula,
            .SqContrato = SelecaoFuncionario.Contrato,
            .CdLocalOrigem = localFuncionario
        }

        historicosCedencia.Add(hcedencia)
        trgHistoricoCedencia.Rows = historicosCedencia.CountNotDeleted()

    End Sub

    ''' <summary>
    ''' Resets the form to choose another employee. When both search fields are enabled it clears
    ''' them; otherwise it re-enables them and the lookup button. In both cases it empties both
    ''' lists, drops the selection and resets the trigger, so any handler that reads
    ''' historicoSelecionado needs a new row selection afterwards.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            DoEvents6()

            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()

                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If

            fraEntidade.Visible = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            historicosCedencia.Clear()
            historicosCedenciaOriginais.Clear()

            historicoSelecionado = Nothing

            trgHistoricoCedencia.Rows = 0
            trgHistoricoCedencia.Refresh(0)
            glbCdAtivo = 0

            triggerTCE.LimparForm()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before anything is written and may set excluirFichaFinanceira. The eSocial checks
    ''' compare the received admission date and category whenever eSocial is enabled for
    ''' "Empregado", whatever the row type.
    ''' </summary>
    Private Function ValidarGravacao(ByRef excluirFichaFinanceira As Boolean) As Boolean
        If funHabilitaeSocial("Empregado", False) Then
            If Format6(SelecaoFuncionario.InformacaoDoFuncionario("dtAdmissao"), "yyyymmdd", 0, 0) <= Format6((mskDtAdmissaoRecebido.Text), "yyyymmdd", 0, 0) Then
                MsgBox6("Data de Admissao do eSocial Recebido deve ser inferior a Data de Admissão do contrato (" & SelecaoFuncionario.InformacaoDoFuncionario("dtAdmissao") & ") .", MsgBoxStyle.OkOnly, Nothing)
                supVoltaCampo(mskDtAdmissaoRecebido)
                Return False
            End If

            If Not String.IsNullOrWhiteSpace(mskCdCategoriaRecebido.Text) Then
                mskCdCategoriaRecebido.Description = eSocialCategoriaTrabalhadorDao.ObterDescricaoCategoriaTrabalhador(Val(mskCdCategoriaRecebido.Text))
                If String.IsNullOrWhiteSpace(mskCdCategoriaRecebido.Description) Then
                    supSMsgBox("Categoria não cadastrada.", vbExclamation)
                    supVoltaCampo(mskCdCategoriaRecebido)
                    Return False
                End If
            End If

            If CShort(mskCdCategoriaRecebido.Text = "410") And funHabilitaeSocial("Empregado", False) Then
                supSMsgBox("não é permitido Categoria de Trabalhador do eSocial igual a 410", vbExclamation)
                mskCdCategoriaRecebido.Clear()
                supVoltaCampo(mskCdCategoriaRecebido)
                Return False
            End If

            If (CShort(categoriaeSocialVinculoEmpregaticioFuncionario = 410 And cboCedido.ListIndex = MovimentoCedenciaTipo.Recebido) And
          funHabilitaeSocial("Empregado", False)) Then
                ' Exit Function returns the default False, so an empty received eSocial matrícula
                ' on a category 410 Recebido row blocks the save without a message.
                If Not (supCampoPreenchido(txtMatriculaESocialRecebidoEntidade)) Then Exit Function
            End If

        End If

        ' With only one row, the save is refused when the selected row has no start date.
        If trgHistoricoCedencia.Rows = 1 And Not historicoSelecionado.DtInicio.IsValid Then
            supSMsgBox("Falta informar Histórico de cedência.", vbExclamation)
            supVoltaCampo(trgHistoricoCedencia)
            Return False
        End If

        'caso tenha ao menos uma linha então o histórico de cedência não pode estar inválido (ex: data inicio e fim não preenchidas)
        Dim historicosValidos = historicosCedencia.FindAll(Function(h) Not h.Excluido And h.DtInicio <> CDate("01/01/0001"))
        For Each hc As HistoricoCedenciaModel In historicosValidos
            ' Category 410 contracts accept only Recebido rows.
            If categoriaeSocialVinculoEmpregaticioFuncionario = 410 AndAlso hc.InCedido <> MovimentoCedenciaTipo.Recebido Then
                supSMsgBox("Para Categoria do Trabalhador no eSocial igual a 410, o Tipo de Cedência deve ser igual a Recebido.", vbExclamation)
                supVoltaCampo(trgHistoricoCedencia)
                Return False
            End If

            'Verifica a Data do Cálculo Fechado para Todos os Meses.
            If Not VerificaCalculoFechado(0, 9) Then
                If Format6(glbDtRef, "yyyymm", 0, 0) >= Format6(AnoMes(hc.DtInicio), "yyyymm", 0, 0) And
         Format6(glbDtRef, "yyyymm", 0, 0) <= Format6(AnoMes(hc.DtFim), "yyyymm", 0, 0) Then
                    excluirFichaFinanceira = True
                End If
            End If

            If dataRescisaoFuncionario.IsValid AndAlso dataRescisaoFuncionario < hc.DtFim Then
                supSMsgBox($"Funcionário Demitido em {dataRescisaoFuncionario.DiaMesEAno}. Lançamentos incorretos.", vbExclamation)
                supVoltaCampo(trgHistoricoCedencia)
                Return False
            End If

            ' When the row has an entity and an absence code and a linked absence already exists,
            ' the save is refused if the employee is absent in the period. The row's own absence
            ' is passed so it is not counted against itself.
            If hc.CdEntidade > 0 And
               hc.CdAfastamento > 0 AndAlso
               historicoAfastamentoDao.ExisteAfastamentoCedencia(SelecaoFuncionario.Matricula,
                                                                 SelecaoFuncionario.Contrato,
                                                                 hc.CdAfastamento,
                                                                 hc.DtInicio,
                                                                 hc.DtFim) Then
                If historicoAfastamentoDao.FuncionarioEstaAfastadoNoPeriodo(SelecaoFuncionario.Matricula,
                                                                           SelecaoFuncionario.Contrato,
                                                                            hc.DtInicio,
                                                                            hc.DtFim,
                                                                            If(hc.ExisteAfastamentoCedencia, hc.CdAfastamento, 0),
                                                                            If(hc.ExisteAfastamentoCedencia, hc.DtInicio, Nothing),
                                                                            If(hc.ExisteAfastamentoCedencia, hc.DtFim, Nothing)) Then
                    supSMsgBox("O Funcionário não pode ser cedido, porque está afastado.", vbExclamation)
                    supVoltaCampo(trgHistoricoCedencia)
                    Return False
                End If
            End If

            'Validação para a Data Fim
            'Caso a Data Fim for maior que 2100-12-31, apresentar uma crítica impedindo a inclusão do registro.

            Dim dtMax = New Date(2100, 12, 31)

            ' End dates after the fixed dtMax limit are refused.
            If hc.DtFim > dtMax Then
                supSMsgBox("Data Fim inválida! Deve ser menor ou igual a 31/12/2100.", vbExclamation)
                supVoltaCampo(trgHistoricoCedencia)
                Return False
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' Requires all three received eSocial fields only for a Recebido row of a category 410
    ''' contract with eSocial enabled. In every other case it returns True, which lets cmdOK_Click
    ''' close the frame.
    ''' </summary>
    Private Function VerificaCamposObrigatoriosRecebido() As Boolean
        If (cboCedido.ListIndex = MovimentoCedenciaTipo.Recebido) AndAlso
           (CShort(categoriaeSocialVinculoEmpregaticioFuncionario = 410) And
           funHabilitaeSocial("Empregado", False)) Then

            If Not (supCampoPreenchido(txtMatriculaESocialRecebidoEntidade)) Then Return False
            If Not (supCampoPreenchido(mskDtAdmissaoRecebido)) Then Return False
            If Not (supCampoPreenchido(mskCdCategoriaRecebido)) Then Return False

        End If

        Return True
    End Function
#End Region

End Class
