Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.Siconfi_RREO_Anexo08Servico

''' <summary>
''' Implementação do Wizard para Importação das naturezas
''' de receita de acordo com as configurações das naturezas 
''' do Siope e das Estaduais
''' </summary>
''' <remarks></remarks>
Public Class ImportacaoSiopeServico
    Implements IImportacaoNatureza

    ''' <summary>
    ''' Raised after each revenue planilha from the reader is saved. A listener reports a failure by
    ''' setting a nonzero parErro.Numero. subDispararPlanilhaReceitaGravada then raises that as an
    ''' error, which cancels the reader.
    ''' </summary>
    Public Event PlanilhaReceitaGravada(ByRef sender As ImportacaoSiopeServico,
                                        ByRef parPlanilhaSiopeReceita As PlanilhaSiopeReceita,
                                        ByRef parErro As Erro)

    ''' <summary>
    ''' Expense counterpart of PlanilhaReceitaGravada. It is raised only after
    ''' GravarPlanilhaSiopeDespesa returns True, and a nonzero parErro.Numero from a listener aborts
    ''' reading the same way.
    ''' </summary>
    Public Event PlanilhaDespesaGravada(ByRef sender As ImportacaoSiopeServico,
                                        ByRef parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa,
                                        ByRef parErro As Erro)

    ''' <summary>
    ''' Disparado à cada progresso na carga do XML de Natureza de Receita
    ''' </summary>
    ''' <param name="parMensagem">Mensagem a ser apresentada ao usuário</param>
    ''' <param name="parPercentagemProgresso">Progresso da importação</param>
    ''' <remarks></remarks>
    Public Event AtualizarProgresso(ByRef sender As IImportacaoNatureza,
                                    ByRef parMensagem As String,
                                    ByRef parPercentagemProgresso As Double,
                                    ByRef parErro As Erro) _
           Implements IImportacaoNatureza.AtualizarProgresso

#Region "Componentes"
    ''' <summary>
    ''' Objeto que faz as rotinas de carga da planilha XML do SIOPE
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents ReaderSiope As CsvReaderSIOPE

    ''' <summary>
    ''' Service de Tratamento 
    ''' </summary>
    ''' <remarks></remarks>
    Private glfPlanilhaSiopeServico As PlanilhaSiopeServico

#End Region

#Region "Propriedades Privadas"
    ''' <summary>
    ''' Tipo de Origem da Natureza
    ''' </summary>
    ''' <remarks></remarks>
    Private glfBimestre As enuBimestre
    ''' <summary>
    ''' Filled by ReaderSiope_ParametroEncontrado and saved in one batch by
    ''' RegraSiopeDAO.GravarTabelas. Importar never clears it, so items stay for the life of the
    ''' instance.
    ''' </summary>
    Private glfListaParametros As New Collection
#End Region

    ''' <summary>
    ''' Origem da Natureza de Receita é Siope
    ''' </summary>
    ''' <remarks></remarks>
    Private glfOrigemNatureza As enuOrigemNatureza = enuOrigemNatureza.Siope

#Region "Métodos Públicos"
    ''' <summary>
    ''' Rotinas que geram as naturezas de receita e despesa
    ''' no Sistema a partir de arquivos Siope em CSV
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Importar(parDiretorioArquivo As String,
                             parBimestreImportacao As enuBimestre) As Boolean Implements IImportacaoNatureza.Importar

        ' Any runtime error below jumps to ErrHandler and is raised again. Every Exit Function
        ' path returns the default False without raising, so callers must check both outcomes.
        On Error GoTo ErrHandler

        Dim NaturezaServico As New NaturezaServico
        Dim RegraSiopeDAO As New RegraSiopeDAO
        Dim CriptoGlobal As New CriptoGlobal

        ' A new reader is created on each call. Because the field is declared WithEvents,
        ' assigning it attaches every Handles ReaderSiope.* method below to this instance.
        ReaderSiope = New CsvReaderSIOPE

        ' Stored before anything else so that every later step uses the same bimester's first
        ' month.
        glfBimestre = parBimestreImportacao

        glfPlanilhaSiopeServico = New PlanilhaSiopeServico
        ' Must succeed before ReaderSiope.Importar runs, because the event handlers write through
        ' glfPlanilhaSiopeServico. If the service were not initialised, the first planilha event
        ' would fail.
        If Not glfPlanilhaSiopeServico.Inicializar(modCalendario.ObterPrimeiroMesBimestre(glfBimestre)) Then Exit Function

        ' While reading, the reader raises the events handled below. That is when planilhas are
        ' saved and glfListaParametros is filled. A handler that sets parErro also calls
        ' sender.Cancela, which makes this call return False.
        If Not ReaderSiope.Importar(parDiretorioArquivo) Then Exit Function

        ' Progress is reported at 1% here and at 100% once the hierarchies are rebuilt. Both calls
        ' use the same step text.
        subDispararAtualizarProgresso("Passo [7 de 7] Armazenando parâmetros iniciais", 1)

        ' Saves the parameters collected during reading. If the folder contained no parameter
        ' records, the collection passed here is empty.
        If Not RegraSiopeDAO.GravarTabelas(glfListaParametros) Then Exit Function

        ' Expense hierarchy is rebuilt before revenue hierarchy, both for the bimester's first
        ' month. A failure in either returns False, and the planilhas saved earlier stay in place.
        If Not NaturezaServico.RecriaHierarquiaDespesa(modCalendario.ObterPrimeiroMesBimestre(glfBimestre), True) Then Exit Function

        If Not NaturezaServico.RecriaHierarquiaReceita(modCalendario.ObterPrimeiroMesBimestre(glfBimestre), True) Then Exit Function

        subDispararAtualizarProgresso("Passo [7 de 7] Armazenando parâmetros iniciais", 100)

        ' The finished message is sent before the crypto backup below. A listener may therefore
        ' see completion and still receive False if the backup step fails.
        subDispararAtualizarProgresso("Importação Finalizada.", 100)

        ' The crypto table is prepared for the SIOPE expense layout, and then a backup structure
        ' is generated for all of its records.
        If Not CriptoGlobal.Inicializar(enuCriptoTabela.Tabela_Criptografia_Leiaute_Planilha_Despesa_Siope) Then Exit Function
        If Not CriptoGlobal.GeraEstruturaBackupTodosRegistros() Then Exit Function

        Return True

' Releasing the reader also detaches its WithEvents handlers. The original number, source and
' description are then raised again, so the caller sees the same error that stopped the import.
ErrHandler:

        ReaderSiope = Nothing

        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function
    ''' <summary>
    ''' Permite que a rotina externa cancele o Wizard
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cancela() Implements IImportacaoNatureza.Cancela
        ' Forwards the cancel request to the current reader. ReaderSiope is Nothing until Importar
        ' assigns it, and again after Importar's error handler clears it.
        ReaderSiope.Cancela()
    End Sub
#End Region

#Region "Tratamento de Eventos dos Componentes"
    ''' <summary>
    ''' Saves each expense planilha as soon as the reader finishes it. Success notifies listeners.
    ''' On a False return or an error, the reader is cancelled and the Err values are copied into
    ''' the ByRef parErro the reader receives.
    ''' </summary>
    Private Sub ReaderSiope_LeituraPlanilhaDespesaFinalizada(ByRef sender As CsvReaderSIOPE, ByRef parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa, ByRef parErro As Erro) Handles ReaderSiope.LeituraPlanilhaDespesaFinalizada
        ' Errors raised by subDispararPlanilhaDespesaGravada also land here, including a
        ' listener's reported failure, so they cancel reading as well.
        On Error GoTo ErrHandler

        If glfPlanilhaSiopeServico.GravarPlanilhaSiopeDespesa(parPlanilhaSiopeDespesa) Then
            subDispararPlanilhaDespesaGravada(parPlanilhaSiopeDespesa)
        Else
            sender.Cancela()
            parErro.Numero = Err.Number
            parErro.Origem = Err.Source
            parErro.Descricao = Err.Description
        End If

        ' Keeps the success path from falling into the error block below.
        Exit Sub
ErrHandler:
        sender.Cancela()
        parErro.Numero = Err.Number
        parErro.Origem = Err.Source
        parErro.Descricao = Err.Description
    End Sub

    ''' <summary>
    ''' Revenue counterpart of the expense handler above. It follows the same rule: save, then
    ''' notify, and on any failure cancel the reader and fill parErro.
    ''' </summary>
    Private Sub ReaderSiope_LeituraPlanilhaReceitaFinalizada(ByRef sender As CsvReaderSIOPE, ByRef parPlanilhaSiopeReceita As PlanilhaSiopeReceita, ByRef parErro As Erro) Handles ReaderSiope.LeituraPlanilhaReceitaFinalizada
        On Error GoTo ErrHandler

        If glfPlanilhaSiopeServico.GravarPlanilhaSiopeReceita(parPlanilhaSiopeReceita) Then
            subDispararPlanilhaReceitaGravada(parPlanilhaSiopeReceita)
        Else
            sender.Cancela()
            parErro.Numero = Err.Number
            parErro.Origem = Err.Source
            parErro.Descricao = Err.Description
        End If

        Exit Sub
ErrHandler:
        sender.Cancela()
        parErro.Numero = Err.Number
        parErro.Origem = Err.Source
        parErro.Descricao = Err.Description
    End Sub

    ''' <summary>
    ''' Only collects each parameter. Nothing is written until Importar calls GravarTabelas after
    ''' reading ends. Inside Catch, Visual Basic has already loaded the exception into Err, so
    ''' parErro gets its number and text.
    ''' </summary>
    Private Sub ReaderSiope_ParametroEncontrado(sender As CsvReaderSIOPE, parParametro As ParametroSiope, ByRef parErro As Erro) Handles ReaderSiope.ParametroEncontrado

        Try

            glfListaParametros.Add(parParametro)

        Catch ex As Exception
            sender.Cancela()
            parErro.Numero = Err.Number
            parErro.Origem = Err.Source
            parErro.Descricao = Err.Description
        End Try

    End Sub

    ''' <summary>
    ''' Disparado à cada progresso na carga do XML de Natureza de Receita
    ''' </summary>
    ''' <param name="parMensagem">Mensagem a ser apresentada ao usuário</param>
    ''' <param name="parPercentagemProgresso">Progresso da importação</param>
    ''' <remarks></remarks>
    Private Sub ReaderSiope_ProgressoAlterado(ByRef sender As CsvReaderSIOPE, ByRef parMensagem As String, ByRef parPercentagemProgresso As Double, ByRef parErro As Erro) Handles ReaderSiope.ProgressoAlterado
        ' Passes reader progress on as this wizard's AtualizarProgresso event. If a listener
        ' reports an error, the exception cancels the reader.
        Try

            subDispararAtualizarProgresso(parMensagem, parPercentagemProgresso)

        Catch ex As Exception
            sender.Cancela()
            parErro.Numero = Err.Number
            parErro.Origem = Err.Source
            parErro.Descricao = Err.Description
        End Try

    End Sub

    ''' <summary>
    ''' Critica e Grava as informações da Sub Função
    ''' </summary>
    ''' <param name="parSubFuncaoSiope">Objeto com a Sub Fução</param>
    ''' <param name="parErro">Objeto com descrição do erro Caso ocorra na Gravação</param>
    ''' <remarks></remarks>
    Private Sub ReaderSiope_SubFuncaoSiopeEncontrado(ByRef sender As CsvReaderSIOPE, ByRef parSubFuncaoSiope As SubfuncaoSiope, ByRef parErro As Erro) Handles ReaderSiope.SubFuncaoSiopeEncontrado
        ' A True save returns at once. A False save has no Else and falls straight into ErrHandler
        ' below, so a refused record and a runtime error both cancel the reader.
        On Error GoTo ErrHandler

        If glfPlanilhaSiopeServico.GravarSubFuncaoSiope(parSubFuncaoSiope) Then Exit Sub

