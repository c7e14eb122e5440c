Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Interface INotaFiscalServicoServico
    Inherits IDisposable

    ''' <summary>
    ''' Adiciona NotaFiscalServico 
    ''' </summary>
    ''' <param name="parNotaFiscalServicoViewModel">Objeto de NotaFiscalServicoViewModel</param>
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <param name="parDataBaseMovto">DataBase de Movtos</param>
    ''' <returns>Objeto de NotaFiscalServicoViewModel</returns>
    ''' <remarks></remarks>
    Function Adicionar(ByVal parNotaFiscalServicoViewModel As NotaFiscalServicoViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As NotaFiscalServicoViewModel

    ''' <summary>
    ''' Atualiza  NotaFiscalServico
    ''' </summary>
    ''' <param name="parNotaFiscalServicoViewModel">Objeto de NotaFiscalServicoViewModel</param>
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <param name="parDataBaseMovto">DataBase de Movtos</param>
    ''' <returns>Objeto de NotaFiscalServicoViewModel</returns>
    ''' <remarks></remarks>
    Function Atualizar(ByVal parNotaFiscalServicoViewModel As NotaFiscalServicoViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As NotaFiscalServicoViewModel

    ''' <summary>
    ''' Remove NotaFiscalServico 
    ''' </summary>
    ''' <param name="parNotaFiscalServicoViewModel">Objeto de NotaFiscalServicoViewModel</param>
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <param name="parDataBaseMovto">DataBase de Movtos</param>
    ''' <returns>True se removido</returns>
    ''' <remarks></remarks>
    Function Remover(ByVal parNotaFiscalServicoViewModel As NotaFiscalServicoViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Obtem um NotaFiscalServico 
    ''' </summary>
    ''' <param name="parId">Identificador único</param>
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <returns>Objeto de NotaFiscalServicoViewModel</returns>
    ''' <remarks></remarks>
    Function Obter(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As NotaFiscalServicoViewModel

    ''' <summary>
    ''' Obtem um Nota Fiscal Serviço
    ''' </summary>
    ''' <param name="parCdUG">Código da Unidade Gestora</param>
    ''' <param name="parNrNota">Número de uma Nota Fiscal</param>
    ''' <param name="parNrRPS">Número do RPS</param>
    ''' <param name="parCdFornecedor">Código do Fornecedor</param>        
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <returns>Objeto de NotaFiscalServicoViewModel</returns>
    ''' <remarks></remarks>
    Function Obter(ByVal parCdUG As Integer, ByVal parNrNota As Double, ByVal parNrRPS As Double, ByVal parCdFornecedor As Integer, ByVal parDataBasePPA As DAODatabase) As NotaFiscalServicoViewModel

    ''' <summary>
    ''' Obtem uma nota por um documento de liquidacao
    ''' </summary>
    ''' <param name="parCdUG">código da UG</param>
    ''' <param name="parCdFornecedor">Codigo do fornecedor</param>
    ''' <param name="parNumeroLiquidacao">Número da liquidação</param>
    ''' <param name="parNumeroEmpenho">Número do empenho</param>
    ''' <param name="parConsultaPorRPS">Indica se o serviço será consultado por RPS</param>
    ''' <param name="parNumeroDocumento">Numero do Documento (Se Consulta por RPS esse numero é RPS, se não é o REquerimeto)</param>
    ''' <param name="parEstorno">Indica se é documento de estorno</param>
    ''' <param name="parDtLiquidacao">Data da liquidação</param>
    ''' <param name="parDatabasePPA">Conexão com PPA</param>
    ''' <returns>Objeto de NotaFiscalServicoViewModel</returns>
    ''' <remarks></remarks>
    Function ObterPorDocumento(ByVal parCdUG As Integer, ByVal parCdFornecedor As Integer, ByVal parNumeroDocumento As Double, ByVal parNumeroLiquidacao As Integer, ByVal parNumeroEmpenho As String, ByVal parConsultaPorRPS As Boolean, parEstorno As Boolean, ByVal parDtLiquidacao As Date, ByVal parDatabasePPA As DAODatabase) As NotaFiscalServicoViewModel

    ''' <summary>
    ''' Função para verificar se a nota e a rps existe na base
    ''' </summary>
    ''' <param name="parNrnota">Número de uma Nota Fiscal</param>
    ''' <param name="parNrRPS">Número do RPS</param>
    ''' <param name="parCDFornecedor">Código do fornecedor</param>
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <returns>True se a nota efetivamente existe</returns>
    ''' <remarks></remarks>
    Function ExisteRPSNota(ByVal parNrnota As Double, ByVal parNrRPS As Double, ByVal parCDFornecedor As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Obtem um NotaFiscalServico 
    ''' </summary>
    ''' <param name="parCdUg">UG associado a ao uma NF</param>
    ''' <param name="parNrRPS">Numero do RPS</param>
    ''' <param name="parNrNota">Número de uma Nota Fiscal</param>
    ''' <param name="parCdCredor">Credor do NF</param>
    ''' <param name="parInteriorPalavras">Indica se o comparação de nome será do tipo wilcard</param>
    ''' <param name="parNmContribuinte">Razao social a buscar</param>
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <returns>Objeto de NotaFiscalServicoViewModel</returns>
    ''' <remarks></remarks>
    Function Consultar(ByVal parCdUg As Integer, ByVal parNrRPS As String, ByVal parNrNota As String, ByVal parCdCredor As Integer, ByVal parNmContribuinte As String, ByVal parInteriorPalavras As Boolean, ByVal parDataBasePPA As DAODatabase) As NotaFiscalServicoViewModel

    ''' <summary>
    ''' Obtem uma nota exclusivamento da tabela NotaFiscaServico de Documentos de Liquidacao
    ''' </summary>
    ''' <param name="parCdUg">UG associado a ao uma NF</param>
    ''' <param name="parCdCredor">Cod do Credor </param>
    ''' <param name="parNumeroLiquidacao">número da liquidacao</param>
    ''' <param name="parNumeroEmpenho">número do empenho</param>
    ''' <param name="parConsultaPorRPS">Indica se o serviço será consultado por RPS</param>
    ''' <param name="parEstorno">Indica se é documento de estorno</param>
    ''' <param name="parDtLiquidacao">data de liquidacao</param>
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <returns>Objeto de NotaFiscalServicoViewModel</returns>
    ''' <remarks></remarks>
    Function ConsultarDocumentoLiquidacao(ByVal parCdUg As Integer, ByVal parCdCredor As Integer, ByVal parNumeroLiquidacao As Integer, ByVal parNumeroEmpenho As String, ByVal parConsultaPorRPS As Boolean, parEstorno As Boolean, ByVal parDtLiquidacao As Date, ByVal parDataBasePPA As DAODatabase) As NotaFiscalServicoViewModel

    ''' <summary>
    ''' Carrega a tabela de notas fiscais associado a um Fornecedor
    ''' </summary>
    ''' <param name="parCdUG">Código da UG</param>
    ''' <param name="parcdFornecedor">Código do Contribuinte/Credor</param>
    ''' <param name="parDataBasePPA">DataBase de PPA</param>
    ''' <returns>Lista de Notas Fiscais</returns>
    ''' <remarks></remarks>
    Function ObterPorFornecedor(ByVal parCdUG As Integer, ByVal parcdFornecedor As Integer, ByVal parDataBasePPA As DAODatabase) As List(Of NotaFiscalServicoViewModel)


    ''' <summary>
    ''' Função selecioan se uma nota fiscal ja está vinculada a excessão de liquidação
    ''' </summary>
    ''' <param name="parNotaFiscal">Viwe model de Nota fiscal</param>
    ''' <param name="parDataBaseMovto">Database de movimentação contábil</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function EhVinculadoDocumentoLiquidacao(ByVal parNotaFiscal As NotaFiscalServicoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Função que verifica se nota já foi processada no seu tempo habil (D+1) ai não aceita mais liquidacao por rps
    ''' </summary>
    ''' <param name="parCdUG">número da UG</param>
    ''' <param name="parCdFornecedor">Codigo do fornecedor</param>
    ''' <param name="parNumeroLiquidacao">Número da liquidação</param>
    ''' <param name="parNumeroEmpenho">Número do empenho</param>
    ''' <param name="parEstorno">Indica se é documento de estorno</param>
    ''' <param name="parDtLiquidacao">Data da liquidação</param>
    ''' <param name="parDatabasePPA">DAtabase do PPA</param>
    ''' <returns>retorna true se ainde pode processar por RPS</returns>
    ''' <remarks></remarks>
    Function ExisteNotaValidaReinf(ByVal parCdUG As Integer, ByVal parCdFornecedor As Integer, ByVal parNumeroLiquidacao As Integer, ByVal parNumeroEmpenho As String, ByVal parEstorno As Boolean, ByVal parDtLiquidacao As Date, ByVal parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Obtem as notas fiscais que nao estao vinculado a alguma liquidacao
    ''' </summary>
    ''' <param name="parListaUG">ListaString com as UGs</param>
    ''' <param name="parListaCodigoFornecedor">ListaString de codigos de fornecedores</param>
    ''' <returns>Lsita de Nota fiscal</returns>
    ''' <remarks></remarks>
    Function ObterSemVinculoDocumentoLiquidacao(ByVal parListaUG As String, ByVal parListaCodigoFornecedor As String, ByVal parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServicoViewModel)

    ''' <summary>
    ''' Obtem a lista de nota fiscal que foram emitidas em um determinado periodo
    ''' </summary>
    ''' <param name="parListaUG">lista de UGs (codigos separadas por virgula)</param>
    ''' <param name="parDataInicio">Data inicial (emissão)</param>
    ''' <param name="parDataFinal">Data Final(emissão)</param>
    ''' <returns>lista de nota (independente da liquidação)</returns>
    ''' <remarks></remarks>
    Function ObterNFSPorPeriodoUG(ByVal parListaUG As String, ByVal parDataInicio As Date, ByVal parDataFinal As Date, ByVal parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServicoViewModel)

    ''' <summary>
    ''' Obtem a lista de rps(nota previa) que foram emitidas em um determinado periodo
    ''' </summary>
    ''' <param name="parListaUG">lista de UGs (codigos separadas por virgula)</param>
    ''' <param name="parDataInicio">Data inicial (cadastro RPS)</param>
    ''' <param name="parDataFinal">Data Final(cadastro RPS)</param>
    ''' <returns>lista de nota (independente da liquidação)</returns>
    ''' <remarks></remarks>
    Function ObterRPSPorPeriodoUG(ByVal parListaUG As String, ByVal parDataInicio As Date, ByVal parDataFinal As Date, ByVal parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServicoViewModel)


End Interface
