' Runs a retroactive payroll calculation for one employee contract, one month at a time.
' RealizarCalculoRetroativo builds a one-contract selection, turns the salary ranges and/or
' changed fixed-movement items into a sorted list of month dates, rebuilds the work table, and
' opens the critique report. It then sets the shared calculation globals and calls InicioCalculo
' once per date. Progress and cancellation go through the global JanelaProgresso, which must be
' set before processing starts and is cleared afterwards. The remaining public members are small
' wrappers for deleting calculated data and checking whether the payroll is closed.
Imports GP.Dominio
Imports GP.DAO
Imports VBLibrary
Imports SULibrary

Public Module ModCalculoSalarialRetroativo

    Public Sub RealizarCalculoRetroativo(ByVal form As VBLibrary.VB6Form,
                                         ByVal cdMatricula As String,
                                         ByVal sqContrato As String,
                                         ByVal dtFolha As String,
                                         ByVal faixasSalariais As List(Of ParametrizacaoFaixasVerbasFuncionario),
                                         ByVal verbasSalarioCalcular As List(Of ParametrizacaoVerbasSalario),
                                         ByVal IdCalculoRetroFuncionario As Integer,
                                         ByVal tipoCalculo As Enums.TipoCalculoRetroativo)
        ' Created outside the Try so the Finally block can always close it, even when setup fails.
        Dim janela As New clsJanelaProgresso

        Try
            'Instancia variáveis do cáculo:
            '*****************************
            JanelaProgresso = janela

            ' dtFolha is the upper limit: range-based dates stop before it.
            Dim selecao = InicializarDadosSelecaoFuncionario(cdMatricula, sqContrato)
            Dim dataLimiteCalculo As Date = Date.Parse(dtFolha)
            Dim datasInicioCalculo As List(Of DataCalculoRetroativo) = ObterDatasCalculo(tipoCalculo, faixasSalariais, verbasSalarioCalcular, dataLimiteCalculo)

            ' The work table must exist before InicioCalculo runs for any month.
            CriarTabelaTemporaria(selecao)

            InicializarRelatorioCritica()
            InicializarVariaveisGlobaisCalculo(selecao)

            ProcessarCalculoRetroativo(form, selecao, datasInicioCalculo, janela, faixasSalariais, verbasSalarioCalcular, IdCalculoRetroFuncionario)

            ' glcDataCalculo holds the last month set by the loop, so the report check uses the
            ' most recent month processed.
            FinalizarRelatorioCritica(glcDataCalculo)
        Catch ex As Exception
            ' Any failure, including a parse error in dtFolha, goes to the common error handler
            ' instead of propagating.
            supTrataErro(Err, Nothing)
        Finally
            ExibiuJanelaProgresso = False
            JanelaProgresso = Nothing
            janela.Close()
        End Try
    End Sub

    Private Function InicializarDadosSelecaoFuncionario(ByVal cdMatricula As String, ByVal sqContrato As String) As Seleciona
        ' The array is declared with upper bound 1, so it has slots 0 and 1, and only slot 1 is
        ' filled.
        InicializarDadosSelecaoFuncionario = New Seleciona With {.SelecaoMatricula = New typMatricula(1) {}}
        InicializarDadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = cdMatricula
        InicializarDadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = sqContrato
        InicializarDadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        InicializarDadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
    End Function

    Private Sub InicializarRelatorioCritica()
        ' Closes file number 1 first so opening it again does not fail if an earlier run left it
        ' open; Output mode truncates any previous Critica.txt.
        FileClose6(1)
        FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
    End Sub

    Private Sub FinalizarRelatorioCritica(ByVal dataCalculo As String)
        FileClose6(1)
        VerificaCriticas("Cálculo Retroativo de Faixas", "1", dataCalculo, "")
    End Sub

    Private Sub InicializarVariaveisGlobaisCalculo(ByVal dadosSelecaoFuncionario As Seleciona)

        GlcTipoCalculo = Convert.ToInt16(10)
        GlcOpcaoCalculo = Convert.ToInt16(2)
        glcSqHabilitacao = 1
        glcSqRetroativa = 1

        glcSQL = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        ' Keeps the generated selection SQL from its fifth character on, dropping the first four
        ' characters.
        glcSQL = Mid(glcSQL, 5)

    End Sub

    Private Function ObterDatasCalculo(ByVal tipoCalculo As Enums.TipoCalculoRetroativo,
                                       ByVal faixasSalariais As List(Of ParametrizacaoFaixasVerbasFuncionario),
                                       ByVal verbasMovimentoFixo As List(Of ParametrizacaoVerbasSalario),
                                       ByVal dataLimite As Date) As List(Of DataCalculoRetroativo)
        Dim datasCalculo As New List(Of DataCalculoRetroativo)

        Select Case tipoCalculo
            Case Enums.TipoCalculoRetroativo.FaixaSalarial
                datasCalculo = ObterDatasDeCalculoPorFaixas(faixasSalariais, dataLimite)
            Case Enums.TipoCalculoRetroativo.VerbasMovimentoFixo
                datasCalculo = ObterDatasDeCalculoPorVerbasDoMovimentoFixo(verbasMovimentoFixo)
            ' Any other type uses both sources combined.
            Case Else
                datasCalculo = ObterDatasDecalculoPorVerbasEFaixas(faixasSalariais, verbasMovimentoFixo, dataLimite)
        End Select

        Return datasCalculo

    End Function

    'Iniciar cálculo a partir da primeira data de alteração das faixas salariais
    Private Function ObterDatasDeCalculoPorFaixas(ByVal faixasSalariais As List(Of ParametrizacaoFaixasVerbasFuncionario), ByVal dataLimite As Date) As List(Of DataCalculoRetroativo)
        Dim datasCalculo As New List(Of DataCalculoRetroativo)
        ' The earliest range start is used, and that date is not moved to day 1, so every
        ' generated date keeps its day. An empty list makes First throw. If the start is not
        ' before dataLimite, the result is empty.
        Dim dataInicioCalculo As Date = faixasSalariais.OrderBy(Function(x) x.Inicio).First.Inicio

        While dataInicioCalculo < dataLimite
            datasCalculo.Add(New DataCalculoRetroativo With {
                             .DataCalulo = dataInicioCalculo,
                             .UsarFaixasSalariaisParametrizadas = True})
            ' Example: start 15/03/2023 and limit 01/06/2023 give 15/03, 15/04 and 15/05.
            ' AddMonths clamps the day, so 31/01 becomes 28/02, and later months stay on the 28th.
            dataInicioCalculo = dataInicioCalculo.AddMonths(1)
        End While

        Return datasCalculo

    End Function

    'Iniciar o cálculo a partir das verbas que sofreram alterações no mês
    Private Function ObterDatasDeCalculoPorVerbasDoMovimentoFixo(ByVal verbasMovimentoFixo As List(Of ParametrizacaoVerbasSalario)) As List(Of DataCalculoRetroativo)
        Dim datasCalculo As New List(Of DataCalculoRetroativo)
        ' Only items flagged CalcularDiferenca contribute dates.
        For Each verbaMovimentoFixo In verbasMovimentoFixo.Where(Function(x) x.CalcularDiferenca).ToList
            Dim dataCalculosDaVerba As List(Of DataCalculoRetroativo) = ObterDatasDeCalculoPorVerbaDoMovimentoFixo(verbaMovimentoFixo)
            datasCalculo.AddRange(dataCalculosDaVerba)
        Next

        ' Different items can produce the same month, so duplicates are collapsed, keeping the
        ' first, and the result is sorted. These entries leave UsarFaixasSalariaisParametrizadas
        ' False.
        Return datasCalculo.GroupBy(Function(x) x.DataCalulo).Select(Function(x) x.First).OrderBy(Function(x) x.DataCalulo).ToList

    End Function

    'Iniciar a partir das datas:
    'Primeiro inicia no início de cada faixa
    'Depois inicia a diferença a partir do mês de cada faixa
    Private Function ObterDatasDecalculoPorVerbasEFaixas(ByVal faixasSalariais As List(Of ParametrizacaoFaixasVerbasFuncionario), ByVal verbasMovimentoFixo As List(Of ParametrizacaoVerbasSalario), ByVal dataLimite As Date) As List(Of DataCalculoRetroativo)
        Dim todasDatasCalculo As New List(Of DataCalculoRetroativo)
        Dim datasCalculoDasFaixas As List(Of DataCalculoRetroativo) = ObterDatasDeCalculoPorFaixas(faixasSalariais, dataLimite)
        Dim datasCalculoDasVerbas As List(Of DataCalculoRetroativo) = ObterDatasDeCalculoPorVerbasDoMovimentoFixo(verbasMovimentoFixo)
        ' Cross-joins both lists to find item dates that equal a range date exactly. Item dates
        ' are always day 1, so a match only happens when the range dates fall on day 1.
        Dim datasInicioCalculoFiltrado = datasCalculoDasFaixas.
            SelectMany(Function(dataFaixa) datasCalculoDasVerbas, Function(dataFaixa, dataVerba) New With {dataFaixa, dataVerba}).
            Where(Function(e) e.dataFaixa.DataCalulo = e.dataVerba.DataCalulo).
            Select(Function(e) e.dataVerba).
            ToList
        For Each data As DataCalculoRetroativo In datasInicioCalculoFiltrado
            ' Remove compares structures by value, dropping the item entry so the range entry,
            ' flagged True, wins. Example: ranges 01/03 to 01/05 and items 01/02 and 01/03 give
            ' 01/02 (False), 01/03, 01/04 and 01/05 (True).
            datasCalculoDasVerbas.Remove(data)
        Next
        todasDatasCalculo.AddRange(datasCalculoDasFaixas)
        todasDatasCalculo.AddRange(datasCalculoDasVerbas)

        Return todasDatasCalculo.OrderBy(Function(x) x.DataCalulo).ToList

    End Function

    Private Function ObterDatasDeCalculoPorVerbaDoMovimentoFixo(ByVal verbaMovimentoFixo As ParametrizacaoVerbasSalario) As List(Of DataCalculoRetroativo)

        Dim listaJornadasSalario As New List(Of DataCalculoRetroativo)

        ' Both dates are moved to day 1 so the loop counts whole months.
        Dim dataPeriodoVigencia As New DateTime(verbaMovimentoFixo.ValidadeDe.Year, verbaMovimentoFixo.ValidadeDe.Month, 1)
        Dim dataInicioMovimento As New DateTime(verbaMovimentoFixo.DataInicioMovimento.Year, verbaMovimentoFixo.DataInicioMovimento.Month, 1)

        ' The month of DataInicioMovimento is excluded. Example: ValidadeDe 20/01/2024 and
        ' DataInicioMovimento 10/04/2024 give 01/01, 01/02 and 01/03. The result is empty when
        ' ValidadeDe falls in the same month or later.
        While dataPeriodoVigencia < dataInicioMovimento

            listaJornadasSalario.Add(New DataCalculoRetroativo With {.DataCalulo = dataPeriodoVigencia})
            dataPeriodoVigencia = dataPeriodoVigencia.AddMonths(1)

        End While

        Return listaJornadasSalario

    End Function

    Private Sub ProcessarCalculoRetroativo(ByVal form As VBLibrary.VB6Form,
                                           ByVal dadosSelecaoFuncionario As Seleciona,
                                           ByVal dataCalculoLista As List(Of DataCalculoRetroativo),
                                           ByVal janela As clsJanelaProgresso,
                                           ByVal faixasSalariais As List(Of ParametrizacaoFaixasVerbasFuncionario),
                                           ByVal verbasSalarioCalcular As List(Of ParametrizacaoVerbasSalario),
                                           ByVal IdCalculoRetroFuncionario As Integer)

        Dim horaInicial As Date = Now

        Dim competenciasCalculadas As Int32 = 0
        For Each dataCalculo In dataCalculoLista

            ' Checks the global window, which RealizarCalculoRetroativo set to the same object as
            ' janela, before each month. A cancel stops before the next month, not partway through
            ' one.
            If JanelaProgresso.Canceled Then
                Exit For
            End If

            glcDataCalculo = dataCalculo.DataCalulo.ToString("dd/MM/yyyy")
            glcDtInicioCalculo = glcDataCalculo
            ' The period ends the day before the same day next month: 01/03/2024 gives 31/03/2024,
            ' but 15/03/2024 gives 14/04/2024.
            glcDtFimCalculo = dataCalculo.DataCalulo.AddMonths(1).AddDays(-1).ToString("dd/MM/yyyy")

            ' InicioCalculo reads the globals set just above, so they must be assigned before each
            ' call.
            InicioCalculo("N",
                          form,
                          GlcOpcaoCalculo,
                          0,
                          dadosSelecaoFuncionario,
                          Nothing,
                          True,
                          dataCalculo.UsarFaixasSalariaisParametrizadas,
                          faixasSalariais,
                          verbasSalarioCalcular,
                          IdCalculoRetroFuncionario)

            ' Counts only months whose InicioCalculo call returned.
            competenciasCalculadas += 1

        Next

        ' The summary is shown only when the run was not canceled.
        If Not janela.Canceled Then
            Dim tempoTotal As TimeSpan = Now - horaInicial
            janela.SetMessage($"Competências calculadas: {competenciasCalculadas} - Tempo total: {tempoTotal.ToString}.")
        End If

    End Sub

    Private Sub CriarTabelaTemporaria(ByVal dadosSelecaoFuncionario As Seleciona)
        ' The table name is stored in a shared variable that other calculation routines read.
        locTabelaWorkCalculo = "WkCalculo"
        ' The table is dropped before being recreated for the current selection, so each run
        ' starts from an empty work table.
        glbSQL = "Drop Table " & locTabelaWorkCalculo

        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supForwardOnly, glbPlataforma)
        subTabWorkFuncionarioCriacao(locTabelaWorkCalculo, dadosSelecaoFuncionario, False, True, False)
    End Sub

    Public Sub DeletarFichaFinanceiraMensalFuncionario(ByVal cdPessoas As Integer, ByVal cdMatricula As String, ByVal sqContrato As Short, ByVal dataFolha As String)
        ' Removes the monthly payroll calculation for the contract on dataFolha. All other options
        ' are passed as fixed values.
        DeletaCalculoMatricula(cdPessoas, cdMatricula, sqContrato, dataFolha, TipoCalculo.FolhaMensal, 1, False, False, False, 0, True, 0)
    End Sub

    Public Sub DeletarHistoricoSalarialGeradoCalculoMensal(ByVal dadosFuncionario As clsSelecionarFuncionario, ByVal dadosSalarial As ParametrizacaoFaixasVerbasFuncionario, ByVal dataCalculoFolha As String)

        Dim dao As New HistoricoSalarialDAO(glbDatabaseEmpresaODBC)
        ' Deletes history rows matching the contract and this structure, group and range on the
        ' given payroll date.
        dao.DeletarHistoricoSalarialGeradoCalculoMensal(dadosFuncionario.Matricula, dadosFuncionario.Contrato, dadosSalarial.Estrutura, dadosSalarial.Grupo, dadosSalarial.Faixa, dataCalculoFolha)

    End Sub

    Public Function VerificarCalculoFechado(ByRef mensagem As String) As Boolean

        Dim msgCalculoFechado As String = "O cálculo da folha está fechado, não é permitido alterações."
        ' Any nonzero result from VerificaCalculoFechado counts as closed.
        Dim calculoFechado As Boolean = VerificaCalculoFechado(0, 9) <> 0

        ' The message is empty when the payroll is open, so callers can show it only when the
        ' function returns True.
        mensagem = If(calculoFechado, msgCalculoFechado, String.Empty)

        Return calculoFechado

    End Function

End Module
