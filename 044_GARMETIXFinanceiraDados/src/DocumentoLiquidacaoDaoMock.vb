Imports VBLibrary

''' <summary>
''' Simulated IDocumentoLiquidacaoDAO. Only ObterPorUG and ObterPorID return data; every other
''' read and every write throws NotImplementedException, so a flow under test must get its
''' documents through these two.
''' </summary>
Public Class DocumentoLiquidacaoDaoMock
    Implements IDocumentoLiquidacaoDAO

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        ' Nothing to release; the empty Dispose(disposing) is the only cleanup hook.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Métodos de Obter"
    ''' <summary>
    ''' Retorna uma instância de acordo com o ID informado
    ''' </summary>
    ''' <param name="parCdUG">Unidade Gestora</param>
    ''' <param name="parIdDocto">ID da instância requerida</param>
    ''' <param name="parDatabaseMovto">Movto Db</param>
    ''' <returns>Instância de DocumentoLiquidacao</returns>
    Public Function ObterPorID(parCdUG As Integer, parIdDocto As Double, parDatabaseMovto As DAODatabase) As Dominio.DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterPorID
        ' Wraps the code in parentheses to make a one-item list for ObterPorUG, so 5 becomes
        ' "(5)". Because ObterPorUG looks for the text -1, parCdUG = -1 gives "(-1)" and
        ' selects the mockIRRF values. Only ids 1 to 4 exist; any other value, including one
        ' with a fraction such as 1.5, yields Nothing through FirstOrDefault.
        Return ObterPorUG(String.Format("({0})", parCdUG), parDatabaseMovto).Where(Function(x) x.Id = parIdDocto).FirstOrDefault
    End Function

    ''' <summary>
    ''' Verifica se existe o documento informado
    ''' </summary>
    ''' <param name="parIdDocto">Identificação do documento</param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>Se o documento existe</returns>
    Public Function Existe(parIdDocto As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.Existe
        ' Throws even though the document list is fixed, so existence checks cannot run
        ' against the mock.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém as notas fiscais com a mesma numeração
    ''' </summary>
    ''' <param name="parPrefixoSQL">Prefixo da SQL</param>
    ''' <param name="parExercicio">Exercício</param>
    ''' <param name="parDataBaseMovto">Banco de dados Movimentos</param>
    ''' <param name="parCdFornecedor">Código do fornecedor</param>
    ''' <param name="parNrDocto">Número do documento</param>
    ''' <param name="parDsSerie">Série do documento</param>
    ''' <param name="parDtEmissao">Data de emissão</param>
    ''' <param name="parDtVencto">Data de vencimento</param>
    ''' <returns>Lista de Documentos de Liquidação</returns>
    Public Function ExisteNFsMesmaNumeracao(parPrefixoSQL As String, parExercicio As Integer, parDataBaseMovto As DAODatabase, parCdFornecedor As Integer, parNrDocto As String,
                                            parDsSerie As String, parDtEmissao As Date, parDtVencto As Date) As List(Of Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ExisteNFsMesmaNumeracao
        ' Throws, so duplicate invoice numbering cannot be exercised here.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obter os dados DocumentoLiquidacao
    ''' </summary>
    ''' <param name="parCdUg">Código da Unidade Gestora</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNrEmpenho">Número de empenho</param>
    ''' <param name="parNrSubEmpenho">Sub empenho</param>
    ''' <param name="parNrLiquidacao">Liquidação</param>
    ''' <param name="parDataBaseMovto">Banco de dados Movimentos</param>
    ''' <returns>Documento de Liquidação</returns>
    Public Function ObterDadosSomaValor(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer,
                                        parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase) As Dominio.DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterDadosSomaValor

        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' obtem a sql para obter dados de valor pago/estornado
    ''' </summary>
    ''' <param name="parCdUG">Codigo da Unidade Gestora</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNrEmpenho">Numero de empenho</param>
    ''' <param name="parNrSubEmpenho">Sub empenho</param>
    ''' <param name="parNrLiquidacao">Liquidação</param>
    ''' <returns>SQL</returns>
    Public Function ObterSQLDadosValor(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer) As String Implements IDocumentoLiquidacaoDAO.ObterSQLDadosValor
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtêm um documento de liquidação
    ''' </summary>
    ''' <param name="parCdUG">Código da Unidade Gestora</param>
    ''' <param name="parAnoEmissao">Ano da emissao</param>
    ''' <param name="parNrEmpenho">Número do empenho</param>
    ''' <param name="parNrSubEmpenho">Número do subEmpenho</param>
    ''' <param name="parNrLiquidacao">Número da liquidacao</param>
    ''' <param name="parTipoDocumento">TIpo do documento</param>
    ''' <param name="parNrDocumento">Númeroo do documento</param>
    ''' <param name="parModeloNF">Modelo</param>
    ''' <param name="parNrSerie">Número de serie</param>
    ''' <param name="parNrEstorno">Numero de estornoMovimentos</param>
    ''' <param name="parDataBaseMovto">Banco de dados movimentos</param>
    ''' <param name="parTipoLiquidacao">Tipo de liquidação</param>
    ''' <param name="parIdNotaFiscalServico">Id nota fiscal de serviço</param>
    ''' <param name="parTipoSerie">letra faixa: A = maior que zero B = menor que zero letra sistema: C, 1, I, R.</param>
    ''' <param name="parDsSerie">série numerica da nota fiscal, essa é usada para identificação de até 3 digitos</param>
    ''' <param name="parNrSequenciaSistema">Número sequencia do sistema</param>
    ''' <returns>Documento de Liquidação</returns>
    Public Function Obter(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parTipoDocumento As Integer,
                          parNrDocumento As String, parModeloNF As String, parNrSerie As String, parNrEstorno As Integer, parDataBaseMovto As VBLibrary.DAODatabase,
                          parTipoLiquidacao As Dominio.TipoLiquidacaoEnum, parIdNotaFiscalServico As Integer, parTipoSerie As String, parDsSerie As String, parNrSequenciaSistema As Integer) As Dominio.DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.Obter
        ' Throws whatever key fields are passed, so only ObterPorID resolves a single document
        ' in this mock.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' retorna documento para anulação
    ''' </summary>
    ''' <param name="parCdUG">Codigo de unidade gestora</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNrEmpenho">Número do empenho</param>
    ''' <param name="parNrSubEmpenho">Número do subempenho</param>
    ''' <param name="parNrLiquidacao">Número da liquidação</param>
    ''' <param name="parDataBaseMovto">DAODatabase</param>
    ''' <param name="parTipoLiquidacao">Tipo de liquidação</param>
    ''' <returns>DocumentoLiquidacao</returns>
    Function ObterParaAnulacao(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer,
                          parDataBaseMovto As VBLibrary.DAODatabase, parTipoLiquidacao As Dominio.TipoLiquidacaoEnum) As Dominio.DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterParaAnulacao
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém dados para sincronização com TCE
    ''' </summary>
    ''' <param name="paCdUg">Código da Unidade Gestora</param>
    ''' <param name="parDtAnoEmissao">Ano Exercício</param>
    ''' <param name="parNrEmpenho">Número do empenho</param>
    ''' <param name="parNrSubempenho">Número do Sub Empenho</param>
    ''' <param name="parCboEstorno">Código do estorno</param>
    ''' <param name="parNrLiquidacao">Número Liquidação</param>
    ''' <param name="parNrEstorno">Número Estorno</param>
    ''' <param name="parDataBaseMovto">Database dos Movimentos</param>
    ''' <returns>Documento de Liquidação</returns>
    Function ObterDadosTCE(paCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubempenho As Integer, parCboEstorno As Integer,
                           parNrLiquidacao As Double, parNrEstorno As Double, parDataBaseMovto As DAODatabase) As Dominio.DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterDadosTCE
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' retorna documento de liquidacao pela nota fiscal de servico
    ''' </summary>
    ''' <param name="parNotaId">Codigo de nota fiscal de servico</param>
    ''' <param name="parDataBaseMovto">Banco de Movimentos</param>
    ''' <returns></returns>
    Public Function ObterPorNotaFiscalServico(parNotaId As Integer, parDataBaseMovto As DAODatabase) As Dominio.DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterPorNotaFiscalServico
        ' Throws even though each sample record carries an ID_NOTA_FISCAL_SERVICO of 1 to 4;
        ' those values can be reached only through ObterPorUG.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém soma do valor comprovado da Liquidação para o de empenho em questão
    ''' </summary>
    ''' <param name="parCdUG">Código da Unidade Gestora</param>
    ''' <param name="parAnoEmissao">Ano Emissao</param>
    ''' <param name="parNrEmpenho">Número do Empenho</param>
    ''' <param name="parNrSubEmpenho">Número Sub Empenho</param>
    ''' <param name="parNrLiquidacao">Número da Liquidação</param>
    ''' <param name="parNrEstorno">Número do Estorno</param>
    ''' <param name="parDataBaseMovto">Database de Movimentos</param>
    ''' <param name="parTipoDocto">Tipo Documento</param>
    ''' <param name="parNrdocto">Número do Documento</param>
    ''' <param name="parSerie">Identificador da Série</param>
    ''' <returns>Soma do valor comprovado</returns>
    Public Function ObterSomaValor(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parTipoDocto As Integer, parNrdocto As String, parSerie As String) As Double Implements IDocumentoLiquidacaoDAO.ObterSomaValor
        ' No sum is computed here. The VL_ fields of the ObterPorUG records are the only
        ' amounts the mock supplies.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtem uma lista de documento de liquidacao que estão relacionadas a uma Imposto de Renda Retido na Fonte
    ''' </summary>
    ''' <param name="parProcessoId">Identificação do Imposto Renda Retido na Fonte a qual os documentos estão relacionados</param>        
    ''' <param name="parDataBaseMovto">Banco de dados de Movimentos</param>
    Public Function ObterPorProcessoReinf(parProcessoId As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterPorProcessoReinf
        ' Throws, so the mockIRRF variant of ObterPorUG is the only retention data available.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' obtem documento a partir do fornecedor
    ''' </summary>
    ''' <param name="parcdUnidadeGestora">Codigo da unidade gestora</param>
    ''' <param name="parcdFornecedor">codigo do fornecedor</param>
    ''' <param name="parDataBaseMovto">banco de dados</param>
    ''' <returns>Lista de Documentos de Liquidação</returns>
    Public Function ObterDocumentoLiquidadoPorFornecedor(parcdUnidadeGestora As Short, parcdFornecedor As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterDocumentoLiquidadoPorFornecedor
        ' Throws, so no lookup by supplier works; the sample records set no supplier code.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obter idArquivo de arquivo anexado relacionado ao documento de liquidação
    ''' </summary>
    ''' <param name="parCdUG">Unidade gestora</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNrEmpenho">Número de empenho</param>
    ''' <param name="parNrSubEmpenho"> Número de Subempenho</param>
    ''' <param name="parNSequencia">Número sequencia</param>
    ''' <param name="parTipoDocto">Tipo documento</param>
    ''' <param name="parNrdocto">Número de documento</param>
    ''' <param name="parDataBaseMovto">Base de dados MOVTO</param>
    ''' <returns>Id do arquivo anexado</returns>
    Public Function ObterIDArquivoAnexado(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNSequencia As Integer,
                                     parTipoDocto As Integer, parNrdocto As String, parDataBaseMovto As DAODatabase) As Double Implements IDocumentoLiquidacaoDAO.ObterIDArquivoAnexado
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém o SQL para obter Documento de Liquidação para Consulta de Documento
    ''' </summary>
    ''' <param name="parCdUg">Codigo da Unidade Gestora</param>
    ''' <param name="parDtAnoEmissao">Ano Emissao</param>
    ''' <param name="parNrEmpenho">Numero do Ano Empenho</param>
    ''' <param name="parNrSubEmpenho">Numero da Sub Empenho</param>
    ''' <param name="parOperacaoLiquidacao">Tipo de Pesquisa é 1-Liquidação 2-Estorno</param>
    ''' <param name="parTipoLiquidacao">Tipo de Liquidação</param>
    ''' <param name="parNrLiquidacao">Numero da Liquidação</param>
    ''' <param name="parNrEstorno">Numero de Estorno</param>
    ''' <param name="parBancoDados">Indica a qual base será consultada o dado</param>
    ''' <param name="parUfComValidacaoEspecifica">Infica Unidade de Federação</param>
    ''' <param name="parExisteDoctoAjuste">Indica se existe documento de ajuste</param>
    ''' <param name="parEstornoLiqPrestacao">Indica se é estorno ou liquidação</param>
    ''' <param name="parDatabaseMovto">DataBase Movimentos</param>
    ''' <returns>SQL</returns>
    Public Function ObterSQLConsulta(parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As String, parOperacaoLiquidacao As Dominio.TipoOperacaoLiquidacao, parTipoLiquidacao As Dominio.TipoLiquidacaoEnum, parNrLiquidacao As Integer, parNrEstorno As Integer,
                                    parBancoDados As String, parUfComValidacaoEspecifica As Boolean, parExisteDoctoAjuste As Boolean, parEstornoLiqPrestacao As Boolean, parDatabaseMovto As DAODatabase) As String Implements IDocumentoLiquidacaoDAO.ObterSQLConsulta

        ' Throws, so no consultation SQL text is ever produced.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém valor do arquivo anexado relacionado ao documento de liquidação
    ''' </summary>
    ''' <param name="parCdUG">Unidade gestora</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNrEmpenho">Número de empenho</param>
    ''' <param name="parNrSubEmpenho">Número sub empenho</param>
    ''' <param name="parNrLiquidacao">Número de liquidação</param>
    ''' <param name="parNrEstorno">Número de estorno</param>
    ''' <param name="parDataBaseMovto">Banco de dados Movimentos</param>
    ''' <param name="parCriterioCboEstorno">Query para Estorno</param>
    ''' <param name="parNrSequenciaSistema">Número da sequencia do sistema</param>
    ''' <param name="parTipoDocto">tipo documento</param>
    ''' <param name="parNrdocto">Número documento</param>
    ''' <param name="parIdEstorno">Id estorno</param>
    ''' <param name="parExisteDoctoAjuste">Indica se existe ajuste qualitativo</param>
    ''' <returns>Valor comprovado</returns>
    Public Function ObterValorComprovado(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As VBLibrary.DAODatabase, parCriterioCboEstorno As Integer, parNrSequenciaSistema As Double,
                                     parTipoDocto As Integer, parNrdocto As String, parIdEstorno As Integer, parExisteDoctoAjuste As Boolean) As Double Implements IDocumentoLiquidacaoDAO.ObterValorComprovado
        Throw New NotImplementedException()
    End Function

#End Region

#Region "Metodos de Incluir, Alterar e excluir"
    ''' <summary>
    ''' Adiciona o documento de Liquidação
    ''' </summary>
    ''' <param name="parDocumentoLiquidacao">DocumentoLiquidacao.</param>
    ''' <param name="parDataBaseMovto">Banco de dados Movimentos</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Adicionar(ByRef parDocumentoLiquidacao As Dominio.DocumentoLiquidacao, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.Adicionar
        ' ByRef would let an implementation replace the caller's reference. This one throws
        ' before any assignment, so the caller's variable is left as it was.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Atualiza o responsável do documento de Liquidação
    ''' </summary>
    ''' <param name="parCdResponsavel">Código do responsável</param>
    ''' <param name="parCdUG">Código da Unidade Gestora</param>
    ''' <param name="parDtAnoEmissao">Ano de emissão</param>
    ''' <param name="parNrempenho">Número do empenho</param>
    ''' <param name="parNrSubEmpenho">Número do subempenho</param>
    ''' <param name="parNrEstorno">Número do estorno</param>
    ''' <param name="parNrLiquidacao">Número da liquidação</param>
    ''' <param name="parDatabaseMvto">Banco de dados Movimentos</param>
    ''' <returns>Sucesso do procedimento</returns>
    Function AtualizarResponsavel(parCdResponsavel As Double, parCdUG As Integer, parDtAnoEmissao As Integer, parNrempenho As String, parNrSubEmpenho As Integer, parNrEstorno As Integer,
                          parNrLiquidacao As Integer, parDatabaseMvto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.AtualizarResponsavel
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Atualiza o documento de Liquidação
    ''' </summary>
    ''' <param name="parDocumentoLiquidacao">DocumentoLiquidacao.</param>
    ''' <param name="parDataBaseMovto">Banco de dados Movimentos</param>
    ''' <returns>Sucesso do procedimento</returns>
    Function Atualizar(parDocumentoLiquidacao As Dominio.DocumentoLiquidacao, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.Atualizar
        ' Writes throw here, while the other DAO mocks return True from their writes, so
        ' saving, updating or deleting a settlement document cannot be simulated.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Exclui todos os dados do documento atraves do ID.
    ''' </summary>
    ''' <param name="parId">Identificação do documento a ser excluído</param>
    ''' <param name="parDataBaseMovto">Banco de dados Movimentos</param>
    ''' <returns>Sucesso do procedimento</returns>
    Function Excluir(parId As Double, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.Excluir
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Atualiza a data de vencimento da NF
    ''' </summary>
    ''' <param name="parDtEmissaoDocto">Data de Emissão</param>
    ''' <param name="parDtVencto">Data de Vencimento</param>
    ''' <param name="parCdFornecedor">Codigo do Fornecedor</param>
    ''' <param name="parNrdocto">Número do Documento</param>
    ''' <param name="parDsSerie">Série do Documento</param>
    ''' <param name="parDatabaseMovto">database de movimentos</param>
    ''' <returns>Sucesso do procedimento</returns>
    Function AtualizaDataEmissaoVencimento(parDtEmissaoDocto As Date, parDtVencto As Date, parCdFornecedor As Integer, parNrdocto As Double, parDsSerie As String, parDatabaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.AtualizaDataEmissaoVencimento
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Verifica se existe documento já cadastrado
    ''' </summary>
    ''' <param name="parCdUG">Codigo de unidade gestora</param>
    ''' <param name="parNrEmpenho">Empenho</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNSequencia">número sequencia</param>
    ''' <param name="parTipoDocto">Tipo de documento</param>
    ''' <param name="parNrdocto">Número de documento</param>
    ''' <param name="parNumeroSerieNotaFiscal">Número de serie de nota fiscal</param>
    ''' <param name="parDatabaseMovto">Banco de Movimentos</param>
    ''' <returns>Se possui documento</returns>       
    Public Function ExisteDocumentoCadastrado(parCdUG As Integer, parNrEmpenho As String, parAnoEmissao As Integer, parNSequencia As Integer,
                                              parTipoDocto As Integer, parNrdocto As String, parNumeroSerieNotaFiscal As Integer, parDatabaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.ExisteDocumentoCadastrado
        Throw New NotImplementedException()
    End Function
#End Region

#Region "Métodos Públicos para consultas"
    ''' <summary>
    ''' Obtém documentos por unidade gestora
    ''' </summary>
    ''' <param name="parListaUnidadeGestora">Codigos das Unidades Gestoras</param>
    ''' <param name="parDataBaseMovto">Banco de Dados de Movto</param>
    ''' <returns>Código dos Documentos de Liquidação</returns>
    Public Function ObterPorUG(parListaUnidadeGestora As String, parDataBaseMovto As DAODatabase) As ICollection(Of Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterPorUG
        ' -1 reaches String.Contains as the text "-1", and the test is a substring match:
        ' "(-1)", "(3,-1)" and "(-15)" all select the mockIRRF values. A Nothing list throws
        ' NullReferenceException. Apart from this test the codes are ignored, so "(5)" and
        ' "(7,8)" return the same four records.
        Dim mockIRRF As Boolean = parListaUnidadeGestora.Contains(-1)
        ' A new list is built on every call, so a caller may modify it without affecting later
        ' calls.
        Dim result As List(Of Dominio.DocumentoLiquidacao) = New List(Of Dominio.DocumentoLiquidacao)
        ' Every record sets Id, nrSequencia and ID_NOTA_FISCAL_SERVICO to the same number, 1
        ' to 4. With mockIRRF, VL_BRUTO, VL_CONTRIB_PREVID, VL_GILRAT and VL_SENAR drop from
        ' 10 to 0 in all four records, and this record's VL_BASE doubles from 100 to 200.
        result.Add(New Dominio.DocumentoLiquidacao() With {.Id = 1, .nrSequencia = 1, .ID_NOTA_FISCAL_SERVICO = 1, .vlDocumento = 100,
                                                            .VL_BASE = If(mockIRRF, 200, 100), .VL_RETENCAO = 2, .VL_BRUTO = If(mockIRRF, 0, 10),
                                                            .VL_CONTRIB_PREVID = If(mockIRRF, 0, 10), .VL_GILRAT = If(mockIRRF, 0, 10), .VL_SENAR = If(mockIRRF, 0, 10)})
        ' The only record that sets VL_ADICIONALRETNR; the others leave it unset. Under
        ' mockIRRF its VL_RETENCAO rises from 2.5 to 200 and VL_ADICIONALRETNR from 2.5 to 50.
        result.Add(New Dominio.DocumentoLiquidacao() With {.Id = 2, .nrSequencia = 2, .ID_NOTA_FISCAL_SERVICO = 2, .vlDocumento = 50, .VL_BASE = 50,
                                                            .VL_RETENCAO = If(mockIRRF, 200, 2.5), .VL_ADICIONALRETNR = If(mockIRRF, 50, 2.5), .VL_BRUTO = If(mockIRRF, 0, 10),
                                                             .VL_CONTRIB_PREVID = If(mockIRRF, 0, 10), .VL_GILRAT = If(mockIRRF, 0, 10), .VL_SENAR = If(mockIRRF, 0, 10)})
        ' VL_BASE of 100 is below vlDocumento of 150, and neither value changes under
        ' mockIRRF.
        result.Add(New Dominio.DocumentoLiquidacao() With {.Id = 3, .nrSequencia = 3, .ID_NOTA_FISCAL_SERVICO = 3, .vlDocumento = 150, .VL_BASE = 100,
                                                            .VL_RETENCAO = 1.5, .VL_BRUTO = If(mockIRRF, 0, 10), .VL_CONTRIB_PREVID = If(mockIRRF, 0, 10), .VL_GILRAT = If(mockIRRF, 0, 10), .VL_SENAR = If(mockIRRF, 0, 10)})
        ' The largest record. Its fractional vlDocumento of 1254.9, VL_BASE of 1200 and
        ' VL_RETENCAO of 80 are the same in both variants.
        result.Add(New Dominio.DocumentoLiquidacao() With {.Id = 4, .nrSequencia = 4, .ID_NOTA_FISCAL_SERVICO = 4, .vlDocumento = 1254.9, .VL_BASE = 1200, .VL_RETENCAO = 80,
                                                           .VL_BRUTO = If(mockIRRF, 0, 10), .VL_CONTRIB_PREVID = If(mockIRRF, 0, 10), .VL_GILRAT = If(mockIRRF, 0, 10), .VL_SENAR = If(mockIRRF, 0, 10)})
        ' Totals over the four records: vlDocumento is 1554.9 in both variants. VL_BASE is
        ' 1450 normally and 1550 with mockIRRF. VL_RETENCAO is 86 normally and 283.5 with
        ' mockIRRF. VL_BRUTO is 40 normally and 0 with mockIRRF. Changing any literal above
        ' shifts these sums.
        Return result
    End Function

    ''' <summary>
    ''' Obtém se retorna o documento de DocumentoLiquidacao
    ''' </summary>
    ''' <param name="parCdUG">Código Unidade Gestora</param>
    ''' <param name="parAnoEmissao">Ano de Emissao</param>
    ''' <param name="parNrEmpenho">Numero de Empenho</param>
    ''' <param name="parNrLiquidacao">Numero de Liquidação</param>
    ''' <param name="parDataBaseMovto"> DatabaseMovto</param>
    ''' <returns>Collection de DocumentoLiquidacao</returns>
    Public Function ObterPorMovimento(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterPorMovimento
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Obtém todos os documentos ordenados por Data de Emissão, Documento de Liquidação, Data de Vencimento, 
    ''' </summary>
    ''' <param name="parCdUG">Codigo da unidade Gestora</param>
    ''' <param name="parAnoEmissao">Ano Emissão</param>
    ''' <param name="parNrEmpenho">Número do Empenho</param>
    ''' <param name="parDataBaseMovto">Base de Dados de Movimentos</param>
    ''' <returns>Coleção de Documentos de Liquidação</returns>
    Public Function ObterPorEmpenho(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parDataBaseMovto As DAODatabase) As ICollection(Of Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterPorEmpenho
        ' Throws, so no ordering by emission, settlement or due date is simulated.
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Exclui o arquivo anexado relacionado ao documento de liquidação
    ''' </summary>
    ''' <param name="parCdUG">Unidade gestora</param>
    ''' <param name="parAnoEmissao">Ano de emissão</param>
    ''' <param name="parNrEmpenho">Número de empenho</param>
    ''' <param name="parNrSubEmpenho"> Número de Subempenho</param>
    ''' <param name="parNSequencia">Número de Sequencia</param>
    ''' <param name="parTipoDocto">Tipo documento</param>
    ''' <param name="parNrdocto">Número de documento</param>
    ''' <param name="parDataBaseMovto">Base de dados MOVTO</param>
    ''' <returns>Sucesso da Exclusao</returns>
    Public Function ExcluirArquivoAnexado(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNSequencia As Integer,
                                      parTipoDocto As Integer, parNrdocto As String, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.ExcluirArquivoAnexado
        Throw New NotImplementedException()
    End Function

#End Region
End Class
