' Supports the retroactive salary-difference form: it turns calculated payroll entries into
' variable-movement records, updates the employee's salary range and history, validates inputs,
' feeds virtual grids through Fetch events, and switches controls as the user picks and confirms a
' calculation type. Movements are appended to a list supplied by the caller, and each one is tied
' to the selected employee (selecaoFuncionario) and the current payment record
' (calculoRetroFuncionarioPagto). The option handlers share listaFaixas and listaVerbas with their
' grids. The confirm button's caption acts as a state flag that gates the calculate button.
' SegurancaCalculo sets travaSegurancaCriada, which Unload later reads to decide whether to drop
' the security lock.
Option Strict Off
Option Explicit On
Imports Torravo.Biblioteca
Imports SUControls
Imports SULibrary.modSULIB
Imports GP.DAO
Imports GP.Dominio
Imports GP.Dominio.DataModels
Imports System.Reflection

Partial Public Class frmCalcSalRetroativo
    Inherits frmBase
    

#Region "Modelos"

    ''' <summary>
    ''' Appends to the caller's list and returns nothing. When a prior-year totalizing verba is
    ''' entered, it first adds one accumulated movement. It then adds one movement per verba of the
    ''' category "P" entries, summing their monthly values; for example, two "P" entries for the
    ''' same verba with 100 and 150 give one movement of 250.
    ''' </summary>
    Private Sub GravaMovimentoVariavelAnalitico(movimentosVariaveis As List(Of MovimentoVariavelModel))
        ' Val yields 0 for blank or non-numeric text, so the accumulated movement is skipped
        ' unless a positive code is typed.
        If Val(mskVerbaTotalizadoraExercicioAnterior.Text) > 0 Then
            CriarMovimentoVariavelRRA(movimentosVariaveis)
        End If

        ' Grouping by verba merges all months of a verba into one row; inRetificacao comes from
        ' the first entry of each group only.
        Dim parcelas = fichaFinanceiraCalculoTodos.
                            Where(Function(x) x.tpCategoria = "P").
                            GroupBy(Function(x) x.cdVerba).
                            Select(Function(v)
                                       Dim ficha = New FichaFinanceiraModel With {
                                            .cdVerba = v.First.cdVerba,
                                            .inRetificacao = v.First.inRetificacao,
                                            .vlMensal = v.Sum(Function(x) x.vlMensal)
                                            }

                                       Return ficha
                                   End Function).ToList()

        For Each parcela In parcelas
            ' Every installment movement uses the reference competence glbDtRef rather than the
            ' entry's own month, and the default indicator "C".
            movimentosVariaveis.Add(CriarMovimentoVariavel(parcela.cdVerba, CType(glbDtRef, Date), parcela.vlMensal))
        Next
    End Sub

    ''' <summary>
    ''' Builds one movement for the selected employee and contract, with calculation type 9 and
    ''' habilitation 1, linked to the current payment record's Id. The integration sequence is
    ''' looked up anew on each call.
    ''' </summary>
    Private Function CriarMovimentoVariavel(verba As Integer, competencia As Date, valor As Decimal,
        Optional indicadorRetificacao As Char = "C", Optional numeroMesesAcumulados As Integer = 0) As MovimentoVariavelModel

        ' The sequence depends on movements already stored for the same matricula, contract,
        ' indicator, competence and verba.
        Dim sequencia As Integer = ObterSequenciaIntegracaoMovimentoVariavel(selecaoFuncionario.Matricula, CStr(selecaoFuncionario.Contrato), indicadorRetificacao, competencia, verba)

        Return New MovimentoVariavelModel With {
            .CdMatricula = selecaoFuncionario.Matricula,
            .SqContrato = selecaoFuncionario.Contrato,
            .TpCalculo = 9,
            .sqHabilitacao = 1,
            .SqIntegracao = sequencia,
            .CdVerba = verba,
            .InRetificacao = indicadorRetificacao,
            .SqMovimento = 0,
            .DtCompetencia = competencia,
            .VlMovimento = valor,
            .nrMesesAcumulados = numeroMesesAcumulados,
            .IdCalculoRetroFuncionarioPagto = calculoRetroFuncionarioPagto.Id
        }
    End Function

    ''' <summary>
    ''' Writes a salary range to the employee record, then generates a history entry. With
    ''' criarHistorico True it takes the latest-starting row of listaFaixas and records motive 9000
    ''' at glbDtRef, linked to the payment Id. With False it restores the range from the last
    ''' generated history, reads the start date stored for the current calculation, and reuses that
    ''' history's date, motive and validity, with payment Id 0 and the final flag True.
    ''' </summary>
    Private Sub AtualizarFaixaSalarialFuncionario(Optional criarHistorico As Boolean = True)
        Dim funcionarioDao = New FuncionarioDAO(glbDatabaseEmpresaODBC)
        Dim gdpDAO As HistoricoSalarialDAO = New HistoricoSalarialDAO(glbDatabaseEmpresaODBC)
        Dim histUltimoGerado As HistoricoSalarialModel = gdpDAO.ObterUltimoGerado(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato)

        Dim cdEstrutura As Integer
        Dim cdGrupo As Integer
        Dim cdFaixa As Integer
        Dim inicio As DateTime

        If criarHistorico Then
            ' Descending order on Inicio selects the range with the latest start; of ranges
            ' starting in January and March, the March one is used.
            Dim faixaBase = listaFaixas.OrderByDescending(Function(x) x.Inicio).
                                        FirstOrDefault
            cdEstrutura = faixaBase.Estrutura
            cdGrupo = faixaBase.Grupo
            cdFaixa = faixaBase.Faixa
            inicio = faixaBase.Inicio
        Else
            cdEstrutura = histUltimoGerado.cdEstruturaSalarial
            cdGrupo = histUltimoGerado.cdGrupoFaixaSalarial
            cdFaixa = histUltimoGerado.nrSequenciaFaixa
            inicio = salarioFaixaDao.ObterDataInicioFaixa(calculoRetroFuncionario.Id)
        End If

        funcionarioDao.AtualizarFaixaSalarial(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato,
                                              cdEstrutura, cdGrupo, cdFaixa, inicio)

        ' glfFormOrigem holds this form's name only while GeraHistoricoSalarial runs and is
        ' cleared afterwards, so both history calls stay between these two assignments.
        glfFormOrigem = Me.ToString

        If criarHistorico Then
            GeraHistoricoSalarial(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, glbDtRef, funcionario.CdCargo,
               funcionario.NrNivelCargo, funcionario.CdFuncaoCargo, Enums.MotivoHistorico._9000, Enums.MotivoHistorico._9000,
               cdFaixa, cdGrupo, cdEstrutura, glbDtRef, String.Empty, False, funcionario.TpPagamento, 0, 1,
               False, calculoRetroFuncionarioPagto.Id, False)

        Else
            GeraHistoricoSalarial(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, histUltimoGerado.DtHistorico, funcionario.CdCargo,
               funcionario.NrNivelCargo, funcionario.CdFuncaoCargo, histUltimoGerado.CdMotivo, histUltimoGerado.CdMotivo,
               cdFaixa, cdGrupo, cdEstrutura, histUltimoGerado.dtValidade, String.Empty, False, funcionario.TpPagamento, 0, 1,
               False, 0, True)
        End If

        glfFormOrigem = String.Empty
    End Sub

    Private Sub AtualizarDataInicioFaixaFuncionario(idCalculoRetroativo As Integer, data As Date)
        salarioFaixaDao.AtualizarDataInicioFaixa(idCalculoRetroativo, data)
    End Sub

