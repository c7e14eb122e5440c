' Builds the creditor-ledger grid as a flat list of RazaoCredorCampoDTO cells, each placed by
' linha and coluna, with an accumulated value and a period value. ObterValores asks the DAO for
' one clsContainer per section: budget commitments, carried-over commitments and extra documents.
' It turns each container into labelled cells and adds its paid and payable figures to running
' totals, which become the two grand-total cells. ObterListaZerada produces the same cells in the
' same order with every value zero. The remaining public methods hand back SQL text built by the
' DAO, and every instance shares one DAO through Shared fields.
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports VBLibrary

Public Class RazaoCredorServico
    Implements IRazaoCredorServico
    Implements IDisposable

    ''' <summary>
    ''' Provider key passed to DaoFactories.GetFactory. The constructor can replace it with the
    ''' value of the DataProviderMock setting.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Shared field initializers run in textual order, so provider is already set when this line
    ''' runs. Moving it below factory would make GetFactory receive Nothing.
    ''' </summary>
    Private Shared factory As GARMETIX.Financeira.CP.Dados.IDaoFactory = GARMETIX.Financeira.CP.Dados.DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Single DAO used by every data call in the class. Because it is Shared, all instances use the
    ''' same object, and any reassignment or disposal affects all of them.
    ''' </summary>
    Private Shared razaoCredorDao As GARMETIX.Financeira.CP.Dados.IRazaoCredorDao = factory.RazaoCredorDao

    ''' <summary>
    ''' Disposes the Shared DAO whether disposing is True or False. Any other instance still holding
    ''' it sees the disposed object.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        razaoCredorDao.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this instance, since cleanup has already
        ' been done through Dispose(True).
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With the default False, the Shared fields keep their initial "ado.net" setup. With True, the
    ''' Shared provider, factory and DAO are rebuilt from the configuration file.
    ''' </summary>
    Public Sub New(
        Optional ByVal dataProviderMock As Boolean = False
        )
        If (dataProviderMock) Then
            ' Opens the configuration file that belongs to the executing assembly's own path, not
            ' the host process's default configuration.
            Dim config = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location)
            ' The DataProviderMock key must exist, because the indexer returns Nothing for a
            ' missing key and reading .Value would then throw.
            provider = config.AppSettings.Settings("DataProviderMock").Value
            ' Rebuilding the factory and then the DAO in this order keeps the three Shared fields
            ' consistent with the new provider for every instance.
            factory = GARMETIX.Financeira.CP.Dados.DaoFactories.GetFactory(provider)
            razaoCredorDao = factory.RazaoCredorDao
        End If
    End Sub

    ''' <summary>
    ''' Returns the grid layout with no data, for example to show an empty ledger before a search.
    ''' </summary>
    Public Function ObterListaZerada() As List(Of GARMETIX.Financeira.CP.Dominio.RazaoCredorCampoDTO) Implements IRazaoCredorServico.ObterListaZerada
        Dim listaValores As New List(Of RazaoCredorCampoDTO)

        ' Passing Nothing works because ObterValorContainer returns 0 for a Nothing container, so
        ' every data cell gets 0 for both values. Title and blank cells keep their labels.
        CarregarCamposValoresEmpenhoOrcamentario(Nothing, listaValores)
        CarregarCamposValoresEmpenhoRestos(Nothing, listaValores)
        CarregarCamposValoresDocumentosExtras(Nothing, listaValores)
        ' Calls the loaders in the same order as ObterValores, so both lists have identical cell
        ' order and positions.
        CarregarCamposValoresTotais(0, 0, 0, listaValores)

        Return listaValores
    End Function

    ''' <summary>
    ''' Fetches the three sections one at a time, appends each section's cells, and folds that
    ''' section's totals into the grand totals. The grand-total cells are appended last.
    ''' </summary>
    Public Function ObterValores(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parDatabaseMovto As DAODatabase
    ) As List(Of RazaoCredorCampoDTO) _
        Implements IRazaoCredorServico.ObterValores

        Dim listaValores As New List(Of RazaoCredorCampoDTO)
        ' Running sums passed ByRef to CarregarValoresAcumulados. They start at 0, so a section
        ' whose container is Nothing or empty adds nothing.
        Dim totalPagoAcumulado As Decimal = 0
        Dim totalPagoPeriodo As Decimal = 0
        Dim totalPagarAcumulado As Decimal = 0

        Dim dadosClc As clsContainer

        ' The same local dadosClc is reused for each section. Each load must finish with its
        ' container before the next fetch replaces it.
        dadosClc = ObterValoresEmpenhosOrcamentarios(parFiltros, parDatabaseMovto)
        CarregarCamposValoresEmpenhoOrcamentario(dadosClc, listaValores)
        ' Adds this section's TotalPagoAcumulado, TotalPagoNoPeriodo and SaldoPagarAcumulado to
        ' the three running sums.
        CarregarValoresAcumulados(dadosClc, totalPagoAcumulado, totalPagoPeriodo, totalPagarAcumulado)

        dadosClc = ObterValoresEmpenhosRestos(parFiltros, parDatabaseMovto)
        CarregarCamposValoresEmpenhoRestos(dadosClc, listaValores)
        CarregarValoresAcumulados(dadosClc, totalPagoAcumulado, totalPagoPeriodo, totalPagarAcumulado)

        dadosClc = ObterValoresDocumentosExtras(parFiltros, parDatabaseMovto)
        CarregarCamposValoresDocumentosExtras(dadosClc, listaValores)
        CarregarValoresAcumulados(dadosClc, totalPagoAcumulado, totalPagoPeriodo, totalPagarAcumulado)

        ' Only called after all three sections are added. For example, TotalPagoAcumulado of 100,
        ' 50 and 30 gives 180 in row 19. SaldoPagarAcumulado of 40, 10 and 5 gives 55 in row 20.
        CarregarCamposValoresTotais(totalPagoAcumulado, totalPagoPeriodo, totalPagarAcumulado, listaValores)

        Return listaValores
    End Function

#Region "Métodos Privados"

    ''' <summary>
    ''' Central reader for every numeric cell. It turns a missing or empty result into 0, so callers
    ''' never check the container themselves.
    ''' </summary>
    Private Function ObterValorContainer(
        ByVal parContainer As clsContainer,
        ByVal parNomeCampo As String
    ) As Decimal
        ' OrElse stops evaluation before Count is read on a Nothing container. An empty container
        ' is treated the same as no data.
        If parContainer Is Nothing OrElse parContainer.Count = 0 Then
            Return 0
        End If
        ' Reads the named field as a currency value. The name must match a field that the DAO's
        ' container exposes.
        Return parContainer.Fields(parNomeCampo).AsCurrency
    End Function

    ''' <summary>
    ''' Updates the caller's variables through ByRef, which is how ObterValores collects totals
    ''' across the three sections without returning a value.
    ''' </summary>
    Private Sub CarregarValoresAcumulados(
        ByVal parDados As clsContainer,
        ByRef parTotalPagoAcumulado As Decimal,
        ByRef parTotalPagoPeriodo As Decimal,
        ByRef parTotalPagarAcumulado As Decimal
    )
        ' Every section's container must expose these three names. Each section uses
        ' TotalPagoAcumulado and SaldoPagarAcumulado for its own Total Pago and Saldo a Pagar
        ' cells as well.
        parTotalPagoAcumulado += ObterValorContainer(parDados, "TotalPagoAcumulado")
        parTotalPagoPeriodo += ObterValorContainer(parDados, "TotalPagoNoPeriodo")
        parTotalPagarAcumulado += ObterValorContainer(parDados, "SaldoPagarAcumulado")
    End Sub

    ''' <summary>
    ''' Fills the bottom of column 2: rows 17 and 18 are blank, and rows 19 and 20 hold the grand
    ''' totals built from the running sums.
    ''' </summary>
    Private Sub CarregarCamposValoresTotais(
        ByVal parTotalPagoAcumulado As Decimal,
        ByVal parTotalPagoPeriodo As Decimal,
        ByVal parTotalPagarAcumulado As Decimal,
        ByRef parListaValores As List(Of RazaoCredorCampoDTO)
    )
        Dim campo As RazaoCredorCampoDTO

        ' Blank placeholder cells with zero values, so column 2 has an entry for every row from 17
        ' down to the totals.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 17,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.Branco,
                   .descricao = "",
                   .toolTip = "",
                   .vlAcumulado = 0,
                   .vlPeriodo = 0
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 18,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.Branco,
                   .descricao = "",
                   .toolTip = "",
                   .vlAcumulado = 0,
                   .vlPeriodo = 0
               }
        parListaValores.Add(campo)


        ' Item numbers 6, 15 and 24 in the label are the Total Pago cells of the three sections,
        ' and all three read TotalPagoAcumulado and TotalPagoNoPeriodo.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 19,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.TotalGeralPago,
                   .descricao = "32.Total Geral Pago (6 + 15 + 24)",
                   .toolTip = "Total Pago dos Empenhos Orçamentários + Restos a Pagar + Documentos Extras",
                   .vlAcumulado = parTotalPagoAcumulado,
                   .vlPeriodo = parTotalPagoPeriodo
               }
        parListaValores.Add(campo)

        ' Items 8, 16 and 31 are each section's SaldoPagar cell. Only the accumulated balance is
        ' summed, so this cell's period value is always 0.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 20,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.TotalGeralAPagar,
                   .descricao = "33.Total Geral A Pagar (8 + 16 + 31)",
                   .toolTip = "Total a Pagar dos Empenhos Orçamentários + Restos a Pagar + Documentos Extras",
                   .vlAcumulado = parTotalPagarAcumulado,
                   .vlPeriodo = 0
               }
        parListaValores.Add(campo)
    End Sub

#Region "Empenhos Restos"

    ''' <summary>
    ''' Returns the DAO's container for carried-over commitments, which is consumed by
    ''' CarregarCamposValoresEmpenhoRestos and CarregarValoresAcumulados.
    ''' </summary>
    Private Function ObterValoresEmpenhosRestos(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parDatabaseMovto As DAODatabase
    ) As clsContainer
        Return razaoCredorDao.ObterValoresEmpenhosRestos(parFiltros, parDatabaseMovto)
    End Function

    ''' <summary>
    ''' Fills column 2, rows 1 to 16: a title in row 1, then items 17 to 31. Rows 17 onward of
    ''' column 2 belong to CarregarCamposValoresTotais.
    ''' </summary>
    Private Sub CarregarCamposValoresEmpenhoRestos(
        ByVal parDados As clsContainer,
        ByRef parListaValores As List(Of RazaoCredorCampoDTO)
    )
        Dim campo As RazaoCredorCampoDTO

        ' Title cells carry zero values and no field lookup. The enuCamposRazaoCredor.Titulo value
        ' marks them apart from data cells.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 1,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.Titulo,
                   .descricao = "Restos a Pagar",
                   .toolTip = "",
                   .vlAcumulado = 0,
                   .vlPeriodo = 0
               }
        parListaValores.Add(campo)

        ' Each data cell reads a pair of fields named with the suffixes Acumulado and NoPeriodo,
        ' giving the cell's two values.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 2,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPInscritoNaoProcessado,
                   .descricao = "17.Total Inscrito Não Processado",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "InscritoNaoProcessadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "InscritoNaoProcessadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 3,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPInscritoProcessado,
                   .descricao = "18.Total Inscrito Processado",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "InscritoProcessadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "InscritoProcessadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 4,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPEmLiquidacao,
                   .descricao = "19.Em Liquidação",
                   .toolTip = "Saldo dos Empenhos que estão Em Liquidação",
                   .vlAcumulado = ObterValorContainer(parDados, "EmLiquidacaoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "EmLiquidacaoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 5,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPLiquidado,
                   .descricao = "20.Liquidado (Líquido)",
                   .toolTip = "Liquidado Bruto - Estorno",
                   .vlAcumulado = ObterValorContainer(parDados, "LiquidadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "LiquidadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 6,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPRetido,
                   .descricao = "21.Retido (Líquido)",
                   .toolTip = "Retido Bruto - Retido Estorno",
                   .vlAcumulado = ObterValorContainer(parDados, "RetidoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "RetidoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 7,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPPagoNaoProcessado,
                   .descricao = "22.Pago Não Processado (Líquido)",
                   .toolTip = "Pago Financeiro Bruto - Estorno",
                   .vlAcumulado = ObterValorContainer(parDados, "PagoNaoProcessadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "PagoNaoProcessadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 8,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPPagoProcessado,
                   .descricao = "23.Pago Processado (Líquido)",
                   .toolTip = "Pago Processado Bruto - Estorno",
                   .vlAcumulado = ObterValorContainer(parDados, "PagoProcessadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "PagoProcessadoNoPeriodo")
               }
        parListaValores.Add(campo)

        ' The formula in the label is only text. This class reads TotalPagoAcumulado directly and
        ' does not add items 21 to 23 itself, and the same field also feeds the grand total paid.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 9,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPPagoTotal,
                   .descricao = "24.Total Pago (21 + 22 + 23)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "TotalPagoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "TotalPagoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 10,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPCanceladoNaoProcessado,
                   .descricao = "25.Cancelado (Não Processado)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "CanceladoNaoProcessadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "CanceladoNaoProcessadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 11,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPCanceladoProcessado,
                   .descricao = "26.Cancelado (Processado)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "CanceladoProcessadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "CanceladoProcessadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 12,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPCanceladoTotal,
                   .descricao = "27.Total Cancelado (25 + 26)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "TotalCanceladoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "TotalCanceladoNoPeriodo")
               }
        parListaValores.Add(campo)

        ' The subtraction shown in the label (17 - 20 - 25) is not computed here. The balance
        ' comes already calculated from the container field.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 13,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPSaldoLiquidar,
                   .descricao = "28.Saldo A Liquidar (17 - 20 - 25)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "SaldoLiquidarAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "SaldoLiquidarNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 14,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPSaldoPagarNaoProcessado,
                   .descricao = "29.Saldo A Pagar Não Processado (20 - 21 - 22)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "SaldoPagarNaoProcessadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "SaldoPagarNaoProcessadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 15,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPSaldoPagarProcessado,
                   .descricao = "30.Saldo A Pagar Processado (18 - 23 - 26)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "SaldoPagarProcessadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "SaldoPagarProcessadoNoPeriodo")
               }
        parListaValores.Add(campo)

        ' SaldoPagarAcumulado here is the same field that CarregarValoresAcumulados adds to the
        ' grand total payable in row 20.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 16,
                   .coluna = 2,
                   .campo = enuCamposRazaoCredor.RPSaldoPagarTotal,
                   .descricao = "31.Total A Pagar (29 + 30)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "SaldoPagarAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "SaldoPagarNoPeriodo")
               }
        parListaValores.Add(campo)
    End Sub

#End Region

#Region "Documentos Extras"

    ''' <summary>
    ''' Returns the DAO's container for extra documents, used for the cells in the lower part of
    ''' column 1 and for the grand totals.
    ''' </summary>
    Private Function ObterValoresDocumentosExtras(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parDatabaseMovto As DAODatabase
    ) As clsContainer
        Return razaoCredorDao.ObterValoresDocumentosExtras(parFiltros, parDatabaseMovto)
    End Function

    ''' <summary>
    ''' Fills column 1, rows 10 to 19, directly below the budget-commitment block that ends at row
    ''' 9. Row 10 is blank and row 11 is the title.
    ''' </summary>
    Private Sub CarregarCamposValoresDocumentosExtras(
        ByVal parDados As clsContainer,
        ByRef parListaValores As List(Of RazaoCredorCampoDTO)
    )
        Dim campo As RazaoCredorCampoDTO

        ' Blank row 10 separates this block from the budget-commitment rows above it in the same
        ' column.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 10,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.Branco,
                   .descricao = "",
                   .toolTip = "",
                   .vlAcumulado = 0,
                   .vlPeriodo = 0
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 11,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.Titulo,
                   .descricao = "Documento Extra",
                   .toolTip = "",
                   .vlAcumulado = 0,
                   .vlPeriodo = 0
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 12,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.DEEmitidoExercicio,
                   .descricao = "09.Emitido (Exercício)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "EmitidoExercicioAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "EmitidoExercicioNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 13,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.DEEmitidoExerciciosAnteriores,
                   .descricao = "10.Emitido (Exercícios Anteriores)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "EmitidoAnteriorAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "EmitidoAnteriorNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 14,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.DETotalEmitido,
                   .descricao = "11.Total Emitido (9 + 10)",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "TotalEmitidoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "TotalEmitidoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 15,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.DEAnulado,
                   .descricao = "12.Anulado",
                   .toolTip = "",
                   .vlAcumulado = ObterValorContainer(parDados, "AnuladoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "AnuladoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 16,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.DERetido,
                   .descricao = "13.Retido (Líquido)",
                   .toolTip = "Retido Bruto - Retido Estorno",
                   .vlAcumulado = ObterValorContainer(parDados, "RetidoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "RetidoNoPeriodo")
               }
        parListaValores.Add(campo)

        ' Reads PagoFinanceiro fields. The next cell's total paid comes from a separate TotalPago
        ' field rather than being summed here.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 17,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.DEPago,
                   .descricao = "14.Pago (Financeiro -- Líquido)",
                   .toolTip = "Pago Financeiro Bruto - Estorno",
                   .vlAcumulado = ObterValorContainer(parDados, "PagoFinanceiroAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "PagoFinanceiroNoPeriodo")
               }
        parListaValores.Add(campo)

        ' Item 15. Its TotalPagoAcumulado field is also added to the grand total paid in row 19.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 18,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.DETotalPago,
                   .descricao = "15.Total Pago (13 + 14)",
                   .toolTip = "Retido Líquido + Pago Financeiro Líquido",
                   .vlAcumulado = ObterValorContainer(parDados, "TotalPagoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "TotalPagoNoPeriodo")
               }
        parListaValores.Add(campo)

        ' Item 16. Its SaldoPagarAcumulado is one of the three values summed into the grand total
        ' payable in row 20.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 19,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.DESaldoPagar,
                   .descricao = "16.Saldo a Pagar (11 - 12 - 15)",
                   .toolTip = "Liquidado Líquido - Total Pago",
                   .vlAcumulado = ObterValorContainer(parDados, "SaldoPagarAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "SaldoPagarNoPeriodo")
               }
        parListaValores.Add(campo)
    End Sub

#End Region

#Region "Empenhos Orçamentários"

    ''' <summary>
    ''' Returns the DAO's container for budget commitments. ObterValores fetches it first, so its
    ''' totals start the running sums.
    ''' </summary>
    Private Function ObterValoresEmpenhosOrcamentarios(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parDatabaseMovto As DAODatabase
    ) As clsContainer
        Return razaoCredorDao.ObterValoresEmpenhosOrcamentarios(parFiltros, parDatabaseMovto)
    End Function

    ''' <summary>
    ''' Fills column 1, rows 1 to 9: a title and items 01 to 08. The extra-documents block continues
    ''' the same column from row 10.
    ''' </summary>
    Private Sub CarregarCamposValoresEmpenhoOrcamentario(
        ByVal parDados As clsContainer,
        ByRef parListaValores As List(Of RazaoCredorCampoDTO)
    )
        Dim campo As RazaoCredorCampoDTO

        campo = New RazaoCredorCampoDTO With {
                   .linha = 1,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.Titulo,
                   .descricao = "Empenho Orçamentário",
                   .toolTip = "",
                   .vlAcumulado = 0,
                   .vlPeriodo = 0
               }
        parListaValores.Add(campo)

        ' The label says net of reversals. The netting is expected to be done already in the
        ' EmpenhadoAcumulado and EmpenhadoNoPeriodo fields, since no subtraction happens here.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 2,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.EOEmpenhado,
                   .descricao = "01.Empenhado (Líquido)",
                   .toolTip = "Empenhado (Bruto - Estorno)",
                   .vlAcumulado = ObterValorContainer(parDados, "EmpenhadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "EmpenhadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 3,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.EOEmLiquidacao,
                   .descricao = "02.Em Liquidação",
                   .toolTip = "Saldo dos Empenhos que estão Em Liquidação",
                   .vlAcumulado = ObterValorContainer(parDados, "EmLiquidacaoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "EmLiquidacaoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 4,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.EOLiquidado,
                   .descricao = "03.Liquidado (Líquido)",
                   .toolTip = "Liquidado (Bruto - Estorno)",
                   .vlAcumulado = ObterValorContainer(parDados, "LiquidadoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "LiquidadoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 5,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.EORetido,
                   .descricao = "04.Retido (Líquido)",
                   .toolTip = "Retido Bruto - Retido Estorno",
                   .vlAcumulado = ObterValorContainer(parDados, "RetidoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "RetidoNoPeriodo")
               }
        parListaValores.Add(campo)

        campo = New RazaoCredorCampoDTO With {
                   .linha = 6,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.EOPago,
                   .descricao = "05.Pago (Financeiro -- Líquido)",
                   .toolTip = "Pago Financeiro Bruto - Estorno",
                   .vlAcumulado = ObterValorContainer(parDados, "PagoFinanceiroAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "PagoFinanceiroNoPeriodo")
               }
        parListaValores.Add(campo)

        ' Item 06. Its TotalPagoAcumulado and TotalPagoNoPeriodo feed the grand total paid.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 7,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.EOTotalPago,
                   .descricao = "06.Total Pago (4 + 5)",
                   .toolTip = "Retido Líquido + Pago Financeiro Líquido",
                   .vlAcumulado = ObterValorContainer(parDados, "TotalPagoAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "TotalPagoNoPeriodo")
               }
        parListaValores.Add(campo)

        ' The period field read here is SaldoLiquidarPeriodo, not the NoPeriodo form used in other
        ' sections. The string must match what this section's container exposes.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 8,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.EOSaldoLiquidar,
                   .descricao = "07.Saldo a Liquidar (1 - 3)",
                   .toolTip = "Empenhado Líquido - Liquidado Líquido",
                   .vlAcumulado = ObterValorContainer(parDados, "SaldoLiquidarAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "SaldoLiquidarPeriodo")
               }
        parListaValores.Add(campo)

        ' Item 08. It reads SaldoPagarPeriodo for the period value, while SaldoPagarAcumulado is
        ' also the value summed into the grand total payable.
        campo = New RazaoCredorCampoDTO With {
                   .linha = 9,
                   .coluna = 1,
                   .campo = enuCamposRazaoCredor.EOSaldoPagar,
                   .descricao = "08.Saldo a Pagar (3 - 6)",
                   .toolTip = "Liquidado Líquido - Total Pago",
                   .vlAcumulado = ObterValorContainer(parDados, "SaldoPagarAcumulado"),
                   .vlPeriodo = ObterValorContainer(parDados, "SaldoPagarPeriodo")
               }
        parListaValores.Add(campo)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Returns the SQL text produced by the DAO for the movement listing. Nothing is executed in
    ''' this class.
    ''' </summary>
    Public Function ObterSQLMovimentacao(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parDataBaseMovto As DAODatabase
        ) As String Implements IRazaoCredorServico.ObterSQLMovimentacao
        Return razaoCredorDao.ObterSQLMovimentacao(parFiltros, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Passes the filters and database through to the DAO and returns its SQL for the bank-order
    ''' summary unchanged.
    ''' </summary>
    Public Function ObterSQLResumoOrdemBancaria(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parDataBaseMovto As DAODatabase
        ) As String Implements IRazaoCredorServico.ObterSQLResumoOrdemBancaria
        Return razaoCredorDao.ObterSQLResumoOrdemBancaria(parFiltros, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Same pass-through pattern, returning the DAO's SQL for bank-order movements.
    ''' </summary>
    Public Function ObterSQLMovimentacaoOrdemBancaria(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parDataBaseMovto As DAODatabase
        ) As String Implements IRazaoCredorServico.ObterSQLMovimentacaoOrdemBancaria
        Return razaoCredorDao.ObterSQLMovimentacaoOrdemBancaria(parFiltros, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Same pass-through pattern, returning the DAO's SQL for the document listing.
    ''' </summary>
    Public Function ObterSQLDocumentos(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parDataBaseMovto As DAODatabase
        ) As String Implements IRazaoCredorServico.ObterSQLDocumentos
        Return razaoCredorDao.ObterSQLDocumentos(parFiltros, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Also passes parNomeTabela through to the DAO unchanged, so the creditor filter SQL is built
    ''' for the table name the caller supplies.
    ''' </summary>
    Public Function ObterSQLFiltroCredor(
        ByVal parFiltros As RazaoCredorFiltroDTO,
        ByVal parNomeTabela As String,
        ByVal parDataBaseMovto As DAODatabase
        ) As String Implements IRazaoCredorServico.ObterSQLFiltroCredor
        Return razaoCredorDao.ObterSQLFiltroCredor(parFiltros, parNomeTabela, parDataBaseMovto)
    End Function

End Class