' Reached either through On Error or by falling through after a failed GravarSubFuncaoSiope.
ErrHandler:
        sender.Cancela()
        parErro.Numero = Err.Number
        parErro.Origem = Err.Source
        parErro.Descricao = Err.Description
    End Sub

    ''' <summary>
    ''' Critica e Grava as informações da Sub Função
    ''' </summary>
    ''' <param name="parSubFuncaoSiope">Objeto com a Sub Fução</param>
    ''' <param name="parErro">Objeto com descrição do erro Caso ocorra na Gravação</param>
    ''' <remarks></remarks>
    Private Sub ReaderSiope_TipoEnsinoSiopeEncontrado(ByRef sender As CsvReaderSIOPE, ByRef parTipoEnsinoSiope As TipoEnsinoSiope, ByRef parErro As Erro) Handles ReaderSiope.TipoEnsinoSiopeEncontrado
        ' Same pattern as the subfunção handler: a successful save exits, and anything else
        ' cancels the reader and fills parErro.
        On Error GoTo ErrHandler

        If glfPlanilhaSiopeServico.GravarTipoEnsinoSiope(parTipoEnsinoSiope) Then Exit Sub

ErrHandler:
        sender.Cancela()
        parErro.Numero = Err.Number
        parErro.Origem = Err.Source
        parErro.Descricao = Err.Description
    End Sub

    ''' <summary>
    ''' Gives each listener a fresh Erro. A nonzero Numero is turned into a runtime error. The Catch
    ''' raises it again with the Err values, so callers in On Error code see an ordinary VB error.
    ''' </summary>
    Private Sub subDispararPlanilhaDespesaGravada(ByRef parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa)
        Try
            Dim lclErro As New Erro

            RaiseEvent PlanilhaDespesaGravada(Me, parPlanilhaSiopeDespesa, lclErro)

            ' Listeners signal failure only through Numero. A description set with Numero left at
            ' 0 is ignored.
            If lclErro.Numero <> 0 Then
                Err.Raise(lclErro.Numero, lclErro.Origem, lclErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Same raise-then-check pattern as the expense notification, for revenue planilhas.
    ''' </summary>
    Private Sub subDispararPlanilhaReceitaGravada(ByRef parPlanilhaSiopeReceita As PlanilhaSiopeReceita)
        Try
            Dim lclErro As New Erro

            RaiseEvent PlanilhaReceitaGravada(Me, parPlanilhaSiopeReceita, lclErro)

            If lclErro.Numero <> 0 Then
                Err.Raise(lclErro.Numero, lclErro.Origem, lclErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Used by the import, by the reader's progress handler and by both export paths. Any listener
    ''' error surfaces as a runtime error at whichever of those called it.
    ''' </summary>
    Private Sub subDispararAtualizarProgresso(ByRef parMensagem As String, ByRef parPercentagemProgresso As Double)
        Try
            Dim lclErro As New Erro

            RaiseEvent AtualizarProgresso(Me, parMensagem, parPercentagemProgresso, lclErro)

            If lclErro.Numero <> 0 Then
                Err.Raise(lclErro.Numero, lclErro.Origem, lclErro.Descricao)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub
#End Region

#Region "Exportação SIOPE"
    ''' <summary>
    ''' Chooses the layout by exercise year. For example, glbExercicio 2021 or 2023 goes to
    ''' Exportar2021, and 2020 goes to Exportar2020. Both receive the same arguments.
    ''' </summary>
    Public Function Exportar(parDiretorioArquivo As String, parNomeArquivo As String, parBimestreExportacao As enuBimestre, parCdUnidadeGestora As String, ByRef parMensagemErro As String, parPlanilhasGeradas As VB6Dictionary) As Boolean Implements IImportacaoNatureza.Exportar

        If glbExercicio >= 2021 Then
            Return Exportar2021(parDiretorioArquivo, parNomeArquivo, parBimestreExportacao, parCdUnidadeGestora, parMensagemErro, parPlanilhasGeradas)
        Else
            Return Exportar2020(parDiretorioArquivo, parNomeArquivo, parBimestreExportacao, parCdUnidadeGestora, parMensagemErro, parPlanilhasGeradas)
        End If

    End Function

    ''' <summary>
    ''' Writes four blocks into one CsvWriterSiope, in this order: revenue, expense, expense paid by
    ''' FUNDEB, and complementary information. Each block is built as a clsContainer and written
    ''' with GerarLinhas2021 before the next one starts. The first failure returns False and skips
    ''' the rest.
    ''' </summary>
    Private Function Exportar2021(parDiretorioArquivo As String, parNomeArquivo As String, parBimestreExportacao As enuBimestre, parCdUnidadeGestora As String, ByRef parMensagemErro As String, parPlanilhasGeradas As VB6Dictionary) As Boolean

        Dim strMensagemErro As String = ""
        Dim objWrite As New CsvWriterSiope
        If Not objWrite.Inicializar(parDiretorioArquivo, parNomeArquivo) Then
            Return False
        End If

        ' Loads Anexo 08 values for the given unidade gestora and exercise from the ODBC movement
        ' database. Both the revenue and expense grids are built from this list.
        Dim objAnexo08 As New Siconfi_RREO_Anexo08Servico(parCdUnidadeGestora, glbExercicio, glbDatabaseMvtoODBC)
        Dim mes As Integer = 1
        Dim dataFinal As Date = ObterUltimoDiaBimestre(parBimestreExportacao, 0)
        ' Values are cumulative from January. For example, if dataFinal falls in June, months 1
        ' through 6 are requested.
        Dim listaValores = objAnexo08.ObterValores_Siconfi_RREO_Anexo08(mes, dataFinal.Month)

        '
        'Exportando receitas
        '
        subDispararAtualizarProgresso("Exportando Planilhas de Receitas", 0)

        ' The builder replaces this container through its ByRef parameter. The instance created
        ' here only provides the initial reference.
        Dim objContainerReceitas As New clsContainer
        If Not funObterLinhasValoresReceitasSiope2021(listaValores, objContainerReceitas, parPlanilhasGeradas) Then
            parMensagemErro = strMensagemErro
            Return False
        End If

        'Escrevendo Planilha de Receita
        If Not objWrite.GerarLinhas2021(objContainerReceitas) Then
            Return False
        End If


        '
        'Exportando Despesas
        '
        subDispararAtualizarProgresso("Exportando Planilhas de Despesas", 30)

        ' Expenses reuse listaValores, the same list as revenues. Rows are filtered by the Anexo
        ' 08 rules inside the builder.
        Dim objContainerDespesas As New clsContainer
        If Not funObterLinhasValoresDespesasSiope2021(listaValores, objContainerDespesas, parPlanilhasGeradas) Then
            parMensagemErro = strMensagemErro
            Return False
        End If

        'Escrevendo Planilha de Despesas   
        If Not objWrite.GerarLinhas2021(objContainerDespesas) Then
            Return False
        End If

        'Crio os arquivos do quadro, e depois gero direto com o RDLC
        modAnexo8_RREO.ImprimeRelatorio2021(
            False,
            Month(ObterPrimeiroMesBimestre(parBimestreExportacao)),
            Month(ObterUltimoDiaBimestre(parBimestreExportacao, 0)),
            parCdUnidadeGestora,
            6)

        '
        'Exportando Dados Despesas Cursteadas Fundeb
        '

        subDispararAtualizarProgresso("Exportando Dados Despesas Cursteadas Fundeb", 60)

        ' This block runs after the ImprimeRelatorio2021 call above. Its values come from
        ' modAnexo8_RREO getters, not from listaValores.
        objContainerDespesas = New clsContainer
        If Not funObterLinhasValoresDespesasCusteadaRecursoFUNDEB2021(objContainerDespesas, parPlanilhasGeradas) Then
            parMensagemErro = strMensagemErro
            Return False
        End If

        'Escrevendo Planilha de Despesas   
        If Not objWrite.GerarLinhas2021(objContainerDespesas) Then
            Return False
        End If

        '
        'Exportando informações complementares
        '        
        subDispararAtualizarProgresso("Exportando Dados Complementares", 90)

        ' Complementary figures also come from modAnexo8_RREO getters, read after the report call
        ' above.
        Dim objContainerComplementares As New clsContainer
        If Not funObterLinhasValoresComplementares2021(strMensagemErro, objContainerComplementares) Then
            parMensagemErro = strMensagemErro
            Return False
        End If

        'Escrevendo Planilha das informacoes complementares
        If Not objWrite.GerarLinhas2021(objContainerComplementares) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Older layout built from ArquivoSiopeDAO collections. Revenue lines get the next exercise's
    ''' budget merged in, expense values are mapped onto planilha lines, and complementary lines
    ''' come from the Anexo 8 mapping. Each collection goes to its own writer method. Exit Function
    ''' paths return False.
    ''' </summary>
    Private Function Exportar2020(parDiretorioArquivo As String, parNomeArquivo As String, parBimestreExportacao As enuBimestre, parCdUnidadeGestora As String, ByRef parMensagemErro As String, parPlanilhasGeradas As VB6Dictionary) As Boolean

        Dim strMensagemErro As String = ""

        Try
            Dim objWrite As New CsvWriterSiope
            Dim objArquivoSiopeDAO As New ArquivoSiopeDAO

            strMensagemErro = ""

            ' The DAO is opened for the bimester's first month on the ODBC movement database. The
            ' expense path below opens its own DAO on glbDatabaseMvto instead.
            If Not objArquivoSiopeDAO.Inicializar(modCalendario.ObterPrimeiroMesBimestre(parBimestreExportacao), glbDatabaseMvtoODBC) Then Exit Function

            If Not objWrite.Inicializar(parDiretorioArquivo, parNomeArquivo) Then Exit Function

            '
            'Exportando receita
            '
            subDispararAtualizarProgresso("Exportando Planilha de Receitas", 1)

            Dim objColLinhas As Collection

            ' The final False separates this call from the next-exercise read in
            ' ObterLinhasReceitasOrcadasProximoExercicio, which passes True. The DAO reports
            ' problems by filling strMensagemErro rather than by raising.
            objColLinhas = objArquivoSiopeDAO.ObterLinhasValoresReceitasSiope(parBimestreExportacao, parCdUnidadeGestora, strMensagemErro, False)
            If strMensagemErro <> "" Then
                parMensagemErro = strMensagemErro
                Exit Function
            End If

            ' Overwrites every line's budgeted value. The value comes from the next exercise in
            ' the sixth bimester and is zero otherwise. Lines that exist only next year may also
            ' be appended.
            If Not ObterLinhasReceitasOrcadasProximoExercicio(parBimestreExportacao, objColLinhas, parCdUnidadeGestora, strMensagemErro) Then
                parMensagemErro = strMensagemErro
                Exit Function
            End If

            If strMensagemErro <> "" Then
                parMensagemErro = strMensagemErro
                Exit Function
            End If

            'Escrevendo Planilha de Receita
            If Not objWrite.GerarLinhasReceita(objColLinhas) Then Exit Function

            '
            'Exportando Despesas
            '
            subDispararAtualizarProgresso("Exportando Planilhas de Despesas", 50)

            ' A new Collection is created so that expense lines are not mixed with the revenue
            ' lines already written.
            objColLinhas = New Collection

            ' The expense builder fills objColLinhas and may add entries to parPlanilhasGeradas
            ' for each planilha that received a line.
            If Not funObterLinhasValoresDespesasSiope(parBimestreExportacao, parCdUnidadeGestora, strMensagemErro, objColLinhas, parPlanilhasGeradas) Then
                parMensagemErro = strMensagemErro
                Exit Function
            End If

            'Escrevendo Planilha de Despesas
            If Not objWrite.GerarLinhasDespesas(objColLinhas) Then Exit Function

            '
            'Exportando informações complementares
            '
            subDispararAtualizarProgresso("Exportando Planilha de Informações Complementares", 50)

            ' Complementary lines are gathered into their own collection and written with
            ' GerarLinhasInfoComplementares.
            objColLinhas = New Collection
            If Not funObterLinhasValoresInfoComplementar(parBimestreExportacao, parCdUnidadeGestora, strMensagemErro, objColLinhas) Then
                parMensagemErro = strMensagemErro
                Exit Function
            End If

            'Escrevendo Planilha de informacoes complementares
            If Not objWrite.GerarLinhasInfoComplementares(objColLinhas) Then Exit Function

            subDispararAtualizarProgresso("Exportação Finalizada", 100)

            Return True

        Catch ex As Exception
            ' Raises the caught error again with the Err values, so the caller receives a runtime
            ' error instead of False.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Sets ValorReceitasOrcadas on every line from the next exercise. In bimesters other than the
    ''' sixth, all lines end at zero. In the sixth bimester, lines that match on natureza code and
    ''' IdPlanilha take the next year's value, and next-year-only lines are appended with their
    ''' current-year columns at zero.
    ''' </summary>
    Private Function ObterLinhasReceitasOrcadasProximoExercicio(parBimestreExportacao As enuBimestre, _
                                                      parListaLinhasReceitas As Collection, _
                                                      ByVal parCdUnidadeGestora As String, _
                                                      ByRef parMensagemErro As String) As Boolean
        ' Pode ser que existe receita no Exercício +1  que não existe em do Exercício
        ' Criar essas receitas com Valor Zerado para a Planilha de Siope Anexo 3 de Receita

        Dim objConexaoBancoDadosSrvProximoExercicio As New ConexaoBancoDadosSrv
        ' Used only to test whether a database for the next exercise can be opened. If it cannot,
        ' the method returns True with every budgeted value left at zero.
        Dim objConexaoBancoDadosSrvOutroExercicio As New ConexaoBancoDadosSrv
        Dim objArquivoSiopeDAO As New ArquivoSiopeDAO

        ' Zeroed first so that no current-year budget value is kept in this column.
        For Each objLinha As LinhaPlanilhaReceitaSiope In parListaLinhasReceitas
            objLinha.ValorReceitasOrcadas = 0
        Next

        Try
            With objConexaoBancoDadosSrvProximoExercicio
                If parBimestreExportacao = enuBimestre.SextoBimestre Then

                    ' Verificar se Tem Próximo Exercício 
                    If Not objConexaoBancoDadosSrvOutroExercicio.Inicializar(CShort(glbExercicio + 1), enuBancoFinanceira.Movimento) Then Return True

                    ' Once the probe above has succeeded, a failure to open this second connection
                    ' is treated as an error.
                    If Not .Inicializar(CShort(glbExercicio + 1), enuBancoFinanceira.Movimento) Then Return False

                    'Obter dados do bim 6 do último exercício
                    If Not objArquivoSiopeDAO.Inicializar(ObterPrimeiroMesBimestreAno(enuBimestre.PrimeiroBimestre, CShort(glbExercicio + 1)), .ObterConexao) Then Return False

                    'Obter dados do próximo exercício
                    Dim objColLinhasOutroExercicio As Collection
                    ' Reads the next exercise's first-bimester data. The DAO receives the current
                    ' export's bimester argument, with True as the last flag.
                    objColLinhasOutroExercicio = objArquivoSiopeDAO.ObterLinhasValoresReceitasSiope(parBimestreExportacao, parCdUnidadeGestora, parMensagemErro, True)

                    ' The DAO signals a problem by filling the message, so a non-empty text stops
                    ' the merge.
                    If parMensagemErro <> "" Then Return False

                    For Each objLinhaReceitaOutroExercicio As LinhaPlanilhaReceitaSiope In objColLinhasOutroExercicio
                        For Each objLinhaReceita As LinhaPlanilhaReceitaSiope In parListaLinhasReceitas

                            ' The key is the natureza code plus IdPlanilha. Because of Exit For,
                            ' only the first matching current line receives the value.
                            If objLinhaReceita.NaturezaReceitaSiope.Natureza.CodigoNatureza = objLinhaReceitaOutroExercicio.NaturezaReceitaSiope.Natureza.CodigoNatureza And _
                                objLinhaReceita.IdPlanilha = objLinhaReceitaOutroExercicio.IdPlanilha Then
                                objLinhaReceita.ValorReceitasOrcadas = objLinhaReceitaOutroExercicio.ValorReceitasOrcadas
                                Exit For
                            End If

                        Next objLinhaReceita
                    Next objLinhaReceitaOutroExercicio

                    'Obter receitas similares do exercício anterior
                    For Each objLinhaReceitaOutroExercicio As LinhaPlanilhaReceitaSiope In objColLinhasOutroExercicio

                        ' Reset for each next-year line. It becomes True when some current line
                        ' has the same code and planilha.
                        Dim blnExisteLinhaOutroExercicio As Boolean = False

                        For Each objLinhaReceita As LinhaPlanilhaReceitaSiope In parListaLinhasReceitas
                            If objLinhaReceita.NaturezaReceitaSiope.Natureza.CodigoNatureza = objLinhaReceitaOutroExercicio.NaturezaReceitaSiope.Natureza.CodigoNatureza And _
                                objLinhaReceita.IdPlanilha = objLinhaReceitaOutroExercicio.IdPlanilha Then
                                blnExisteLinhaOutroExercicio = True
                                Exit For
                            End If
                        Next objLinhaReceita

                        ' For example, a next-year line with previsão 500 and realizadas 200 and
                        ' no current match is added with both set to 0. Only its budgeted value
                        ' remains.
                        If Not blnExisteLinhaOutroExercicio Then
                            objLinhaReceitaOutroExercicio.ValorPrevisaoAtualizada = 0
                            objLinhaReceitaOutroExercicio.ValorReceitasRealizadas = 0
                            ' The next-year object itself is added, not a copy. Appended lines
                            ' follow the existing ones, and no sort is done here.
                            parListaLinhasReceitas.Add(objLinhaReceitaOutroExercicio)
                        End If
                    Next objLinhaReceitaOutroExercicio

                End If
            End With

            Return True

        Finally
            ' Finally closes both connections on every exit, including the early Return True when
            ' there is no next exercise.
            objConexaoBancoDadosSrvProximoExercicio.FecharConexao()
            objConexaoBancoDadosSrvOutroExercicio.FecharConexao()
        End Try

    End Function

    ''' <summary>
    ''' Generates the 2015 Anexo 8 report for the bimester's month range, then turns each mapping
    ''' row into a complementary line for planilha 663 with its code and value. An empty mapping
    ''' yields no lines and still returns True. parMensagemErro is taken ByVal.
    ''' </summary>
    Private Function funObterLinhasValoresInfoComplementar(parBimestre As enuBimestre, _
                                                      parCdUnidadeGestora As String, _
                                                      ByVal parMensagemErro As String, _
                                                      parListaLinhas As Collection) As Boolean
        On Error GoTo ErrHandler

        ' Runs before funObterLinhasValoresInfoComplementares is read below, keeping the report
        ' call ahead of the mapping lookup.
        modAnexo8_RREO.ImprimeRelatorio2015(
            False,
            Month(ObterPrimeiroMesBimestre(parBimestre)),
            Month(ObterUltimoDiaBimestre(parBimestre, 0)),
            parCdUnidadeGestora,
            6)

        Dim objLinhaInfoComplementar As LinhaPlanilhaInfoComplementar
        Dim objInfoComplementar As clsContainer = modAnexo8_RREO.funObterMapeamentoInfoComplementares()

        objInfoComplementar.MoveFirst()
        ' Walks the mapping from MoveFirst until EOF. Each row adds exactly one line.
        While Not objInfoComplementar.EOF
            objLinhaInfoComplementar = New LinhaPlanilhaInfoComplementar
            objLinhaInfoComplementar.IdPlanilha = 663
            objLinhaInfoComplementar.Codigo = objInfoComplementar.FieldByName("CODIGO").AsString
            objLinhaInfoComplementar.Valor = objInfoComplementar.FieldByName("VALOR").AsCurrency
            parListaLinhas.Add(objLinhaInfoComplementar)

            objInfoComplementar.MoveNext()
        End While

        Return True

' Reached only on error, because Return True sits above. The error is raised again unchanged.
ErrHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Builds the grid layout shared by all 2021 blocks: five fixed fields, then one variant field
    ''' for each name, in the given order. For example, the list ["Valor"] gives six fields, with
    ''' Valor last.
    ''' </summary>
    Private Function funCriaContainerParaQuadro(parListaColunasDeValores As List(Of String)) As clsContainer
        Dim container As New clsContainer
        container.AddField("TIPO", enuContainerDataType._Integer)
        container.AddField("CODIGOINSTITUICAO", enuContainerDataType._Integer)
        container.AddField("CODIGOPLANILHA", enuContainerDataType.vbString)
        container.AddField("CODIGONATUREZA", enuContainerDataType.vbString)
        container.AddField("DESCRICAO", enuContainerDataType.vbString)

        ' Value columns are variant. The builders add into them with +=, which relies on the
        ' container's initial value for new rows.
        For Each nomeColuna As String In parListaColunasDeValores
            container.AddField(nomeColuna, SULibrary.enuContainerDataType.vbVariant)
        Next
        Return container
    End Function


    ''' <summary>
    ''' Resolves a code to its analytic expense natureza through CacheCadastrosMSC. It then swaps in
    ''' the MSC-to-SIOPE equivalent when one is registered. Codes without an entry come back as the
    ''' analytic code.
    ''' </summary>
    Private Function funTrataNaturezaDespesaSiope2021(parCodigoNaturezaDespesa As String) As String
        Dim natureza As String

        natureza = CacheCadastrosMSC.ObterNaturezaDespesaAnalitica(parCodigoNaturezaDespesa)

        If ConstantesSiconfi_SIOPE.cntDicRelNaturezaDespesaMSC_SIOPE.ContainsKey(natureza) Then
            natureza = ConstantesSiconfi_SIOPE.cntDicRelNaturezaDespesaMSC_SIOPE(natureza)
        End If

        Return natureza
    End Function

    ''' <summary>
    ''' Turns an intra revenue code into its regular group, resolves aliases, applies the year
    ''' de-para mapping, and finally swaps in the MSC-to-SIOPE equivalent if one exists. The order
    ''' matters: each lookup expects the output of the step before it.
    ''' </summary>
    Private Function funTrataNaturezaReceitaSiope2021(parCodigoNaturezaReceita As String) As String
        Dim natureza As String

        If parCodigoNaturezaReceita.StartsWith("7") Then
            natureza = "1" & parCodigoNaturezaReceita.Substring(1)
        ElseIf parCodigoNaturezaReceita.StartsWith("8") Then
            natureza = "2" & parCodigoNaturezaReceita.Substring(1)
        Else 'Natureza de dedução mantém o Sinal
            ' Codes in any other group, such as deductions, keep their sign and digits.
            natureza = parCodigoNaturezaReceita
        End If

        'Desfaz a Aliasiação de código antigo ex(42010000 é deconde para 11990000)
        natureza = CacheCadastrosMSC.ObterNaturezaReceitaAnalitica(natureza)

        'Possibilitando gerar de anos futuros para o atual
        natureza = funTrataDeParaNaturezaReceita(natureza)

        ' Applied last, after alias and year translation, so the dictionary keys must be in that
        ' translated form.
        If ConstantesSiconfi_SIOPE.cntDicRelNaturezaReceitaMSC_SIOPE.ContainsKey(natureza) Then
            natureza = ConstantesSiconfi_SIOPE.cntDicRelNaturezaReceitaMSC_SIOPE(natureza)
        End If

        Return natureza
    End Function

    ''' <summary>
    ''' Lazy cache for funTrataDeParaNaturezaReceita. It is built on the first call when the
    ''' exercise is after 2021 and then kept for the life of the instance.
    ''' </summary>
    Private glfDicDeParaNaturezaReceita As Dictionary(Of String, String)
    ''' <summary>
    ''' Rotina para geração do Siconfi no futuro. ex(Gerar Siconfi 2022).
    ''' Exemplo de uso:
    ''' Natureza em uso no banco de dados: 12120111
    ''' </summary>
    ''' <param name="parCodigoNaturezaReceita"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funTrataDeParaNaturezaReceita(parCodigoNaturezaReceita As String) As String
        Dim natureza As String
        ' Exercises up to 2021 return the code unchanged and never build the dictionary.
        If glbExercicio > 2021 Then

            If glfDicDeParaNaturezaReceita Is Nothing Then

                ' Only 2022 has a mapping, taken from 2022 classifications back to 2021. Later
                ' years get an empty dictionary, so their codes pass through unchanged.
                If glbExercicio = 2022 Then
                    glfDicDeParaNaturezaReceita = funObterDicDeParaNaturezaReceita2022Para2021()
                Else
                    glfDicDeParaNaturezaReceita = New Dictionary(Of String, String)

                End If
            End If


            ' The lookup key leaves out the final character, which is added back afterwards. For
            ' example, "12120111" looks up "1212011" and, if found, returns the mapped value
            ' followed by "1". An empty code would make Remove fail.
            Dim nat = parCodigoNaturezaReceita.Remove(parCodigoNaturezaReceita.Length - 1, 1)
            Dim lastChar = parCodigoNaturezaReceita.Last
            If glfDicDeParaNaturezaReceita.ContainsKey(nat) Then
                natureza = glfDicDeParaNaturezaReceita(nat) & lastChar
                Return natureza
            End If

        End If

        Return parCodigoNaturezaReceita

    End Function

    ''' <summary>
    ''' Asks NaturezaServico for the Siconfi revenue de-para from 2022 to 2021, with the True
    ''' option.
    ''' </summary>
    Private Function funObterDicDeParaNaturezaReceita2022Para2021() As Dictionary(Of String, String)
        Dim naturezaServico As New NaturezaServico
        Return naturezaServico.ObterDicDeParaNatureza(TipoOrigemNatureza.Siconfi_Receita, 2022, 2021, True)
    End Function

    ''' <summary>
    ''' Merges six Anexo 08 rule tables into one dictionary keyed by line number. From 2022 on, the
    ''' tables with the 22 suffix are used; before that, the older set is used. Concat starts from
    ''' an empty dictionary. ToDictionary raises ArgumentException if a line number appears in more
    ''' than one table.
    ''' </summary>
    Private Function funCriaDicionarioRegrasAnexo08()
        Dim listaRegrasAnexo8 As New Dictionary(Of Integer, List(Of GARMETIX.Financeira.CP.Aplicacao.ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

        If glbExercicio >= 2022 Then
            Dim listaCompletaRegras2022 = listaRegrasAnexo8 _
                .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasRecursosFUNDEB22) _
                .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB22) _
                .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB22) _
                .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRestosAPagarInscritos22) _
                .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais22) _
                .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao22)
            Return listaCompletaRegras2022.ToDictionary(Function(item) item.Key, Function(item) item.Value)
        Else
            Dim listaCompletaRegras = listaRegrasAnexo8 _
            .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasRecursosFUNDEB) _
            .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB) _
            .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB) _
            .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRestosAPagarInscritos) _
            .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais) _
            .Concat(ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao)
            Return listaCompletaRegras.ToDictionary(Function(item) item.Key, Function(item) item.Value)
        End If
    End Function

    ''' <summary>
    ''' Insere uma Linha de Planilha apenas de Naturezas Similares 
    ''' Caso tenha sido inserida com outra Planilha
    ''' </summary>
    ''' <param name="parNaturezaTratada"></param>
    ''' <param name="parQuadro"></param>
    ''' <remarks></remarks>
    Private Sub subInsereLinhaPlanilhaSIOPE(parNaturezaTratada As String, _
                                            parCodigoPlanilha As Integer, _
                                            parQuadro As clsContainer, _
                                            parVerificaExisteNaturezas As Boolean)

        'Vai inserir natureza apenas de Quadros diferentes
        If Not parVerificaExisteNaturezas OrElse Not parQuadro.Locate("CODIGONATUREZA", parNaturezaTratada) Then
            ' When the duplicate check is off, or Locate finds no row for the code, a new row is
            ' appended. Otherwise nothing is inserted. In both cases callers then add values into
            ' the current row, so repeated codes add up in a single row.
            parQuadro.Insert()
            ' TIPO, institution 1 and the empty description are fixed for every row. Only the
            ' planilha and natureza vary.
            parQuadro.FieldByName("TIPO").AsString = "V"
            parQuadro.FieldByName("CODIGOINSTITUICAO").AsInteger = 1
            parQuadro.FieldByName("CODIGOPLANILHA").AsInteger = parCodigoPlanilha
            parQuadro.FieldByName("CODIGONATUREZA").AsString = parNaturezaTratada
            parQuadro.FieldByName("DESCRICAO").AsString = ""
        End If
    End Sub

    ''' <summary>
    ''' Obtem as Naturezas da Entidade e suas Somas
    ''' </summary>
    ''' <param name="parMensagemErro"></param>
    ''' <param name="parListaLinhas"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funObterLinhasValoresReceitasSiope2021(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel), _
                                                            ByRef parListaLinhas As clsContainer, _
                                                            parPlanilhasGeradas As VB6Dictionary) As Boolean

        ' Fills one revenue grid in two passes. The first pass takes groups 1 and 2 with the
        ' regular column rules. The second takes groups 7 and 8 with the intra column rules,
        ' converted to groups 1 and 2 and added into matching rows. The rows are then sorted by
        ' natureza code. parPlanilhasGeradas is not touched here.
        Dim strNatureza As String

        Dim listaRelColComContaPlanilhaReceitaSIOPE = ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaReceitaSIOPE
        ' The column list sets both the grid fields and, in the loop below, which Anexo 08 rows
        ' feed each field.
        Dim container As clsContainer = funCriaContainerParaQuadro(listaRelColComContaPlanilhaReceitaSIOPE.Select(Function(a) a.Nome).ToList())

        'Carrega somente contas do Grupo 1 e 2
        Dim lista As List(Of Siconfi_RREO_Anexo08ViewModel) = parListaValores.Where(Function(a) a.NATUREZA.StartsWith("1.") OrElse a.NATUREZA.StartsWith("2.")).ToList()

        'Carrega todas as linhas das planilhas
        For Each strNatureza11 As String In lista.Select(Function(a) a.NATUREZA).OrderBy(Function(a) a).Distinct()
            ' Copied into a variable the filter lambdas can use. Sum forces each Where to run at
            ' once, so every column sees the current natureza.
            strNatureza = strNatureza11
            ' Incrementar Nas Planilhas de Receitas Intra Também de modo que Naturezas não se repitam no mesmo quadro

            Dim NaturezaTratada As String = funTrataNaturezaReceitaSiope2021(strNatureza)

            ' No duplicate check in this pass: each distinct raw code gets a row, even when two
            ' raw codes translate to the same SIOPE code. For a column with no accounts listed,
            ' rows with saldos 100 and 50 and Sinal -1 add -150.
            subInsereLinhaPlanilhaSIOPE(NaturezaTratada, 1, container, False)

            'Carrega valores por coluna
            For Each coluna In ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaReceitaSIOPE
                'Preenche as colunas
                container.FieldByName(coluna.Nome).Value += lista _
                        .Where(Function(a) a.NATUREZA = strNatureza AndAlso (coluna.ListaConta.Count = 0 OrElse coluna.ListaConta.Any(Function(b) a.CODIGO_PLANO_CONTA_MSC.StartsWith(b)))) _
                        .Sum(Function(a) a.SALDO) * coluna.Sinal
            Next
        Next

        ' Intra revenues use the groups 7 and 8 prefixes and are handled after the regular pass,
        ' so their rows can merge into rows already inserted.
        Dim listaIntra As List(Of Siconfi_RREO_Anexo08ViewModel) = parListaValores.Where(Function(a) a.NATUREZA.StartsWith("7.") OrElse a.NATUREZA.StartsWith("8.")).ToList()

        'Carrega todas as linhas das planilhas
        For Each strNatureza11 As String In listaIntra.Select(Function(a) a.NATUREZA).OrderBy(Function(a) a).Distinct()
            strNatureza = strNatureza11
            ' Incrementar Nas Planilhas de Receitas Intra Também de modo que Naturezas não se repitam no mesmo quadro

            Dim natureza As String = funTrataNaturezaReceitaSiope2021(strNatureza)

            subInsereLinhaPlanilhaSIOPE(natureza, 1, container, True)

            'Carrega valores por coluna
            For Each coluna In ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaReceitaIntraSIOPE
                'Preenche as colunas
                container.FieldByName(coluna.Nome).Value += listaIntra _
                        .Where(Function(a) a.NATUREZA = strNatureza AndAlso (coluna.ListaConta.Count = 0 OrElse coluna.ListaConta.Any(Function(b) a.CODIGO_PLANO_CONTA_MSC.StartsWith(b)))) _
                        .Sum(Function(a) a.SALDO) * coluna.Sinal
            Next
        Next

        ' Ordenar por Codigo da Natureza
        container.OrderBy("CODIGONATUREZA")

        ' The caller's reference is replaced by the sorted grid.
        parListaLinhas = container

        Return True

    End Function

    ''' <summary>
    ''' Builds one row for each planilha detail of every FUNDEB rule. The natureza field holds a
    ''' running counter that starts at 13 and grows with each detail across all rules. Column i
    ''' receives the Anexo 08 FUNDEB column i summed over the rule's line number.
    ''' </summary>
    Private Function funObterLinhasValoresDespesasCusteadaRecursoFUNDEB2021(ByRef parListaLinhas As clsContainer, _
                                                                            parPlanilhasGeradas As VB6Dictionary) As Boolean

        'Carrega as planilhas e registra por quadro
        Dim planilha As Short = 13 'Id da planilha inicial

        ' Reads the FUNDEB-funded expense figures from modAnexo8_RREO. Exportar2021 calls this
        ' after its report step.
        Dim valores = modAnexo8_RREO.ObterDespesasCusteadasRecursosFUNDEB
        valores.MoveFirst()

        'Carrega todas as linhas das planilhas
        Dim listaRelColComContaPlanilhaDespesaSIOPE = ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaDespesaSIOPE_FUNDEB
        Dim container As clsContainer = funCriaContainerParaQuadro(listaRelColComContaPlanilhaDespesaSIOPE.Select(Function(a) a.Nome).ToList())

        For Each config As ConstantesSiconfi_SIOPE.RegraAnexo08ParaPlanilhasSIOPE In ConstantesSiconfi_SIOPE.cntListaRegrasSIOPE_Fundeb
            ' Reset for each configuration. It turns True once any column of any of its details is
            ' above zero.
            Dim linhaPopulada As Boolean = False
            For Each RelColunm As ConstantesSiconfi_SIOPE.DetPlanilhaSIOPE In config.ListaDetPlanilhaSiope

                ' The Short counter goes into the natureza field as text, so the first detail
                ' writes "13", the next "14", and so on.
                subInsereLinhaPlanilhaSIOPE(planilha, CInt(RelColunm.IdPlanilhaSIOPE), container, False)
                ' The SIOPE column list and the Anexo 08 column list are paired by index. The
                ' Anexo 08 list must have at least as many entries, in the same order.
                For i As Integer = 0 To ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaDespesaSIOPE_FUNDEB.Count - 1
                    container.FieldByName(ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaDespesaSIOPE_FUNDEB(i).Nome).Value = _
                        valores.SumWhere(ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB(i).Nome, "nrLinha='" & config.NumLinhaRegraAnexo08 & "'")

                    ' Only positive sums count. Zero or negative columns alone do not mark the
                    ' planilha as generated.
                    linhaPopulada = linhaPopulada Or container.FieldByName(ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaDespesaSIOPE_FUNDEB(i).Nome).Value > 0

                Next

                ' The key joins the planilha id and the counter as text. For example, id 5 with
                ' counter 13 gives "513". The value stored is the quadro path.
                If linhaPopulada AndAlso Not parPlanilhasGeradas.Exists(RelColunm.IdPlanilhaSIOPE & planilha.ToString) Then parPlanilhasGeradas.Add(RelColunm.IdPlanilhaSIOPE & planilha.ToString, RelColunm.CaminhoQuadro)

                ' Incremented for every detail, populated or not, so the numbering depends only on
                ' rule order.
                planilha += 1
            Next
        Next

        parListaLinhas = container

        Return True

    End Function

    ''' <summary>
    ''' Obtem as Naturezas da Entidade e suas Somas
    ''' </summary>
    ''' <param name="parMensagemErro"></param>
    ''' <param name="parListaLinhas"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funObterLinhasValoresDespesasSiope2021(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel), ByRef parListaLinhas As clsContainer, parPlanilhasGeradas As VB6Dictionary) As Boolean

        ' For each SIOPE rule and each of its planilhas, it filters the Anexo 08 rows by the
        ' rule's line criteria. It then sums one row per treated natureza into a working grid,
        ' appends that grid to the result, and clears it. A planilha is recorded as generated once
        ' a positive value appears.
        Dim listaRegrasLinha As List(Of GARMETIX.Financeira.CP.Aplicacao.ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)
        Dim strNatureza As String
        Dim strNaturezaTratada As String
        Dim retornaAlgumValorPreenchido As Boolean
        Dim container As clsContainer
        Dim lista As List(Of Siconfi_RREO_Anexo08ViewModel)

        'Carrega todas as linhas das planilhas
        Dim listaRegrasAnexo8 As Dictionary(Of Integer, List(Of GARMETIX.Financeira.CP.Aplicacao.ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)) = funCriaDicionarioRegrasAnexo08()
        Dim listaRelColComContaPlanilhaDespesaSIOPE = ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaDespesaSIOPE
        container = funCriaContainerParaQuadro(listaRelColComContaPlanilhaDespesaSIOPE.Select(Function(a) a.Nome).ToList())

        ' The result grid copies the working grid's fields so that LoadFromContainer can append
        ' rows field by field.
        parListaLinhas = New clsContainer
        parListaLinhas.LoadFieldsFromContainer(container)

        'Carrega valores por linha
        For Each configuracao As ConstantesSiconfi_SIOPE.RegraAnexo08ParaPlanilhasSIOPE In ConstantesSiconfi_SIOPE.cntListaRegrasSIOPE
            ' Reset once per configuration, not per planilha. A positive value in an earlier
            ' planilha of the same rule stays set for the ones after it.
            retornaAlgumValorPreenchido = False

            For Each planilha In configuracao.ListaDetPlanilhaSiope
                ' The rule set is chosen by the configuration's Anexo 08 line. A line number
                ' missing from the merged dictionary raises KeyNotFoundException.
                listaRegrasLinha = listaRegrasAnexo8(configuracao.NumLinhaRegraAnexo08)

                ' A row is kept when any rule for the line accepts it. The natureza must start
                ' with regra.Inicio and end with regra.Fim. The função and subfunção must match
                ' the rule unless the rule holds 0. The subfunção must equal the planilha's
                ' subtype, or the planilha must be the default and no sibling planilha claim that
                ' subfunção.
                lista = parListaValores.Where(Function(a)
                                                  ' Pegar Natureza Dentro dos critérios do Demonstrativo
                                                  Return listaRegrasLinha.Any(Function(regra)
                                                                                  ' Source test: listed configuration fontes match by
                                                                                  ' containment. Otherwise the rule's fonte list must
                                                                                  ' be empty or contain the code or one of its
                                                                                  ' Substring slices, and any modalidade must appear
                                                                                  ' in characters 5-6. For "3.3.50.39.00", Mid gives
                                                                                  ' "50". The rateio test accepts the configuration's
                                                                                  ' value, or, when that is empty, the "0.00.00"
                                                                                  ' wildcard or the listed matches.
                                                                                  Return a.NATUREZA.StartsWith(regra.Inicio) AndAlso a.NATUREZA.EndsWith(regra.Fim) AndAlso
                                                                                      ((configuracao.ListaRegraFonteRecurso.Length > 0 AndAlso configuracao.ListaRegraFonteRecurso.Any(Function(c) a.ES_ASPS_FONTE_RECURSO.Contains(c))) OrElse
                                                                                       (configuracao.ListaRegraFonteRecurso.Length = 0 AndAlso
                                                                                        (regra.Fonte.Length = 0 OrElse
                                                                                         regra.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO) OrElse
                                                                                         regra.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(0, 8)) OrElse
                                                                                         regra.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 6)) OrElse
                                                                                         regra.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(3, 5)) OrElse
                                                                                         regra.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 10))) AndAlso
                                                                                        (configuracao.Modalidade Is Nothing OrElse configuracao.Modalidade.Any(Function(c) Mid(a.NATUREZA, 5, 2).Contains(c))))) AndAlso
                                                                                      (regra.Funcao = 0 OrElse a.FUNCAO = regra.Funcao) AndAlso
                                                                                      (regra.SubFuncao = 0 OrElse a.SUB_FUNCAO = regra.SubFuncao) AndAlso
                                                                                      (configuracao.RateioFNDE.Contains(a.RATEIO_FNDE) OrElse
                                                                                       (String.IsNullOrEmpty(configuracao.RateioFNDE) AndAlso
                                                                                        (regra.RateioFNDE = "0.00.00" OrElse
                                                                                         a.RATEIO_FNDE = regra.RateioFNDE OrElse
                                                                                         a.RATEIO_FNDE_GRUPO_3 = regra.RateioFNDE OrElse
                                                                                         regra.RateioFNDE.Contains(a.RATEIO_FNDE)))) AndAlso
                                                                                      (planilha.CodigoSubtipo = a.SUB_FUNCAO OrElse
                                                                                       (planilha.EhPlanilhaPadrao AndAlso Not configuracao.ListaDetPlanilhaSiope.Any(Function(c) c.CodigoSubtipo = a.SUB_FUNCAO)))
                                                                              End Function)
                                              End Function).ToList()

                'indNaturezaRSANR - 33319020 esta ficando zerado
                'Carrega todas as linhas das planilhas
                For Each strNatureza11 As String In lista.Select(Function(a) a.NATUREZA).OrderBy(Function(a) a).Distinct()
                    ' Copied for the per-column lambdas below. Each Sum runs while this value is
                    ' current.
                    strNatureza = strNatureza11

                    strNaturezaTratada = funTrataNaturezaDespesaSiope2021(strNatureza)


                    ' With the duplicate check on, two raw naturezas that translate to the same
                    ' SIOPE code add into one row. The check only sees the current planilha,
                    ' because the grid is cleared after each one.
                    subInsereLinhaPlanilhaSIOPE(strNaturezaTratada, planilha.IdPlanilhaSIOPE, container, True)

                    For Each coluna In ConstantesSiconfi_SIOPE.cntListaRelColComContaPlanilhaDespesaSIOPE
                        ' A column may limit accounts by prefix and months by range. MesInicial -1
                        ' takes every month. For example, MesInicial 1 and MesFinal 2 keep only
                        ' rows from months 1 and 2 before Sinal is applied.
                        container.FieldByName(coluna.Nome).Value += lista _
                        .Where(Function(a) a.NATUREZA = strNatureza AndAlso
                                (coluna.ListaConta.Count = 0 OrElse coluna.ListaConta.Any(Function(b) a.CODIGO_PLANO_CONTA_MSC.StartsWith(b))) AndAlso
                                (coluna.MesInicial = -1 OrElse (a.MES >= coluna.MesInicial AndAlso a.MES <= coluna.MesFinal))) _
                        .Sum(Function(a) a.SALDO) * coluna.Sinal

                        retornaAlgumValorPreenchido = retornaAlgumValorPreenchido OrElse container.FieldByName(coluna.Nome).Value > 0
                    Next

                Next

                ' Keyed by the planilha id alone. The first registration keeps its CaminhoQuadro.
                If retornaAlgumValorPreenchido AndAlso Not parPlanilhasGeradas.Exists(planilha.IdPlanilhaSIOPE) Then parPlanilhasGeradas.Add(planilha.IdPlanilhaSIOPE, planilha.CaminhoQuadro)

                ' Rows are appended to the result and the working grid is emptied, so the next
                ' planilha starts with no rows and a fresh duplicate check.
                parListaLinhas.LoadFromContainer(container, "", True)
                container.DeleteAll()
            Next
        Next

        Return True

    End Function

    ''' <summary>
    ''' Obtem as Naturezas da Entidade e suas Somas
    ''' </summary>
    ''' <param name="parMensagemErro"></param>
    ''' <param name="parListaLinhas"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funObterLinhasValoresComplementares2021(parMensagemErro As String, _
                                                             ByRef parListaLinhas As clsContainer) As Boolean

        ' Every complementary row uses one value column. The seven sources below are appended in a
        ' fixed order into the same grid.
        Dim listaCodigos As New List(Of String)

        listaCodigos.Add("Valor")
        Dim container As clsContainer = funCriaContainerParaQuadro(listaCodigos)

        ' Each call appends its rules' rows and returns the same container. The assignment keeps
        ' the reference current.
        container = subMontaLinhaComplementar2021(modAnexo8_RREO.ObterDespesasLimiteMinimoConstitucional, container, ConstantesSiconfi_SIOPE.cntListLinhaInformacaoComplementar_DespesasLimiteMinimoConstitucionalAnexo08)
        container = subMontaLinhaComplementar2021(modAnexo8_RREO.ObterRestosAPagarInscritos, container, ConstantesSiconfi_SIOPE.cntListLinhaInformacaoComplementar_RestosAPagarInscritosAnexo08)
        container = subMontaLinhaComplementar2021(modAnexo8_RREO.ObterRecursosRecebidosExerciciosAnteriores, container, ConstantesSiconfi_SIOPE.cntListLinhaInformacaoComplementar_RecursosRecebidosExerciciosAnterioresAnexo08)
        container = subMontaLinhaComplementar2021(modAnexo8_RREO.ObterDisponibilidadeFinanceira, container, ConstantesSiconfi_SIOPE.cntListLinhaInformacaoComplementar_DisponibilidadeFinanceiraAnexo08)
        container = subMontaLinhaComplementar2021(modAnexo8_RREO.ObterReceitaRecebidaFUNDEB, container, ConstantesSiconfi_SIOPE.cntListLinhaInformacaoComplementar_ReceitaRecebidaFUNDEBAnexo08)
        container = subMontaLinhaComplementar2021(modAnexo8_RREO.ObterReceitasAdicionaisFinanciamentoEnsino, container, ConstantesSiconfi_SIOPE.cntListLinhaInformacaoComplementar_ReceitasAdicionaisFinanciamentoEnsinoAnexo08)
        container = subMontaLinhaComplementar2021(modAnexo8_RREO.ObterIndicadorAplicacaoSuperavit, container, ConstantesSiconfi_SIOPE.cntListLinhaInformacaoComplementar_IndicadorAplicacaoSuperavitAnexo08)

        parListaLinhas = container

        Return True

    End Function

    ''' <summary>
    ''' Appends one row for planilha 663 per rule. The rule's SIOPE line becomes the natureza code,
    ''' and the value is the named Anexo 08 column summed over rows whose nrLinha equals the rule's
    ''' Anexo 8 line.
    ''' </summary>
    Private Shared Function subMontaLinhaComplementar2021(parContainerMapeamento As clsContainer, _
                                                          parQuadro As clsContainer, _
                                                          parListaRegraLinhas As List(Of ConstantesSiconfi_SIOPE.RegraLinhaInformacaoComplementarSIOPE)) As clsContainer

        For Each linha As ConstantesSiconfi_SIOPE.RegraLinhaInformacaoComplementarSIOPE In parListaRegraLinhas
            parQuadro.Insert()
            parQuadro.FieldByName("TIPO").AsString = "V"
            parQuadro.FieldByName("CODIGOINSTITUICAO").AsInteger = 1
            parQuadro.FieldByName("CODIGOPLANILHA").AsInteger = 663
            parQuadro.FieldByName("CODIGONATUREZA").AsString = linha.LinhaPlanilhaSIOPE
            parQuadro.FieldByName("DESCRICAO").AsString = ""
            ' For example, a rule with column "X" and Anexo 8 line "12" stores the sum of X over
            ' rows with nrLinha '12'.
            parQuadro.FieldByName("VALOR").Value = parContainerMapeamento.SumWhere(linha.NomeColuna, "nrLinha='" & linha.LinhaPlanilhaAnexo8 & "'")
        Next

        Return parQuadro

    End Function


    ''' <summary>
    ''' Reads expense values for the bimester and zeroes their budget. In the sixth bimester it
    ''' merges next-year budgets and next-year-only items. It then links every item to a SIOPE
    ''' natureza, stops with a message if any link is missing, and turns each item into a planilha
    ''' line merged into parListaLinhas. Exceptions are passed to sugRepassaMensagemExcecao and give
    ''' False.
    ''' </summary>
    Private Function funObterLinhasValoresDespesasSiope(parBimestre As enuBimestre, parCdUnidadeGestora As String, ByRef parMensagemErro As String, parListaLinhas As Collection, parPlanilhasGeradas As VB6Dictionary) As Boolean

        Dim objArquivoSiope As ArquivoSiopeDAO
        Dim objColLinhasOutroExercicio As Collection
        Dim valorDespesaSiope As ValorDespesaSiope
        Dim valorDespesaSiopeProximoExo As ValorDespesaSiope
        Dim planilhaSiope As PlanilhaSiopeServico
        Dim linhaPlanilhaSiope As LinhaPlanilhaDespesaSiope
        Dim naturezaDespesaSistema As NaturezaDespesaSistemaSRV
        Dim naturezasComRelacionamento As List(Of NaturezaDespesaSistema)
        Dim objConexaoBancoDadosSrv As New ConexaoBancoDadosSrv

        Try
            ' The next exercise is glbExercicio + 1, narrowed to Short. It is used for the
            ' database check, the dates and the messages.
            Dim pOutroExercicio As Short = glbExercicio + 1
            Dim blnExisteNaLista As Boolean

            subDispararAtualizarProgresso("Exportando Planilhas de Despesas - Obtendo Valores", 60)

            objArquivoSiope = New ArquivoSiopeDAO
            ' This DAO works on glbDatabaseMvto, unlike the ODBC database used by Exportar2020.
            If Not objArquivoSiope.Inicializar(modCalendario.ObterPrimeiroMesBimestre(parBimestre), modConstantesGerais.glbDatabaseMvto) Then Exit Function

            Dim lista As Collection = objArquivoSiope.ObterValoresDespesasSiope(parBimestre, parCdUnidadeGestora)

            ' Clears current-year budgets so only next-year values, merged below, can fill this
            ' column.
            For Each valorDespesaSiope In lista
                valorDespesaSiope.ValorDespesasOrcadas = 0
            Next

            If parBimestre = enuBimestre.SextoBimestre Then
                ' The next-year merge runs only when a database for that exercise exists.
                ' Otherwise every budget stays at zero.
                If objConexaoBancoDadosSrv.ExisteBancoDadosOutroExercicio(pOutroExercicio) Then

                    objArquivoSiope = New ArquivoSiopeDAO
                    ' The next exercise is read starting on 1 January.
                    If Not objArquivoSiope.Inicializar(New Date(pOutroExercicio, 1, 1), modConstantesGerais.glbDatabaseMvto) Then Exit Function

                    'Obter dados do bim 6 do último exercício
                    objColLinhasOutroExercicio = objArquivoSiope.ObterValoresDespesasSiope(enuBimestre.PrimeiroBimestre, parCdUnidadeGestora)

                    ' First pass over next-year items: it rejects unrelated items that need a
                    ' relationship and copies positive budgets onto current items.
                    For Each valorDespesaSiopeProximoExo In objColLinhasOutroExercicio
                        ' A next-year item with no SIOPE natureza and VerificarRelacionamentoSIOPE
                        ' = 1 stops the whole export with a message naming that exercise.
                        If valorDespesaSiopeProximoExo.NaturezaDespesaSiope = "" And valorDespesaSiopeProximoExo.VerificarRelacionamentoSIOPE = 1 Then
                            parMensagemErro = "Existem Naturezas de Despesas da Entidade que não estão relacionadas com as Naturezas de Despesa do SIOPE no exercício " & CStr(pOutroExercicio) & "." & vbCrLf
                            parMensagemErro = parMensagemErro & "Para gerar o arquivo é necessário que todas as Despesas estejam relacionadas." & vbCrLf & vbCrLf
                            parMensagemErro = parMensagemErro & "Utilize a funcionalidade de Relacionamento das Naturezas de Despesas do SIOPE com a Entidade selecionando a opção 'Não Relacionadas'."
                            Return False
                        End If
                        ' Only positive budgets are copied. A zero or negative next-year budget
                        ' leaves the matching current item at 0.
                        If valorDespesaSiopeProximoExo.ValorDespesasOrcadas > 0 Then
                            For Each valorDespesaSiope In lista
                                ' The match key is the tipo de ensino subgroup, the entity's
                                ' natureza and the subfunção. Only the first matching current item
                                ' is updated.
                                If valorDespesaSiope.idTipoEnsinoSubgrupo = valorDespesaSiopeProximoExo.idTipoEnsinoSubgrupo And _
                                    valorDespesaSiope.NaturezaDespesa = valorDespesaSiopeProximoExo.NaturezaDespesa And _
                                    valorDespesaSiope.SubfuncaoDespesa = valorDespesaSiopeProximoExo.SubfuncaoDespesa Then
                                    valorDespesaSiope.ValorDespesasOrcadas = valorDespesaSiopeProximoExo.ValorDespesasOrcadas
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                    ' Second pass: it appends the next-year items that have no current
                    ' counterpart.
                    For Each valorDespesaSiopeProximoExo In objColLinhasOutroExercicio
                        ' Starts True and is set to False when a match is found, so True after the
                        ' inner loop means the item exists only next year.
                        blnExisteNaLista = True
                        For Each valorDespesaSiope In lista
                            If valorDespesaSiope.idTipoEnsinoSubgrupo = valorDespesaSiopeProximoExo.idTipoEnsinoSubgrupo And _
                                valorDespesaSiope.NaturezaDespesa = valorDespesaSiopeProximoExo.NaturezaDespesa And _
                                valorDespesaSiope.SubfuncaoDespesa = valorDespesaSiopeProximoExo.SubfuncaoDespesa Then
                                blnExisteNaLista = False
                                Exit For
                            End If
                        Next valorDespesaSiope

                        ' For example, a next-year-only item with budget 800 is added with
                        ' dotação, empenhada, liquidada and paga all 0. It is flagged so the
                        ' next-year relationship pass handles it.
                        If blnExisteNaLista Then
                            valorDespesaSiopeProximoExo.ValorDotacaoAtualizada = 0
                            valorDespesaSiopeProximoExo.ValorDespesaEmpenhada = 0
                            valorDespesaSiopeProximoExo.ValorDespesaLiquidada = 0
                            valorDespesaSiopeProximoExo.ValorDespesaPaga = 0
                            valorDespesaSiopeProximoExo.ExisteSomenteProximoExercicio = True
                            lista.Add(valorDespesaSiopeProximoExo)
                        End If
                    Next
                End If
            End If

            subDispararAtualizarProgresso("Exportando Planilhas de Despesas - Obtendo Planilhas SIOPE", 70)

            'Carregar planilhas
            planilhaSiope = New PlanilhaSiopeServico
            ' Planilhas and their rules are loaded for the bimester's first month.
            ' ObterPlanilhasComRegras reports problems only through parMensagemErro.
            If Not planilhaSiope.Inicializar(modCalendario.ObterPrimeiroMesBimestre(parBimestre)) Then Exit Function

            Dim planilhas As Collection = planilhaSiope.ObterPlanilhasComRegras(parMensagemErro)
            If parMensagemErro <> "" Then Exit Function

            'Carrega as naturezas de despesas relacionadas
            naturezaDespesaSistema = New NaturezaDespesaSistemaSRV

            ' The client licence decides which relationship set is used: the user's own
            ' relationships, or those of the base origin.
            If fugLicencaUsoCliente() Then
                If Not naturezaDespesaSistema.Inicializar(modCalendario.ObterPrimeiroMesBimestre(parBimestre), glfOrigemNatureza, enuTipoRelacionamento.Usuario, False) Then
                    Exit Function
                End If
            Else
                If Not naturezaDespesaSistema.Inicializar(modCalendario.ObterPrimeiroMesBimestre(parBimestre), glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem, False) Then
                    Exit Function
                End If
            End If

            subDispararAtualizarProgresso("Exportando Planilhas de Despesas - Obtendo Naturezas Relacionadas", 80)

            ' Relationships come by hierarchy. Each item is then matched on its entity natureza
            ' code.
            naturezasComRelacionamento = naturezaDespesaSistema.ObterNaturezasRelacionadasComSiopePorHierarquia()

            For Each valorDespesaSiope In lista
                ' False asks for every item without a SIOPE natureza yet to be linked using the
                ' current exercise.
                subAtribuirNaturezaSiope(valorDespesaSiope, naturezasComRelacionamento, False)
            Next

            ' The sixth bimester repeats the linking with the next exercise's relationships. Only
            ' items added as next-year-only are affected.
            If parBimestre = enuBimestre.SextoBimestre Then
                '
                'Lógica para buscar relacionamentos do próximo exercício
                '
                naturezaDespesaSistema = New NaturezaDespesaSistemaSRV
                If fugLicencaUsoCliente() Then
                    If Not naturezaDespesaSistema.Inicializar(New Date(pOutroExercicio, 1, 1), glfOrigemNatureza, enuTipoRelacionamento.Usuario, False) Then
                        Exit Function
                    End If
                Else
                    If Not naturezaDespesaSistema.Inicializar(New Date(pOutroExercicio, 1, 1), glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem, False) Then
                        Exit Function
                    End If
                End If

                naturezasComRelacionamento = naturezaDespesaSistema.ObterNaturezasRelacionadasComSiopePorHierarquia()

                For Each valorDespesaSiope In lista
                    subAtribuirNaturezaSiope(valorDespesaSiope, naturezasComRelacionamento, True)
                Next
            End If

            For Each valorDespesaSiope In lista
                ' Every item must have a SIOPE natureza by now. The first one without it stops the
                ' export, and the message names the next exercise when the item exists only there.
                If valorDespesaSiope.NaturezaDespesaSiope = "" Then
                    parMensagemErro = "Existem Naturezas de Despesas da Entidade que não estão relacionadas com as Naturezas de Despesa do SIOPE "
                    parMensagemErro = parMensagemErro & If(valorDespesaSiope.ExisteSomenteProximoExercicio, " no exercício de " & CStr(pOutroExercicio), ".") & vbCrLf & vbCrLf
                    parMensagemErro = parMensagemErro & "Para gerar o arquivo é necessário que todas as Despesas estejam relacionadas." & vbCrLf & vbCrLf
                    parMensagemErro = parMensagemErro & "Utilize a funcionalidade de Relacionamento das Naturezas de Despesas do SIOPE com a Entidade selecionando a opção 'Não Relacionadas'." & vbCrLf & vbCrLf
                    parMensagemErro = parMensagemErro & "Devido a ausência destes relacionamentos, a geração do arquivo foi interrompida."
                    Return False
                End If

                'Obtem a linha correspondente ao valor armazenado
                linhaPlanilhaSiope = funObterLinha(valorDespesaSiope, planilhas, parPlanilhasGeradas)

                ' The progress text includes the id of the planilha chosen for the current item.
                subDispararAtualizarProgresso("Exportando Planilhas de Despesas - Gerando planilha " & linhaPlanilhaSiope.IdPlanilha, 90)

                'Adiciona a linha na lista de linhas a serem escritas
                If Not funAdicionarLinhaEmLista(linhaPlanilhaSiope, parListaLinhas) Then Return False
            Next

            Return True

        Catch ex As Exception
            ' Exceptions here are reported through sugRepassaMensagemExcecao and become False,
            ' instead of being raised to Exportar2020.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Associa as Naturezas do Siope com o valor passado
    ''' </summary>
    ''' <param name="parValorDespesaSiope">Classe com o Valor e a Natureza de Despesa da Entidade</param>
    ''' <param name="parNaturezasComRelacionamento">Todas as Naturezas Relacionadas e Sem Relacionamento</param>
    ''' <remarks></remarks>
    Private Sub subAtribuirNaturezaSiope(parValorDespesaSiope As ValorDespesaSiope, parNaturezasComRelacionamento As List(Of NaturezaDespesaSistema), parConsideraSomenteNaturezasProximoExercicio As Boolean)

        Try

            ' Skips items that already have a link. In the next-year pass it also skips items that
            ' exist in the current exercise, so a current-year link is never replaced.
            If parValorDespesaSiope.NaturezaDespesaSiope <> "" OrElse (parConsideraSomenteNaturezasProximoExercicio AndAlso Not parValorDespesaSiope.ExisteSomenteProximoExercicio) Then
                Exit Sub
            End If

            'Obtem o relacionamento da Natureza com o Siope
            Dim objNaturezaDespesaSistema As NaturezaDespesaSistema = parNaturezasComRelacionamento.Find(Function(a) a.NaturezaPai.Natureza.CodigoNatureza = parValorDespesaSiope.NaturezaDespesa)

            ' The first relationship whose parent code equals the entity natureza wins. With no
            ' match the field stays empty, and the caller reports it.
            If Not objNaturezaDespesaSistema Is Nothing Then
                parValorDespesaSiope.NaturezaDespesaSiope = objNaturezaDespesaSistema.NaturezaDespesaSiope.Natureza.CodigoNatureza
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Adiciona a linha da planilha na lista de linhas a serem escritas
    ''' caso não exista uma entrada da mesma
    ''' </summary>
    ''' <param name="parLinha"></param>
    ''' <param name="parListaLinhas"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funAdicionarLinhaEmLista(parLinha As LinhaPlanilhaDespesaSiope, parListaLinhas As Collection) As Boolean

        ' Merges lines that share planilha, SIOPE natureza and tipo de ensino by adding their five
        ' values. A new FUNDEB line with subgroup 38, 39 or 40 first adds a zero-valued companion
        ' line with the paired subgroup, then adds itself.
        Try
            Dim linhaExistente As LinhaPlanilhaDespesaSiope
            Dim linhaTEFundebMagisterio As LinhaPlanilhaDespesaSiope

            ' A linear scan. The first match takes all five values and ends the call, so the
            ' FUNDEB companion step runs only for new lines.
            For Each linhaExistente In parListaLinhas
                If linhaExistente.IdPlanilha = parLinha.IdPlanilha AndAlso _
                   linhaExistente.NaturezaDespesaSiope.Natureza.CodigoNatureza = parLinha.NaturezaDespesaSiope.Natureza.CodigoNatureza AndAlso _
                   linhaExistente.idTipoEnsinoSubgrupo = parLinha.idTipoEnsinoSubgrupo Then
                    linhaExistente.ValorDotacaoAtualizada += parLinha.ValorDotacaoAtualizada
                    linhaExistente.ValorDespesasEmpenhadas += parLinha.ValorDespesasEmpenhadas
                    linhaExistente.ValorDespesasLiquidadas += parLinha.ValorDespesasLiquidadas
                    linhaExistente.ValorDespesasPagas += parLinha.ValorDespesasPagas
                    linhaExistente.ValorDespesasOrcadas += parLinha.ValorDespesasOrcadas
                    Return True
                End If
            Next

            'Caso seja uma Linha de conteúdo do Fundeb e "Outros" Preencher também a Linha referente ao Magistério
            If parLinha.TipoEnsinoFundeb And funTipoEnsinoFundebOutrasDespesas(parLinha.idTipoEnsinoSubgrupo) Then
                ' The companion copies only planilha, natureza and the mapped subgroup, so its
                ' values are zero. The recursion stops because 35, 36 and 37 are not in the 38-40
                ' list.
                linhaTEFundebMagisterio = New LinhaPlanilhaDespesaSiope
                linhaTEFundebMagisterio.idTipoEnsinoSubgrupo = funObterTipoEnsinoFundebMagisterioRelacionada(parLinha.idTipoEnsinoSubgrupo)
                linhaTEFundebMagisterio.IdPlanilha = parLinha.IdPlanilha
                linhaTEFundebMagisterio.NaturezaDespesaSiope.Natureza.CodigoNatureza = parLinha.NaturezaDespesaSiope.Natureza.CodigoNatureza
                If Not funAdicionarLinhaEmLista(linhaTEFundebMagisterio, parListaLinhas) Then Exit Function
            End If

            ' New lines go to the end of the collection. Order of arrival is kept.
            parListaLinhas.Add(parLinha)

            Return True

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Checks the id against the fixed list with InLng. Any other id returns the default False.
    ''' </summary>
    Private Function funTipoEnsinoFundebOutrasDespesas(parIdTipoEnsino As Integer) As Boolean
        If InLng(parIdTipoEnsino, "38,39,40") Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Pairs 38 with 35, 39 with 36 and 40 with 37. Any other id gives -1.
    ''' </summary>
    Private Function funObterTipoEnsinoFundebMagisterioRelacionada(parIdTipoEnsino As Integer) As Integer
        Dim idRetorno As Integer = -1

        Select Case CInt(parIdTipoEnsino)
            Case 38
                idRetorno = 35
            Case 39
                idRetorno = 36
            Case 40
                idRetorno = 37
        End Select

        Return idRetorno

    End Function

    ''' <summary>
    ''' First tries a planilha whose rule subfunção and tipo de ensino match the item and that lists
    ''' the item's SIOPE natureza. Otherwise it uses the default planilha for the tipo de ensino. A
    ''' missing default raises error 9992. When the natureza is absent from the default planilha, no
    ''' line is returned.
    ''' </summary>
    Private Function funObterLinha(parValorDespesaSiope As ValorDespesaSiope, parPlanilhas As Collection, parListaPlanilhasGeradas As VB6Dictionary) As LinhaPlanilhaDespesaSiope
        Try

            Dim planilhaAtendeRegra As PlanilhaSiopeDespesa
            Dim planilhaPadrao As PlanilhaSiopeDespesa

            'Percorre as planilhas até encontrar uma que atenda os critérios
            planilhaAtendeRegra = funEncontrarPlanilhaAtendeRegra(parValorDespesaSiope, parPlanilhas)

            'Caso tenha encontrado alguma planilha com regra que satisfaça a linha prossegue verificando
            'se ela possui a natureza na sua relação de naturezas da siope
            If Not planilhaAtendeRegra Is Nothing Then
                ' A rule match is used only if that planilha also lists the SIOPE natureza.
                ' Otherwise the search falls through to the default planilha.
                If funNaturezaExisteEmPlanilha(parValorDespesaSiope, planilhaAtendeRegra) Then
                    'retorna a linha da planilha
                    funObterLinha = funObterLinhaPlanilhaDespesaSiope(parValorDespesaSiope, planilhaAtendeRegra)
                    'adiciona a lista de planilhas com Valores
                    subAdicionarPlanilhaEmLista(planilhaAtendeRegra, parListaPlanilhasGeradas)
                    Exit Function
                End If
            End If

            'Caso tenha atendido alguma regra mas a natureza não existe na planilha
            'ou nenhma planilha com regra que satisfaça a linha foi encontrada
            'utiliza-se a planilha padrão para o tipo de ensino em questão

            planilhaPadrao = funEncontrarPlanilhaPadraoPorTipoEnsino(parValorDespesaSiope, parPlanilhas)
            If planilhaPadrao Is Nothing Then
                ' Raised as a runtime error with number 9992. The Catch below passes it on
                ' unchanged.
                Err.Raise(9992, "ImportacaoSiopeServico_ObterLinha", "Não foi possível encontrar a planilha padrão do Tipo Ensino " & CStr(parValorDespesaSiope.idTipoEnsinoSubgrupo))
            End If

            'Se não existe natureza na planilha, será desconsiderado para a geração do relatório para o órgão
            If funNaturezaExisteEmPlanilha(parValorDespesaSiope, planilhaPadrao) Then
                'retorna a linha da planilha
                funObterLinha = funObterLinhaPlanilhaDespesaSiope(parValorDespesaSiope, planilhaPadrao)
                'adiciona a lista de planilhas com Valores
                subAdicionarPlanilhaEmLista(planilhaPadrao, parListaPlanilhasGeradas)
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Records each planilha once, keyed by its trimmed id. Later lines for the same planilha leave
    ''' the first stored object in place.
    ''' </summary>
    Private Sub subAdicionarPlanilhaEmLista(parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa, parListaPlanilhasGeradas As VB6Dictionary)
        If Not parListaPlanilhasGeradas.Exists(Trim(parPlanilhaSiopeDespesa.PlanilhaSiope.IdPlanilha)) Then
            'adiciona a lista de planilhas com Relacionamento
            parListaPlanilhasGeradas.Add(Trim(parPlanilhaSiopeDespesa.PlanilhaSiope.IdPlanilha), parPlanilhaSiopeDespesa)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first planilha, in collection order, that is marked SubFuncaoPadrao "S" and
    ''' lists the item's tipo de ensino. If none qualifies, it returns Nothing.
    ''' </summary>
    Private Function funEncontrarPlanilhaPadraoPorTipoEnsino(parValorDespesaSiope As ValorDespesaSiope, parPlanilhas As Collection) As PlanilhaSiopeDespesa

        Try

            Dim objTipoEnsino As clsSubGrupoDespesaEducacao

            For Each planilha As PlanilhaSiopeDespesa In parPlanilhas

                'Caso seja padrão o Tipo de Ensino será utilizado nos critérios
                If planilha.SubFuncaoPadrao = "S" Then
                    'Tipos de Ensino Cadastrados
                    For Each objTipoEnsino In planilha.TiposEnsinoTorravo
                        If parValorDespesaSiope.idTipoEnsinoSubgrupo = objTipoEnsino.SubGrupoDespesaEducacaoId Then
                            Return planilha
                        End If
                    Next
                End If

            Next

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Verifica se a Natureza de Despesa existe na planilha
    ''' </summary>
    ''' <param name="parValorDespesaSiope">Valor com Natureza da Entidade e Valor</param>
    ''' <param name="parPlanilhaSiopeDespesa">Planilha que será utilizada para armazenar o Valor</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funNaturezaExisteEmPlanilha(parValorDespesaSiope As ValorDespesaSiope, parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa) As Boolean
        ' Searches the planilha's Naturezas list. funNaturezaExisteEmLista checks RelacaoNaturezas
        ' instead, and the two lists are used for different decisions.
        Try

            Dim objNaturezaSiope As NaturezaDespesaSiope

            funNaturezaExisteEmPlanilha = False

            'Localizando a natureza e posicionando o refeground
            For Each objNaturezaSiope In parPlanilhaSiopeDespesa.PlanilhaSiope.Naturezas
                If objNaturezaSiope.Natureza.CodigoNatureza = parValorDespesaSiope.NaturezaDespesaSiope Then
                    Return True
                End If
            Next

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function
    
    ''' <summary>
    ''' Retorna a planilha do tipo de ensino com a regra que satisfaz o valor
    ''' </summary>
    ''' <param name="parValorDespesaSiope"></param>
    ''' <param name="parPlanilhas"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funEncontrarPlanilhaAtendeRegra(parValorDespesaSiope As ValorDespesaSiope, parPlanilhas As Collection) As PlanilhaSiopeDespesa
        ' Returns the first planilha whose SubFuncaoRegra equals the item's subfunção and that
        ' lists the item's tipo de ensino, or Nothing. Collection order decides between several
        ' matches.
        Try

            Dim objTipoEnsino As clsSubGrupoDespesaEducacao

            'Tentar encontrar a planilha relacionada com a regra da receita
            For Each planilha As PlanilhaSiopeDespesa In parPlanilhas

                'Caso seja padrão o Tipo de Ensino será utilizado nos critérios
                If parValorDespesaSiope.SubfuncaoDespesa = planilha.SubFuncaoRegra Then

                    'Tipos de Ensino Cadastrados
                    For Each objTipoEnsino In planilha.TiposEnsinoTorravo
                        If parValorDespesaSiope.idTipoEnsinoSubgrupo = objTipoEnsino.SubGrupoDespesaEducacaoId Then
                            Return planilha
                        End If
                    Next

                End If

            Next

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function funObterLinhaPlanilhaDespesaSiope(parValorDespesaSiope As ValorDespesaSiope, parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa) As LinhaPlanilhaDespesaSiope
        ' Copies the item's values into a new line for the planilha. The tipo de ensino is kept
        ' only when the planilha has FUNDEB types, lists the natureza in RelacaoNaturezas and
        ' lists the subgroup. Otherwise it is set to 0, so those lines merge across tipos de
        ' ensino.
        Try

            Dim objLinha As LinhaPlanilhaDespesaSiope
            funObterLinhaPlanilhaDespesaSiope = Nothing

            objLinha = New LinhaPlanilhaDespesaSiope
            objLinha.IdPlanilha = parPlanilhaSiopeDespesa.PlanilhaSiope.IdPlanilha

            ' This FUNDEB flag also triggers the magistério companion in funAdicionarLinhaEmLista.
            objLinha.TipoEnsinoFundeb = parPlanilhaSiopeDespesa.TemTipoEnsinoFundeb

            'Localizando a natureza e posicionando o refeground
            If objLinha.TipoEnsinoFundeb And _
               funNaturezaExisteEmLista(parValorDespesaSiope, parPlanilhaSiopeDespesa) And _
               funTipoEnsinoExisteEmPlanilha(parValorDespesaSiope.idTipoEnsinoSubgrupo, parPlanilhaSiopeDespesa) Then

                objLinha.idTipoEnsinoSubgrupo = parValorDespesaSiope.idTipoEnsinoSubgrupo
            Else
                ' Subgroup 0 is outside 38-40, so these lines never create a companion.
                objLinha.idTipoEnsinoSubgrupo = 0
            End If

            objLinha.NaturezaDespesaSiope.Natureza.CodigoNatureza = parValorDespesaSiope.NaturezaDespesaSiope

            ' The item's names differ slightly from the line's, such as ValorDespesaEmpenhada and
            ' ValorDespesasEmpenhadas. Each field is mapped one to one.
            objLinha.ValorDotacaoAtualizada = parValorDespesaSiope.ValorDotacaoAtualizada
            objLinha.ValorDespesasEmpenhadas = parValorDespesaSiope.ValorDespesaEmpenhada
            objLinha.ValorDespesasLiquidadas = parValorDespesaSiope.ValorDespesaLiquidada
            objLinha.ValorDespesasPagas = parValorDespesaSiope.ValorDespesaPaga
            objLinha.ValorDespesasOrcadas = parValorDespesaSiope.ValorDespesasOrcadas

            funObterLinhaPlanilhaDespesaSiope = objLinha

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function funTipoEnsinoExisteEmPlanilha(parIdTipoEnsino As Integer, parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa) As Boolean
        ' True when the id appears among the planilha's registered tipos de ensino. Otherwise it
        ' returns the default False.
        Try

            Dim objTipoEnsino As clsSubGrupoDespesaEducacao

            'Localizando a natureza e posicionando o refeground
            For Each objTipoEnsino In parPlanilhaSiopeDespesa.TiposEnsinoTorravo
                If objTipoEnsino.SubGrupoDespesaEducacaoId = parIdTipoEnsino Then
                    Return True
                End If
            Next

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    Private Function funNaturezaExisteEmLista(ByVal parValorDespesaSiope As ValorDespesaSiope, ByVal parPlanilhaSiopeDespesa As PlanilhaSiopeDespesa) As Boolean

        ' Looks in RelacaoNaturezas. Only this check decides whether a FUNDEB line keeps its tipo
        ' de ensino.
        Try

            Dim objNaturezaSiope As NaturezaDespesaSiope

            'Localizando a natureza e posicionando o refeground
            For Each objNaturezaSiope In parPlanilhaSiopeDespesa.RelacaoNaturezas
                If objNaturezaSiope.Natureza.CodigoNatureza = parValorDespesaSiope.NaturezaDespesaSiope Then
                    Return True
                End If
            Next

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Retorna um flag para indicar se existe erro de natureza relacionada
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExistemNaturezasRelacionadas(parBimestreImportacao As enuBimestre) As Boolean Implements IImportacaoNatureza.ExistemNaturezasRelacionadas

        ' Checks expense relationships first, then revenue relationships, both for the bimester's
        ' first month. It returns True as soon as either check leaves entries in the shared
        ' collection. A failed initialisation or query returns False.
        Try

            Dim objNaturezaDespesaSistema As NaturezaDespesaSistemaSRV
            Dim objNaturezasSemRelacionamento As Collection
            Dim objNaturezaReceita As NaturezaReceitaSistemaSrv

            objNaturezaDespesaSistema = New NaturezaDespesaSistemaSRV
            If fugLicencaUsoCliente() Then
                If Not objNaturezaDespesaSistema.Inicializar(ObterPrimeiroMesBimestre(parBimestreImportacao), glfOrigemNatureza, enuTipoRelacionamento.Usuario, False) Then Exit Function
            Else
                If Not objNaturezaDespesaSistema.Inicializar(ObterPrimeiroMesBimestre(parBimestreImportacao), glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem, False) Then Exit Function
            End If

            objNaturezasSemRelacionamento = New Collection

            If Not objNaturezaDespesaSistema.ObterNaturezasRelacionadas(objNaturezasSemRelacionamento) Then Exit Function

            ' Returns before the revenue check, so the collection holds only expense entries at
            ' that point.
            If objNaturezasSemRelacionamento.Count > 0 Then
                Return True
            End If

            objNaturezaReceita = New NaturezaReceitaSistemaSrv
            If fugLicencaUsoCliente() Then
                If Not objNaturezaReceita.Inicializar(ObterPrimeiroMesBimestre(parBimestreImportacao), glfOrigemNatureza, enuTipoRelacionamento.Usuario, False) Then Exit Function
            Else
                If Not objNaturezaReceita.Inicializar(ObterPrimeiroMesBimestre(parBimestreImportacao), glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem, False) Then Exit Function
            End If

            ' The revenue query gets the same collection. It is empty here, because a non-zero
            ' count would already have returned.
            If Not objNaturezaReceita.ObterNaturezasRelacionadas(objNaturezasSemRelacionamento) Then Exit Function

            If objNaturezasSemRelacionamento.Count > 0 Then
                Return True
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

#End Region


End Class
