' Defines the single-row input record for an accounting entry, the schemas of the containers that
' hold its debit/credit account pairs, and the checks that must pass before any entry is
' generated. InicializaContainer must run first. It adds every field to cDados, inserts the one
' row, writes the defaults, and then builds the three auxiliary containers. Callers fill the row
' through Data, and Clear swaps it for a fresh row. PodeExecutar reads that same row and returns
' True only when the origin system, the initial validations, the movement year, the reversal
' limits, the month locking, the transaction state and the revenue nature all pass. Otherwise it
' leaves an explanatory message in its ByRef argument.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsLancamentoContabil

   ''' <summary>
   ''' Holds the single input row: InicializaContainer defines its fields and inserts the row,
   ''' callers write into it through Data, and PodeExecutar validates it.
   ''' </summary>
   Private cDados As New clsContainer
   ''' <summary>
   ''' Debit/credit account pairs of an entry, with level, filter, fund source and reduced-account
   ''' columns; its schema is rebuilt from empty by subInicializaContainerContas.
   ''' </summary>
   Private cDadosContasContabeis As New clsContainer
   ''' <summary>
   ''' Auxiliary per-entry account pair container exposed through DataAux, carrying the surplus and
   ''' fund-source flags alongside the debit and credit accounts.
   ''' </summary>
   Private cDadosAuxContasContabeis As New clsContainer

   Private glfGravouMontagem As Boolean
   Private glfGravouObrigacaoReconhecidaCompetencia As Boolean
   Private glfDividaFundada As clsCadDividaFundada
   Private glfDadosDivida As New clsContainer
   Private glfIdSuperavitFinanceiro As String = ""
   Private cContaContabilInversaoSaldo As New clsContainer
   Private cDadosContaReduzida As New clsContainer
   Private glfIndicadorContaDebitoMista As String = ""
   Private glIdNaturezaReceita As Integer
   Private glCdContaContabilCreditoAReceberCurtoPrazo As Integer
   Private glNivelContaContabilCreditoAReceberCurtoPrazo As String

   ''' <summary>
   ''' Limpa os dados contidos em Container
   ''' </summary>
   ''' <remarks></remarks>
   Sub Clear()
      ' Removes the current row and inserts a blank one, so the field schema must already exist.
      ' The defaults written in InicializaContainer (False Booleans, dtMovimento, the -1 markers)
      ' are not reapplied here.
      cDados.Delete()
      cDados.Insert()
   End Sub

   ''' <summary>
   ''' Retorna o Container de Dados
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   ReadOnly Property Data() As clsContainer
      Get
         ' Returns the live container itself, so values a caller writes are the ones PodeExecutar
         ' later reads.
         Data = cDados
      End Get
   End Property

   ReadOnly Property DataAux() As clsContainer
      Get
         ' Exposes the auxiliary account container by reference; it has fields but no row until
         ' someone inserts one.
         DataAux = cDadosAuxContasContabeis
      End Get
   End Property

   ReadOnly Property DataContasContabeis() As clsContainer
      Get
         ' Exposes the account-pair container by reference; its schema is rebuilt whenever
         ' subInicializaContainerContas runs.
         DataContasContabeis = cDadosContasContabeis
      End Get
   End Property

   ''' <summary>
   ''' Inicializa Container
   ''' </summary>
   ''' <remarks></remarks>
   Sub InicializaContainer()

      ' Meant to run once on a fresh instance: these AddField calls do not clear existing fields
      ' first, unlike subInicializaContainerContas. Every field must be added before the Insert
      ' below, because the row is created with the schema present at that moment.
      cDados.AddField("dtMovimento", enuContainerDataType.cCurrentDate)
      cDados.AddField("idConjuntoLancamento", enuContainerDataType.cLongInteger)
      cDados.AddField("cdRegra", enuContainerDataType.cString)
      cDados.AddField("cdUnidadeGestora", enuContainerDataType.cLongInteger)
      cDados.AddField("CD_UNIDADE_GESTORA_ORIGINAL", enuContainerDataType.cLongInteger)

      cDados.AddField("vlMovimento", enuContainerDataType.cCurrency)
      cDados.AddField("vlMovimentoLiquido", enuContainerDataType.cCurrency)
      cDados.AddField("nrSequenciaSistema", enuContainerDataType.cLongInteger)
      cDados.AddField("idFuncionalidade", enuContainerDataType.cLongInteger)
      cDados.AddField("nrControleFatoContabil", enuContainerDataType.cString)
      cDados.AddField("idSistema", enuContainerDataType.cLongInteger)
      cDados.AddField("dsComplementoHistorico", enuContainerDataType.cString)
      cDados.AddField("cdHistoricoSistemaTela", enuContainerDataType.cLongInteger)
      cDados.AddField("cdHistoricoPadraoTela", enuContainerDataType.cLongInteger)
      cDados.AddField("cdTipoLicitacao", enuContainerDataType.cLongInteger)
      cDados.AddField("cdCategoriaEmpenho", enuContainerDataType.cLongInteger)
      cDados.AddField("idTipoDotacao", enuContainerDataType.cLongInteger)
      cDados.AddField("idDeducaoReceita", enuContainerDataType.cLongInteger)

      cDados.AddField("cdFonteRecurso", enuContainerDataType.cLongInteger)
      cDados.AddField("cdNaturezaDespesa", enuContainerDataType.cString)
      cDados.AddField("cdNaturezaReceita", enuContainerDataType.cString)
      cDados.AddField("cdContaContabil", enuContainerDataType.cLongInteger)
      cDados.AddField("cdGrupoAssunto", enuContainerDataType.cString)
      cDados.AddField("cdEmenta", enuContainerDataType.cString)
      cDados.AddField("execucaoDLL", enuContainerDataType.cBoolean)
      cDados.AddField("cdContaContabil2", enuContainerDataType.cLongInteger)
      cDados.AddField("cdProtocoloIdentificacao", enuContainerDataType.cString)

      ' idEstorno = 1 marks a reversal. PodeExecutar then requires either nrSequenciaEstorno or
      ' cdProtocoloIdentificacaoEstorno to locate the original movement.
      cDados.AddField("idEstorno", enuContainerDataType.cLongInteger)
      cDados.AddField("cdProtocoloIdentificacaoEstorno", enuContainerDataType.cString)
      cDados.AddField("nrSequenciaEstorno", enuContainerDataType.cLongInteger)
      cDados.AddField("idTipoLancamentoValor", enuContainerDataType.cLongInteger) 'Usado no caso de receita prevista para identificar se é uma previsão ou arrecadação
      cDados.AddField("cdAplicacao", enuContainerDataType.cLongInteger)
      cDados.AddField("nrEmpenho", enuContainerDataType.cString)
      cDados.AddField("dtAnoEmissao", enuContainerDataType.cLongInteger)
      cDados.AddField("idEmpenho", enuContainerDataType.cLongInteger)

      cDados.AddField("cdNaturezaReceitaOriginal", enuContainerDataType.cString)
      cDados.AddField("cdMontagemPagar", enuContainerDataType.cLongInteger)

      cDados.AddField("cdContaContabilVPD", enuContainerDataType.cLongInteger)
      cDados.AddField("cdContaContabilVPA", enuContainerDataType.cLongInteger)

      cDados.AddField("nrSequenciaMovimentoVPD", enuContainerDataType.cLongInteger)
      cDados.AddField("nrArtigoCaixa", enuContainerDataType.cLongInteger)
      cDados.AddField("idDocumentoPagto", enuContainerDataType.cLongInteger)
      cDados.AddField("dtDocumento", enuContainerDataType.cCurrentDate)

      cDados.AddField("idLancamento", enuContainerDataType.cLongInteger)

      cDados.AddField("dtMesMovimento", enuContainerDataType.cLongInteger)

      cDados.AddField("cdRestosProcessados", enuContainerDataType.cLongInteger)
      cDados.AddField("cdRestosNaoProcessados", enuContainerDataType.cLongInteger)
      cDados.AddField("cdRestosNaoProcLiquidados", enuContainerDataType.cLongInteger)

      cDados.AddField("nrDocumentoPagto", enuContainerDataType.cCurrency)
      cDados.AddField("cdClasseControle", enuContainerDataType.cLongInteger)
      cDados.AddField("cdContaAdiantamento", enuContainerDataType.cLongInteger)

      cDados.AddField("cdObrigacaoReconhecidaCompetencia", enuContainerDataType.cLongInteger)
      cDados.AddField("cdPassivoFinanceiro", enuContainerDataType.cLongInteger)
      cDados.AddField("idObrigacaoReconhecida", enuContainerDataType.cLongInteger)
      cDados.AddField("idConjuntoLancamentoUtilizado", enuContainerDataType.cString)
      cDados.AddField("cdFuncao", enuContainerDataType.cLongInteger)
      cDados.AddField("cdSubFuncao", enuContainerDataType.cLongInteger)
      cDados.AddField("cdPrograma", enuContainerDataType.cLongInteger)
      cDados.AddField("cdOrgao", enuContainerDataType.cLongInteger)
      cDados.AddField("cdUnidadeOrcamentaria", enuContainerDataType.cLongInteger)
      cDados.AddField("cdUnidadeExecutora", enuContainerDataType.cLongInteger)
      cDados.AddField("cdGrupoDespesa", enuContainerDataType.cLongInteger)
      cDados.AddField("cdDestino", enuContainerDataType.cLongInteger)
      cDados.AddField("cdProjetoAtividade", enuContainerDataType.cLongInteger)
      cDados.AddField("cdSubProjetoSubAtividade", enuContainerDataType.cLongInteger)
      cDados.AddField("dtEmissaoEmpenho", enuContainerDataType.cCurrentDate)
      cDados.AddField("nrLicitacao", enuContainerDataType.cString)
      cDados.AddField("dtAnoLicitacao", enuContainerDataType.cLongInteger)
      cDados.AddField("cdFornecedor", enuContainerDataType.cLongInteger)
      cDados.AddField("nrcontrato", enuContainerDataType.cString)
      cDados.AddField("NUMERO_TERMO_ADITIVO", enuContainerDataType.cString)
      cDados.AddField("nrConvenio", enuContainerDataType.cString)
      cDados.AddField("cdTipoContratacao", enuContainerDataType.cLongInteger)
      cDados.AddField("cdTipoConvenio", enuContainerDataType.cLongInteger)
      cDados.AddField("cdTipoEmpenho", enuContainerDataType.cLongInteger)
      cDados.AddField("nrProcessoCompra", enuContainerDataType.cString)
      cDados.AddField("dtAnoProcessoCompra", enuContainerDataType.cLongInteger)
      cDados.AddField("cdDespesa", enuContainerDataType.cLongInteger)
      cDados.AddField("cdReceita", enuContainerDataType.cLongInteger)
      cDados.AddField("nrSequenciaSubEmpenho", enuContainerDataType.cLongInteger)
      cDados.AddField("cdDespesaSecundaria", enuContainerDataType.cLongInteger)
      cDados.AddField("cdfonteRecurso2", enuContainerDataType.cLongInteger)
      cDados.AddField("cdFonteRecurso2Informada", enuContainerDataType.cBoolean)
      cDados.AddField("cdAplicacao2", enuContainerDataType.cLongInteger)
      cDados.AddField("dtAnoContrato", enuContainerDataType.cLongInteger)
      cDados.AddField("dtAnoConvenio", enuContainerDataType.cLongInteger)
      cDados.AddField("nrTermoAditivo", enuContainerDataType.cString)
      cDados.AddField("cdPatrimonioLiquido", enuContainerDataType.cLongInteger)

      '_ Indicador de Empenho Processado
      cDados.AddField("idEmpenhoProcessado", enuContainerDataType.cLongInteger)

      '_ Indicador de Implantação de Saldos Manual
      cDados.AddField("idImplantacaoSaldosManual", enuContainerDataType.cLongInteger)
      '_ Indicador de Inversão de Saldo Não Permitida
      cDados.AddField("idNaoConsisteInversaoSaldo", enuContainerDataType.cLongInteger)

      cDados.AddField("nrContratoDividaFundada", enuContainerDataType.cString)

      cDados.AddField("idTipoExecucao", enuContainerDataType.cLongInteger)

      'TRATAMENTO PARA ADEQUAR A CONTABILIZAÇÃO POR LISTA
      cDados.AddField("ListaContas", enuContainerDataType.cObject)
      cDados.AddField("cdChavePesquisaLista", enuContainerDataType.cString)
      cDados.AddField("idSuperavitFinanceiroInformadoDebito", enuContainerDataType.cLongInteger)
      cDados.AddField("idSuperavitFinanceiroInformadoCredito", enuContainerDataType.cLongInteger)

      '_ Inclusão de Precatório
      cDados.AddField("inOrigemPrecatorio", enuContainerDataType.cLongInteger)
      cDados.AddField("idRegimePrecatorio", enuContainerDataType.cLongInteger)
      cDados.AddField("dtEmissaoEmpenhoOriginal", enuContainerDataType.cCurrentDate)
      cDados.AddField("nrEmpenhoOriginal", enuContainerDataType.cString)
      cDados.AddField("GravouContaDivida", enuContainerDataType.cBoolean)
      ' Object-typed like ListaContas and cDadosEngrenagemContabil, so it carries a reference
      ' supplied by the caller.
      cDados.AddField("DadosDivida", enuContainerDataType.cObject)
      cDados.AddField("cdDividaFundada", enuContainerDataType.cLongInteger)

      'TRATAMENTO PARA ADEQUAR O PASSIVO A PAGAR / RESTOS A PAGAR
      cDados.AddField("idBcteFinanceiro", enuContainerDataType.cString)
      cDados.AddField("idSuperavitFinanceiro", enuContainerDataType.cString)
      'Atributo que serve para estorno com regra ou sem regra
      cDados.AddField("estornoComRegra", enuContainerDataType.cBoolean)

      ' cd de VPA Antecipada padrão PLC 201/2015
      cDados.AddField("cdTipoVpaAntecipada", enuContainerDataType.cLongInteger)

      cDados.AddField("idIgnoraValidacoesIniciaisContabilizacao", enuContainerDataType.cBoolean)
      cDados.AddField("idFundamentoLegal", enuContainerDataType.cLongInteger)
      cDados.AddField("nrFundamentoLegal", enuContainerDataType.cString)
      cDados.AddField("dtAnoProcessoAdministrativo", enuContainerDataType.cLongInteger)
      cDados.AddField("nrProcessoAdministrativo", enuContainerDataType.cLongInteger)

      cDados.AddField("cDadosEngrenagemContabil", enuContainerDataType.cObject)

      cDados.AddField("idTipoRecursoConsorcio", enuContainerDataType.cLongInteger)

      cDados.AddField("idDetSIOPESIOPS", enuContainerDataType.cLongInteger)

      cDados.AddField("idTipoVinculo", enuContainerDataType.cLongInteger)
      cDados.AddField("idExecucaoSegundoPlano", enuContainerDataType.cLongInteger)

      cDados.AddField("idErroContabilizacaoContaSintetica", enuContainerDataType.cLongInteger)

      cDados.AddField("idAlteraComportamentoPRONIMGP", enuContainerDataType.cLongInteger)

      cDados.AddField("idSuperavitFinanceiroDebito", enuContainerDataType.cString)
      cDados.AddField("idSuperavitFinanceiroCredito", enuContainerDataType.cString)

      ' 1 = Valor de Lançamento deve ser reduzido em seu saldo total caso já tenha sido contabilizado
      cDados.AddField("idValorReduzir", enuContainerDataType.cLongInteger)
      cDados.AddField("idReceitaReconhecidaPreviamente", enuContainerDataType.cLongInteger)

      ''' <summary>
      ''' Identificador de despesas em liquidação.
      ''' </summary>
      ''' <remarks>
      ''' 0-NAO EH LIQUIDACAO PROVISORIA
      ''' 1-LIQUIDACAO PROVISORIA
      ''' </remarks>
      cDados.AddField("idLiquidacaoDespesasEmLiquidacao", enuContainerDataType.cLongInteger)

      ''' <summary>
      ''' Informa o ano de competência de um lançamento contábil.
      ''' Serve para realizar a contabilização com competência diferente da data de movimento.
      ''' </summary>
      cDados.AddField("dtAnoCompetencia", enuContainerDataType.cLongInteger)

      ''' <summary>
      ''' Informa o mês de competência de um lançamento contábil.
      ''' Serve para realizar a contabilização com competência diferente da data de movimento.
      ''' </summary>
      cDados.AddField("dtMesCompetencia", enuContainerDataType.cLongInteger)

      cDados.AddField("ID_COMPLEMENTO_FONTE", enuContainerDataType.cLongInteger)
      cDados.AddField("VINCULA_ARRECADACAO", enuContainerDataType.cString)
      cDados.AddField("CD_TIPO_DESPESA_RPPS", enuContainerDataType.cLongInteger)
      cDados.AddField("ExecutaLancamentoContabil", enuContainerDataType.cBoolean)

      cDados.AddField("CD_COMPLEMENTO_FONTE_DESPESA", enuContainerDataType.cLongInteger)

      cDados.AddField("inLancamentoComplementar", enuContainerDataType.cBoolean)

      ' Creates the one row that the defaults below are written into. The defaults must follow
      ' this call, because before it there is no row to hold values.
      cDados.Insert()

      Dim i As Integer
      ' Sets every Boolean field to False so none starts undefined. The scan begins at index 1,
      ' but the two ends of the field list are dtMovimento, a date set just below, and
      ' inLancamentoComplementar, also set explicitly below, so no Boolean is left out whichever
      ' base Field uses.
      For i = 1 To cDados.FieldCount - 1
         If cDados.Field(i).DataType = enuContainerDataType.cBoolean Then
            cDados.Field(i).AsBoolean = False
         End If
      Next

      ' Defaults the movement date to the global movement date. PodeExecutar refuses any date
      ' whose year differs from glbExercicio.
      cDados.FieldByName("dtMovimento").AsDate = VariaveisGlobais.glbDtMovimento
      ' -1 is the starting value for these three fields, so code that tests them can tell a field
      ' nobody set from one explicitly set to 0.
      cDados.FieldByName("dtMesMovimento").AsInteger = -1
      cDados.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger = -1
      cDados.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger = -1

      cDados.FieldByName("ExecutaLancamentoContabil").AsBoolean = False
      cDados.FieldByName("inLancamentoComplementar").AsBoolean = False

      ' Builds the auxiliary schemas after the main row exists. Only subInicializaContainerContas
      ' clears its container first; the other three only append fields, so repeating
      ' InicializaContainer would add duplicates to them.
      subInicializaContainerContasAux()
      subInicializaContainerInversaoSaldo()
      subInicializaContainerContas()
      subInicializaContainerContasReduzidas()

   End Sub


   ''' <summary>
   ''' Inicializa Container de Inversao de Saldo
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub subInicializaContainerInversaoSaldo()

      ' Defines the schema only and inserts no row. Each later record pairs a unit and account
      ' with an entry value and entry id.
      cContaContabilInversaoSaldo.AddField("cdUnidadeGestora", enuContainerDataType.cLongInteger)
      cContaContabilInversaoSaldo.AddField("cdContaContabil", enuContainerDataType.cLongInteger)
      cContaContabilInversaoSaldo.AddField("vlLancamento", enuContainerDataType.cCurrency)
      cContaContabilInversaoSaldo.AddField("idLancamento", enuContainerDataType.cLongInteger)

   End Sub

   ''' <summary>
   ''' Inicializa Container de Contas Reduzidas
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub subInicializaContainerContasReduzidas()

      ' Defines the schema only. Credit and debit fields come in matching pairs: nature, account,
      ' reduced account and balance.
      cDadosContaReduzida.AddField("Lancamento", enuContainerDataType.cLongInteger)
      cDadosContaReduzida.AddField("DataMovimento", enuContainerDataType.cCurrentDate)
      cDadosContaReduzida.AddField("UnidadeGestora", enuContainerDataType.cLongInteger)

      cDadosContaReduzida.AddField("NaturezaContaCredito", enuContainerDataType.cLongInteger)
      cDadosContaReduzida.AddField("NaturezaContaDebito", enuContainerDataType.cLongInteger)


      cDadosContaReduzida.AddField("ContaCredito", enuContainerDataType.cLongInteger)
      cDadosContaReduzida.AddField("ContaDebito", enuContainerDataType.cLongInteger)

      cDadosContaReduzida.AddField("ReduzidaDaContaCredito", enuContainerDataType.cLongInteger)
      cDadosContaReduzida.AddField("ReduzidaDaContaDebito", enuContainerDataType.cLongInteger)

      ' Boolean companions of SaldoContaCredito and SaldoContaDebito, so a zero balance that was
      ' actually supplied can be told apart from one never filled in.
      cDadosContaReduzida.AddField("SaldoCreditoInformado", enuContainerDataType.cBoolean)
      cDadosContaReduzida.AddField("SaldoDebitoInformado", enuContainerDataType.cBoolean)

      cDadosContaReduzida.AddField("SaldoContaCredito", enuContainerDataType.cCurrency)
      cDadosContaReduzida.AddField("SaldoContaDebito", enuContainerDataType.cCurrency)

      cDadosContaReduzida.AddField("ValorLancamento", enuContainerDataType.cCurrency)

   End Sub

   ''' <summary>
   ''' Inicializa Container Auxiliar de Contas Contábeis
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub subInicializaContainerContasAux()

      ' Schema only, mirroring the surplus and fund-source columns of cDadosContasContabeis so
      ' that values can move between the two containers field by field.
      cDadosAuxContasContabeis.AddField("idConjuntoLancamento", enuContainerDataType.cLongInteger)
      cDadosAuxContasContabeis.AddField("idLancamento", enuContainerDataType.cLongInteger)
      cDadosAuxContasContabeis.AddField("cdContaDebito", enuContainerDataType.cLongInteger)
      cDadosAuxContasContabeis.AddField("cdContaCredito", enuContainerDataType.cLongInteger)
      cDadosAuxContasContabeis.AddField("idSuperavitFinanceiroInformadoDebito", enuContainerDataType.cLongInteger)
      cDadosAuxContasContabeis.AddField("idSuperavitFinanceiroInformadoCredito", enuContainerDataType.cLongInteger)
      cDadosAuxContasContabeis.AddField("cdFonteRecurso", enuContainerDataType.cLongInteger)
      cDadosAuxContasContabeis.AddField("cdFonteRecurso2", enuContainerDataType.cLongInteger)
      cDadosAuxContasContabeis.AddField("cdFonteRecurso2Informada", enuContainerDataType.cBoolean)

   End Sub

   ''' <summary>
   ''' Inicializa Container de Contas Contábeis
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub subInicializaContainerContas()

      ' Deletes all rows and then the field definitions, so each call starts from an empty
      ' container instead of appending a second copy of every field.
      cDadosContasContabeis.DeleteAll()
      cDadosContasContabeis.DeleteFields()

      cDadosContasContabeis.AddField("cdUnidadeGestora", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("dtMovimento", enuContainerDataType.cCurrentDate)

      'Informações das contas Debito e credito
      cDadosContasContabeis.AddField("cdContaDebito", enuContainerDataType.cLongInteger)
      ' Account level is kept as a string even though the account code itself is a long integer.
      cDadosContasContabeis.AddField("cdNivelDebito", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("dsDebito", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("cdContaCredito", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("cdNivelCredito", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("dsCredito", enuContainerDataType.cString)

      cDadosContasContabeis.AddField("dsLancamento", enuContainerDataType.cString)

      cDadosContasContabeis.AddField("idLancamento", enuContainerDataType.cLongInteger)

      cDadosContasContabeis.AddField("idTipoContaDebito", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("idTipoDebito", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("cdContaDebitoLCP", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("cdFiltroDebito", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("idSistemaContaDebito", enuContainerDataType.cLongInteger)

      cDadosContasContabeis.AddField("idTipoContaCredito", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("idTipoCredito", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("cdFiltroCredito", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("cdContaCreditoLCP", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("idSistemaContaCredito", enuContainerDataType.cLongInteger)

      ' Holds, per pair, the regime, validity dates, rule and identification protocol of the entry
      ' set the accounts came from.
      cDadosContasContabeis.AddField("idLCP", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("dtVigenciaLancamento", enuContainerDataType.cCurrentDate)

      cDadosContasContabeis.AddField("idConjuntoLancamento", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("dtVigenciaConjunto", enuContainerDataType.cCurrentDate)
      cDadosContasContabeis.AddField("cdRegra", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("cdProtocoloIdentificacao", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("nrSequenciaSistema", enuContainerDataType.cLongInteger)

      cDadosContasContabeis.AddField("cdChavePesquisaLista", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("idSuperavitFinanceiroInformadoDebito", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("idSuperavitFinanceiroInformadoCredito", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("idSuperavitFinanceiroDebito", enuContainerDataType.cString)
      cDadosContasContabeis.AddField("idSuperavitFinanceiroCredito", enuContainerDataType.cString)

      'TRATAMENTO PARA ADEQUAR OS SALDOS
      cDadosContasContabeis.AddField("NaturezaContaDebito", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("NaturezaContaCredito", enuContainerDataType.cLongInteger)

      cDadosContasContabeis.AddField("ReduzidaContaDebito", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("ReduzidaContaCredito", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("cdFonteRecurso", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("cdFonteRecurso2", enuContainerDataType.cLongInteger)

      cDadosContasContabeis.AddField("cdAplicacao", enuContainerDataType.cLongInteger)
      cDadosContasContabeis.AddField("cdAplicacao2", enuContainerDataType.cLongInteger)

      cDadosContasContabeis.AddField("cdFonteRecurso2Informada", enuContainerDataType.cBoolean)

      cDadosContasContabeis.AddField("inLancamentoComplementar", enuContainerDataType.cBoolean)

   End Sub

   ''' <summary>
   ''' Returns True only if every check passes in order. Each failing check sets parMensagemErro and
   ''' exits, and the messages set in this function start with ";". When a recordset query fails,
   ''' the function returns False and leaves parMensagemErro as it was.
   ''' </summary>
   Private Function PodeExecutar(ByRef parMensagemErro As String) As Boolean

      Dim lfrRecordSet As DAORecordset

      ' False is the return value for every early Exit Function below. Only the final Return sets
      ' True.
      PodeExecutar = False

      ' An idSistema of 0 means no origin system was supplied, and nothing else is checked.
      If cDados.FieldByName("idSistema").AsInteger = 0 Then
         parMensagemErro = ";Não foi informado o sistema de origem do lançamento."
         Exit Function
      End If

      ' The message produced by fugValidacoesIniciaisContabilizacao is passed back unchanged,
      ' without the ";" prefix added elsewhere.
      If fugValidacoesIniciaisContabilizacao(cDados, parMensagemErro) = False Then
         Exit Function
      End If

      ' A reversal needs a way to find its original. For example, idEstorno 1 with
      ' nrSequenciaEstorno 0 and a protocol of "   " trims to "" and is rejected. Any nonzero
      ' sequence or non-blank protocol lets it continue.
      If cDados.FieldByName("idEstorno").AsInteger = 1 And _
         cDados.FieldByName("nrSequenciaEstorno").AsInteger = 0 And _
         (Trim(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString) = "") Then
         parMensagemErro = ";Não foi informado o protocolo de identificação dos lançamentos a estornar."
         Exit Function
      End If

      'TRATAR ANO DA MOVIMENTACAO
      If (Year(cDados.FieldByName("dtMovimento").AsDate) <> glbExercicio) Then
         ' Any movement dated outside the year held in glbExercicio is refused before reversal
         ' checks run.
         parMensagemErro = ";Ano da data de movimento diferente do exercício da base de dados."
         Exit Function
      End If

      ' The query looks for the non-reversed original in the same unit, by protocol when
      ' nrSequenciaEstorno is 0 and otherwise by sequence. vlLiquido is its value minus the sum of
      ' its reversals in MovimentoEstorno. That sum skips the reversal whose sequence equals
      ' nrSequenciaSistema, so a reversal being rechecked does not count against itself. The year
      ' is dtAnoEmissao, or the year of dtMovimento when dtAnoEmissao is 0.
      If cDados.FieldByName("idEstorno").AsInteger = 1 Then

         'PARA REALIZAR ESTORNO A DATA DE MOVIMENTO NAO PODE SER MENOR DO QUE A DATA DO DOCUMENTO ORIGINAL
         If Not supCreateRecordset("SELECT dtMovimento, idbcteFinanceiro, " & _
                               "vlMovimento - COALESCE((SELECT Sum(vlMovimento)" & _
                               "                          FROM MovimentoEstorno" & _
                               "                         WHERE dtAno = CASE WHEN dtAnoEmissao = 0 THEN Year(dtMovimento) ELSE dtAnoEmissao END" & _
                               "                           AND nrSequencia = Movimento.nrSequencia" & _
                               "                           AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora" & _
                               "                           AND nrSequenciaEstorno <> " & cDados.FieldByName("NRSEQUENCIASISTEMA").AsInteger & " ),0) vlLiquido" & _
                               "  FROM Movimento" & _
                               " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                               "   AND idEstorno = 0 " & _
                               If(cDados.FieldByName("nrSequenciaEstorno").AsInteger = 0, _
                                   "AND cdProtocoloIdentificacao = " & funSQLAjustaString(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString), _
                                   "AND nrSequencia = " & cDados.FieldByName("nrSequenciaEstorno").AsInteger), _
                               0, , glbDatabaseMvtoODBC, , , lfrRecordSet) Then
            Exit Function
         End If

         ' Only the first row returned is examined. A protocol matching several movements is
         ' checked against that row alone.
         If lfrRecordSet.EOF = False Then

            ' A reversal dated on the same day as the original is allowed. Only an original dated
            ' later than dtMovimento is refused, and its date is shown as dd/mm/yyyy in the
            ' message.
            If (lfrRecordSet("dtMovimento").Value > cDados.FieldByName("dtMovimento").AsDate) Then
               parMensagemErro = ";A Data de Movimento informada é menor do que a data do Lançamento de Origem (" & VB6Methods.Format6(lfrRecordSet("dtMovimento").Value, "dd/mm/yyyy", 0, 0) & ")."
               lfrRecordSet.Close()
               Exit Function
            End If

            Dim lfValorLiquido As Decimal = CDec(lfrRecordSet("vlLiquido").Value)

            ' For functionality 76 with idValorReduzir 1, the sign of the net value is flipped
            ' before comparing. For example, -400 becomes 400.
            If cDados.FieldByName("idFuncionalidade").AsInteger = 76 And _
               cDados.FieldByName("idValorReduzir").AsInteger = 1 Then
               lfValorLiquido = lfValorLiquido * -1
            End If

            ' Example: the original is 1000 with 300 already reversed, so vlLiquido is 700. A
            ' reversal of 800 compares below zero and is refused. A reversal of 700 compares equal
            ' and passes.
            If Decimal.Compare(lfValorLiquido, cDados.FieldByName("vlMovimento").AsCurrency) < 0 Then
               parMensagemErro = ";Não é possível realizar o lançamento pois o valor do estorno é maior que o valor líquido do lançamento original."
               lfrRecordSet.Close()
               Exit Function
            End If
         Else
            ' The message names the sequence when no protocol was given and otherwise names the
            ' protocol, matching the lookup used by the query.
            parMensagemErro = ";Não foi possível localizar o movimento a estornar referente " & _
                               If(Trim(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString) = "", "a Sequência: " & cDados.FieldByName("nrSequenciaEstorno").AsInteger, " ao Protocolo: " & cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString) & _
                               "."
            lfrRecordSet.Close()
            Exit Function
         End If

         'VERIFICAR SE NA POSICAO DOS LANCAMENTOS ORIGINAIS NA MOVIMENTO OU NA MOVIMENTOBCTE
         If glbUsaPCASP And (lfrRecordSet("idBcteFinanceiro").Value = "M" Or lfrRecordSet("idBcteFinanceiro").Value = "P") Then

            'VERIFICA SE O MES DA DATA DE MOVIMENTO DO DOCUMENTO ORIGINAL FOI BLOQUEADO (ENCERRADO)
            If Not supCreateRecordset("SELECT COALESCE(SUM(coalesce(idMesBloqueado,0)),0) IdEncerrado " & _
                                  "  FROM MovimentoBloqueado " & _
                                  " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                                  "   AND dtMesMovimento BETWEEN 1 AND 12" & _
                                  "   AND idMesBloqueado BETWEEN 0 AND 1", _
                                  0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, lfrRecordSet) Then
               Exit Function
            End If

            ' Reached only under PCASP when the original's idBcteFinanceiro is "M" or "P", read
            ' before the recordset was replaced. The query sums idMesBloqueado over months 1 to 12
            ' of the unit, and anything other than 12 refuses the reversal. For example, 11 locked
            ' months give 11.
            If lfrRecordSet.EOF = False Then
               If lfrRecordSet("IdEncerrado").Value <> 12 Then '(Sum)
                  parMensagemErro = ";Este lançamento é de Encerramento Parcial. Somente pode ser estornado quando todos os meses estiverem bloqueados."
                  lfrRecordSet.Close()
                  Exit Function
               End If
            End If

         End If
         ' Closes whichever recordset lfrRecordSet holds at this point, which is the month-lock
         ' query when that branch ran.
         lfrRecordSet.Close()

      End If

      ' These three execution types write entries, so they are refused unless glbInTransacao shows
      ' an open database transaction.
      If cDados.FieldByName("idTipoExecucao").AsInteger = enuTipoExecucao.FonteDados Or _
         cDados.FieldByName("idTipoExecucao").AsInteger = enuTipoExecucao.LancamentoContabil Or _
         cDados.FieldByName("idTipoExecucao").AsInteger = enuTipoExecucao.FonteDadosLancamentoContabil Then
         If Not glbInTransacao Then
            parMensagemErro = ";Não é possível gerar os lançamentos contábeis fora de uma transação no Banco de Dados."
            Exit Function
         End If
      End If

      If Not fugValida_NaturezaReceita_9990(cDados.FieldByName("cdReceita").AsInteger, _
                                            cDados.FieldByName("idFuncionalidade").AsInteger, _
                                            cDados.FieldByName("idDeducaoReceita").AsInteger, False, _
                                            parMensagemErro) Then

         ' The validator's message is given the same ";" prefix as the messages set directly in
         ' this function.
         parMensagemErro = ";" & parMensagemErro

         Exit Function

      End If

      ' Reached only after every earlier check has passed.
      Return True

   End Function

   ''' <summary>
   ''' Formats the date month first, then day, then the four-digit year, wrapped in single quotes so
   ''' it can be concatenated into SQL text as a literal.
   ''' </summary>
   Private Function funRetornaDataFormatadaSemConversao(ByVal parValor As Date) As String

      Return "'" & VB6Methods.Format6(parValor, "mm/dd/yyyy", 0, 0) & "'"

   End Function

End Class
