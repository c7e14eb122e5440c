' Builds a report container of expenditure by OCDE function for one or two periods. Rows come from
' a DAO, are mapped to view models with AutoMapper, get an appended "Despesa total" row, and each
' row's five amounts are turned into percentages of that total. The rows are then written into a
' clsContainer in the order given by line-code lists. The row id and description of each code come
' from dictionaries held in instance fields, which SubInicializaConstantes must fill before either
' converter runs. GerarContainer is the entry point that keeps that order.
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary
Imports SULibrary

Public Class DespesaPorFuncoesOCDEServico
    Implements IDespesaPorFuncoesOCDEServico

    ''' <summary>
    ''' Only flipped by Dispose(Boolean); nothing else reads it.
    ''' </summary>
    Private disposedValue As Boolean
    ''' <summary>
    ''' Taken from the shared factory in the constructor and disposed in Dispose.
    ''' </summary>
    Private despesaOCDEDAO As IDespesaPorFuncoesOCDEDAO

    ''' <summary>
    ''' Shared by every instance, so a constructor called with the mock flag replaces the provider
    ''' and factory for all instances created afterwards, including ones built without the flag.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    ''' <summary>
    ''' Line-code lists and lookup maps for the report, set by SubInicializaConstantes; they stay
    ''' Nothing until then, and both converters iterate or index them.
    ''' </summary>
    Private loclinhasTotalizadoras As List(Of Integer)
    Private loclinhasAnaliticas As List(Of Integer)

    ''' <summary>
    ''' Maps an expense code to its report row id (IdLinha) and to its printed description; an
    ''' unknown code makes the Dictionary indexer throw KeyNotFoundException.
    ''' </summary>
    Private locDicLinhasRelatorio As Dictionary(Of Integer, Integer)
    Private locDicLinhasRelatorioDescricao As Dictionary(Of Integer, String)

    Public Sub New(Optional dataProviderMock As Boolean = False)
        ' The DAO is first taken from the current shared factory; the mock branch below rebuilds
        ' the factory and replaces it.
        despesaOCDEDAO = factory.DespesaPorFuncoesOCDEDAO

        If dataProviderMock Then
            ' Reads the "DataProviderMock" app setting from the configuration file of the
            ' executing assembly and uses it as the provider name.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            despesaOCDEDAO = factory.DespesaPorFuncoesOCDEDAO
        End If

        ' The mapping must be configured before Obter calls AutoMapper.Mapper.Map.
        AutoMapperConfig.InicializarAutoMapperDespesaPorFuncoesOCDE()
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            disposedValue = True
        End If
    End Sub

    ''' <summary>
    ''' Disposes the DAO on every call; the Boolean overload only sets the flag.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(disposing:=True)
        despesaOCDEDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Maps each DAO row one-to-one, in DAO order, into a new List, so callers can Add to the
    ''' result.
    ''' </summary>
    Private Function Obter(parDtInicial As Date, parDtFinal As Date, parGrupoUG As String, parDatabaseCPE As DAODatabase, parPrefixoPPA As String) As ICollection(Of DespesaPorFuncoesOCDEViewModel) Implements IDespesaPorFuncoesOCDEServico.Obter

        Dim lstDespesaModelo As List(Of DespesaPorFuncoesOCDE) = despesaOCDEDAO.Obter(parDtInicial, parDtFinal, parGrupoUG, parDatabaseCPE, parPrefixoPPA)

        Dim lstDespesaViewModel As ICollection(Of DespesaPorFuncoesOCDEViewModel) = New List(Of DespesaPorFuncoesOCDEViewModel)()

        For Each despOCDE In lstDespesaModelo
            lstDespesaViewModel.Add(AutoMapper.Mapper.Map(Of DespesaPorFuncoesOCDE, DespesaPorFuncoesOCDEViewModel)(despOCDE))
        Next

        Return lstDespesaViewModel

    End Function

    ''' <summary>
    ''' Returns Nothing for exercises before 2021 and for report types other than 0, 1 and 2. Types
    ''' 1 and 2 build the two-period layout, fetching the previous period from its own database.
    ''' Type 0 builds the current-period layout only. The current period is fetched before the type
    ''' is checked.
    ''' </summary>
    Public Function GerarContainer(parExercicio As Integer, parTipoRelatorio As Integer, parDtInicial As Date, parDtFinal As Date, parDtInicialExercicioAnterior As Date, parDtFinalExercicioAnterior As Date, parGrupoUG As String, parDatabaseCPE As DAODatabase, parDatabaseCPEExercicioAnterior As DAODatabase, parPrefixoPPA As String) As clsContainer Implements IDespesaPorFuncoesOCDEServico.GerarContainer

        Dim locContainer As clsContainer = Nothing

        If (parExercicio >= 2021) Then

            Dim locLstDespesaVM As ICollection(Of DespesaPorFuncoesOCDEViewModel) = FunRetornaLinhasViewModel(parDtInicial, parDtFinal, parGrupoUG, parDatabaseCPE, parPrefixoPPA)
            ' Must run before the converters, which read the lists and dictionaries it sets.
            SubInicializaConstantes(parExercicio)

            Select Case parTipoRelatorio
                Case 1, 2
                    Dim locLstDespesaVMAnterior As ICollection(Of DespesaPorFuncoesOCDEViewModel) = FunRetornaLinhasViewModel(parDtInicialExercicioAnterior, parDtFinalExercicioAnterior, parGrupoUG, parDatabaseCPEExercicioAnterior, parPrefixoPPA)
                    locContainer = FunConverteDadosParaContainerModeloA(locLstDespesaVM, locLstDespesaVMAnterior)
                Case 0
                    locContainer = FunConverteDadosParaContainerModeloB(locLstDespesaVM)
            End Select
        End If

        Return locContainer

    End Function

    ''' <summary>
    ''' The total must be appended before FunCalculaPercentuais, which finds the total row by its
    ''' code; the returned list is a new one with the total last.
    ''' </summary>
    Private Function FunRetornaLinhasViewModel(parDtInicial As Date, parDtFinal As Date, parGrupoUG As String, parDatabaseCPE As DAODatabase, parPrefixoPPA As String) As ICollection(Of DespesaPorFuncoesOCDEViewModel)

        Dim locLstDespesaVM As ICollection(Of DespesaPorFuncoesOCDEViewModel) = Obter(parDtInicial, parDtFinal, parGrupoUG, parDatabaseCPE, parPrefixoPPA)
        locLstDespesaVM.Add(FunRetornaTotal(locLstDespesaVM))
        locLstDespesaVM = FunCalculaPercentuais(locLstDespesaVM)

        Return locLstDespesaVM

    End Function

    Private Sub SubInicializaConstantes(parExercicio As Integer)

        ' Exercicio de 2021
        If parExercicio >= 2021 Then
            ' Any exercise from 2021 onward uses the same 2021 constants.
            loclinhasTotalizadoras = ConstantesDespesaPorFuncoesOCDE.linhasTotalizadoras2021
            loclinhasAnaliticas = ConstantesDespesaPorFuncoesOCDE.linhasAnaliticas2021

            locDicLinhasRelatorio = ConstantesDespesaPorFuncoesOCDE.linhasRelatorioDespesaPorFuncoesOCDE2021
            locDicLinhasRelatorioDescricao = ConstantesDespesaPorFuncoesOCDE.linhasDescricaoRelatorioDespesaPorFuncoesOCDE2021
        End If

    End Sub

    ''' <summary>
    ''' Sums each of the five amounts over every row passed in. For example, rows with
    ''' DotacaoInicial 300 and 700 give 1000. The percentages are preset to 100 because the total is
    ''' its own base.
    ''' </summary>
    Private Function FunRetornaTotal(parLstDespesaPorFuncaoViewModel As ICollection(Of DespesaPorFuncoesOCDEViewModel)) As DespesaPorFuncoesOCDEViewModel
        Dim locDespesaTotal As DespesaPorFuncoesOCDEViewModel

        locDespesaTotal = New DespesaPorFuncoesOCDEViewModel()
        ' The first totalizer code identifies the total row; FirstOrDefault on an Integer list
        ' gives 0 if that list is empty.
        locDespesaTotal.Codigo = ConstantesDespesaPorFuncoesOCDE.linhasTotalizadoras2021.FirstOrDefault
        locDespesaTotal.Descricao = "Despesa total"
        locDespesaTotal.PercentualDotacaoInicial = 100
        locDespesaTotal.PercentualDotacaoAtualizada = 100
        locDespesaTotal.PercentualEmpenhado = 100
        locDespesaTotal.PercentualLiquidado = 100
        locDespesaTotal.PercentualPago = 100

        For Each despesa As DespesaPorFuncoesOCDEViewModel In parLstDespesaPorFuncaoViewModel
            locDespesaTotal.DotacaoInicial += despesa.DotacaoInicial
            locDespesaTotal.DotacaoAtualizada += despesa.DotacaoAtualizada
            locDespesaTotal.Empenhado += despesa.Empenhado
            locDespesaTotal.Liquidado += despesa.Liquidado
            locDespesaTotal.Pago += despesa.Pago
        Next

        Return locDespesaTotal

    End Function

    ''' <summary>
    ''' Splits the list into detail rows and the total row, both chosen by the first totalizer code.
    ''' The base is the first row with that code, which is the appended total unless the fetched
    ''' rows already carry that code. Each detail percentage is value / base * 100, rounded to 2
    ''' decimals with midpoints away from zero. For example, 2 of 3 gives 66.666… and becomes 66.67.
    ''' </summary>
    Private Function FunCalculaPercentuais(parListaDespesaOCDE As ICollection(Of DespesaPorFuncoesOCDEViewModel)) As ICollection(Of DespesaPorFuncoesOCDEViewModel)

        Dim locLista As List(Of DespesaPorFuncoesOCDEViewModel) = (From despesaOCDE In parListaDespesaOCDE
                                                                   Where despesaOCDE.Codigo <> ConstantesDespesaPorFuncoesOCDE.linhasTotalizadoras2021.First
                                                                   Select despesaOCDE).ToList()

        Dim locTotalBase As DespesaPorFuncoesOCDEViewModel = (From despesaOCDE In parListaDespesaOCDE
                                                              Where despesaOCDE.Codigo = ConstantesDespesaPorFuncoesOCDE.linhasTotalizadoras2021.FirstOrDefault
                                                              Select despesaOCDE).FirstOrDefault()

        For Each itemLinha As DespesaPorFuncoesOCDEViewModel In locLista

            itemLinha.PercentualDotacaoInicial = Math.Round((itemLinha.DotacaoInicial / locTotalBase.DotacaoInicial) * 100, 2, MidpointRounding.AwayFromZero)
            itemLinha.PercentualDotacaoAtualizada = Math.Round((itemLinha.DotacaoAtualizada / locTotalBase.DotacaoAtualizada) * 100, 2, MidpointRounding.AwayFromZero)
            itemLinha.PercentualEmpenhado = Math.Round((itemLinha.Empenhado / locTotalBase.Empenhado) * 100, 2, MidpointRounding.AwayFromZero)
            itemLinha.PercentualLiquidado = Math.Round((itemLinha.Liquidado / locTotalBase.Liquidado) * 100, 2, MidpointRounding.AwayFromZero)
            itemLinha.PercentualPago = Math.Round((itemLinha.Pago / locTotalBase.Pago) * 100, 2, MidpointRounding.AwayFromZero)

        Next

        ' Re-added last so the caller's list ends with the total, whose percentages keep the
        ' preset 100.
        locLista.Add(locTotalBase)

        Return locLista

    End Function

    ''' <summary>
    ''' Writes totalizer rows first, in bold, then analytic rows. No sort follows, so container
    ''' order is insertion order. Codes missing from the data still get a row through the
    ''' placeholder returned by FunRetornaDespesaOCDEPorCodigo.
    ''' </summary>
    Private Function FunConverteDadosParaContainerModeloB(parLstDespesaPorFuncaoViewModel As ICollection(Of DespesaPorFuncoesOCDEViewModel)) As clsContainer

        Dim locContainer As clsContainer = FunInicializarContainer()

        Dim locDespesaOCDE As DespesaPorFuncoesOCDEViewModel

        For Each codigo In loclinhasTotalizadoras
            locDespesaOCDE = FunRetornaDespesaOCDEPorCodigo(codigo, parLstDespesaPorFuncaoViewModel)
            locContainer = FunPreencheValorModeloB(True, locContainer, locDespesaOCDE)
        Next

        For Each codigo In loclinhasAnaliticas
            locDespesaOCDE = FunRetornaDespesaOCDEPorCodigo(codigo, parLstDespesaPorFuncaoViewModel)
            locContainer = FunPreencheValorModeloB(False, locContainer, locDespesaOCDE)
        Next

        Return locContainer

    End Function

    ''' <summary>
    ''' Looks each code up in both periods so that one container row carries current and previous
    ''' values side by side.
    ''' </summary>
    Private Function FunConverteDadosParaContainerModeloA(parLstDespesaPorFuncaoViewModel As ICollection(Of DespesaPorFuncoesOCDEViewModel), parLstDespesaPorFuncaoAnteriorViewModel As ICollection(Of DespesaPorFuncoesOCDEViewModel)) As clsContainer

        Dim locContainer As clsContainer = FunInicializarContainer()

        Dim locDespesaOCDE As DespesaPorFuncoesOCDEViewModel
        Dim locDespesaOCDEAnterior As DespesaPorFuncoesOCDEViewModel

        For Each codigo As Integer In loclinhasTotalizadoras
            locDespesaOCDE = FunRetornaDespesaOCDEPorCodigo(codigo, parLstDespesaPorFuncaoViewModel)
            locDespesaOCDEAnterior = FunRetornaDespesaOCDEPorCodigo(codigo, parLstDespesaPorFuncaoAnteriorViewModel)
            locContainer = FunPreencheValorModeloA(True, locContainer, locDespesaOCDE, locDespesaOCDEAnterior)
        Next

        For Each codigo As Integer In loclinhasAnaliticas
            locDespesaOCDE = FunRetornaDespesaOCDEPorCodigo(codigo, parLstDespesaPorFuncaoViewModel)
            locDespesaOCDEAnterior = FunRetornaDespesaOCDEPorCodigo(codigo, parLstDespesaPorFuncaoAnteriorViewModel)
            locContainer = FunPreencheValorModeloA(False, locContainer, locDespesaOCDE, locDespesaOCDEAnterior)
        Next

        ' The sort by IdLinha puts rows in the dictionary's report order, interleaving totalizer
        ' and analytic rows.
        locContainer.OrderBy("IdLinha")

        Return locContainer

    End Function

    ''' <summary>
    ''' Inserts one row and fills the shared and current-period columns. The previous-period columns
    ''' defined in FunInicializarContainer are left unset.
    ''' </summary>
    Private Function FunPreencheValorModeloB(locLinhaTotalizadora As Boolean, locContainer As clsContainer, locDespesaViewModel As DespesaPorFuncoesOCDEViewModel) As clsContainer

        'Preenchendo Linha
        locContainer.Insert()

        'Preenchendo infos generico
        locContainer.FieldByName("Codigo").AsInteger = locDespesaViewModel.Codigo
        ' The view model's code must be a key of both dictionaries, or the indexer throws.
        locContainer.FieldByName("IdLinha").AsInteger = locDicLinhasRelatorio(locDespesaViewModel.Codigo)
        locContainer.FieldByName("Negrito").AsBoolean = locLinhaTotalizadora
        locContainer.FieldByName("Descricao").AsString = locDicLinhasRelatorioDescricao(locDespesaViewModel.Codigo)

        'Ano atual
        locContainer.FieldByName("DotacaoInicialAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.DotacaoInicial)
        locContainer.FieldByName("DotacaoAtualizadaAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.DotacaoAtualizada)
        locContainer.FieldByName("EmpenhadoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.Empenhado)
        locContainer.FieldByName("LiquidadoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.Liquidado)
        locContainer.FieldByName("PagoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.Pago)
        locContainer.FieldByName("PercentualDotacaoInicialAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualDotacaoInicial)
        locContainer.FieldByName("PercentualDotacaoAtualizadaAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualDotacaoAtualizada)
        locContainer.FieldByName("PercentualEmpenhadoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualEmpenhado)
        locContainer.FieldByName("PercentualLiquidadoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualLiquidado)
        locContainer.FieldByName("PercentualPagoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualPago)

        Return locContainer

    End Function

    ''' <summary>
    ''' Same as FunPreencheValorModeloB, plus the ten previous-period columns taken from the
    ''' matching row of the previous period.
    ''' </summary>
    Private Function FunPreencheValorModeloA(locLinhaTotalizadora As Boolean, locContainer As clsContainer, locDespesaViewModel As DespesaPorFuncoesOCDEViewModel, locDespesaViewModelAnterior As DespesaPorFuncoesOCDEViewModel) As clsContainer

        ' Preenchendo Linha
        locContainer.Insert()

        ' Preenchendo infos generico
        locContainer.FieldByName("Codigo").AsInteger = locDespesaViewModel.Codigo
        locContainer.FieldByName("IdLinha").AsInteger = locDicLinhasRelatorio(locDespesaViewModel.Codigo)
        locContainer.FieldByName("Negrito").AsBoolean = locLinhaTotalizadora
        locContainer.FieldByName("Descricao").AsString = locDicLinhasRelatorioDescricao(locDespesaViewModel.Codigo)

        ' Ano atual
        locContainer.FieldByName("DotacaoInicialAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.DotacaoInicial)
        locContainer.FieldByName("DotacaoAtualizadaAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.DotacaoAtualizada)
        locContainer.FieldByName("EmpenhadoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.Empenhado)
        locContainer.FieldByName("LiquidadoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.Liquidado)
        locContainer.FieldByName("PagoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.Pago)
        locContainer.FieldByName("PercentualDotacaoInicialAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualDotacaoInicial)
        locContainer.FieldByName("PercentualDotacaoAtualizadaAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualDotacaoAtualizada)
        locContainer.FieldByName("PercentualEmpenhadoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualEmpenhado)
        locContainer.FieldByName("PercentualLiquidadoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualLiquidado)
        locContainer.FieldByName("PercentualPagoAtual").AsString = FunRetornaValorTratado(locDespesaViewModel.PercentualPago)

        ' Ano anterior
        locContainer.FieldByName("DotacaoInicialAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.DotacaoInicial)
        locContainer.FieldByName("DotacaoAtualizadaAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.DotacaoAtualizada)
        locContainer.FieldByName("EmpenhadoAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.Empenhado)
        locContainer.FieldByName("LiquidadoAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.Liquidado)
        locContainer.FieldByName("PagoAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.Pago)
        locContainer.FieldByName("PercentualDotacaoInicialAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.PercentualDotacaoInicial)
        locContainer.FieldByName("PercentualDotacaoAtualizadaAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.PercentualDotacaoAtualizada)
        locContainer.FieldByName("PercentualEmpenhadoAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.PercentualEmpenhado)
        locContainer.FieldByName("PercentualLiquidadoAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.PercentualLiquidado)
        locContainer.FieldByName("PercentualPagoAnterior").AsString = FunRetornaValorTratado(locDespesaViewModelAnterior.PercentualPago)

        Return locContainer

    End Function

    ''' <summary>
    ''' Exactly 100 prints as "100" with no decimals, which covers the total's percentages and any
    ''' amount equal to 100. Exactly 0 prints as "-". Anything else uses N2 in the current culture,
    ''' for example 1234.5 gives "1,234.50" under en-US or "1.234,50" under pt-BR.
    ''' </summary>
    Private Function FunRetornaValorTratado(parValor As Double) As String

        If parValor = 100 Then
            Return "100"
        ElseIf parValor = 0 Then
            Return "-"
        Else
            Return String.Format("{0:N2}", parValor)
        End If

    End Function

    ''' <summary>
    ''' Returns the first row with the given code. If none matches, it returns a new view model
    ''' carrying only that code, so every listed code still produces a report row.
    ''' </summary>
    Private Function FunRetornaDespesaOCDEPorCodigo(parCdCodigo As Integer, parLstDespesaPorFuncaoViewModel As ICollection(Of DespesaPorFuncoesOCDEViewModel)) As DespesaPorFuncoesOCDEViewModel
        Dim locDespesa As DespesaPorFuncoesOCDEViewModel

        locDespesa = (From despesaOCDE In parLstDespesaPorFuncaoViewModel
                      Where despesaOCDE.Codigo = parCdCodigo
                      Select despesaOCDE).FirstOrDefault()

        'Verificar se despesa é vazia novamente
        If locDespesa Is Nothing Then
            locDespesa = New DespesaPorFuncoesOCDEViewModel() With {.Codigo = parCdCodigo}
        End If

        Return locDespesa

    End Function

    ''' <summary>
    ''' Defines the same 24-column schema for both layouts: id, code, description and bold flag,
    ''' then ten current-period and ten previous-period string columns.
    ''' </summary>
    Private Function FunInicializarContainer() As clsContainer

        Dim locContainer As New clsContainer()

        locContainer.AddField("IdLinha", enuContainerDataType.Integer)
        locContainer.AddField("Codigo", enuContainerDataType.Integer)
        locContainer.AddField("Descricao", enuContainerDataType.String)
        locContainer.AddField("Negrito", enuContainerDataType.Boolean)
        locContainer.AddField("DotacaoInicialAtual", enuContainerDataType.String)
        locContainer.AddField("DotacaoAtualizadaAtual", enuContainerDataType.String)
        locContainer.AddField("EmpenhadoAtual", enuContainerDataType.String)
        locContainer.AddField("LiquidadoAtual", enuContainerDataType.String)
        locContainer.AddField("PagoAtual", enuContainerDataType.String)
        locContainer.AddField("PercentualDotacaoInicialAtual", enuContainerDataType.String)
        locContainer.AddField("PercentualDotacaoAtualizadaAtual", enuContainerDataType.String)
        locContainer.AddField("PercentualEmpenhadoAtual", enuContainerDataType.String)
        locContainer.AddField("PercentualLiquidadoAtual", enuContainerDataType.String)
        locContainer.AddField("PercentualPagoAtual", enuContainerDataType.String)
        locContainer.AddField("DotacaoInicialAnterior", enuContainerDataType.String)
        locContainer.AddField("DotacaoAtualizadaAnterior", enuContainerDataType.String)
        locContainer.AddField("EmpenhadoAnterior", enuContainerDataType.String)
        locContainer.AddField("LiquidadoAnterior", enuContainerDataType.String)
        locContainer.AddField("PagoAnterior", enuContainerDataType.String)
        locContainer.AddField("PercentualDotacaoInicialAnterior", enuContainerDataType.String)
        locContainer.AddField("PercentualDotacaoAtualizadaAnterior", enuContainerDataType.String)
        locContainer.AddField("PercentualEmpenhadoAnterior", enuContainerDataType.String)
        locContainer.AddField("PercentualLiquidadoAnterior", enuContainerDataType.String)
        locContainer.AddField("PercentualPagoAnterior", enuContainerDataType.String)

        Return locContainer

    End Function

End Class
