' Runs a parameter screen for suspending salary-band progression and length-of-service benefits.
' It holds one parameter record read through a DAO and a grid of service-time bands. CarregarDados
' fills the controls and the grid, then HabilitarDesabilitarObjetos enables or disables controls
' from the record's execution dates and several database checks. User edits go through SetChanged,
' which enables Grava and disables both action buttons until a save; the save, the undo of the
' salary history and the benefit suspension each end by calling CarregarDados again. The
' ativaChange flag keeps fills done by code from counting as user edits.
Imports GP.DAO
Imports GP.Dominio
Imports GP.Dominio.DataModels
Imports System.Windows.Forms
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrParamLeiComp17320 : Inherits SULibrary.SUControlador

    Private dao As ParametrizacaoLeiComp17320DAO
    Private param As ParametrizacaoLeiComp17320Model
    ''' <summary>
    ''' Set to 31/12/2021 on every load. SalvarParam always writes this value as the end date,
    ''' whatever text mskDtFim holds.
    ''' </summary>
    Private dtFim As Date
    ''' <summary>
    ''' Set to 28/05/2020 on every load. It is the earliest start date Grava accepts, and the date
    ''' proposed when the suspension needs updating.
    ''' </summary>
    Private dtInicio As Date
    Private WithEvents glfFaixasSalariais As SULibrary.clsGridData
    Private tempoServicoDao As TempoServicoDAO
    ''' <summary>
    ''' Band codes removed from the grid since the last save. Grava deletes them inside its
    ''' transaction and then empties the list.
    ''' </summary>
    Private faixasDeletadas As List(Of Integer)
    ''' <summary>
    ''' While False, SetChanged does nothing, so text and checkbox changes made during CarregarDados
    ''' do not enable Grava. It also lets HabilitarDesabilitarObjetos refresh the Imprime button
    ''' during a load.
    ''' </summary>
    Private ativaChange As Boolean
    Private changed As Boolean

    Public WithEvents btnDesfazerHistoricoSalarial As SUControls.ISUCommandButton
    Public WithEvents btnGerarProrrogacaoATS As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtInicio As SUControls.ISUMask
    Public WithEvents mskDtFim As SUControls.ISUMask
    Public WithEvents chkSuspenderProgressaoFaixaSalarial As SUControls.ISUCheckBox
    Public WithEvents trgTipoFaixas As SUControls.ISUGrid
    Public WithEvents lblDtHistSal As SUControls.ISULabel
    Public WithEvents lblDtSuspensaoBeneficioTempoServico As SUControls.ISULabel
    Public WithEvents lblDataPeriodoExecutado As SUControls.ISULabel
    Public WithEvents suTabLeiComplementar As SUControls.ISUSSTab

    Private Enum LeiComplementar_Abas
        ProgressaoFaixaSalarial
        FaixasBeneficiosTempoServico
    End Enum

    ''' <summary>
    ''' The DAOs and the deleted-band list must exist, and the grid wrapper must be built, before
    ''' CarregarDados runs, because CarregarDados uses all of them.
    ''' </summary>
    Public Sub FormParamLeiComp17320_Load()
        Call ajustaPropriedadesPadrao(Me.Form)
        Call supCentralizaForm(Me.Form)
        dao = New ParametrizacaoLeiComp17320DAO(glbDatabaseEmpresaODBC)
        tempoServicoDao = New TempoServicoDAO(glbDatabaseEmpresaODBC)
        faixasDeletadas = New List(Of Integer)

        If (supAmbienteDesktop()) Then
            btnDesfazerHistoricoSalarial.ToolTipText = "Este botão desfaz todas as progressões salariais do mês atual ocorridas na virada mensal." & vbNewLine & _
                                                        "Não ocorrerão outras progressões automáticas enquanto a Lei 173/20 estiver em vigência. " & vbNewLine
            btnGerarProrrogacaoATS.ToolTipText = "Este botão irá gerar a suspensão dos Benefícios por Tempo de Serviço" & vbNewLine & _
                                                "de acordo com o período informado na Lei 173/20." & vbNewLine
        End If

        Call CriaGradeSalariais()

        Call CarregarDados()

    End Sub

    ''' <summary>
    ''' Rebuilds the screen from the database and discards unsaved grid edits. The Finally block
    ''' turns ativaChange back on even when loading fails.
    ''' </summary>
    Private Sub CarregarDados()
        Try
            ativaChange = False
            glfFaixasSalariais.Dados.DeleteAll()
            ' Grava starts disabled, so a reload after a save or Limpa leaves nothing pending.
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            param = dao.Obter()
            dtInicio = New Date(2020, 5, 28)
            dtFim = New Date(2021, 12, 31)

            If param IsNot Nothing Then

                ' When the stored start is 27/05/2020 and the suspension has already run, the mask
                ' shows 28/05/2020 instead, so the next save or update stores the new date.
                If Me.NecessitaAtualizarSuspensaoBeneficio Then
                    Me.mskDtInicio.Text = dtInicio.ToString("dd/MM/yyyy")
                Else
                    Me.mskDtInicio.Text = param.Dt_Inicio_Suspensao.ToString("dd/MM/yyyy")
                End If

                Me.mskDtFim.Text = param.Dt_Fim_Suspensao.ToString("dd/MM/yyyy")
                Me.chkSuspenderProgressaoFaixaSalarial.Checked = param.Suspender_Progressao_Salarial

                ' Comparing with Nothing compares against the default Date (01/01/0001). The label
                ' is filled only when an execution date has really been recorded.
                If (param.Dt_Exec_Desfazer_Historico_Salarial > Nothing) Then
                    Me.lblDtHistSal.Text = String.Format("Executado em: {0}", param.Dt_Exec_Desfazer_Historico_Salarial.ToString("dd/MM/yyyy"))
                End If

                If (param.Dt_Exec_Suspensao_Benef_Tempo_Servico > Nothing) Then
                    Me.lblDtSuspensaoBeneficioTempoServico.Text = String.Format("Executado em: {0}", param.Dt_Exec_Suspensao_Benef_Tempo_Servico.ToString("dd/MM/yyyy"))
                    Me.lblDataPeriodoExecutado.Text = String.Format("Período de {0} até {1}", param.Dt_Inicio_Suspensao.ToString("dd/MM/yyyy"), param.Dt_Fim_Suspensao.ToString("dd/MM/yyyy"))
                End If

            Else
                ' No stored record exists. ativaChange is set True before the masks are filled, so
                ' their Change handlers run SetChanged and Grava becomes enabled, prompting a
                ' first save. The empty model lets later code read param's fields without a null
                ' check.
                Me.sbbButtonBar.Buttons("Imprime").Enabled = False

                ativaChange = True
                Me.mskDtInicio.Text = dtInicio.ToString("dd/MM/yyyy")
                Me.mskDtFim.Text = dtFim.ToString("dd/MM/yyyy")
                param = New ParametrizacaoLeiComp17320Model()
            End If

            ' Each stored band becomes a grid row. Its description comes from a separate lookup
            ' per code, and its ID is what Grava uses to choose between inserting and updating the
            ' row.
            For Each faixas In Me.tempoServicoDao.ObterFaixasSalariasParametrizacao()
                glfFaixasSalariais.Dados.Insert()
                glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsInteger = faixas.Cd_Faixa
                glfFaixasSalariais.Dados.Fields("DS_FAIXA").AsString = tempoServicoDao.ObterFaixaSalarial(faixas.Cd_Faixa).Valor
                glfFaixasSalariais.Dados.Fields("ID").AsString = faixas.Id.ToString

                glfFaixasSalariais.Atualiza()
                glfFaixasSalariais.PreencheCelulaAtiva(faixas.Cd_Faixa.ToString())
                ' Clears the global lookup result so that a stale selection is not reused by the
                ' lookup button.
                glbItemSelect = VB6VariantMethods.Null6
                glfFaixasSalariais.MontaGrid()
            Next

            glfFaixasSalariais.MontaGrid()

            Call InicializaGridGradeSalarial()

            Call HabilitarDesabilitarObjetos()
            Call supVoltaCampo(Me.mskDtInicio)
        Finally
            ativaChange = True
        End Try
    End Sub

    ''' <summary>
    ''' Example: the stored start is 27/05/2020 and Dt_Exec_Suspensao_Benef_Tempo_Servico is set, so
    ''' this returns True. The screen then proposes 28/05/2020 and turns the generate button into an
    ''' update.
    ''' </summary>
    Private Function NecessitaAtualizarSuspensaoBeneficio() As Boolean
        Return param.Dt_Inicio_Suspensao = New Date(2020, 5, 27) And param.Dt_Exec_Suspensao_Benef_Tempo_Servico > Nothing
    End Function

    ''' <summary>
    ''' Validates the dates, then saves the record and the band rows in one transaction. Any
    ''' exception rolls the transaction back in the Catch block.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try
            If Not supCampoPreenchido(Me.mskDtInicio) Then
                Exit Sub
            End If

            ' Example: with dtInicio at 28/05/2020, a typed start of 27/05/2020 is rejected and
            ' focus returns to the field.
            If Me.dtInicio > CDate(Me.mskDtInicio.Text) Then
                Call supSMsgBox("Data início deve ser maior ou igual " + Me.dtInicio.ToString("dd/MM/yyyy") & ".", vbExclamation)
                supVoltaCampo(Me.mskDtInicio)
                Exit Sub
            End If

            If CDate(Me.mskDtInicio.Text) >= CDate(Me.mskDtFim.Text) Then
                Call supSMsgBox("A data inicial deve ser menor do que a data final.", vbExclamation)
                supVoltaCampo(Me.mskDtInicio)
                Exit Sub
            End If

            supBeginTrans()
            Call SalvarParam()

            ' A newly inserted record still has key 0 in memory. It is read back so that
            ' InserirFaixaSalarial links the bands to the real key.
            If (Me.param.Pk_Id = 0) Then
                Me.param = Me.dao.Obter()
            End If

            ' Deletions run before inserts and updates. A code that was removed and then added
            ' again is deleted first and re-inserted by the loop below.
            For Each faixa In faixasDeletadas
                tempoServicoDao.ExcluirFaixaSalarial(faixa)
            Next
            faixasDeletadas.Clear()

            glfFaixasSalariais.Dados.MoveFirst()

            ' The loop stops at the end of the data or at the first row whose code is not
            ' positive, such as an empty row left open for input.
            Do While Not glfFaixasSalariais.Dados.EOF AndAlso glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsInteger > 0
                ' If no stored row matches the grid row's ID, the band is inserted under the
                ' record's key. Otherwise the stored row gets the grid's code.
                If VB6Methods.IsNothing6(tempoServicoDao.ObterFaixasSalariasParametrizacao(glfFaixasSalariais.Dados.Fields("ID").AsInteger)) Then
                    tempoServicoDao.InserirFaixaSalarial(param.Pk_Id, glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsInteger)
                Else
                    tempoServicoDao.AlterarFaixaSalarial(glfFaixasSalariais.Dados.Fields("ID").AsInteger, glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsInteger)
                End If
                glfFaixasSalariais.Dados.MoveNext()
            Loop

            supCommitTrans()
            ' The reload after the commit refreshes the IDs of new rows and disables Grava again.
            CarregarDados()

            Call supSMsgBox("Parametrização salva com sucesso", vbInformation)

        Catch ex As Exception
            supRollback()
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub SalvarParam()
        ' The mask text is converted implicitly to a Date.
        param.Dt_Inicio_Suspensao = Me.mskDtInicio.Text
        param.Dt_Fim_Suspensao = Me.dtFim
        param.Suspender_Progressao_Salarial = Me.chkSuspenderProgressaoFaixaSalarial.Checked
        dao.Salvar(param)
    End Sub

    ''' <summary>
    ''' The calendar form is shown modally. The glbdtCalendario global carries the current value in
    ''' and the chosen value back out, and only a valid date is written back to the mask.
    ''' </summary>
    Public Sub mskDtInicio_ButtonClick()

        Try
            'Chama modulo que abre o formulário calendario   
            'guarda valor corrente da data no calendario
            glbdtCalendario = Me.mskDtInicio.Text
            GPForms.frmCalendario.Show(1, Nothing)
            'verifica se a data gerada é valida
            If VB6Methods.IsDate6(glbdtCalendario) Then

                'atualiza o campo data com a data selecionada no calendario
                'com formato para comparacao
                Me.mskDtInicio.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()
        Call CarregarDados()
    End Sub

    ''' <summary>
    ''' The check is skipped when focus moves to the button bar, because Grava repeats the same
    ''' start-before-end validation.
    ''' </summary>
    Public Sub mskDtInicio_Leave(sender As Object, e As EventArgs)
        If Me.Form.ActiveControl6 IsNot Me.sbbButtonBar Then

            If supCampoPreenchido(Me.mskDtInicio) Then
                If CDate(Me.mskDtInicio.Text) >= CDate(Me.mskDtFim.Text) Then
                    Call supSMsgBox("A data inicial deve ser menor do que a data final.", vbExclamation)
                    supVoltaCampo(Me.mskDtInicio)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, ExcluirFaixaSalarial is called with no arguments and the screen is
    ''' reloaded.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        If supFMsgBox("Deseja excluir a parametrização?", vbYesNo + vbQuestion, 0) = vbYes Then
            tempoServicoDao.ExcluirFaixaSalarial()
            Me.CarregarDados()
        End If
    End Sub

    ''' <summary>
    ''' Integer compared with Nothing means compared with 0, so empty rows are dropped without being
    ''' queued for deletion.
    ''' </summary>
    Public Sub trgFaixaTempo_RowDelete(Row As Integer)

        glfFaixasSalariais.Dados.Index = Row

        If glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsInteger <> Nothing Then
            faixasDeletadas.Add(glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsInteger)
            SetChanged()
            HabilitarDesabilitarObjetos()
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid wrapper with two columns. CD_FAIXA is an editable lookup column limited to
    ''' three digits by its mask, and its button raises ClickButton. DS_FAIXA is read-only and is
    ''' filled from the lookup.
    ''' </summary>
    Private Sub CriaGradeSalariais()

        With Me.trgTipoFaixas
            .Clear()
        End With

        glfFaixasSalariais = New SULibrary.clsGridData()

        glfFaixasSalariais.Grid = trgTipoFaixas
        glfFaixasSalariais.PermiteInserirRegistros = True
        glfFaixasSalariais.PermiteExcluirRegistros = True
        glfFaixasSalariais.ExcluirLinhaVaziaAoSair = True

        glfFaixasSalariais.Editavel = True

        If supAmbienteDesktop Then
            Me.trgTipoFaixas.ExitMode = 1
        End If

        ' coluna Codigo
        glfFaixasSalariais.AdicionaColuna("CD_FAIXA", enuGridColumnType.grdString, "Código")
        With glfFaixasSalariais.ColunaPorNome("CD_FAIXA")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.grdLookUp
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sugDireita
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sugDireita
            .Mascara = "###"
        End With

        ' coluna Descrição
        glfFaixasSalariais.AdicionaColuna("DS_FAIXA", enuGridColumnType.grdString, "Descrição")
        With glfFaixasSalariais.ColunaPorNome("DS_FAIXA")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = True
            .Tamanho = 15
            .TipoColuna = enuGridColumnType.grdString
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sugEsquerda
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sugEsquerda
        End With
    End Sub

    Private Sub InicializaGridGradeSalarial()
        Me.trgTipoFaixas.Enabled = True

        Me.trgTipoFaixas.Editable = True

        glfFaixasSalariais.Atualiza()

    End Sub

    ''' <summary>
    ''' Sets the globals that describe the FaixaTempo query, then opens the generic lookup. The
    ''' chosen cdFaixa comes back in glbItemSelect, and a Null value means the user cancelled.
    ''' </summary>
    Public Sub glfFaixasSalariais_ButtonClick(ColumnName As String) Handles glfFaixasSalariais.ClickButton

        Try
            ' Grava is enabled directly here, without checking ativaChange, before the lookup
            ' opens.
            Me.sbbButtonBar.Buttons("Grava").Enabled = True

            Select Case ColumnName
                Case "CD_FAIXA"

                    If (glbItemSelect <> "") Then
                        glbNomeDatabase = ""
                    End If

                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    glbTituloConsulta = "Faixa de Tempo"
                    glbNomeTabela = "FaixaTempo"
                    glbCampo = "cdFaixa @dsFaixa"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "10 50"
                    glbRetorno = "cdFaixa"
                    glbSQL = "SELECT cdFaixa, dsFaixa from FaixaTempo ORDER BY dsFaixa"

                    supConsultaTabela("", Nothing)

                    If IsNull(glbItemSelect) Then
                        Exit Sub
                    End If

                    With (glfFaixasSalariais)

                        Dim faixa As ItemValor = Me.tempoServicoDao.ObterFaixaSalarial(glbItemSelect)

                        ' The selected band is written into the row the grid is currently on.
                        ' glbItemSelect is then cleared so the next lookup starts empty.
                        .Dados.Index = trgTipoFaixas.RowIndex
                        .Dados.Fields("CD_FAIXA").AsInteger = faixa.Item
                        .Dados.Fields("DS_FAIXA").AsString = faixa.Valor
                        .Atualiza()

                        .PreencheCelulaAtiva(faixa.Item.ToString)
                        glbItemSelect = VB6VariantMethods.Null6
                    End With

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgTipoFaixas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTipoFaixas.CellValidate

        ' Non-numeric text and zero both give 0 from Val6, so they are rejected without a message.
        If VB6VariantMethods.Val6(Value) = 0 Then
            Cancel = True
            Exit Sub
        End If

        Dim faixa As ItemValor = Me.tempoServicoDao.ObterFaixaSalarial(Integer.Parse(Value))

        If VB6Methods.IsNothing6(faixa) Then
            Cancel = True
            supSMsgBox("O valor informado é inválido", vbExclamation)
            Exit Sub
        End If

        ' Captured before the row is overwritten, so SetChanged runs only when the code really
        ' differs.
        Dim valorAlterado As Boolean = Me.glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsString <> Value

        Me.glfFaixasSalariais.Dados.Index = trgTipoFaixas.RowIndex
        Me.glfFaixasSalariais.Dados.Fields("DS_FAIXA").AsString = faixa.Valor
        Me.glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsString = Value

        ' The duplicate check runs after the write because the count includes this row. Example:
        ' code 5 is in row 1 and the user types 5 in row 3, so the count is 2, the row is cleared
        ' and the edit is cancelled.
        If (ValidarRepetidos(Value)) Then
            Cancel = True
            Exit Sub
        End If

        If valorAlterado Then
            SetChanged()
        End If

    End Sub

    ''' <summary>
    ''' Counts the rows whose code text equals value. A count above 1 means a repeat, and the code
    ''' and description fields of the current record are then emptied.
    ''' </summary>
    Private Function ValidarRepetidos(value As String) As Boolean

        glfFaixasSalariais.Dados.MoveFirst()
        Dim qtdLinhas As Integer = 0
        Do Until glfFaixasSalariais.Dados.EOF

            If value = glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsString Then
                qtdLinhas = qtdLinhas + 1
            End If

            glfFaixasSalariais.Dados.MoveNext()
        Loop

        If qtdLinhas > 1 Then
            supSMsgBox("Faixa já informada", vbExclamation)
            glfFaixasSalariais.Dados.Fields("DS_FAIXA").AsString = ""
            glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsString = ""
            Return True
        Else
            Return False
        End If

    End Function

    Public Sub btnDesfazerHistoricoSalarial_Click()
        ' VerificaCalculoFechado(-1, 9) returning True stops the operation before the confirmation
        ' prompt appears.
        If VerificaCalculoFechado(-1, 9) Then
            Exit Sub
        End If

        ' vbDefaultButton2 makes No the default answer, so pressing Enter cancels.
        If supFMsgBox("Desfazer o histórico salarial e progressão de faixa gerado automaticamente na virada mensal?" & vbNewLine & vbNewLine & _
                  "Esta operação não poderá ser desfeita." & vbNewLine & vbNewLine & _
                  "Realize o backup da base de dados antes de executar a geração." & vbNewLine & vbNewLine & _
                  "Deseja continuar?" & vbNewLine, vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
            Exit Sub
        End If

        ' The transaction is opened before the record is re-read. The history service and the
        ' execution mark then commit or roll back together.
        supBeginTrans()

        Me.param = Me.dao.Obter()
        Dim dtExecucao As String = Me.param.Dt_Inicio_Suspensao.ToString("dd/MM/yyyy")

        Try

            Call InstanciaProgressoCria("Aguarde...", 1, False, "Ajustando o histórico salarial de progressão salarial", "Lei Complementar 173/20", "", "", False)

            With New clsHistorico
                .DataInicioHistorico = glbDtRef

                ' The service receives one pipe-joined string: 33, 25 and the stored start date as
                ' dd/MM/yyyy. A False result rolls everything back.
                If Not .Servico(33 & "|" & 25 & "|" & dtExecucao, Nothing) Then
                    Call InstanciaProgressoDestroi()
                    supSMsgBox("Não foi possível concluir o processo com sucesso.", vbInformation)
                    supRollback()
                    Exit Sub
                End If

            End With

            Me.dao.DesfazerHistoricoSalarialExecutado(Me.param)

            supCommitTrans()

            Call InstanciaProgressoDestroi()

            Call supSMsgBox("Processo concluído com sucesso.", vbInformation)

            ' The listing is shown only if the file exists in the company directory, and the
            ' return value is ignored here.
            Call ImprimeListagemFuncionarioDesfazHistoricoSalarial()

            CarregarDados()

        Catch ex As Exception
            Call InstanciaProgressoDestroi()
            supTrataErro(Err, Nothing)
            supRollback()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False without opening anything when the listing file is missing.
    ''' sbbButtonBar_Imprime uses this result to tell the user.
    ''' </summary>
    Private Function ImprimeListagemFuncionarioDesfazHistoricoSalarial() As Boolean
        Dim arquivo As String = RetornaDiretorioEmpresa() & "\" & "ListagemFuncionarioDesfazHistoricoSalarial.txt"

        If My.Computer.FileSystem.FileExists(arquivo) = False Then
            Return False
        End If

        supVisualizacaoRelatorio(True, RetornaDiretorioEmpresa() & "\" & "ListagemFuncionarioDesfazHistoricoSalarial.txt")
        Return True
    End Function

    Public Sub btnGerarProrrogacaoATS_Click()

        Try
            If supFMsgBox("Será gerado a suspensão dos Benefícios por Tempo de Serviço de acordo com a data informada na parametrização " & _
                        "em concordância com a Lei 173/20." & vbNewLine & vbNewLine & _
                        "Esta operação não poderá ser desfeita." & vbNewLine & vbNewLine & _
                        "Realize o backup da base de dados antes de executar a geração." & vbNewLine & vbNewLine & _
                        "Deseja continuar?" & vbNewLine, vbYesNo + vbExclamation + vbDefaultButton2, 0) = vbNo Then Exit Sub

            Dim funcionariosSuspensos As New List(Of FuncionarioModel)

            Try
                ' In the update case the record is saved first, so the stored start becomes the
                ' date in the mask. The same flag is passed to the suspension service.
                Dim atualizarDataSuspensao As Boolean = Me.NecessitaAtualizarSuspensaoBeneficio()

                If atualizarDataSuspensao Then
                    Me.SalvarParam()
                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                Call InstanciaProgressoCria("Aguarde...", 1, False, "Suspendendo Benefício por Tempo de Serviço conforme Lei Complementar 173/20.", "", "", "", False)

                funcionariosSuspensos = (New ProrrogacaoTempoServico(True)).SuspenderBeneficioTempoServicoLei173_20(glbDtRef, 0, 0, atualizarDataSuspensao)
            Finally
                Call InstanciaProgressoDestroi()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Try

            ' The count is the number of employees returned by the suspension service.
            supSMsgBox(String.Format("Processo concluído com sucesso.{0}" & vbNewLine & "{1} funcionário(s) suspenso(s) adicional por tempo de serviço.", vbNewLine, funcionariosSuspensos.Count), vbInformation)
            Call CarregarDados()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Imprime is refreshed only on a tab change (somenteBotaoImprime) or during a load
    ''' (ativaChange False). On the first tab it depends on the undo execution date; on the second
    ''' tab it depends on whether suspension movements exist.
    ''' </summary>
    Private Sub HabilitarDesabilitarObjetos(Optional somenteBotaoImprime As Boolean = False)
        Dim suspensaoPorTempoServicoExecutada As Boolean = Me.ExisteSuspensaoBeneficioTempoServicoLei173_20
        If somenteBotaoImprime OrElse Not ativaChange Then
            If suTabLeiComplementar.Tab = LeiComplementar_Abas.ProgressaoFaixaSalarial Then
                If param Is Nothing Then
                    Exit Sub
                End If
                Me.sbbButtonBar.Buttons("Imprime").Enabled = param.Dt_Exec_Desfazer_Historico_Salarial > Nothing
            ElseIf suTabLeiComplementar.Tab = LeiComplementar_Abas.FaixasBeneficiosTempoServico Then
                Me.sbbButtonBar.Buttons("Imprime").Enabled = suspensaoPorTempoServicoExecutada
            End If
        End If

        If somenteBotaoImprime Then
            Exit Sub
        End If

        Dim temProgressaoAutomatica As Boolean = Me.TemProgressaoAutomatica
        ' Undo is enabled only when all of these hold: no unsaved changes, a start date stored,
        ' undo not yet run, progression suspension checked, and automatic progression present.
        Me.btnDesfazerHistoricoSalarial.Enabled = Not (Me.sbbButtonBar.Buttons("Grava").Enabled OrElse param.Dt_Inicio_Suspensao <= Nothing OrElse param.Dt_Exec_Desfazer_Historico_Salarial <> Nothing OrElse param.Suspender_Progressao_Salarial = 0) _
                                                  AndAlso temProgressaoAutomatica
        Dim temCalculoFechadoComSuspensao As Boolean = Me.TemCalculoFechadoComSuspensao()
        ' The checkbox locks once undo has run, when there is no automatic progression, or when a
        ' closed calculation with suspension exists.
        Me.chkSuspenderProgressaoFaixaSalarial.Enabled = param.Dt_Exec_Desfazer_Historico_Salarial = Nothing And temProgressaoAutomatica And _
                                                         Not temCalculoFechadoComSuspensao

        ' Generating requires no pending save, a stored start date, and a positive band code on
        ' the grid's current row. It also requires either that nothing has been executed yet or
        ' that the update case applies.
        Me.btnGerarProrrogacaoATS.Enabled = Not Me.sbbButtonBar.Buttons("Grava").Enabled AndAlso param.Dt_Inicio_Suspensao > Nothing _
                                            AndAlso glfFaixasSalariais.Dados.Count > 0 AndAlso glfFaixasSalariais.Dados.Fields("CD_FAIXA").AsInteger > 0 _
                                            AndAlso ((param.Dt_Exec_Suspensao_Benef_Tempo_Servico = Nothing AndAlso Not suspensaoPorTempoServicoExecutada) _
                                            Or Me.NecessitaAtualizarSuspensaoBeneficio())
        If Me.NecessitaAtualizarSuspensaoBeneficio() Then
            Me.btnGerarProrrogacaoATS.Text = "Atualizar Suspensão de Benefício por Tempo de Serviço"
        End If

        ' The start date locks as soon as any suspension movement, closed calculation with
        ' suspension, undo execution or benefit-suspension execution exists.
        Me.mskDtInicio.Enabled = Not suspensaoPorTempoServicoExecutada And Not temCalculoFechadoComSuspensao And param.Dt_Exec_Desfazer_Historico_Salarial = Nothing And _
                                 param.Dt_Exec_Suspensao_Benef_Tempo_Servico = Nothing

        Me.trgTipoFaixas.Enabled = Not suspensaoPorTempoServicoExecutada

    End Sub

    Private Function TemCalculoFechadoComSuspensao() As Boolean
        Return Me.dao.ExisteCalculoFechadoComSuspensaoSalarial
    End Function

    ''' <summary>
    ''' Asks the reversal-history DAO whether movement type 4 exists. The same code 4 is passed when
    ''' printing the suspension report.
    ''' </summary>
    Private Function ExisteSuspensaoBeneficioTempoServicoLei173_20() As Boolean
        Dim daoHist As New HistoricoTempoServicoReversaoDAO(glbDatabaseEmpresaODBC)
        Return daoHist.ExisteTipoMovimento(4)
    End Function

    Private Function TemProgressaoAutomatica() As Boolean
        Dim salarioFaixaDao As New SalarioFaixaDAO(glbDatabaseEmpresaODBC)
        Return salarioFaixaDao.TemProgressaoAutomatica
    End Function

    ''' <summary>
    ''' The first tab shows the saved undo listing file. The second tab prints the suspension for
    ''' the stored start and end dates. The Finally block always resets the mouse cursor.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            If (suTabLeiComplementar.Tab = LeiComplementar_Abas.ProgressaoFaixaSalarial) Then
                Dim temArquivo = Me.ImprimeListagemFuncionarioDesfazHistoricoSalarial()
                If temArquivo = False Then
                    supSMsgBox("O arquivo da listagem de funcionários com os históricos de progressão de faixas salariais desfeitos não existe.", vbInformation)
                    Exit Sub
                End If
            ElseIf (suTabLeiComplementar.Tab = LeiComplementar_Abas.FaixasBeneficiosTempoServico) Then
                Dim imprimiu = (New ProrrogacaoTempoServico(True)).ImprimeProrrogacaoATSLei173_20(param.Dt_Inicio_Suspensao, param.Dt_Fim_Suspensao, 4)
                If imprimiu = False Then
                    supSMsgBox("Não existem funcionários com as Faixas de Benefícios de Tempo de Serviço suspensos para emissão.", vbInformation)
                    Exit Sub
                End If
            End If
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether the named file exists in the company directory.
    ''' </summary>
    Private Function TemArquivoDesfazerHistoricoSalarial(parnmArquivo As String) As Boolean
        Dim arquivo As String = RetornaDiretorioEmpresa() & "\" & parnmArquivo

        If My.Computer.FileSystem.FileExists(arquivo) = False Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub mskDtInicio_Change()
        Call SetChanged()
    End Sub

    Public Sub chkSuspenderProgressaoFaixaSalarial_CheckedChanged(sender As Object, e As EventArgs)
        Call SetChanged()
    End Sub

    ''' <summary>
    ''' Grava is enabled and both action buttons are disabled, so neither action can run on values
    ''' not yet saved. HabilitarDesabilitarObjetos reads Grava's state to keep the same rule after a
    ''' refresh.
    ''' </summary>
    Private Sub SetChanged()

        If (ativaChange) Then
            Me.sbbButtonBar.Buttons("Grava").Enabled = True
            Me.btnDesfazerHistoricoSalarial.Enabled = False
            Me.btnGerarProrrogacaoATS.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' A tab change refreshes only the Imprime button, because its rule depends on which tab is
    ''' selected.
    ''' </summary>
    Public Sub suTabLeiComplementar_SelectedIndexChanged(sender As Object, e As EventArgs)
        Call HabilitarDesabilitarObjetos(somenteBotaoImprime:=True)
    End Sub

#Region "Construtor"

    ''' <summary>
    ''' The form is passed to the base controller.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

End Class