#End Region

#Region "Validações"

    ''' <summary>
    ''' Only the synthetic option requires the current-year totalizing verba; the analytic option
    ''' passes with no check.
    ''' </summary>
    Private Function ValidarInformacoes() As Boolean
        If optSintetico.Checked AndAlso Not ValidarCampo(mskVerbaTotalizadoraExercicioAtual) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' On an empty field it sends focus back to that field before returning False, so the user
    ''' lands on the missing input.
    ''' </summary>
    Private Function ValidarCampo(sender As SUMask) As Boolean
        If Not supCampoPreenchido(sender) Then 'Campo vazio...
            supVoltaCampo(sender)
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Grid Rendered Calculo"

    ''' <summary>
    ''' Virtual-grid callback. Rows are 1-based, so row 1 reads index 0. Dates and decimals are
    ''' assigned to the ByRef String and converted implicitly because Option Strict is Off.
    ''' </summary>
    Private Sub gridDifSalRetroativo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridDifSalRetroativo.Fetch
        Dim index As Integer = CType(Row - 1, Integer)

        Select Case Col
            Case 1
                Value = fichaFinanceiraCalculo1013(index).dtCompetencia

            Case 2
                Value = fichaFinanceiraCalculo1013(index).vlMensal

            Case 3
                Value = fichaFinanceiraCalculo1013(index).dtPagamento

        End Select
    End Sub

    ''' <summary>
    ''' Uses the same 1-based row mapping. Column 3 finds the description by matching the entry's
    ''' verba code against listaVerbas.
    ''' </summary>
    Private Sub grdMovFixosCalculados_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Dim index As Integer = CInt(Row) - 1

        Select Case Col
            Case 1
                Value = fichaFinanceiraCalculoVerbasMovtoFixo(index).dtCompetencia

            Case 2
                Value = fichaFinanceiraCalculoVerbasMovtoFixo(index).cdVerba

            Case 3
                Value = listaVerbas.FirstOrDefault(Function(x) x.CodigoVerba = fichaFinanceiraCalculoVerbasMovtoFixo(index).cdVerba).DescricaoVerba

            Case 4
                Value = fichaFinanceiraCalculoVerbasMovtoFixo(index).vlMensal

        End Select
    End Sub

    ''' <summary>
    ''' Runs on leaving the installment-value field, once supValidaCampo accepts it. Empty or
    ''' negative values in either field become 0. A value of at least 1 forces the count to 0;
    ''' otherwise a count of 0 or less becomes 1. Example: value 0 and empty count gives count 0,
    ''' then 1. Installments are recalculated only when none exist yet or when the value differs
    ''' from valorMaximoParcelaOnEnter.
    ''' </summary>
    Private Sub mskValorMaximoParcela_Leave(sender As Object, e As EventArgs) Handles mskValorParcela.Leave
        If supValidaCampo(sender) Then

            ' The plain Or evaluates both sides, but the right side is guarded by AndAlso, so CDbl
            ' never receives empty text.
            mskValorParcela.Text = If(String.IsNullOrEmpty(mskValorParcela.Text) Or
                                                (Not String.IsNullOrEmpty(mskValorParcela.Text) AndAlso
                                                    CDbl(mskValorParcela.Text) < 0), 0, mskValorParcela.Text)

            mskNumeroParcelas.Text = If(String.IsNullOrEmpty(mskNumeroParcelas.Text) Or
                                                (Not String.IsNullOrEmpty(mskNumeroParcelas.Text) AndAlso
                                                    CDbl(mskNumeroParcelas.Text) < 0), 0, mskNumeroParcelas.Text)


            ' Example: value 300 with count 5 resets the count to "0", so the installments come
            ' from the value alone.
            If CDbl(mskValorParcela.Text) >= 1 Then
                mskNumeroParcelas.Text = "0"
            ElseIf CDbl(mskNumeroParcelas.Text) <= 0 Then
                mskNumeroParcelas.Text = "1"
            End If

            'Somente calcula se os valores forem diferentes ou se não existirem parcelas na grid.
            If calculoRetroFuncionarioParcela.Count <= 0 OrElse
                CDbl(mskValorParcela.Text) <> CDbl(Me.valorMaximoParcelaOnEnter) Then
                CalcularParcelas(sender)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sums the fichaFinanceiraCalculo1013 entries whose competence is earlier than glbDtRef and
    ''' counts them as accumulated months. Example: three earlier months of 100 each give one
    ''' movement of 300 with 3 months and indicator "B". Entries for the reference month are
    ''' excluded, and a total of zero or less adds nothing.
    ''' </summary>
    Private Sub CriarMovimentoVariavelRRA(movimentosVariaveis As List(Of MovimentoVariavelModel))
        Dim competenciaRef = CType(modComum.glbDtRef, Date)
        Dim valores = fichaFinanceiraCalculo1013.Where(Function(x) x.dtCompetencia < competenciaRef)
        Dim total As Decimal = valores.Sum(Function(x) x.vlMensal)
        Dim numeroMesesAcumulados As Integer = valores.Count

        If total > 0 Then
            movimentosVariaveis.Add(CriarMovimentoVariavel(CInt(Val(mskVerbaTotalizadoraExercicioAnterior.Text)),
                                                           CType(modComum.glbDtRef, Date), total, "B", numeroMesesAcumulados))
        End If

    End Sub

#End Region

#Region "Configuracao"

    ''' <summary>
    ''' When the calculation is already closed, it shows the message returned by reference and locks
    ''' employee selection and the "Limpa" button.
    ''' </summary>
    Private Sub ConfigurarFormCasoCalculoFechado()
        Dim mensagem As String = Nothing
        If (ModCalculoSalarialRetroativo.VerificarCalculoFechado(mensagem)) Then
            Call supSMsgBox(mensagem, vbExclamation)
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False
            sbbButtonBar.ButtonEnabled("Limpa") = False
        End If
    End Sub

    ''' <summary>
    ''' Starts from the executing assembly's directory; CreateDirectory returns its DirectoryInfo
    ''' even when it already exists. Paths are joined by plain concatenation, so the constants
    ''' supply any separator. Any type other than "ANALITICO" yields the synthetic report path.
    ''' </summary>
    Private Function ObterCaminhoRelatorioCalculoRetroativo(tipoRelatorio As String) As String
        Dim executingPath = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
        Dim caminhoArquivoRelatorio = String.Empty
        Dim caminhoRelatorio As String = ""
        Dim diretorioRelatorio = IO.Directory.CreateDirectory(executingPath)
        caminhoRelatorio = diretorioRelatorio.FullName

        If tipoRelatorio = "ANALITICO" Then
            caminhoArquivoRelatorio = caminhoRelatorio & CaminhoArquivoRelatorioRetroativoAnalitico
            Return caminhoArquivoRelatorio
        End If

        caminhoArquivoRelatorio = caminhoRelatorio & CaminhoArquivoRelatorioRetroativoSintetico
        Return caminhoArquivoRelatorio

    End Function

    ''' <summary>
    ''' ProcuraOrgaoPai fills glbNiveis with the parent structures. The loop walks from the highest
    ''' index down to 1 (index 0 is not read), prefixing each dsNivel with ";", and the leading ";"
    ''' is then removed. Example: levels 1 "A" and 2 "B" give ";B;A", then "B;A". The global glbSQL
    ''' is left holding ";".
    ''' </summary>
    Private Function LeituraLotacaoLocal(PLocal As Object) As String
        Dim sWCampo As String = ""
        Dim intX As Integer

        'Pega as estruturas pai's...
        ProcuraOrgaoPai(PLocal, CStr(glbcdOrganogramaPrincipal))

        'Pode acontecer do funcionario não ter local...
        If VBLibrary.VB6ArrayMethods.UBound6(glbNiveis, 1) > 0 Then
            intX = VBLibrary.VB6ArrayMethods.UBound6(glbNiveis, 1)
            glbSQL = ";"
            Do While intX <> 0

                sWCampo = sWCampo & glbSQL & glbNiveis(intX).dsNivel
                intX = intX - 1

            Loop
        End If

        If sWCampo.Length > 0 Then
            sWCampo = sWCampo.Remove(0, 1)
        End If

        LeituraLotacaoLocal = sWCampo

    End Function

#End Region


    ''' <summary>
    ''' Printing is enabled only when the name field is empty at the moment it gains focus.
    ''' </summary>
    Private Sub TxtNmFuncionario_GotFocus() Handles txtNmFuncionario.GotFocus
        If String.IsNullOrWhiteSpace(txtNmFuncionario.Text) Then
            sbbButtonBar.ButtonEnabled("Imprime") = True
        Else
            sbbButtonBar.ButtonEnabled("Imprime") = False
        End If


    End Sub

    Private Sub TxtCdMatricula_GotFocus() Handles txtCdMatricula.GotFocus
        sbbButtonBar.ButtonEnabled("Imprime") = False
    End Sub

#Region "Opções de Cálculo"

    ''' <summary>
    ''' Does nothing while evitarEventoClickRadionButton is set. The range option needs the
    ''' employee's range codes; otherwise the helper unchecks it. It resets both lists and grids,
    ''' disables the verba steps and seeds one blank range row.
    ''' </summary>
    Private Sub optTipoCalculoFaixa_Click() Handles optTipoCalculoFaixa.Click
        If Not evitarEventoClickRadionButton Then
            If Not FuncionarioNaoPossuiFaixasParametrizadas(optTipoCalculoFaixa) Then
                listaFaixas.Clear()
                gridFaixas.Clear()
                gridVerbas.Clear()
                listaVerbas.Clear()
                gridFaixas.Enabled = True
                gridVerbas.Enabled = False
                btnConfirmaParametrizacaoVerba.Enabled = False
                btnHabilitarCalculoRetroativo.Enabled = False
                IniciarlizarGridFaixas()
                BtnConfirmacaoFaixas.Enabled = False
                BtnConfirmacaoFaixas.Text = MSG_BTN_CONFIRMACAO_FAIXA
                supVoltaCampo(gridFaixas)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The verba-only option does not require range codes; it loads the fixed-movement verbas
    ''' directly and keeps the range grid disabled.
    ''' </summary>
    Private Sub optTipoCalculoVerba_Click() Handles optTipoCalculoVerba.Click
        If Not evitarEventoClickRadionButton Then
            listaFaixas.Clear()
            gridFaixas.Clear()
            gridVerbas.Clear()
            listaVerbas.Clear()
            gridFaixas.Enabled = False
            CarregarGridComVerbasParaCalculo()
            btnHabilitarCalculoRetroativo.Enabled = False
            BtnConfirmacaoFaixas.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the fixed-movement verbas for glbDtRef and sizes the grid to match. An empty result
    ''' only warns and leaves confirmation enabled; the confirm step then blocks because no verba is
    ''' marked.
    ''' </summary>
    Private Sub CarregarGridComVerbasParaCalculo()
        gridVerbas.Enabled = True
        listaVerbas = salarioFaixaDao.BuscarVerbasMovimentoFixo(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, glbDtRef)
        gridVerbas.Rows = listaVerbas.Count
        btnConfirmaParametrizacaoVerba.Enabled = True
        btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA

        If listaVerbas.Count = 0 Then
            supSMsgBox("Não foram encontradas Verbas do Movimento Fixo para o Cálculo Retroativo.", vbExclamation)
        End If

        supVoltaCampo(gridVerbas)
    End Sub

    ''' <summary>
    ''' The button caption tells which state applies: the confirm caption confirms, and any other
    ''' caption returns to editing.
    ''' </summary>
    Private Sub btnConfirmaParametrizacaoVerba_Click() Handles btnConfirmaParametrizacaoVerba.Click
        If btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA Then
            ConfirmarParametrizacaoVerbasMovimentoFixo()
        Else
            EditarParametrizacaoVerbasMovimentoFixo()
        End If
    End Sub

    ''' <summary>
    ''' At least one verba must have CalcularDiferenca set. After a Yes, it locks the option group,
    ''' switches the button to its edit caption and enables the calculate button; in range-and-verba
    ''' mode, range confirmation is disabled.
    ''' </summary>
    Private Sub ConfirmarParametrizacaoVerbasMovimentoFixo()
        If Not listaVerbas.Any(Function(x) x.CalcularDiferenca) Then
            supSMsgBox("Para prosseguir com o processo do Cálculo Retroativo, é necessário informar ao menos uma Verba do Movimento Fixo.", vbExclamation)
            supVoltaCampo(gridVerbas)
            Return
        End If
        If supFMsgBox("Confirmar parametrização das Verbas do Movimento Fixo?", vbQuestion + vbYesNo, 0) = vbNo Then
            Return
        End If

        If optTipoCalculoFaixaEVerba.Checked Then
            BtnConfirmacaoFaixas.Enabled = False
        End If

        GroupBoxOpcoesCalculo.Enabled = False
        btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA_EDITAR
        btnHabilitarCalculoRetroativo.Enabled = True
        btnHabilitarCalculoRetroativo.Text = MSG_BTN_CALCULAR_SALARIO_RETROATIVO
    End Sub

    ''' <summary>
    ''' Reverses the confirm step: it unlocks the options, restores the confirm caption and disables
    ''' calculation until the user confirms again.
    ''' </summary>
    Public Sub EditarParametrizacaoVerbasMovimentoFixo()
        If optTipoCalculoFaixaEVerba.Checked Then
            BtnConfirmacaoFaixas.Enabled = True
        End If

        GroupBoxOpcoesCalculo.Enabled = True
        btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA
        btnHabilitarCalculoRetroativo.Enabled = False
        supVoltaCampo(gridVerbas)
    End Sub

    ''' <summary>
    ''' Like the range option, but it also resets the verba button to its confirm caption, because
    ''' both grids take part in this mode.
    ''' </summary>
    Private Sub optTipoCalculoFaixaEVerba_Click() Handles optTipoCalculoFaixaEVerba.Click
        If Not evitarEventoClickRadionButton Then
            If Not FuncionarioNaoPossuiFaixasParametrizadas(optTipoCalculoFaixaEVerba) Then
                listaFaixas.Clear()
                gridFaixas.Clear()
                gridVerbas.Clear()
                listaVerbas.Clear()
                gridFaixas.Enabled = True
                gridVerbas.Enabled = False
                IniciarlizarGridFaixas()
                BtnConfirmacaoFaixas.Enabled = False
                BtnConfirmacaoFaixas.Text = MSG_BTN_CONFIRMACAO_FAIXA

                btnConfirmaParametrizacaoVerba.Enabled = False
                btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA
                btnHabilitarCalculoRetroativo.Enabled = False

                supVoltaCampo(gridFaixas)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True, and unchecks the radio button passed in, when any of structure, range or group
    ''' is 0, so callers proceed only on False.
    ''' </summary>
    Private Function FuncionarioNaoPossuiFaixasParametrizadas(radioButton As SUOptionButton) As Boolean
        If funcionario.Estrutura = 0 OrElse funcionario.Faixa = 0 OrElse funcionario.Grupo = 0 Then
            supSMsgBox("O Funcionário não possui Faixa Salarial parametrizada no Registro de Contrato. Inviabilizando a opção de Cálculo Retroativo selecionada.", vbExclamation)
            radioButton.Checked = False

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Posicao is the list count plus one, so after the lists are cleared the seeded row is
    ''' position 1.
    ''' </summary>
    Private Sub IniciarlizarGridFaixas()
        Dim primeiraLinha = New ParametrizacaoFaixasVerbasFuncionario With {.Posicao = listaFaixas.Count + 1}
        listaFaixas.Add(primeiraLinha)
        gridFaixas.Rows = listaFaixas.Count
    End Sub

    ''' <summary>
    ''' Anything other than the first two options, including none checked, maps to VerbasEFaixas.
    ''' </summary>
    Private Function ObterTipoCalculoRetroativo() As Enums.TipoCalculoRetroativo
        If optTipoCalculoFaixa.Checked Then
            Return Enums.TipoCalculoRetroativo.FaixaSalarial
        ElseIf optTipoCalculoVerba.Checked Then
            Return Enums.TipoCalculoRetroativo.VerbasMovimentoFixo
        Else
            Return Enums.TipoCalculoRetroativo.VerbasEFaixas
        End If
    End Function

    ''' <summary>
    ''' Drops the temporary calculation table, sets the calculate button to its delete caption and
    ''' re-enables only the confirm button that matches the selected option.
    ''' </summary>
    Private Sub TratarErroCalculo()
        DestroiTabelaTempCalculo()
        btnHabilitarCalculoRetroativo.Text = MSG_BTN_CALCULAR_SALARIO_RETROATIVO_EXCLUIR

        BtnConfirmacaoFaixas.Enabled = optTipoCalculoFaixa.Checked
        btnConfirmaParametrizacaoVerba.Enabled = optTipoCalculoVerba.Checked Or optTipoCalculoFaixaEVerba.Checked
    End Sub

#End Region

    ''' <summary>
    ''' Installment rows map row 1 to index 0.
    ''' </summary>
    Private Sub grdParcelasResumo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles grdParcelasResumo.Fetch
        Dim index As Integer = CInt(Row - 1)

        Select Case Col

            Case 1 'Parcela
                Value = calculoRetroFuncionarioParcela(index).Parcela

            Case 2 'Competencia
                Value = calculoRetroFuncionarioParcela(index).Competencia

            Case 3 'Valor
                Value = calculoRetroFuncionarioParcela(index).Valor

        End Select

    End Sub

    ''' <summary>
    ''' Sets the row count from the list and moves to row 1; Refresh(0) makes the grid fetch its
    ''' rows again.
    ''' </summary>
    Private Sub AtualizarGridParcelasResumo()
        grdParcelasResumo.Rows = calculoRetroFuncionarioParcela.Count
        grdParcelasResumo.RowIndex = 1
        grdParcelasResumo.Refresh(0)
    End Sub

    ''' <summary>
    ''' The next sequence is the last stored one plus 1; for example, a last SqIntegracao of 2 gives
    ''' 3. It returns 0 when nothing is found or the returned model has verba 0.
    ''' </summary>
    Private Function ObterSequenciaIntegracaoMovimentoVariavel(cdMatricula As String, sqContrato As String, tipoRetificacao As Char, dataCampetencia As Date, codigoVerba As Integer) As Integer
        Dim ultimoMovimento As MovimentoVariavelModel = movimentoVariavelDao.ObterSequenciaIntegracaoCalculoRetroativo(cdMatricula, sqContrato, dataCampetencia, tipoRetificacao, codigoVerba)

        If ultimoMovimento Is Nothing Or (ultimoMovimento IsNot Nothing AndAlso ultimoMovimento.CdVerba = 0) Then
            Return 0
        Else
            Return ultimoMovimento.SqIntegracao + 1
        End If
    End Function

    ''' <summary>
    ''' The validation returns True when no monthly payroll parametrization exists for glbDtRef, and
    ''' that is the case that disables the form.
    ''' </summary>
    Private Sub ConfigurarFormAusenciaHabilitacaoCalculoFolhaMensal()
        If ValidarHabilitacaoCalculoFolhaMensal() Then
            supSMsgBox("Para realizar o Cálculo de Diferença Salarial Retroativo, se faz necessario habilitar a Folha Mensal para competência!", vbExclamation)
            DesabilitarCamposIniciais()
        End If
    End Sub

    Private Function ValidarHabilitacaoCalculoFolhaMensal() As Boolean
        Dim competencia As Date = CType(glbDtRef, Date)
        Return habilitacaoDAO.ObterParametrizacaoCalculoFolha(competencia) Is Nothing
    End Function

    ''' <summary>
    ''' Drops the security lock only if SegurancaCalculo completed both checks.
    ''' </summary>
    Private Sub frmCalcSalRetroativo_Unload(ByRef value As Short)
        If travaSegurancaCriada Then
            Call SegurancaVerbaDrop()
        End If
    End Sub

    ''' <summary>
    ''' The flag is cleared first, so an early exit leaves Unload from dropping the lock. A positive
    ''' result from SegurancaVerbaCreate, or any non-blank text from Verifica_Seguranca_Calculo,
    ''' disables the form. The flag becomes True only after both checks pass.
    ''' </summary>
    Private Sub SegurancaCalculo()
        travaSegurancaCriada = False
        If SegurancaVerbaCreate() > 0 Then
            supSMsgBox("Existe acesso a funcionalidades que inviabilizam o Cálculo.", vbExclamation)
            DesabilitarCamposIniciais()
            Exit Sub
        End If

        If Not String.IsNullOrWhiteSpace(Verifica_Seguranca_Calculo(dadosSelecaoFuncionario)) Then
            Call supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", vbExclamation)
            DesabilitarCamposIniciais()
            Exit Sub
        End If

        travaSegurancaCriada = True
    End Sub

End Class
