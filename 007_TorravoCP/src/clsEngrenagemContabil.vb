' Collects the data of one accounting fact into a typed field container, completes it from the
' financial database and hands it to the rules engine (clsMotorRegras) that runs the posting.
' Callers build the container with InicializaContainer, fill it through Data or the CarregaCampos
' methods, set Evento and then call Executar. Executar derives extra fields in
' funCarregaCamposAdicionais, picks either the engine's Executa2 path or its ExecutaDireto path,
' and then checks the outcome, reporting the error or rolling back on failure. The engine's events
' are handled at the end of the class, and MostraTelaEditor opens the rule editor on the same
' engine instance. Per-fact data is kept in cDados, so each later step reads what earlier steps
' wrote there.
Imports SULibrary
Imports VBLibrary
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' One instance carries one accounting fact at a time. Reuse it through Clear or
''' InicializaContainer, because values left in cDados from a previous fact are read again by
''' Executar.
''' </summary>
Public Class clsEngrenagemContabil
    ''' <summary>
    ''' Starts as an empty container with no fields. InicializaContainer replaces it with a fully
    ''' defined one, so field lookups by name depend on that call having run first.
    ''' </summary>
    Private cDados As New SULibrary.clsContainer
	Private glfRegistroInserido As Boolean
	''' <summary>
	''' Declared WithEvents so the handlers at the end of the class receive this engine's events.
	''' When Executar assigns a caller-supplied engine here, the handlers move to that instance.
	''' </summary>
	Private WithEvents glfMotorRegras As SULibrary.clsMotorRegras = glbMotorFinanceira
    ''' <summary>
    ''' Assigned only in glfMotorRegras_EditorLoad. Until then it is Nothing and its OutrosEventos
    ''' handler never fires.
    ''' </summary>
    Private WithEvents glfButtonBar As SUControls.SUButtonBar
	''' <summary>
	''' Picks the rule chamada in Executar through fugRetornaChamada. It also drives EventoEstorno,
	''' the em-liquidação check and the branch taken in funValidaLancamentosExecutados.
	''' </summary>
	Public Property Evento As enumEngrenagem
	''' <summary>
	''' Returns the live cDados reference rather than a copy, so callers write fields straight into
	''' the container that Executar later reads.
	''' </summary>
	Public ReadOnly Property Data As SULibrary.clsContainer
		Get
			' Retorna as informações de controle e lançamento
			' do fato contábil
			Data = cDados
		End Get
	End Property
    ''' <summary>
    ''' Set only inside Executar, and only when the engine's return contains a Protocolo field. A
    ''' later call that returns no Protocolo leaves the earlier value in place.
    ''' </summary>
    Public ReadOnly Property RegistroInserido As Boolean
        Get
            RegistroInserido = glfRegistroInserido
        End Get
    End Property
    ''' <summary>
    ''' Delete followed by Insert leaves the existing field definitions with one blank record.
    ''' Unlike InicializaContainer, it does not rerun subInicializaValoresDados, so dtMovimento, the
    ''' boolean defaults and the -1 marker are not restored here.
    ''' </summary>
    Public Sub Clear()
        'Apaga o container e recria os campos.
        cDados.Delete()
        cDados.Insert()
    End Sub
    ''' <summary>
    ''' Rebuilds cDados from scratch, so any reference a caller took earlier through Data points to
    ''' the old container afterwards. The field names defined here are the names that the SQL
    ''' aliases, LoadRecordFromRecordset and the rules engine match on.
    ''' </summary>
    Public Function InicializaContainer()
        'LEMBRETE:  É OBRIGATÓRIO MANTER ESTA FUNÇÃO COMO "FUNCTION" E NÃO SUB/PROCEDURE
        'Responsável por criar o cDados. foi retirado pois eram muitos campos e o vb6 dava erro
        cDados = New SULibrary.clsContainer
        'Criação de todos os campos.
        cDados.AddField("cdReceita", enuContainerDataType.fldLong)				  'cdReceita
        ' Set to the global movement date by subInicializaValoresDados. Several lookups in this
        ' class (plan accounts, grupo assunto, convênio, superávit) use it as their reference
        ' date.
        cDados.AddField("dtMovimento", enuContainerDataType.fldDate)				  'dtMovimento
        cDados.AddField("nrSequenciaSistema", enuContainerDataType.fldLong)	  'nrSequencia
        cDados.AddField("cdHistoricoSistemaTela", enuContainerDataType.fldLong)				  'cdHistorico
        cDados.AddField("cdHistoricoPadraoTela", enuContainerDataType.fldLong)  'cdHistorico
        cDados.AddField("cdUnidadeGestora", enuContainerDataType.fldLong)				 'cdUnidadeGestora
        cDados.AddField("idEmpenho", enuContainerDataType.fldLong)				 'idEmpenho
        cDados.AddField("cdTipoEmpenho", enuContainerDataType.fldLong)				 'cdTipoEmpenho
        cDados.AddField("dtAnoEmissao", enuContainerDataType.fldLong)				 'dtAnoEmissao
        cDados.AddField("nrEmpenho", enuContainerDataType.fldText)				 'nrEmpenho
        cDados.AddField("nrSequenciaSubEmpenho", enuContainerDataType.fldLong)				 'nrSequenciaSubEmpenho
        cDados.AddField("cdDespesa", enuContainerDataType.fldLong)				 'cdDespesa
        cDados.AddField("cdDespesaSecundaria", enuContainerDataType.fldLong)				 'cdDespesaSecundaria
        cDados.AddField("vlMovimento", enuContainerDataType.fldCurrency)				 'vlMovimento
        cDados.AddField("vlMovimentoLiquido", enuContainerDataType.fldCurrency)				 'vlMovimentoLiquido
        cDados.AddField("vlMovimentoUtilizado", enuContainerDataType.fldCurrency)			'vlMovimentoUtilizado
        cDados.AddField("vlMovimentoDevolvido", enuContainerDataType.fldCurrency)			'vlMovimentoDevolvido
        cDados.AddField("cdAplicacao", enuContainerDataType.fldLong)				 'cdAplicacao
        cDados.AddField("nrProcessoCompra", enuContainerDataType.fldText)				 'nrProcessoCompra
        cDados.AddField("dtAnoProcessoCompra", enuContainerDataType.fldLong)				 'dtAnoProcessoCompra
        cDados.AddField("idEsfera", enuContainerDataType.fldLong)				 'idEsfera
        cDados.AddField("cdFonteRecurso", enuContainerDataType.fldLong)				 'cdFonteRecurso
        ' Holds the debit account. If it is still zero, funCarregaCamposAdicionais copies
        ' cdContaContabilDebito into it.
        cDados.AddField("cdContaContabil", enuContainerDataType.fldLong)				 'cdContaDebito
        ' Holds the credit account. If it is still zero, funCarregaCamposAdicionais copies
        ' cdContaContabilCredito into it.
        cDados.AddField("cdContaContabil2", enuContainerDataType.fldLong)				 'cdContaCredito
        cDados.AddField("cdCategoria", enuContainerDataType.fldText)				 'cdCategoriaEmpenho
        cDados.AddField("cdNaturezaReceita", enuContainerDataType.fldText)				'cdNaturezaReceita
        cDados.AddField("cdNaturezaDespesa", enuContainerDataType.fldText)				 'cdNaturezaDespesa
        cDados.AddField("cdGrupoAssunto", enuContainerDataType.fldText)		 		 'cdGrupoAssunto
        cDados.AddField("cdGrupoAssuntoReceita", enuContainerDataType.fldText)		 		 'cdGrupoAssuntoReceita
        cDados.AddField("idNaturezaReceita", enuContainerDataType.fldLong)				 'idNaturezaReceita
        cDados.AddField("idDeducaoReceita", enuContainerDataType.fldLong)				 'idDeducaoReceita
        cDados.AddField("idValorReduzir", enuContainerDataType.fldLong)				 'idValorReduzir
        cDados.AddField("cdCategoriaEmpenho", enuContainerDataType.fldLong)				 'cdCategoriaEmpenho
        cDados.AddField("cdTipoLicitacao", enuContainerDataType.fldLong)				 'cdTipoLicitacao
        cDados.AddField("dtEmissaoEmpenho", enuContainerDataType.fldDate)				 'dtEmissaoEmpenho
        cDados.AddField("nrLicitacao", enuContainerDataType.fldText)				 'nrLicitacao
        cDados.AddField("dtAnoLicitacao", enuContainerDataType.fldLong)				 'dtAnoLicitacao
        ' Copied from Executar's parExecucaoDLL. When it is True, messages go back to the caller
        ' instead of being shown in message boxes.
        cDados.AddField("execucaoDLL", enuContainerDataType.fldBoolean)				 'execucaoDLL
        cDados.AddField("idTipoProgramacao", enuContainerDataType.fldLong)				 'idTipoProgramacao
        cDados.AddField("idLiquidacaoExercicioAnterior", enuContainerDataType.fldLong)				  'idLiquidacaoExercicioAnterior
        cDados.AddField("glbExercicio", enuContainerDataType.fldLong)     'glbExercicio
        cDados.AddField("glbUsaCronograma", enuContainerDataType.fldLong)     'glbUsaCronograma
        cDados.AddField("glbUsaProgramacaoFinanceira", enuContainerDataType.fldLong)     'glbUsaProgramacaoFinanceira
        cDados.AddField("glbUFPrefeitura", enuContainerDataType.fldText)      'glbUFPrefeitura
        cDados.AddField("glbBaseRPPS", enuContainerDataType.fldBoolean)      'glbBaseRPPS
        cDados.AddField("glbidIncorporacao", enuContainerDataType.fldBoolean) 'glbidIncorporacao
        cDados.AddField("idFuncionalidade", enuContainerDataType.fldLong)
        cDados.AddField("nrControleFatoContabil", enuContainerDataType.fldText)  'nrControleFatoContabil
        ' Becomes 1 when EventoEstorno(Evento) is True or when the caller sets it. Together with
        ' idFuncionalidade, it decides whether Executar treats the fact as a reversal.
        cDados.AddField("idEstorno", enuContainerDataType.fldLong)
        cDados.AddField("nrSequenciaEstorno", enuContainerDataType.fldLong)
        cDados.AddField("idSistema", enuContainerDataType.fldLong)
        cDados.AddField("dtAnoContrato", enuContainerDataType.fldLong)
        cDados.AddField("nrContrato", enuContainerDataType.fldText)
        cDados.AddField("NUMERO_TERMO_ADITIVO", enuContainerDataType.fldLong)
        cDados.AddField("dtAnoConvenio", enuContainerDataType.fldLong)
        cDados.AddField("nrConvenio", enuContainerDataType.fldText)
        cDados.AddField("cdTipoConvenio", enuContainerDataType.fldLong)
        cDados.AddField("cdTipoContratacao", enuContainerDataType.fldLong)
        cDados.AddField("idTipoVencimento", enuContainerDataType.fldLong)
        cDados.AddField("idRegimePrecatorio", enuContainerDataType.fldLong)
        cDados.AddField("idTipoDotacao", enuContainerDataType.fldLong)
        cDados.AddField("cdEmenta", enuContainerDataType.fldLong)
        cDados.AddField("idTipoProgramacaoTransferencia", enuContainerDataType.fldLong) 'idTipoProgramacaoFinanceira
        cDados.AddField("idLiquidacaoVPD", enuContainerDataType.fldLong)
        cDados.AddField("cdContaContabilVPD", enuContainerDataType.fldLong)
        ' Snapshot of the movement numbering taken before the engine runs.
        ' funValidaLancamentosExecutados compares it with the numbering afterwards to tell whether
        ' any entry was posted.
        cDados.AddField("nrSequenciaAtual", enuContainerDataType.fldLong)
        cDados.AddField("nrSequenciaMovimentoVPD", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaReceitaNivel1", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaReceitaNivel2", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaReceitaNivel3", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaReceitaNivel4", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaDespesaNivel1", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaDespesaNivel2", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaDespesaNivel3", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaDespesaNivel4", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaDespesaNivel5", enuContainerDataType.fldLong)
        cDados.AddField("idReceitaReconhecidaPreviamente", enuContainerDataType.fldLong)
        cDados.AddField("idReceitaVPA", enuContainerDataType.fldLong)
        cDados.AddField("cdContaContabilVPA", enuContainerDataType.fldLong)
        cDados.AddField("cdRestosProcessados", enuContainerDataType.fldLong)
        cDados.AddField("cdRestosNaoProcessados", enuContainerDataType.fldLong)
        cDados.AddField("cdRestosNaoProcLiquidados", enuContainerDataType.fldLong)
        cDados.AddField("idDocumentoPagto", enuContainerDataType.fldLong)
        cDados.AddField("nrDocumentoPagto", enuContainerDataType.fldCurrency)
        cDados.AddField("idObrigacaoReconhecida", enuContainerDataType.fldLong)
        cDados.AddField("idDespesaConsumoImediato", enuContainerDataType.fldLong)
        cDados.AddField("idPrestacaoContasVinculadaVPD", enuContainerDataType.fldLong)
        cDados.AddField("idNaturezaDividaAtiva", enuContainerDataType.fldLong)
        cDados.AddField("AR_stParcela", enuContainerDataType.fldLong)
        cDados.AddField("idDevolucaoTransferenciaFinanceira", enuContainerDataType.fldLong)
        cDados.AddField("idRestosAPagar", enuContainerDataType.fldLong)
        cDados.AddField("dsComplementoHistorico", enuContainerDataType.fldText)
        cDados.AddField("nrArtigoCaixa", enuContainerDataType.fldLong)
        cDados.AddField("cdObrigacaoReconhecidaCompetencia", enuContainerDataType.fldLong)
        cDados.AddField("cdPassivoFinanceiro", enuContainerDataType.fldLong)
        cDados.AddField("cdContaContabilCredito", enuContainerDataType.fldLong)
        cDados.AddField("cdContaContabilDebito", enuContainerDataType.fldLong)
        cDados.AddField("idEmpenhoComplementar", enuContainerDataType.fldLong)
        cDados.AddField("idConjuntoLancamentoUtilizado", enuContainerDataType.fldText)
        cDados.AddField("cdRegraLancamentoEvento", enuContainerDataType.fldLong)
        cDados.AddField("inOrigemPrecatorio", enuContainerDataType.fldLong)
        cDados.AddField("idVPDPagaAntecipadamente", enuContainerDataType.fldLong)
        cDados.AddField("cdFuncao", enuContainerDataType.fldLong)
        cDados.AddField("cdSubFuncao", enuContainerDataType.fldLong)
        cDados.AddField("cdPrograma", enuContainerDataType.fldLong)
        cDados.AddField("cdDestino", enuContainerDataType.fldLong)
        cDados.AddField("cdProjetoAtividade", enuContainerDataType.fldLong)
        cDados.AddField("cdSubProjetoSubAtividade", enuContainerDataType.fldLong)
        cDados.AddField("cdOrgao", enuContainerDataType.fldLong)
        cDados.AddField("cdUnidadeOrcamentaria", enuContainerDataType.fldLong)
        cDados.AddField("cdUnidadeExecutora", enuContainerDataType.fldLong)
        cDados.AddField("cdGrupoDespesa", enuContainerDataType.fldLong)
        cDados.AddField("idUsaConvenio", enuContainerDataType.fldLong)
        cDados.AddField("idUsaContrato", enuContainerDataType.fldLong)
        cDados.AddField("cdFornecedor", enuContainerDataType.fldLong)
        cDados.AddField("idLiquidacaoDespesasEmLiquidacao", enuContainerDataType.fldLong)
        ' Receives the command name from fugRetornaNomeComando. It is also the name passed to
        ' ExecutaDireto.
        cDados.AddField("Comando", enuContainerDataType.fldText)
        cDados.AddField("idAnulacaoInsuficienciaFinanceira", enuContainerDataType.fldLong)
        cDados.AddField("cdFonteRecurso2", enuContainerDataType.fldLong)
        cDados.AddField("cdFonteRecurso2Informada", enuContainerDataType.fldBoolean)
        cDados.AddField("cdAplicacao2", enuContainerDataType.fldLong)
        cDados.AddField("nrTermoAditivo", enuContainerDataType.fldText)
        cDados.AddField("idRestosNaoProcessadosLiquidados", enuContainerDataType.fldLong)
        cDados.AddField("idReceitaDedutora", enuContainerDataType.fldLong)
        cDados.AddField("cdPatrimonioLiquido", enuContainerDataType.fldLong)
        cDados.AddField("idTipoIntegracaoAR", enuContainerDataType.fldLong)
        cDados.AddField("idEmpenhoProcessado", enuContainerDataType.fldLong)
        cDados.AddField("cdNaturezaReceitaOriginal", enuContainerDataType.fldText)
        cDados.AddField("idNaoConsisteInversaoSaldo", enuContainerDataType.fldLong)
        cDados.AddField("nrContratoDividaFundada", enuContainerDataType.fldText)
        ' Selects the execution path in Executar. 0 and 1 go to Executa2 (1 only for non-reversals
        ' or reversals with an active rule), 2 and 3 go to ExecutaDireto, and only 1 copies
        ' ListaContas and DadosDivida back from the engine.
        cDados.AddField("idTipoExecucao", enuContainerDataType.fldLong)
        ' A nested container. When idTipoExecucao is 1, it is refilled with the account list
        ' returned by the engine.
        cDados.AddField("ListaContas", enuContainerDataType.fldContainer)
        cDados.AddField("idRestosPagoExercicio", enuContainerDataType.fldLong)
        cDados.AddField("idReferenteRenuncia", enuContainerDataType.fldLong)
        cDados.AddField("cdChavePesquisaLista", enuContainerDataType.fldText)
        cDados.AddField("dtEmissaoEmpenhoOriginal", enuContainerDataType.fldDate)
        cDados.AddField("nrEmpenhoOriginal", enuContainerDataType.fldText)
        cDados.AddField("DadosDivida", enuContainerDataType.fldContainer)
        cDados.AddField("cdDividaFundada", enuContainerDataType.fldLong)
        cDados.AddField("idConjuntoLancamento", enuContainerDataType.fldLong)
        cDados.AddField("idBcteFinanceiro", enuContainerDataType.fldText)
        cDados.AddField("idRestosEmLiquidacao", enuContainerDataType.fldLong)
        cDados.AddField("inProcessado", enuContainerDataType.fldLong)
        cDados.AddField("idSuperavitFinanceiro", enuContainerDataType.fldText)
        cDados.AddField("idRetencaoOrigemOrc", enuContainerDataType.fldLong)
        cDados.AddField("idFundamentoLegal", enuContainerDataType.fldLong)
        cDados.AddField("nrFundamentoLegal", enuContainerDataType.fldText)
        ' Reset to False on every Executar call. CarregaCamposChamadaEstornoComRegra sets it to
        ' True when an active "Estorno" rule exists for the chamada.
        cDados.AddField("estornoComRegra", enuContainerDataType.fldBoolean)
        cDados.AddField("idClassificacao", enuContainerDataType.fldLong)
        cDados.AddField("cdTipoVpaAntecipada", enuContainerDataType.fldLong)
        cDados.AddField("dtAnoProcessoAdministrativo", enuContainerDataType.fldLong)
        cDados.AddField("nrProcessoAdministrativo", enuContainerDataType.fldLong)
        cDados.AddField("idTipoVinculo", enuContainerDataType.fldLong)
        ' Receives a copy of cDados itself just before the engine runs, so the engine sees the
        ' fact's fields as they stood at that moment.
        cDados.AddField("cDadosEngrenagemContabil", enuContainerDataType.fldContainer)
        cDados.AddField("idTipoRecursoConsorcio", enuContainerDataType.fldLong)
        cDados.AddField("idDetSIOPESIOPS", enuContainerDataType.fldLong)
        cDados.AddField("idAlteraComportamentoPRONIMGP", enuContainerDataType.fldLong)
        cDados.AddField("idErroContabilizacaoContaSintetica", enuContainerDataType.fldLong)
        cDados.AddField("idExecucaoSegundoPlano", enuContainerDataType.fldLong)
        cDados.AddField("cdClasseControle", enuContainerDataType.fldLong)
        cDados.AddField("cdContaAdiantamento", enuContainerDataType.fldLong)       'cdContaAdiantamento
        cDados.AddField("idSuperavitDebito", enuContainerDataType.fldLong)
        cDados.AddField("idSuperavitCredito", enuContainerDataType.fldLong)
        cDados.AddField("idSuperavitOrigemSaldo", enuContainerDataType.fldLong)
        cDados.AddField("cdContaCorrenteDebito", enuContainerDataType.fldLong)
        cDados.AddField("cdContaCorrenteCredito", enuContainerDataType.fldLong)
        cDados.AddField("cdContaCorrenteOrigemSaldo", enuContainerDataType.fldLong)
        cDados.AddField("cdContaCorrenteDebitoMSC", enuContainerDataType.fldLong)
        cDados.AddField("cdContaCorrenteCreditoMSC", enuContainerDataType.fldLong)
        cDados.AddField("cdContaCorrenteOrigemSaldoMSC", enuContainerDataType.fldLong)
        cDados.AddField("idReduzValor", enuContainerDataType.fldLong)
        cDados.AddField("IDVINCULAARRECADACAO", enuContainerDataType.fldLong)      'IDVINCULAARRECADACAO
        cDados.AddField("idSuperavitFinanceiroDebito", enuContainerDataType.fldText)
        cDados.AddField("idSuperavitFinanceiroCredito", enuContainerDataType.fldText)
        cDados.AddField("idSuperavitFinanceiroRetencao", enuContainerDataType.fldText)
        cDados.AddField("idIgnoraValidacoesIniciaisContabilizacao", enuContainerDataType.fldBoolean)
        cDados.AddField("cdNivelContaCredito", enuContainerDataType.fldText)
        cDados.AddField("cdNivelContaDebito", enuContainerDataType.fldText)
        cDados.AddField("dtAnoCompetencia", enuContainerDataType.fldLong)
        cDados.AddField("dtMesCompetencia", enuContainerDataType.fldLong)
        cDados.AddField("ID_COMPLEMENTO_FONTE", enuContainerDataType.fldLong)
        cDados.AddField("CD_COMPLEMENTO_FONTE_DESPESA", enuContainerDataType.fldLong)
        cDados.AddField("idOrigemArrecadacao", enuContainerDataType.fldLong)
        cDados.AddField("REGULARIZACAO_REPASSE", enuContainerDataType.fldText)
        cDados.AddField("EXERCICIO_REGULARIZACAO", enuContainerDataType.fldLong)
        cDados.AddField("VINCULA_ARRECADACAO", enuContainerDataType.fldText)
        cDados.AddField("CD_TIPO_DESPESA_RPPS", enuContainerDataType.fldLong)
        cDados.AddField("ExecutaLancamentoContabil", enuContainerDataType.fldBoolean)
        cDados.AddField("inLancamentoComplementar", enuContainerDataType.fldBoolean)
        ' Creates the single working record. Without it the field setters in
        ' subInicializaValoresDados would have no record to write to.
        cDados.Insert()
        subInicializaValoresDados(cDados)
    End Function
    ''' <summary>
    ''' Fills defaults on the freshly inserted record. Boolean fields become False, dtMovimento
    ''' takes glbDtMovimento, and idRestosNaoProcessadosLiquidados starts at -1 so callers can tell
    ''' an untouched marker from an explicit 0 or 1.
    ''' </summary>
    Private Shared Sub subInicializaValoresDados(ByVal parDados As SULibrary.clsContainer)
        'Essa subrotina inicializa os campos do container com booleanos para false caso eles não tenham nada já no momento da contabilização,
        'ela bate todos os campos que são booleanos e corrige as informações dados.txt
        For lngLoop As Integer = 1 To parDados.FieldCount - 1
            ' Only boolean-typed fields are touched; fields of other types keep whatever value
            ' they already hold.
            If parDados.Field(lngLoop).DataType = enuContainerDataType.fldBoolean Then
                parDados.Field(lngLoop).AsBoolean = False
            End If
        Next
        parDados.FieldByName("dtMovimento").AsDate = VariaveisGlobais.glbDtMovimento

        ' Indicador que a geração de restos não processados
        ' é resultado da contabilização de devolução de liquidação
        ' devolvida pela TORRAVO SUCESSO (liquidação em exercício
        ' anterior)
        parDados.FieldByName("idRestosNaoProcessadosLiquidados").AsInteger = -1

    End Sub
    ''' <summary>
    ''' Returns the path of CPODBC.INI for the engine's "Financeiro" service. The path is placed
    ''' under glbCaminhoDiretorio when that is set; otherwise the bare file name is returned, so it
    ''' resolves against the current working directory.
    ''' </summary>
    Private Shared Function MontaStringConexao() As String
        If Not String.IsNullOrEmpty(glbCaminhoDiretorio) Then
            MontaStringConexao = glbCaminhoDiretorio & "\CPODBC.INI"
        Else
            MontaStringConexao = "CPODBC.INI"
        End If

    End Function
    ''' <summary>
    ''' Loads an empenho header into cDados. paridEmpenho 1 reads the Empenho table together with
    ''' its restos classification; any other value reads EMPENHOEXTRA. Budget, fonte and aplicação
    ''' data are then completed according to the kind of empenho. If the query fails, the method
    ''' leaves quietly; exceptions are shown in a message box rather than rethrown.
    ''' </summary>
    Public Sub CarregaCamposEmpenho(ByVal parCdUnidadeGestora As Short, ByVal parDtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubEmpenho As Short, ByVal paridEmpenho As Short)
        Try


            Dim strSQL As String = ""

            ' For ordinary empenhos, the restos columns are aliased to the regular classification
            ' names (cdFuncao, cdPrograma, cdUnidadeOrcamentaria and so on), so
            ' LoadRecordFromRecordset fills the same container fields either way. cdContaExtra is
            ' fixed at 0 so that the extra-account branch below cannot run for this kind.
            If paridEmpenho = 1 Then
                strSQL = "SELECT cdUnidadeGestora, cdAplicacao, cdFonteRecurso, cdDespesa, cdDespesaSecundaria, dtAnoEmissao, dtEmissaoEmpenho, "
                strSQL = strSQL + " cdTipoEmpenho, idPrecatorio, cdRegraLancamentoEvento, inOrigemPrecatorio, idRegimePrecatorio, cdCatEmpenho cdCategoriaEmpenho, "
                strSQL = strSQL + " cdConvenio nrConvenio, year(dtConvenio) dtAnoConvenio, nrPrecatorio, nrAcao, nrContrato, dtAnoContrato, nrContratoSuperior NUMERO_TERMO_ADITIVO, "
                strSQL = strSQL + " cdTipoLicitacao, cdRestosProcessados, idObrigacaoReconhecida, nrEmpenhoComplementado, nrEmpenho, "
                strSQL = strSQL + " cdFornecedor, nrLicitacao, nrProcessoCompra, dtAnoProcessoCompra, "
                strSQL = strSQL + " dtAnoLicitacao,"
                strSQL = strSQL + " cdOrgaoRestos as cdOrgao, "
                strSQL = strSQL + " cdUnidadeRestos as cdUnidadeOrcamentaria, "
                strSQL = strSQL + " cdDepartamentoRestos as cdUnidadeExecutora, "
                strSQL = strSQL + " cdFuncaoRestos as cdFuncao, "
                strSQL = strSQL + " cdProgramaRestos as cdSubfuncao, "
                strSQL = strSQL + " cdSubProgramaRestos as cdPrograma, "
                strSQL = strSQL + " cdProjetoAtividadeRestos as cdProjetoAtividade, "
                strSQL = strSQL + " coalesce(PPN.cdNaturezaDespesa, space(1)) as cdNaturezaDespesa, "
                strSQL = strSQL + " cdRestosNaoProcessados, cdRestosNaoProcLiquidados, 0 cdContaExtra, "
                strSQL = strSQL + " dtAnoProcessoAdministrativo, nrProcessoAdministrativo, "
                strSQL = strSQL + " cdContaAdiantamento, cdClasseControle, dtAnoCompetenciaDespesa AS dtAnoCompetencia, dtMesCompetenciaDespesa As dtMesCompetencia, CD_TIPO_DESPESA_RPPS, "
                strSQL = strSQL + " CF.CD_COMPLEMENTO AS CD_COMPLEMENTO_FONTE_DESPESA "
                strSQL = strSQL + "  FROM Empenho "
                ' The natureza de despesa and the fonte complement come from the PPA database,
                ' whose name is glbPrefixoPPA followed by "PPA". Both are LEFT JOINs, so an
                ' empenho without these rows still loads; coalesce turns a missing natureza into a
                ' single space.
                strSQL = strSQL + "  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa PPN "
                strSQL = strSQL + "  ON PPN.idNaturezaDespesa = Empenho.idNaturezaDespesaRestos "
                strSQL = strSQL + "  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.COMPLEMENTO_FONTE CF "
                strSQL = strSQL + "  ON CF.ID = Empenho.ID_COMPLEMENTO_FONTE_RESTOS_DESPESA "
            Else
                ' Extra-budget empenhos have no despesa or restos columns. Their cdContaContabil
                ' is returned as cdContaExtra to drive the plan-account fallback further down.
                strSQL = "SELECT cdUnidadeGestora, cdAplicacao, cdFonteRecurso, cdConvenio nrConvenio, dtAnoConvenio, "
                strSQL = strSQL + " nrContrato, dtAnoContrato, nrContratoSuperior NUMERO_TERMO_ADITIVO, dtEmissaoEmpenho, cdTipoLicitacao, nrEmpenho, dtAnoEmissao, "
                strSQL = strSQL + " cdFornecedor, nrLicitacao, nrProcessoCompra, dtAnoProcessoCompra, cdContaContabil cdContaExtra "
                strSQL = strSQL + "  FROM EMPENHOEXTRA"
            End If

            ' Both queries share the same key: unidade gestora, emission year and empenho number.
            ' The number is quoted and any single quote in it is doubled.
            strSQL = strSQL + " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            strSQL = strSQL + "   AND dtAnoEmissao = " & parDtAnoEmissao
            strSQL = strSQL + "   AND nrEmpenho = " & "'" & Replace(parnrEmpenho, "'", "''") & "'"

            Using objRecEmpenho As New RecordSetFinanceira
                objRecEmpenho.setSQL(strSQL, enuBancoFinanceira.bancoFinanceiro, 512)

                ' A failed query exits without touching cDados and without raising a message.
                If Not objRecEmpenho.Exec Then
                    Exit Sub
                End If

                ' Flags restos a pagar by emission year alone. For example, an emission year one
                ' below glbExercicio gives 1, and a matching year gives 0.
                cDados.FieldByName("idRestosAPagar").AsInteger = IIf(parDtAnoEmissao < glbExercicio, 1, 0)
                ' These two flags are read from the recordset before it is loaded, so they reflect
                ' whether the stored convênio and contrato numbers are blank.
                cDados.FieldByName("idUsaConvenio").AsInteger = IIf(String.IsNullOrWhiteSpace(objRecEmpenho("nrConvenio")), 0, 1)
                cDados.FieldByName("idUsaContrato").AsInteger = IIf(String.IsNullOrWhiteSpace(objRecEmpenho("nrContrato")), 0, 1)

                ' The current fonte and aplicação are saved before the load overwrites them. For
                ' extra-budget empenhos, a zero value from the table is then replaced by these
                ' earlier values.
                Dim glfcdFonteRecurso As Integer = cDados.FieldByName("cdFonteRecurso").AsInteger
                Dim glfcdAplicacao As Integer = cDados.FieldByName("cdAplicacao").AsInteger
                ' Read before the load because cdContaExtra has no matching container field, so
                ' the value cannot be taken from cDados afterwards.
                Dim glfcdContaExtra As Integer = objRecEmpenho("cdContaExtra")

                cDados.LoadRecordFromRecordset(objRecEmpenho.snapShot)

                If paridEmpenho = 2 Then

                    ' The fonte is restored only when glbUsaAudesp is set, while a zero aplicação
                    ' is always restored.
                    If glbUsaAudesp And cDados.FieldByName("cdFonteRecurso").AsInteger = 0 Then
                        cDados.FieldByName("cdFonteRecurso").AsInteger = glfcdFonteRecurso
                    End If

                    If cDados.FieldByName("cdAplicacao").AsInteger = 0 Then
                        cDados.FieldByName("cdAplicacao").AsInteger = glfcdAplicacao
                    End If

                ElseIf paridEmpenho = 1 Then
                    'Replicando a função AjustaReferenteEmpenho da Engrenagem Contábil
                    If objRecEmpenho("nrEmpenhoComplementado") <> "000000" Then
                        ' "000000" in nrEmpenhoComplementado means no empenho is being
                        ' complemented. Any other value marks the empenho as complementar and
                        ' looks up the original empenho's date and number in the same unidade and
                        ' year.
                        cDados.FieldByName("idEmpenhoComplementar").AsInteger = 1
                        strSQL = "SELECT dtEmissaoEmpenho, nrEmpenho FROM Empenho "
                        strSQL = strSQL + " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                        strSQL = strSQL + "   AND nrEmpenho = " & funSQLAjustaString(objRecEmpenho("nrEmpenhoComplementado"))
                        strSQL = strSQL + "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger

                        Using objRecEmpenhoOriginal As New RecordSetFinanceira
                            If Not objRecEmpenhoOriginal.ExecSQL(strSQL, enuBancoFinanceira.bancoFinanceiro) Then
                                Exit Sub
                            End If

                            ' If the original empenho is not found, the two *Original fields keep
                            ' their previous contents and no error is raised.
                            If Not objRecEmpenhoOriginal.EOF Then
                                cDados.FieldByName("dtEmissaoEmpenhoOriginal").AsDate = objRecEmpenhoOriginal("dtEmissaoEmpenho")
                                cDados.FieldByName("nrEmpenhoOriginal").AsString = objRecEmpenhoOriginal("nrEmpenho")
                            End If
                        End Using
                    End If

                    ' Budget classification from the despesa view is completed only for empenhos
                    ' issued in the current exercise. Passing True keeps the unidade, aplicação
                    ' and fonte already loaded from the empenho from being overwritten by the
                    ' despesa row.
                    If parDtAnoEmissao = glbExercicio Then
                        CarregaCamposReceitaDespesa(1, objRecEmpenho("cdUnidadeGestora"), objRecEmpenho("cdDespesa"), objRecEmpenho("cdDespesaSecundaria"), True)
                    End If

                ElseIf glfcdContaExtra > 0 Then

                    ' Reached only when paridEmpenho is neither 1 nor 2 and the extra-budget
                    ' record carries an account. The plan account then supplies whichever of fonte
                    ' or aplicação is still zero.
                    If (cDados.FieldByName("cdFonteRecurso").AsInteger = 0) Or (cDados.FieldByName("cdAplicacao").AsInteger = 0) Then

                        Dim clsdadosconta As New clsContainer
                        sugCarregaCamposPlano("cdFonteRecurso,cdAplicacao", cDados.FieldByName("dtMovimento").AsDate, "PCO.cdContaContabil = " & glfcdContaExtra, clsdadosconta)

                        ' Each field is replaced only if it is zero, so a value already loaded
                        ' from the empenho always wins over the plan account.
                        cDados.FieldByName("cdFonteRecurso").AsInteger = IIf(cDados.FieldByName("cdFonteRecurso").AsInteger = 0, clsdadosconta.FieldByName("cdFonteRecurso").AsInteger, cDados.FieldByName("cdFonteRecurso").AsInteger)
                        cDados.FieldByName("cdAplicacao").AsInteger = IIf(cDados.FieldByName("cdAplicacao").AsInteger = 0, clsdadosconta.FieldByName("cdAplicacao").AsInteger, cDados.FieldByName("cdAplicacao").AsInteger)

                        ' A non-zero aplicação is passed through fugRetornaCdAplicacaoID and then
                        ' fugRetornaidCdAplicacao for the year of dtMovimento, and the result is
                        ' stored back in the same field.
                        If cDados.FieldByName("cdAplicacao").AsInteger > 0 Then
                            cDados.FieldByName("cdAplicacao").AsInteger = fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(CInt(cDados.FieldByName("cdAplicacao").AsInteger)), Year(cDados.FieldByName("dtMovimento").AsDate))
                        End If

                    End If
                End If

                ' Neither query returns these two values, so they are written after the load from
                ' the call's own parameters.
                cDados.FieldByName("idEmpenho").AsInteger = paridEmpenho
                cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger = parnrSequenciaSubEmpenho

                ' Built as a digit string and converted with CShort. A prior-year empenho gives
                ' "2" followed by its four-digit emission year; a current-year one gives "1" &
                ' "0000", which is 10000.
                If glbExercicio >= 2015 AndAlso (glbUFPrefeitura = "ES") Then
                    cDados.FieldByName("idTipoRecursoConsorcio").AsInteger = CShort((If(parDtAnoEmissao < glbExercicio, "2", "1")) & (If(parDtAnoEmissao < glbExercicio, parDtAnoEmissao, "0000")))
                End If
            End Using

        Catch
            ' Any exception, including type conversion of recordset values, is shown with message
            ' box style 16 and the method returns normally.
            supSMsgBox(supRetornaErroTraduzido(Err()), 16)
        End Try

    End Sub
	''' <summary>
	''' Completes cDados from the despesa view (parTipo 1) or the receita view (parTipo 2); any
	''' other parTipo does nothing. When no row is found, only cdUnidadeGestora is written.
	''' </summary>
	Public Sub CarregaCamposReceitaDespesa(ByVal parTipo As Short, ByVal parCdUnidadeGestora As Short, ByVal parCdCodigo As Integer, Optional ByVal parDespesaSecundaria As Integer = 0, Optional ByVal parCompletandoDadosEmpenho As Boolean = False)
		Dim locSQL As String
		Dim locrdoReceita As DAORecordset
		If InInt(parTipo, "1,2") Then
			locSQL = "SELECT "
            ' When called from CarregaCamposEmpenho, these three columns are left out of the
            ' SELECT, so the values taken from the empenho survive the load.
            If Not parCompletandoDadosEmpenho Then
                locSQL = locSQL & " cdUnidadeGestora , cdAplicacao, cdFonteRecurso, "
            End If
            If parTipo = 1 Then
				locSQL = locSQL & " cdDespesa, idEsfera, cdNaturezaDespesa, idTipoDotacao, "
				locSQL = locSQL & "cdFuncao, cdPrograma as cdSubFuncao, cdSubPrograma as cdPrograma, "
				locSQL = locSQL & "cdDestino, cdProjetoAtividade, cdSubProjetoSubAtividade, "
				locSQL = locSQL & "cdOrgao, cdUnidade as cdUnidadeOrcamentaria, "
				locSQL = locSQL & "cdDepartamento as cdUnidadeExecutora, "
				locSQL = locSQL & "cdGrupoDespesa, CD_COMPLEMENTO CD_COMPLEMENTO_FONTE_DESPESA"
				' With a secondary despesa, the secondary view is filtered by the secondary code
				' as cdDespesa and the main code as cdDespesaPrincipal. For example, main 120 with
				' secondary 3 queries cdDespesa = 3 and cdDespesaPrincipal = 120.
				If parDespesaSecundaria > 0 Then
					locSQL = locSQL & "  FROM DATAVIEW_DESPESA_DESPESASECUNDARIA AS DESPESA "
					locSQL = locSQL & " WHERE cdDespesa = " & parDespesaSecundaria
					locSQL = locSQL & "   AND cdDespesaPrincipal = " & parCdCodigo
				Else
					locSQL = locSQL & "  FROM DATAVIEW_DESPESA AS DESPESA "
					locSQL = locSQL & " WHERE cdDespesa = " & parCdCodigo
				End If
			Else
				locSQL = locSQL & " cdReceita, cdNaturezaReceita, idNaturezaReceita, "
				locSQL = locSQL & " cdAplicacao, cdFonteRecurso "
				locSQL = locSQL & "  FROM DATAVIEW_RECEITA AS RECEITA "
				locSQL = locSQL & " WHERE cdReceita = " & parCdCodigo
			End If
			' The unidade filter is appended to both the despesa and the receita query, so a code
			' that belongs to another unidade returns no row.
			locSQL = locSQL & "   AND cdUnidadeGestora = " & parCdUnidadeGestora
			' A failed query exits before the recordset is closed.
			If Not supConsultaSQL(locSQL, 512, glbDatabaseMvtoODBC, locrdoReceita) Then
				Exit Sub
			End If

			' An empty result still records the unidade, so later lookups keyed by
			' cdUnidadeGestora have a value to use.
			If locrdoReceita.EOF Then
				cDados.FieldByName("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
			Else
				cDados.LoadRecordFromRecordset(locrdoReceita)
				If parTipo = 1 Then
					' The row loaded from the secondary view carries the secondary code in
					' cdDespesa. Rewriting it here keeps cdDespesa as the main code and
					' cdDespesaSecundaria as the secondary one; the secondary is 0 when none was
					' given.
					cDados.FieldByName("cdDespesa").AsInteger = parCdCodigo
					cDados.FieldByName("cdDespesasecundaria").AsInteger = parDespesaSecundaria
				End If
			End If
			locrdoReceita.Close()
		End If
	End Sub

    ''' <summary>
    ''' Adds the ementa and fundamento legal of an existing movement, keyed by sequence and unidade.
    ''' A failed query leaves cDados unchanged.
    ''' </summary>
    Public Sub CarregaCamposMovimentoPrincipal(ByVal parCdUnidadeGestora As Short, ByVal parNrSequencia As Integer)
        Dim locSQL As String = "SELECT      cdEmenta "
        locSQL += " , nrFundamentoLegal "
        locSQL += " , idFundamentoLegal "
        locSQL += "  FROM Movimento"
        locSQL += " WHERE nrSequencia = " & parNrSequencia
        locSQL += "   AND cdUnidadeGestora = " & parCdUnidadeGestora

        Using objRecMovimento As New RecordSetFinanceira
            objRecMovimento.setSQL(locSQL, enuBancoFinanceira.bancoFinanceiro, 512)

            If objRecMovimento.Exec Then
                cDados.LoadRecordFromRecordset(objRecMovimento.snapShot)
            End If
        End Using

    End Sub

	''' <summary>
	''' Loads process, supplier and contratação data of an initial contract into cDados, renaming
	''' the contract keys to nrContrato and dtAnoContrato. The Finally block closes the recordset on
	''' every exit path once it has been assigned.
	''' </summary>
	Public Sub CarregaCamposContrato(ByVal parnrContratoInicial As String, ByVal pardtAnoContratoInicial As Short, ByVal parCdUnidadeGestora As Short)
		Dim locSQL As String
		Dim locrdoRegra As DAORecordset
		Try
			locSQL = "SELECT nrProcesso AS nrProcessoCompra" +
					 "    , dtAnoProcesso AS dtAnoProcessoCompra" +
					 "    , dtAnoProcessoAdministrativo" +
					 "    , nrProcessoAdministrativo" +
					 "    , cdFornecedor" +
					 "    , cdTipoContratacao" +
					 "    , dtAnoContratoInicial dtAnoContrato" +
					 "    , nrContratoInicial nrContrato" +
					 "   FROM ContratoInicial A " +
					 $" WHERE A.nrContratoInicial = {parnrContratoInicial.ToSqlComString}" +
					 $"   AND A.dtAnoContratoInicial = {pardtAnoContratoInicial}" +
					 $"   AND A.cdUnidadeGestora = {parCdUnidadeGestora}"
			' On a failed query, the method returns through the Finally block without loading
			' anything.
			If Not supConsultaSQL(locSQL, 512, glbDatabaseMvtoODBC, locrdoRegra) Then
				Exit Sub
			End If

			If Not locrdoRegra.EOF Then
				cDados.LoadRecordFromRecordset(locrdoRegra)
			End If
		Finally
			If Not locrdoRegra Is Nothing Then
				locrdoRegra.Close()
			End If
		End Try
	End Sub
	''' <summary>
	''' Decides whether an Evento counts as a reversal; funCarregaCamposAdicionais then sets
	''' idEstorno to 1 for it. Membership comes only from this list: several cases whose names carry
	''' no reversal wording still return True, and every unlisted event returns False.
	''' </summary>
	Private Shared Function EventoEstorno(ByVal parEvento As enumEngrenagem) As Boolean

		Select Case parEvento
			Case enumEngrenagem.enuEmpenho_Estorno_Normal
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_Estorno_Total
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_Estorno_AjustePeriodo
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_Estorno_Normal_PRONIMV2
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_Estorno_TotalPRONIMV2
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_3
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_4
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_5
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_6
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_7
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_8
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_9
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_10
				EventoEstorno = True
			Case enumEngrenagem.enuPrecatorio_Empenho_Estorno
				EventoEstorno = True
			Case enumEngrenagem.enuPrecatorio_Empenho_Estorno_PRONIMV2
				EventoEstorno = True
			Case enumEngrenagem.enuPrecatorio_Empenho_Estorno_Obrigacao_PRONIMV3
				EventoEstorno = True
			Case enumEngrenagem.enuPrecatorio_Liquidacao_Estorno
				EventoEstorno = True
			Case enumEngrenagem.enuPrecatorio_Liquidacao_EstornoPRONIMV2
				EventoEstorno = True
			Case enumEngrenagem.enuPrecatorio_Pagamento_Estorno
				EventoEstorno = True
			Case enumEngrenagem.enudltv2_Empenho_Estorno
				EventoEstorno = True
			Case enumEngrenagem.enudltv2_Liquidacao_Estorno
				EventoEstorno = True
			Case enumEngrenagem.enudltv2_Estorno_Liquidacao_Obrigacao_PatrimovalPRONIMV3
				EventoEstorno = True
			Case enumEngrenagem.enuEmpenho_29 							'Total Emprn./Resto C/ Prestacao De Contas Vinculada VPD
				EventoEstorno = True
			Case enumEngrenagem.enuLiquidacao_30
				EventoEstorno = True
			Case enumEngrenagem.enuPagameto_1
				EventoEstorno = True
			Case enumEngrenagem.enuPagameto_2
				EventoEstorno = True
			Case enumEngrenagem.enuAnistia_Estorno_Empenho
				EventoEstorno = True
			Case enumEngrenagem.enuAnistia_Estorno_Liquidacao
				EventoEstorno = True
			Case enumEngrenagem.enuAnistia_Estorno_Pagamento
				EventoEstorno = True
            Case enumEngrenagem.enuTransferencia_Financeira_Estorno_Empenho
                EventoEstorno = True
            Case enumEngrenagem.enuTransferencia_Financeira_Estorno_Liquidacao
                EventoEstorno = True
            Case enumEngrenagem.enuTransferencia_Financeira_Estorno_Pagamento
                EventoEstorno = True
            Case enumEngrenagem.enuDevolucao_Liquidacao_Empenho_Anterior
                EventoEstorno = True
            Case enumEngrenagem.enuDevolucao_Pagamento_Anterior
                EventoEstorno = True
            Case enumEngrenagem.enuDevolucao_Deducao_Anterior
                EventoEstorno = True
            Case enumEngrenagem.enuDevolucao_Deducao_Liquidacao_Anterior
                EventoEstorno = True
            Case enumEngrenagem.enuRestos_A_Pagar_Estorno
                EventoEstorno = True
			Case enumEngrenagem.enuVPD_Empenho_PrestacaoContasVinculadaVPD_DespesasEmLiquidacao 'NovaRegra
				EventoEstorno = True
			Case enumEngrenagem.enuLiquidacao_PrestacaoContasVinculadaVPD_DespesasEmLiquidacao 'NovaRegra
				EventoEstorno = True
			Case enumEngrenagem.enuPagameto_PrestacaoContasVinculadaVPD_DespesasEmLiquidacao 'NovaRegra
				EventoEstorno = True
			Case enumEngrenagem.enuContratoLiquidacaoPagamentoRCL
				EventoEstorno = True
            Case enumEngrenagem.enuRestos_A_Pagar_Liquidacao_Estorno
                EventoEstorno = True
            Case enumEngrenagem.enuEconomiaSalarial_AnularRestosAPagar_Estorno
                EventoEstorno = True
            Case enumEngrenagem.enuEconomiaSalarial_AnularEstorno
                EventoEstorno = True
            Case enumEngrenagem.enuEconomiaSalarial_ReBaixar
                EventoEstorno = True
            Case enumEngrenagem.enuEconomiaSalarial_ReBaixarEstorno
                EventoEstorno = True
            Case enumEngrenagem.enuEconomiaSalarial_ReverterAnulacao_Estorno
                EventoEstorno = True
            Case enumEngrenagem.enuAnularEncerramentoEmpenho_Estorno
                EventoEstorno = True
            Case enumEngrenagem.enuRestos_A_Pagar_Processado_Liquidacao_Estorno
                EventoEstorno = True
            Case enumEngrenagem.enuRestos_A_Pagar_Nao_Processado_A_Liquidar_Estorno
                EventoEstorno = True
            Case enumEngrenagem.enuOrdemCronologicaPagamento_Prefeitura_Estorno
                EventoEstorno = True
            Case enumEngrenagem.enuLiquidacaoVPD_DespesaPatrimonial
                EventoEstorno = True
            Case enumEngrenagem.enuReceita_Estorno_Arrecadacao
                EventoEstorno = True
            Case enumEngrenagem.enuReceita_Estorno_Deducao
                EventoEstorno = True
            Case enumEngrenagem.enuReceitaExtra_Estorno_Arrecadacao
                EventoEstorno = True
            Case enumEngrenagem.enuDespesaExtra_Estorno_Pagamento
                EventoEstorno = True
            Case enumEngrenagem.enuRetencao_Estorno
                EventoEstorno = True
		' Any event not listed above is treated as a normal, non-reversal posting.
		Case Else
			EventoEstorno = False
		End Select
	End Function
    ''' <summary>
    ''' Opens the rules engine's editor. The editor's title is set, export is turned off, and
    ''' administrator mode is enabled only when fugLicencaUsoCliente is False. Errors are shown in a
    ''' message box instead of propagating.
    ''' </summary>
    Public Sub MostraTelaEditor()

        Try

            ' From the exercise year tested here onward, and only under a client license, the two
            ' receita-related rule groups are added to the engine's inactive list before the
            ' editor opens.
            If glbExercicio > 2017 AndAlso fugLicencaUsoCliente() Then
                glfMotorRegras.GruposInativos.Add("Execução Orçamentária da Receita")
                glfMotorRegras.GruposInativos.Add("Integração AR para o CP")
            End If

            glfMotorRegras.TituloEditor = "Regras de Contabilização"
            glfMotorRegras.Exportacao = False
            glfMotorRegras.ModoAdministrador = Not fugLicencaUsoCliente()
            glfMotorRegras.Edita()
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err()), 16)
        End Try
    End Sub
	''' <summary>
	''' Collapses several programação codes into 1, 2 or 3 and passes every other value through
	''' unchanged. For example, 656 gives 2, 664 gives 1 and 700 stays 700.
	''' </summary>
	Private Shared Function funRetornaTipoProgramacaoFinanceira(ByVal parTipoProgramacao As Integer) As Integer
		Select Case parTipoProgramacao
			Case 650, 655, 660, 664
				funRetornaTipoProgramacaoFinanceira = 1
			Case 651, 656, 661, 665
				funRetornaTipoProgramacaoFinanceira = 2
			Case 652, 657, 662, 666
				funRetornaTipoProgramacaoFinanceira = 3
			Case Else
				funRetornaTipoProgramacaoFinanceira = parTipoProgramacao
		End Select
	End Function
	''' <summary>
	''' Reports whether the empenho's sequence already exists in MovimentoRestos. It reads
	''' dtAnoEmissao and nrEmpenho from cDados, so the empenho fields must be loaded before this is
	''' called. The query used depends on the exercise year and glbUFPrefeitura, and the oldest
	''' years fall back to funEhProcessado2013.
	''' </summary>
	Public Function funEhProcessado(ByVal parNrSequencia As Integer, ByVal parCdUnidadeGestora As Short) As Boolean
		Dim locSQL As String
        ' For the two exercise years named first, and for later years only in "ES" or "SP", the
        ' match also requires the emission year to equal the movement year. The ElseIf branch
        ' drops that condition.
        If glbExercicio = 2014 OrElse glbExercicio = 2015 OrElse (glbExercicio >= 2016 AndAlso (glbUFPrefeitura = "ES" OrElse glbUFPrefeitura = "SP")) Then
            locSQL = "SELECT TOP 1 nrSequencia FROM MovimentoRestos WHERE "
            If glbInTransacao Then
                ' Inside a transaction, the given sequence is translated to the Movimento row's
                ' nrSequenciaSistema. COALESCE turns a missing row into 0, which is expected to
                ' match nothing.
                locSQL = locSQL + " nrSequencia = COALESCE((SELECT nrSequenciaSistema "
                locSQL = locSQL + "                            FROM Movimento"
                locSQL = locSQL + "                            WHERE cdUnidadeGestora = " & parCdUnidadeGestora
                locSQL = locSQL + "                            AND nrSequencia = " & parNrSequencia & "),0)"
            Else
                locSQL = locSQL + " nrSequencia = " & parNrSequencia
            End If
            locSQL = locSQL + " AND cdUnidadeGestora = " & parCdUnidadeGestora
            locSQL = locSQL + " AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            locSQL = locSQL + " AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            locSQL = locSQL + " AND dtAnoEmissao = YEAR(dtMovimento) "   'Esta verificação apenas para processado no ano.

            Using objRecVerificacao As New RecordSetFinanceira
                objRecVerificacao.setSQL(locSQL, enuBancoFinanceira.bancoFinanceiro)

                ' Both the query failing and no row being found give False, so a database error
                ' reads as "not processed".
                funEhProcessado = objRecVerificacao.Exec AndAlso Not objRecVerificacao.EOF
            End Using

		ElseIf glbExercicio >= 2016 Then
			locSQL = "SELECT TOP 1 nrSequencia FROM MovimentoRestos WHERE "
			If glbInTransacao Then
				locSQL = locSQL + " nrSequencia = COALESCE((SELECT nrSequenciaSistema "
				locSQL = locSQL + "                            FROM Movimento"
				locSQL = locSQL + "                            WHERE cdUnidadeGestora = " & parCdUnidadeGestora
				locSQL = locSQL + "                            AND nrSequencia = " & parNrSequencia & "),0)"
			Else
				locSQL = locSQL + " nrSequencia = " & parNrSequencia
			End If
			locSQL = locSQL + " AND cdUnidadeGestora = " & parCdUnidadeGestora
			locSQL = locSQL + " AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            locSQL = locSQL + " AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

            Using objRecVerificacao As New RecordSetFinanceira
                objRecVerificacao.setSQL(locSQL, enuBancoFinanceira.bancoFinanceiro)

                funEhProcessado = objRecVerificacao.Exec AndAlso Not objRecVerificacao.EOF
            End Using

        Else
			' Used for exercise years below those handled above.
			funEhProcessado = funEhProcessado2013(cDados, parNrSequencia, parCdUnidadeGestora)
		End If

	End Function

    ''' <summary>
    ''' Retorna se a funcionalidade é de estorno.
    ''' </summary>
    Private Function FunEhMovimentoEstorno(paridEstorno As Integer, parFuncionalidade As Integer) As Boolean

        ' True when idEstorno is non-zero, unless the functionality is the Estorno value of
        ' enmAjustesOrdemPagamento. In that case the fact is not treated as a reversal movement,
        ' so Executar lets it run through Executa2 and the "Estorno" rule lookup is skipped.
        Return paridEstorno <> 0 AndAlso parFuncionalidade <> enmAjustesOrdemPagamento.Estorno

    End Function

    ''' <summary>
    ''' Checks by a different route than funEhProcessado. Inside a transaction it requires
    ''' Movimento.inMovimentoRestos to be -1. Outside one it selects a literal -1 from
    ''' MovimentoRestos, so any matching row passes the same test.
    ''' </summary>
    Private Shared Function funEhProcessado2013(ByVal parDados As clsContainer, ByVal parNrSequencia As Integer, ByVal parCdUnidadeGestora As Short) As Boolean

        Dim locSQL As String = ""
        If glbInTransacao Then
            locSQL = "Select inMovimentoRestos From Movimento "
            locSQL = locSQL + " WHERE nrSequencia = " & parNrSequencia
            locSQL = locSQL + " AND cdUnidadeGestora = " & parCdUnidadeGestora
            locSQL = locSQL + " AND dtAnoEmissao = " & parDados.FieldByName("dtAnoEmissao").AsInteger
            locSQL = locSQL + " AND nrEmpenho = " & funSQLAjustaString(parDados.FieldByName("nrEmpenho").AsString)
        Else
            locSQL = "Select -1 inMovimentoRestos From MovimentoRestos "
            locSQL = locSQL + " WHERE nrSequencia = " & parNrSequencia
            locSQL = locSQL + " AND cdUnidadeGestora = " & parCdUnidadeGestora
            locSQL = locSQL + " AND dtAnoEmissao = " & parDados.FieldByName("dtAnoEmissao").AsInteger
            locSQL = locSQL + " AND nrEmpenho = " & funSQLAjustaString(parDados.FieldByName("nrEmpenho").AsString)
        End If

        Using objRecVerificacao As New RecordSetFinanceira
            objRecVerificacao.setSQL(locSQL, enuBancoFinanceira.bancoFinanceiro)

            Return objRecVerificacao.Exec AndAlso Not objRecVerificacao.EOF AndAlso objRecVerificacao("inMovimentoRestos") = -1
        End Using

    End Function
    ''' <summary>
    ''' Derives fields from data already in cDados, and from global settings, just before the engine
    ''' runs. It fills defaults, looks up the reversed movement, works out
    ''' processed/em-liquidação/convênio/contrato flags, splits naturezas into levels and builds the
    ''' list search key. It returns False with parMensagemErro set only when the reversed movement
    ''' cannot be found; a failed query returns False with the message left unchanged.
    ''' </summary>
    Private Function funCarregaCamposAdicionais(ByRef parMensagemErro As String) As Boolean

        ' Eliminar campos vazios
        For lngLoop As Integer = 1 To cDados.FieldCount - 1
            ' Booleans whose text form is blank are reset to False. This covers records emptied by
            ' Clear, which does not set boolean defaults.
            With cDados.Field(lngLoop)
                If .DataType = enuContainerDataType.fldBoolean AndAlso _
                    Trim(.AsString) = "" Then
                    ' Atribuir o valor padrão
                    .AsBoolean = False
                End If
            End With
        Next

        ' Atribui o glbExercicio na movimentação do container
        cDados.FieldByName("glbExercicio").AsInteger = glbExercicio
        ' Copies the global session settings into the container so that rule conditions can test
        ' them as ordinary fields.
        cDados.FieldByName("glbUFPrefeitura").AsString = glbUFPrefeitura
        cDados.FieldByName("glbBaseRPPS").AsInteger = IIf(glbBaseRPPS = 0, 0, 1)
        cDados.FieldByName("glbidIncorporacao").AsInteger = glbidIncorporacao
        cDados.FieldByName("glbUsaCronograma").AsInteger = IIf(glbUsaCronograma = True, 1, 0)
        cDados.FieldByName("glbUsaProgramacaoFinanceira").AsInteger = IIf(glbUsaProgramacaoFinanceira = True, 1, 0)
        ' Numbering is read before the engine runs. funValidaLancamentosExecutados later compares
        ' this value with the numbering after the run.
        cDados.FieldByName("nrSequenciaAtual").AsInteger = fugObterNumeracaoAtual(enumProximaNumeracao.Movimento)

        ' A zero net value defaults to the gross vlMovimento, so rules that use the net value
        ' still get an amount.
        If cDados.FieldByName("vlMovimentoLiquido").AsCurrency = 0 Then
            cDados.FieldByName("vlMovimentoLiquido").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
        End If

        ' The two account pairs are kept in step. If the generic credit or debit field is zero, it
        ' takes the explicit credit or debit account.
        If (cDados.FieldByName("cdContaContabil2").AsInteger = 0) Then
            cDados.FieldByName("cdContaContabil2").AsInteger = cDados.FieldByName("cdContaContabilCredito").AsInteger
        End If
        If (cDados.FieldByName("cdContaContabil").AsInteger = 0) Then
            cDados.FieldByName("cdContaContabil").AsInteger = cDados.FieldByName("cdContaContabilDebito").AsInteger
        End If
        ' Only ever sets idEstorno to 1 here. A value of 1 written earlier by the caller is kept
        ' even for non-reversal events.
        If EventoEstorno(Evento) Then
            cDados.FieldByName("idEstorno").AsInteger = 1
        End If

        'Em caso de estorno, procurar o movimento estornado
        If (cDados.FieldByName("idEstorno").AsInteger = 1) AndAlso _
            (cDados.FieldByName("nrSequenciaEstorno").AsInteger = 0) Then
            ' For a reversal without an explicit target, the movement being reversed is located
            ' through nrSequenciaSistema in the same unidade, and its own nrSequenciaSistema
            ' becomes nrSequenciaEstorno.
            Using objRecEstorno As New RecordSetFinanceira
                objRecEstorno.setSQL("SELECT nrSequenciaSistema FROM Movimento WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & " AND nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger, enuBancoFinanceira.bancoFinanceiro)

                If Not objRecEstorno.Exec Then
                    Return False
                End If

                ' When no Movimento row exists, this is the only place that fills parMensagemErro,
                ' and Executar stops before the engine is called.
                If objRecEstorno.EOF Then
                    parMensagemErro = "Não foi possível identificar o lançamento a ser estornado."
                    Return False
                End If

                cDados.FieldByName("nrSequenciaEstorno").AsInteger = objRecEstorno("nrSequenciaSistema")
            End Using
            ' If the row's nrSequenciaSistema is 0, the fact's own system sequence is used as the
            ' reversal target instead.
            If cDados.FieldByName("nrSequenciaEstorno").AsInteger = 0 Then cDados.FieldByName("nrSequenciaEstorno").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
        End If

        ' For these functionality codes, idEmpenhoProcessado is cleared first and set to 1 only
        ' when funEhProcessado finds the sequence in MovimentoRestos.
        If cDados.FieldByName("idFuncionalidade").AsInteger = 9 OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 13 OrElse cDados.FieldByName("idFuncionalidade").AsInteger = 179 Then
            cDados.FieldByName("idEmpenhoProcessado").AsInteger = 0
            If funEhProcessado(cDados.FieldByName("nrSequenciaSistema").AsInteger, cDados.FieldByName("cdUnidadeGestora").AsInteger) Then
                cDados.FieldByName("idEmpenhoProcessado").AsInteger = 1
            End If
        End If

        'Indicar se a chamada 102 está sendo executada em uma nova transferência financeira.
        subRetornaSeDevolucaoTransferenciaFinanceira(cDados)

        ' Functionality 82 takes the grupo assunto from the credit account; every other
        ' functionality uses the debit account in cdContaContabil. An existing cdGrupoAssunto is
        ' never replaced.
        Dim lngcdContaContabil = cDados.FieldByName("cdContaContabil").AsInteger

        'Carrega o campo adicional cdGrupoAssunto na movimentação.
        If cDados.FieldByName("idFuncionalidade").AsInteger = 82 Then lngcdContaContabil = cDados.FieldByName("cdContaContabilCredito").AsInteger
        If (lngcdContaContabil <> 0) AndAlso String.IsNullOrEmpty(cDados.FieldByName("cdGrupoAssunto").AsString) Then
            cDados.FieldByName("cdGrupoAssunto").AsString = fugRetornaGrupoContaContabil(cDados.FieldByName("dtMovimento").AsDate, cDados.FieldByName("cdUnidadeGestora").AsInteger, lngcdContaContabil)
        End If

        ' Normalises the programação code through funRetornaTipoProgramacaoFinanceira. For
        ' example, 651 becomes 2, and an unlisted value such as 0 is stored unchanged.
        cDados.FieldByName("idTipoProgramacaoTransferencia").AsInteger = funRetornaTipoProgramacaoFinanceira(cDados.FieldByName("idTipoProgramacaoTransferencia").AsInteger)

        ' An unset system id defaults to 1. funFinalizaComErro reads idSistema to decide whether
        ' to roll back.
        If cDados.FieldByName("idSistema").AsInteger = 0 Then
            cDados.FieldByName("idSistema").AsInteger = 1
        End If

        'Carrega os Níveis da Natureza de Receita.
        If (Not String.IsNullOrWhiteSpace(cDados.FieldByName("cdNaturezaReceita").AsString)) OrElse _
           (Not String.IsNullOrWhiteSpace(cDados.FieldByName("cdNaturezaDespesa").AsString)) Then
            ' A one-field helper container is used to split the masked natureza code at its dots,
            ' one row per level.
            Dim cNiveisNaturezaReceita As New SULibrary.clsContainer
            cNiveisNaturezaReceita.AddField("vlNivel", SULibrary.enuContainerDataType.fldText)
            'Preencher os Níveis da Natureza de Receita.
            If Not String.IsNullOrWhiteSpace(cDados.FieldByName("cdNaturezaReceita").AsString) AndAlso _
                cDados.FieldByName("cdNaturezaReceita").AsString <> "0" Then
                Dim strNaturezaReceita As String = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, cDados.FieldByName("cdNaturezaReceita").AsString)
                cNiveisNaturezaReceita.SplitS("vlNivel", ".", strNaturezaReceita)
                cNiveisNaturezaReceita.MoveFirst()
                cDados.FieldByName("cdNaturezaReceitaNivel1").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
                cNiveisNaturezaReceita.MoveNext()
                cDados.FieldByName("cdNaturezaReceitaNivel2").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
                cNiveisNaturezaReceita.MoveNext()
                cDados.FieldByName("cdNaturezaReceitaNivel3").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
                cNiveisNaturezaReceita.MoveNext()
                cDados.FieldByName("cdNaturezaReceitaNivel4").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
            End If

            'Preencher os Níveis da Natureza de Despesa.
            If Not String.IsNullOrWhiteSpace(cDados.FieldByName("cdNaturezaDespesa").AsString) AndAlso _
                cDados.FieldByName("cdNaturezaDespesa").AsString <> "0" Then
                Dim strNaturezaDespesa As String = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaDespesa, cDados.FieldByName("cdNaturezaDespesa").AsString)
                ' The same helper is split again for the despesa. Five levels are read, so a
                ' masked value such as "3.3.90.39.00" yields 3, 3, 90, 39 and 0.
                cNiveisNaturezaReceita.SplitS("vlNivel", ".", strNaturezaDespesa)
                cDados.FieldByName("cdNaturezaDespesaNivel1").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
                cNiveisNaturezaReceita.MoveNext()
                cDados.FieldByName("cdNaturezaDespesaNivel2").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
                cNiveisNaturezaReceita.MoveNext()
                cDados.FieldByName("cdNaturezaDespesaNivel3").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
                cNiveisNaturezaReceita.MoveNext()
                cDados.FieldByName("cdNaturezaDespesaNivel4").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
                cNiveisNaturezaReceita.MoveNext()
                cDados.FieldByName("cdNaturezaDespesaNivel5").AsInteger = cNiveisNaturezaReceita.FieldByName("vlNivel").AsInteger
            End If
        End If

        ' Both flags are recomputed on every call from the categoria and the natureza de receita,
        ' so values a caller wrote into them earlier are overwritten.
        cDados.FieldByName("idPrestacaoContasVinculadaVPD").AsInteger = IIf(fugCategoriaEmpenhoConsideraVPDLiquidacao(cDados.FieldByName("cdCategoriaEmpenho").AsInteger), 1, 0)
        cDados.FieldByName("idNaturezaDividaAtiva").AsInteger = IIf(funVerificaDividaAtiva(cDados.FieldByName("cdNaturezaReceita").AsString), 1, 0)
        cDados.FieldByName("idLiquidacaoDespesasEmLiquidacao").AsInteger = 0
        ' Only these four events check whether a "liquidação em liquidação" movement exists for
        ' the empenho. idLiquidacaoDespesasEmLiquidacao is left at 0 for every other event.
        If (Evento = enumEngrenagem.enuLiquidacao_3) OrElse _
           (Evento = enumEngrenagem.enuLiquidacao_5) OrElse _
           (Evento = enumEngrenagem.enuVPD_Empenho_PrestacaoContasVinculadaVPD_DespesasEmLiquidacao) OrElse _
           (Evento = enumEngrenagem.enuLiquidacao_PrestacaoContasVinculadaVPD_DespesasEmLiquidacao) Then

            Dim strSQL As String
            ' Outside a transaction, the fact's own sequence is looked up directly as an
            ' em-liquidação movement.
            If Not glbInTransacao Then

                strSQL = "SELECT 1"
                strSQL = strSQL + "  FROM Movimento EmLiquidacao"
                strSQL = strSQL + " WHERE EmLiquidacao.cdTipoMovimento = " & enuTipoMovto.enuLiquidacao_Empenho_Liquidacao_Em_Liquidacao
                strSQL = strSQL + "   AND EmLiquidacao.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                strSQL = strSQL + "   AND EmLiquidacao.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
                strSQL = strSQL + "   AND EmLiquidacao.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
                strSQL = strSQL + "   AND EmLiquidacao.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
                ' Empenhos from earlier exercises also search MovimentoRestos, joined with UNION.
                If cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then
                    strSQL = strSQL + " UNION "
                    strSQL = strSQL + " SELECT 1"
                    strSQL = strSQL + "  FROM MovimentoRestos EmLiquidacao"
                    strSQL = strSQL + " WHERE EmLiquidacao.cdTipoMovimento = " & enuTipoMovto.enuLiquidacao_Empenho_Liquidacao_Em_Liquidacao
                    strSQL = strSQL + "   AND EmLiquidacao.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                    strSQL = strSQL + "   AND EmLiquidacao.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
                    strSQL = strSQL + "   AND EmLiquidacao.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
                    strSQL = strSQL + "   AND EmLiquidacao.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
                End If

            ElseIf Evento = enumEngrenagem.enuVPD_Empenho_PrestacaoContasVinculadaVPD_DespesasEmLiquidacao Then

                ' Inside a transaction, for the VPD event, the chain runs from this reversal
                ' movement to the liquidação it reverses and then to that liquidação's
                ' em-liquidação movement.
                strSQL = "SELECT 1"
                strSQL = strSQL + "  FROM Movimento EmLiquidacao, Movimento Liquidacao, Movimento EstLiquidacao"
                strSQL = strSQL + " WHERE EmLiquidacao.cdTipoMovimento = " & enuTipoMovto.enuLiquidacao_Empenho_Liquidacao_Em_Liquidacao
                strSQL = strSQL + "   AND EmLiquidacao.cdUnidadeGestora = Liquidacao.cdUnidadeGestora "
                strSQL = strSQL + "   AND EmLiquidacao.nrSequencia = Liquidacao.nrSequenciaSistema"
                strSQL = strSQL + "   AND Liquidacao.cdUnidadeGestora = EstLiquidacao.cdUnidadeGestora "
                strSQL = strSQL + "   AND Liquidacao.nrSequencia = EstLiquidacao.nrSequenciaSistema"
                strSQL = strSQL + "   AND Liquidacao.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                strSQL = strSQL + "   AND EstLiquidacao.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
                strSQL = strSQL + "   AND EmLiquidacao.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
                strSQL = strSQL + "   AND EmLiquidacao.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

            Else

                ' For the other events inside a transaction, the chain runs from this liquidação
                ' to its em-liquidação movement. Prior-year empenhos also search MovimentoRestos,
                ' matched on the same empenho.
                strSQL = "SELECT 1"
                strSQL = strSQL + "  FROM Movimento EmLiquidacao, Movimento Liquidacao"
                strSQL = strSQL + " WHERE EmLiquidacao.cdTipoMovimento = " & enuTipoMovto.enuLiquidacao_Empenho_Liquidacao_Em_Liquidacao
                strSQL = strSQL + "   AND EmLiquidacao.cdUnidadeGestora = Liquidacao.cdUnidadeGestora "
                strSQL = strSQL + "   AND EmLiquidacao.nrSequencia = Liquidacao.nrSequenciaSistema"
                strSQL = strSQL + "   AND Liquidacao.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                strSQL = strSQL + "   AND Liquidacao.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
                strSQL = strSQL + "   AND EmLiquidacao.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
                strSQL = strSQL + "   AND EmLiquidacao.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
                If cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then
                    strSQL = strSQL + " UNION "
                    strSQL = strSQL + " SELECT 1"
                    strSQL = strSQL + "  FROM MovimentoRestos EmLiquidacao, Movimento Liquidacao"
                    strSQL = strSQL + " WHERE EmLiquidacao.cdTipoMovimento = " & enuTipoMovto.enuLiquidacao_Empenho_Liquidacao_Em_Liquidacao
                    strSQL = strSQL + "   AND EmLiquidacao.cdUnidadeGestora = Liquidacao.cdUnidadeGestora "
                    strSQL = strSQL + "   AND EmLiquidacao.nrSequencia = Liquidacao.nrSequenciaSistema"
                    strSQL = strSQL + "   AND EmLiquidacao.nrEmpenho = Liquidacao.nrEmpenho"
                    strSQL = strSQL + "   AND EmLiquidacao.dtAnoEmissao = Liquidacao.dtAnoEmissao"
                    strSQL = strSQL + "   AND Liquidacao.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                    strSQL = strSQL + "   AND Liquidacao.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
                    strSQL = strSQL + "   AND EmLiquidacao.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
                    strSQL = strSQL + "   AND EmLiquidacao.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
                End If

            End If

            ' Any returned row sets the flag to 1. A failed query aborts the whole preparation
            ' with no message.
            Using objRecLiquidação As New RecordSetFinanceira
                If Not objRecLiquidação.ExecSQL(strSQL, enuBancoFinanceira.bancoFinanceiro) Then
                    Return False
                End If

                If Not objRecLiquidação.EOF Then
                    cDados.FieldByName("idLiquidacaoDespesasEmLiquidacao").AsInteger = 1
                End If
            End Using

        End If

        ' The convênio type is filled only when a convênio number is present and
        ' fugRetornaConvenio returns a row for it.
        If Not String.IsNullOrWhiteSpace(cDados.FieldByName("nrConvenio").AsString) Then
            Dim csdadosConvenio As SULibrary.clsContainer = fugRetornaConvenio(cDados.FieldByName("dtMovimento").AsDate, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("dtAnoConvenio").AsInteger, cDados.FieldByName("nrConvenio").AsString)
            If Not csdadosConvenio.EOF Then
                cDados.FieldByName("cdTipoConvenio").AsInteger = csdadosConvenio.FieldByName("cdTipoConvenio").AsInteger
            End If
        End If

        If Not String.IsNullOrWhiteSpace(cDados.FieldByName("nrContrato").AsString) Then
            ' The contract lookup passes a fixed date literal instead of dtMovimento. On a hit it
            ' fills both the contratação type and VINCULA_ARRECADACAO.
            Dim csdadosContrato As SULibrary.clsContainer = fugRetornaContrato(#12/30/1899#, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("dtAnoContrato").AsInteger, cDados.FieldByName("nrContrato").AsString)
            If Not csdadosContrato.EOF Then
                cDados.FieldByName("cdTipoContratacao").AsInteger = csdadosContrato.FieldByName("cdTipoContratacao").AsInteger
                cDados.FieldByName("VINCULA_ARRECADACAO").AsString = csdadosContrato.FieldByName("VINCULA_ARRECADACAO").AsString
            End If
        End If

        ' A missing or "0" receita grupo assunto is looked up by natureza and movement date.
        ' Commas in the result are replaced with semicolons before it is stored.
        If cDados.FieldByName("idNaturezaReceita").AsInteger <> 0 Then
            If String.IsNullOrEmpty(cDados.FieldByName("cdGrupoAssuntoReceita").AsString) OrElse cDados.FieldByName("cdGrupoAssuntoReceita").AsString = "0" Then
                'Alterado para que o Motor de Regras não considere uma previsão inicial lançada no Exercício Seguinte(MOVTO>EXERCÍCIO)
                cDados.FieldByName("cdGrupoAssuntoReceita").AsString = Replace(fugRetornaGrupoAssuntoNaturezaReceita(cDados.FieldByName("idNaturezaReceita").AsInteger, cDados.FieldByName("dtMovimento").AsDate), ",", ";")
            End If
        End If

        ' Key joining unidade, emission year, empenho and sub-empenho. For example, unidade 12,
        ' empenho "000345" and sub-empenho 1 give "0012.<four-digit year>.000345.0001".
        cDados.FieldByName("cdChavePesquisaLista").AsString =
            cDados.FieldByName("cdUnidadeGestora").AsInteger.ToString("0000") & "." &
            cDados.FieldByName("dtAnoEmissao").AsInteger.ToString("0000") & "." &
            cDados.FieldByName("nrEmpenho").AsString & "." &
            cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger.ToString("0000")
        ' When idAlteraComportamentoPRONIMGP is positive, the empenho and sub-empenho parts are
        ' replaced by "999999" and "0000", giving the same key for every empenho of that unidade
        ' and year.
        If cDados.FieldByName("idAlteraComportamentoPRONIMGP").AsInteger > 0 Then
            cDados.FieldByName("cdChavePesquisaLista").AsString = cDados.FieldByName("cdUnidadeGestora").AsInteger.ToString("0000") & "." &
                                                                  cDados.FieldByName("dtAnoEmissao").AsInteger.ToString("0000") & "." &
                                                                  "999999" & "." & "0000"
        End If

        ' For functionality 15 on extra-budget empenhos, idRetencaoOrigemOrc records whether
        ' fugDocExtraRetencaoOrigemOrc returns True for the empenho.
        If (cDados.FieldByName("idFuncionalidade").AsInteger = 15 AndAlso cDados.FieldByName("idEmpenho").AsInteger = 2) Then

            'Buscar se Despesa Extraorçamentaria possui notas de retenção na Origem

            cDados.FieldByName("idRetencaoOrigemOrc").AsInteger = 0

            If (fugDocExtraRetencaoOrigemOrc(cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("nrEmpenho").AsString, cDados.FieldByName("dtAnoEmissao").AsInteger)) Then cDados.FieldByName("idRetencaoOrigemOrc").AsInteger = 1

        End If

        ' The remaining steps read the fonte and the debit/credit accounts, so these must already
        ' hold their final values at this point.
        subAjustaInformacoesTipoRecurso(cDados)

        'Verifica e carrega o idSuperavitFinanceiro
        subCarregaIdSuperavitFinanceiro()
        ' Copied from the global setting on every call, overwriting any value the caller placed in
        ' the field.
        cDados.FieldByName("idIgnoraValidacoesIniciaisContabilizacao").AsBoolean = glbIgnoraValidacoesIniciaisContabilizacao
        funCarregaCamposAdicionais = True

    End Function
    ''' <summary>
    ''' Takes what funRetornaNivel returns for level 7 of the masked natureza code. Values 3, 4, 7
    ''' and 8 always count, and 9 counts only when glbUFPrefeitura is "SP".
    ''' </summary>
    Private Function funVerificaDividaAtiva(ByVal cdNaturezaReceita As String) As Boolean
        Dim glfDividaAtiva As Integer = funRetornaNivel(fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, cdNaturezaReceita), 7)
        funVerificaDividaAtiva = (glfDividaAtiva = 3) OrElse (glfDividaAtiva = 4) OrElse (glfDividaAtiva = 7) OrElse (glfDividaAtiva = 8) OrElse (glfDividaAtiva = 9 AndAlso glbUFPrefeitura = "SP")
    End Function
    ''' <summary>
    ''' Copies the fonte's idTipoVinculo into the container. The -1 default of supValorSQL marks "no
    ''' row", and in that case any existing value is kept.
    ''' </summary>
    Private Shared Sub subAjustaInformacoesTipoRecurso(ByVal parDados As SULibrary.clsContainer)

        Dim strSQL As String

        strSQL = "SELECT idTipoVinculo"
        strSQL = strSQL + " FROM FonteRecurso"
        strSQL = strSQL + " WHERE cdFonteRecurso = " & parDados.FieldByName("cdFonteRecurso").AsInteger

        Dim glfidTipoVinculo As Integer = supValorSQL(strSQL, 0, glbDataBaseCPODBC, "idTipoVinculo", -1)

        If glfidTipoVinculo <> -1 Then
            parDados.FieldByName("idTipoVinculo").AsInteger = glfidTipoVinculo
        End If

    End Sub
    ''' <summary>
    ''' Stores the superávit indicator and the account level for the debit and credit accounts
    ''' separately, each only when that account is positive. An indicator already set by the caller
    ''' is never overwritten, but the level fields always are.
    ''' </summary>
    Private Sub subCarregaIdSuperavitFinanceiro()

        Dim strIdSuperavitFinanceiro As String = ""
        Dim strNivelContabil As String = ""

        'Quando a contabilização for um crédito e um débito, deve verificar se existirá uma conta de superávit financeiro antes de chamar a rotina de finalidade de recurso
        If cDados.FieldByName("cdContaContabilDebito").AsInteger > 0 Then

            'Carrega o idSuperavitFinanceiro para o DÉBITO
            strIdSuperavitFinanceiro = funGetIdSuperavitFinanceiro(cDados.FieldByName("cdContaContabilDebito").AsInteger, strNivelContabil)
            ' strNivelContabil is shared by both calls. funGetIdSuperavitFinanceiro clears it
            ' first, so the credit level never inherits the debit one.
            cDados.FieldByName("cdNivelContaDebito").AsString = strNivelContabil

            If cDados.FieldExists("idSuperavitFinanceiroDebito") Then
                If String.IsNullOrEmpty(cDados.FieldByName("idSuperavitFinanceiroDebito").AsString) Then
                    cDados.FieldByName("idSuperavitFinanceiroDebito").AsString = strIdSuperavitFinanceiro
                End If
            End If

        End If

        If cDados.FieldByName("cdContaContabilCredito").AsInteger > 0 Then

            'Carrega o idSuperavitFinanceiro para o CRÉDITO
            strIdSuperavitFinanceiro = funGetIdSuperavitFinanceiro(cDados.FieldByName("cdContaContabilCredito").AsInteger, strNivelContabil)
            cDados.FieldByName("cdNivelContaCredito").AsString = strNivelContabil

            If cDados.FieldExists("idSuperavitFinanceiroCredito") Then
                If String.IsNullOrEmpty(cDados.FieldByName("idSuperavitFinanceiroCredito").AsString) Then
                    cDados.FieldByName("idSuperavitFinanceiroCredito").AsString = strIdSuperavitFinanceiro
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns "P" when the account's idIndicadorSuperavit is 0 and "F" otherwise, and returns the
    ''' account's level through parNivelContabil. Both come back empty when the query fails or the
    ''' account is not in DATAVIEW_CONTA_CONTABIL.
    ''' </summary>
    Public Function funGetIdSuperavitFinanceiro(ByVal parcdContaContabil As Integer, Optional ByRef parNivelContabil As String = "") As String

        ' Cleared first, so the level is empty on every path where no row is read.
        parNivelContabil = ""

        'Verifica se a Conta de Superávit é Financeiro ou Permanente
        Dim rdoContasSuperavit As DAORecordset

        Dim strSQL As String = "SELECT " +
                               "  CASE " +
                               "    WHEN idIndicadorSuperavit = 0 THEN 'P' " +
                               "    Else 'F' " +
                               "  END idIndicadorSuperavit, cdNivelContabil" +
                               " FROM DATAVIEW_CONTA_CONTABIL " +
                               "WHERE cdContaContabil = " & parcdContaContabil

        ' A failed recordset creation returns "" without closing, since no recordset is open to
        ' close.
        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.vbrsOpenForwardOnly, glbPlataforma, rdoContasSuperavit) Then

            funGetIdSuperavitFinanceiro = ""

        Else

            If Not rdoContasSuperavit.EOF Then
                funGetIdSuperavitFinanceiro = rdoContasSuperavit("idIndicadorSuperavit").Value
                parNivelContabil = rdoContasSuperavit("cdNivelContabil").Value
            Else
                funGetIdSuperavitFinanceiro = ""
            End If

            rdoContasSuperavit.Close()

        End If

    End Function

    ''' <summary>
    ''' Checks, after the engine has run, that the expected entries were produced. The two
    ''' liquidação/obrigação event groups count rows in PPAContasControleEmpenho for this sequence
    ''' and empenho; any other event compares the movement numbering with the nrSequenciaAtual
    ''' snapshot. It returns False with a message when the check fails, and False without a message
    ''' when a query fails.
    ''' </summary>
    Private Function funValidaLancamentosExecutados(ByRef parMensagemErro As String) As Boolean
        Dim locSQL As String
        ' Evento 2 with a recognised obligation needs exactly two control rows, one for each of
        ' the two control options. A count of 1 or 3 is reported the same way.
        If Evento = 2 AndAlso cDados.FieldByName("idObrigacaoReconhecida").AsInteger = 1 Then

            locSQL = "SELECT COUNT(1) Total"
            locSQL = locSQL + "  FROM PPAContasControleEmpenho"
            locSQL = locSQL + " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            locSQL = locSQL + "   AND nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
            locSQL = locSQL + "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            locSQL = locSQL + "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            locSQL = locSQL + "   AND idOpcao IN (" & enuTipoControleEmpenho.enuTipoControleEmpenho_2 & ", " & enuTipoControleEmpenho.enuTipoControleEmpenho_1 & ")"

            Using objRecCP As New RecordSetFinanceira

                If Not objRecCP.ExecSQL(locSQL, enuBancoFinanceira.bancoControleParcelas) Then
                    Return False
                End If
                If objRecCP("Total") <> 2 Then
                    parMensagemErro = "A contabilização parametrizada no sistema não gerou informações referentes a Conta da Obrigação Reconhecida por Competência ou a Conta do Montagem a Pagar." & vbNewLine & _
                                "Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta chamada está correta."
                    Return False
                End If

            End Using

        ElseIf Evento = enumEngrenagem.enuLiquidacao_3 _
            OrElse Evento = enumEngrenagem.enuLiquidacao_5 _
            OrElse (Evento = enumEngrenagem.enuObrigacaoReconhecidaCompetencia AndAlso cDados.FieldByName("idObrigacaoReconhecida").AsInteger = 0) Then

            ' These events need exactly one control row of the first option. The code separates
            ' zero (rows missing) from more than one (duplicated).
            locSQL = "SELECT COUNT(1) Total"
            locSQL = locSQL + "  FROM PPAContasControleEmpenho"
            locSQL = locSQL + " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            locSQL = locSQL + "   AND nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
            locSQL = locSQL + "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            locSQL = locSQL + "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            locSQL = locSQL + "   AND idOpcao = " & enuTipoControleEmpenho.enuTipoControleEmpenho_1

            Using objRecCP As New RecordSetFinanceira

                If Not objRecCP.ExecSQL(locSQL, enuBancoFinanceira.bancoControleParcelas) Then
                    Return False
                End If
                If objRecCP("Total") = 0 Then
                    parMensagemErro = "A contabilização parametrizada no sistema não gerou informações referentes a Conta do Montagem a Pagar." & vbNewLine & _
                                "Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta chamada está correta."
                    Return False
                End If
                If objRecCP("Total") > 1 Then
                    parMensagemErro = "A contabilização parametrizada no sistema gerou informações em duplicidade para a Conta do Montagem a Pagar." & vbNewLine & _
                                "Verifique se a regra de contabilização (CP/Cadastros/Configurações da Contabilização/Regras de Contabilização) criada para esta chamada está correta."
                    Return False
                End If

            End Using
        Else
            ' When the numbering has not moved past the value captured before the engine ran, no
            ' entries were posted. For example, snapshot 500 with current numbering 500 fails,
            ' while current numbering 502 passes.
            If cDados.FieldByName("nrSequenciaAtual").AsInteger >= fugObterNumeracaoAtual(enumProximaNumeracao.Movimento) Then
                parMensagemErro = "Não foram executados os lançamentos correspondentes ao fato contábil."
                funValidaLancamentosExecutados = False
                Exit Function
            End If
        End If

        funValidaLancamentosExecutados = True

    End Function

	''' <summary>
	''' Builds the error text into parMensagem and shows it in a message box unless running as a
	''' DLL. The engine's Retorno rows are joined with line breaks; without them, a fallback names
	''' the chamada of the current Evento and appends parDescricaoErro.
	''' </summary>
	Private Sub subMostraMensagem(ByVal parRetorno As clsContainer, ByVal parDescricaoErro As String, ByRef parMensagem As String, ByVal parExecucaoDLL As Boolean)
		If parRetorno.FieldExists("Retorno") Then
			parMensagem = parRetorno.FieldByName("Retorno").Join(vbNewLine)
		End If

		If String.IsNullOrWhiteSpace(parMensagem) Then
			parMensagem = "Não foi possível executar o lançamento contábil." & vbNewLine &
						  "Chamada: " & fugRetornaChamada(Evento) & vbNewLine & vbNewLine &
						  parDescricaoErro
		End If
		' In DLL mode the message is only built, never shown; the caller reads it back through its
		' ByRef argument.
		If parExecucaoDLL Then Exit Sub
        If Not String.IsNullOrEmpty(parMensagem) Then
            ' A message that contains the "<Excecao>" marker is not shown as-is; the translated
            ' parDescricaoErro is shown instead.
            If InStr(1, parMensagem, "<Excecao>") Then
                supSMsgBox(supRetornaErroTraduzido(parDescricaoErro), 48)
            Else
                supSMsgBox(parMensagem, 48)
            End If
        End If
    End Sub

    ''' <summary> Retorna se a chamada aceita regra de estorno no exercício atual.
    ''' </summary>
    Private Function FunRegrasComEstorno(parChamada As String) As Boolean

        ' Reports whether a chamada may be swapped for an "Estorno" rule. From the latest
        ' threshold year onward every chamada may; in the year before it, all but the Liquidacao_5
        ' chamada may; in earlier years seven liquidação-related chamadas are excluded.
        If glbExercicio >= 2022 Then
            Return True
        ElseIf glbExercicio >= 2021 Then
            Return parChamada <> fugRetornaChamada(enumEngrenagem.enuLiquidacao_5)
        Else
            Return parChamada <> fugRetornaChamada(enumEngrenagem.enuLiquidacao_3) AndAlso
                   parChamada <> fugRetornaChamada(enumEngrenagem.enuLiquidacao_5) AndAlso
                   parChamada <> fugRetornaChamada(enumEngrenagem.LiquidacaoDevolucaoDeducaoReceitaPropria) AndAlso
                   parChamada <> fugRetornaChamada(enumEngrenagem.enuLiquidacao_9) AndAlso
                   parChamada <> fugRetornaChamada(enumEngrenagem.enuLiquidacao_11) AndAlso
                   parChamada <> fugRetornaChamada(enumEngrenagem.ReducaoContaCorrentePropria) AndAlso
                   parChamada <> fugRetornaChamada(enumEngrenagem.AnularLiquidacao)
        End If
    End Function

    ''' <summary> Método que insere a palavra estorno no começo da chamada
    '''           e marca a variável "estornoComRegra" como verdadeira
    '''           quando existe uma regra de estorno ativa.
    ''' </summary>
    Public Sub CarregaCamposChamadaEstornoComRegra(ByRef parChamada As String)
        'Apenas para SP
        If glbUFPrefeitura <> "SP" Then Exit Sub

        'Verifica se é um movimento estorno e se existe uma regra de estorno
        If FunEhMovimentoEstorno(cDados.FieldByName("idEstorno").AsInteger, cDados.FieldByName("idFuncionalidade").AsInteger) AndAlso
            FunRegrasComEstorno(parChamada) AndAlso
            supExisteSQL($"SELECT TOP 1 1 FROM Regra WHERE nmChamada = 'Estorno {parChamada}' AND inAtiva = -1", 512, glbDataBasePAODBC) Then

            ' Runs only when glbUFPrefeitura is "SP", the fact is a reversal movement per
            ' FunEhMovimentoEstorno, the chamada is allowed by FunRegrasComEstorno, and an active
            ' Regra named "Estorno " plus the chamada exists. It reads idEstorno, so it must run
            ' after funCarregaCamposAdicionais. The prefixed name makes the engine run the
            ' reversal rule instead of the normal one.
            cDados.FieldByName("estornoComRegra").AsBoolean = True
            parChamada = "Estorno " & parChamada

        End If
    End Sub

    ''' <summary> Método que executa a contabilização.
    ''' </summary>
    ''' <param name="parSequenciaGerada"> Retorna o valor da sequencia é utilizado somente para a chamada 82, retornando o Estorno e o Novo Lançamento.
    ''' </param>
    Public Function Executar(Optional ByRef parMensagemErro As String = "",
                             Optional ByRef parExecucaoDLL As Boolean = False,
                             Optional ByVal parMantemConexao As Boolean = False,
                             Optional ByRef parSequenciaGerada As String = "",
                             Optional ByVal parMotorRegras As SULibrary.clsMotorRegras = Nothing) As Boolean
        ' The engine's output container. Its Protocolo, Sequencia, ListaContas and error fields
        ' are read after the run.
        Dim locRetorno As New SULibrary.clsContainer
        Dim locComando As String = ""
        Dim locMensagem As String = ""

        Try
            ' A caller-supplied engine replaces the field for this and later calls, and the
            ' WithEvents handlers move with it.
            If Not parMotorRegras Is Nothing Then
                glfMotorRegras = parMotorRegras
            End If

            Dim locNomeComando As String = "LancamentoContabil"
            ' With idTipoExecucao 3, the chamada lookup is skipped. locComando stays empty and the
            ' command name stays "LancamentoContabil", which is the command passed to
            ' ExecutaDireto.
            If cDados.FieldByName("idTipoExecucao").AsInteger <> 3 Then
                locComando = fugRetornaChamada(Evento)
                locNomeComando = fugRetornaNomeComando(locComando)

                ' An unknown Evento yields an empty chamada or command name and stops here before
                ' any field is derived.
                If String.IsNullOrEmpty(locComando) OrElse String.IsNullOrEmpty(locNomeComando) Then
                    subMostraMensagem(locRetorno, "Foi realizada uma chamada inválida ao Editor de Regras", locMensagem, parExecucaoDLL)
                    If parExecucaoDLL Then
                        parMensagemErro = locMensagem
                    End If
                    Return False
                End If
            End If

            ' Must run before the reversal-rule check and the container snapshot below, because
            ' both read idEstorno and other fields this step fills.
            If Not funCarregaCamposAdicionais(parMensagemErro) Then
                Return False
            End If

            ' Cleared on every call so that a True left over from a previous fact in the same
            ' container cannot select the reversal path.
            cDados.FieldByName("estornoComRegra").AsBoolean = False

            ' Reversals set idNaoConsisteInversaoSaldo, which the rules receive with the rest of
            ' the container.
            If cDados.FieldByName("idEstorno").AsInteger = 1 Then
                cDados.FieldByName("idNaoConsisteInversaoSaldo").AsInteger = 1
            End If

            'chamada do métode para indicar estorno via regra
            CarregaCamposChamadaEstornoComRegra(locComando)

            ' Command and DLL flag are written before the snapshot below, so the nested copy
            ' carries them too.
            cDados.FieldByName("Comando").AsString = locNomeComando
            cDados.FieldByName("execucaoDLL").AsBoolean = parExecucaoDLL

            'Criar o container do Comando.
            locRetorno.Insert()

            ' A fresh container is filled from cDados and stored inside cDados, giving the engine
            ' a copy of the fact as it stands right now.
            cDados.FieldByName("cDadosEngrenagemContabil").AsObject = New SULibrary.clsContainer
            cDados.FieldByName("cDadosEngrenagemContabil").AsObject.LoadFromContainer(cDados)

            'Necessário a adição da rotina "glfMotorRegras.Executa" para habilitar a execução pelo CPWin.
            Dim locCodUG As Short = glbPermissaoUG
            Dim locExecuta As Boolean

            ' Reversals without an active reversal rule always go to ExecutaDireto. Every other
            ' fact goes to Executa2 when idTipoExecucao is 0 or 1, and to ExecutaDireto when it is
            ' 2 or 3.
            If Not FunEhMovimentoEstorno(cDados.FieldByName("idEstorno").AsInteger, cDados.FieldByName("idFuncionalidade").AsInteger) OrElse  'Se não é uma funcionalidade de estorno
               cDados.FieldByName("estornoComRegra").Value Then                                                                       'Valida também se a regra já está ativa

                If cDados.FieldByName("idTipoExecucao").AsInteger <> 0 Then
                    locExecuta = (cDados.FieldByName("idTipoExecucao").AsInteger = 1)                           'Contabilização pela Engrenagem Contábil
                Else
                    locExecuta = True
                End If
            Else
                locExecuta = False
            End If

            If locExecuta Then
                ' glbPermissaoUG was saved in locCodUG before the run and is written back right
                ' after it on both paths, before any success check, so the engine run does not
                ' leave a different unidade permission behind.
                Dim locSucesso As Boolean = glfMotorRegras.Executa2(locComando, 1, cDados, locRetorno)
                'Necessário ajuste para a Prefeitura não receber erro de permissão em UG.
                glbPermissaoUG = locCodUG
                subPreencheUsuario()

                ' Cleared before the flag-specific checks below, so it is 1 only when this run
                ' reported a synthetic-account error.
                cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 0
                ' In background execution, any idErroContabilizacaoContaSintetica field in the
                ' return sets the flag to 1 and switches to DLL mode, so nothing is shown on
                ' screen.
                If cDados.FieldByName("idExecucaoSegundoPlano").AsInteger = 1 Then
                    If locRetorno.FieldExists("idErroContabilizacaoContaSintetica") Then
                        locRetorno.Locate("idErroContabilizacaoContaSintetica", 1)
                        cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1
                        parExecucaoDLL = True
                    End If
                ElseIf cDados.FieldByName("idAlteraComportamentoPRONIMGP").AsInteger = 1 Then
                    ' In this mode the returned flag value is copied instead of forced to 1, and
                    ' DLL mode is switched on in the same way.
                    If locRetorno.FieldExists("idErroContabilizacaoContaSintetica") Then
                        locRetorno.Locate("idErroContabilizacaoContaSintetica", 1)
                        cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = locRetorno.FieldByName("idErroContabilizacaoContaSintetica").AsInteger
                        parExecucaoDLL = True
                    End If
                ElseIf cDados.FieldByName("idAlteraComportamentoPRONIMGP").AsInteger = 2 AndAlso
                       locRetorno.FieldExists("ListaContas") AndAlso
                       locRetorno.FieldByName("ListaContas").AsObject.Count > 0 Then
                    ' With mode 2 and a non-empty returned account list, the run counts as a
                    ' success even if Executa2 reported failure. idTipoExecucao becomes 1, so the
                    ' lists are copied back below and the numbering check is skipped.
                    cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1
                    cDados.FieldByName("idTipoExecucao").AsInteger = 1
                    locSucesso = True
                End If

                ' funFinalizaComErro rolls back when needed, shows or returns the message, and
                ' returns False.
                If Not locSucesso Then
                    Return funFinalizaComErro(locRetorno, glfMotorRegras.DescricaoErro, locMensagem, parExecucaoDLL, parMensagemErro)
                End If

                ' Only type 1 copies the engine's ListaContas and DadosDivida into fresh
                ' containers inside cDados for the caller to read afterwards.
                If cDados.FieldByName("idTipoExecucao").AsInteger = 1 Then
                    cDados.FieldByName("ListaContas").AsObject = New SULibrary.clsContainer
                    cDados.FieldByName("ListaContas").AsObject.LoadFromContainer(locRetorno.FieldByName("ListaContas").AsObject) 'Retorna as contas para a Engrenagem
                    cDados.FieldByName("DadosDivida").AsObject = New SULibrary.clsContainer
                    cDados.FieldByName("DadosDivida").AsObject.LoadFromContainer(locRetorno.FieldByName("DadosDivida").AsObject)    'Retorna os dados da divida fundada para a Engrenagem
                End If
            Else
                ' ExecutaDireto is called with the command name stored in cDados. It is passed an
                ' empty description, so on failure the text comes from the returned Retorno field
                ' or the generic fallback.
                If Not glfMotorRegras.ExecutaDireto(cDados.FieldByName("Comando").AsString, cDados, locRetorno) Then
                    'Necessário ajuste para a Prefeitura não receber erro de permissão em UG.
                    glbPermissaoUG = locCodUG
                    Return funFinalizaComErro(locRetorno, "", locMensagem, parExecucaoDLL, parMensagemErro)
                End If

                'Necessário ajuste para a Prefeitura não receber erro de permissão em UG.
                glbPermissaoUG = locCodUG
            End If

            ' Types 0, 2 and 3 still need proof that entries were posted. Type 1 is checked only
            ' through the account list it returned.
            Select Case cDados.FieldByName("idTipoExecucao").AsInteger
                Case 0, 2, 3    'Contabilização direta pelo Sistema, pela Cadeia de processamento ou pela contabilização de restos não processados.

                    Dim mensagemErro As String = ""
                    If Not funValidaLancamentosExecutados(mensagemErro) Then
                        Return funFinalizaComErro(locRetorno, mensagemErro, locMensagem, parExecucaoDLL, parMensagemErro)
                    End If

            End Select

            ' Verificar se o Fato Contábil retornou <Protocolo>.
            If locRetorno.FieldExists("Protocolo") Then
                ' RegistroInserido becomes True when the joined Protocolo values are not blank.
                glfRegistroInserido = Not String.IsNullOrWhiteSpace(locRetorno.FieldByName("Protocolo").Join(""))
            End If

            ' Verificar se o Fato Contábil retornou <Sequencia>.
            If locRetorno.FieldExists("Sequencia") Then
                ' Multiple sequence values are joined with commas. For example, returned rows 41
                ' and 42 give "41,42".
                parSequenciaGerada = locRetorno.FieldByName("Sequencia").Join(",")
            End If

            ' The set of entries used is stored back in cDados as a comma-joined string.
            If locRetorno.FieldExists("idConjuntoLancamentoUtilizado") Then
                cDados.FieldByName("idConjuntoLancamentoUtilizado").AsString = locRetorno.FieldByName("idConjuntoLancamentoUtilizado").Join(",")
            End If

            Return True

        Catch er As Exception
            ' In DLL mode the exception text goes back to the caller; otherwise it is shown. The
            ' specific error number tested next gets a shorter message with style 48, and every
            ' other error is translated and shown with style 16.
            If parExecucaoDLL Then
                parMensagemErro = Err.Description
            ElseIf Err.Number = -2147221504 Then
                supSMsgBox("Não foi possível efetuar a contabilização dos lançamentos. " & Err.Description, 48)
            Else
                supSMsgBox(supRetornaErroTraduzido(Err()), 16)
            End If

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Shared exit for failed runs. It rolls back an open transaction unless the fact comes from
    ''' the payroll or asset-control systems, then builds the message through subMostraMensagem and,
    ''' in DLL mode, copies it into parMensagemErro. It always returns False.
    ''' </summary>
    Private Function funFinalizaComErro(ByVal locRetorno As clsContainer, parDescricao As String, parMensagem As String, parExecucaoDLL As Boolean, ByRef parMensagemErro As String) As Boolean
        'Se estiver em um processo transacional, desfazer o fato.
        If glbInTransacao Then

            ' For those two systems the transaction is left open here, so the caller decides what
            ' happens to it.
            Select Case cDados.FieldByName("idSistema").AsInteger
                Case enumIDSistema.FolhaDePagamento,
                     enumIDSistema.ControleDePatrimonio
                    'Não dar "Roolback". Pois é apresentada uma mensagem em tela de execução com um ok, só após ele contabiliza.
                Case Else
                    sugRollback()
            End Select

        End If

        ' parMensagem is ByVal, so the text built here is only local; the next lines are the sole
        ' way it reaches the caller.
        subMostraMensagem(locRetorno, parDescricao, parMensagem, parExecucaoDLL)
        If parExecucaoDLL Then
            parMensagemErro = parMensagem
        End If
        Return False

    End Function
    ''' <summary>
    ''' Opens the technical-notes form modally for the rules screen when the editor's extra button
    ''' is pressed. This happens only when fugModuloCPWIN is True.
    ''' </summary>
    Private Sub glfButtonBar_OutrosEventos(ByVal parEvento As String) Handles glfButtonBar.OutrosEventos
        If fugModuloCPWIN() Then
            Select Case parEvento
                Case "Anotações Técnicas"
                    Using locfrmAnotacaoTecnica As New frmAnotacaoTecnica
                        locfrmAnotacaoTecnica.Tela = enumTelas.enuTela_RegrasContabilizacao
                        locfrmAnotacaoTecnica.Show(1)
                    End Using
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Supplies the connection-file path when the engine asks for the "Financeiro" service. For any
    ''' other service, Caminho is left as the engine passed it.
    ''' </summary>
    Private Sub glfMotorRegras_ConectarServico(ByVal Servico As String, ByRef Caminho As String) Handles glfMotorRegras.ConectarServico
		Select Case Servico
			Case "Financeiro"
				Caminho = MontaStringConexao()
		End Select
	End Sub
	''' <summary>
	''' Keeps a late-bound reference to the editor's button bar so its OutrosEventos reaches the
	''' handler above. The button's enabled argument is True only outside a client license.
	''' </summary>
	Private Sub glfMotorRegras_EditorLoad(ByVal Editor As Object) Handles glfMotorRegras.EditorLoad
		If fugModuloCPWIN() Then
			glfButtonBar = Editor.sbbButtonBar

            glfButtonBar.Buttons.Add("Anotações Técnicas", "", False, True, Not fugLicencaUsoCliente(), fugMdiPrincipal.imlIcone16.ListImages("ANOTACAO_TECNICA").Picture)
		End If
	End Sub
	''' <summary>
	''' Vetoes deleting a rule that any Movimento row references through cdRegraMotor.
	''' </summary>
	Private Sub glfMotorRegras_ExcluiRegra(ByVal Regra As String, ByRef Cancela As Boolean) Handles glfMotorRegras.ExcluiRegra
		Dim locSQL As String
		' Cancela is set to True before anything else, so a failed count query also blocks the
		' deletion; only a count of zero clears it.
		Cancela = True
		locSQL = "SELECT COUNT(1) Total FROM Movimento"
		locSQL = locSQL + " WHERE cdRegraMotor = " & funSQLAjustaString(Regra)

        Using objRecRegra As New RecordSetFinanceira
            objRecRegra.setSQL(locSQL, enuBancoFinanceira.bancoFinanceiro)

            If Not objRecRegra.Exec Then Exit Sub

            If objRecRegra("Total") > 0 Then
                supSMsgBox("A regra foi utilizada em movimentações contábeis e não pode ser excluída.", 48)
                Exit Sub
            End If
        End Using

        Cancela = False
    End Sub
	''' <summary>
	''' The four handlers below forward the engine's field-value, table-lookup, description and
	''' validation requests unchanged to shared module routines.
	''' </summary>
	Private Sub glfMotorRegras_ValorCampo(ByVal Campo As String, ByRef Valor As String) Handles glfMotorRegras.ValorCampo
		subMotorRegras_ValorCampo(Campo, Valor)
	End Sub
	Private Sub glfMotorRegras_ConsultaTabela(ByVal Consulta As String, ByRef Retorno As String) Handles glfMotorRegras.ConsultaTabela
		subMotorRegras_Consulta(Consulta, Retorno)
	End Sub
	Private Sub glfMotorRegras_DescricaoCampo(ByVal Campo As String, ByVal Valor As String, ByRef Descricao As String) Handles glfMotorRegras.DescricaoCampo
		subMotorRegras_Descricao(Campo, Valor, Descricao)
	End Sub
	Private Sub glfMotorRegras_ValidaCampo(ByVal Campo As String, ByVal Valor As String, ByRef Cancela As Boolean) Handles glfMotorRegras.ValidaCampo
		subMotorRegras_Valida(Campo, Valor, Cancela)
	End Sub

	''' <summary>
	''' Sets idDevolucaoTransferenciaFinanceira to 1 only when glbUsaAudesp is on, the functionality
	''' is 15, and the extra-budget empenho is linked to a financial transfer changed in the current
	''' exercise whose destination órgão maps to this same unidade. Otherwise the flag is 0.
	''' </summary>
	Private Shared Sub subRetornaSeDevolucaoTransferenciaFinanceira(ByVal parDados As clsContainer)

        ' Reset first, so a value left from an earlier fact in the same container never survives.
        parDados.FieldByName("idDevolucaoTransferenciaFinanceira").AsInteger = 0

        'Se estiver usando o módulo audesp, o movento estiver relacionado a uma transferencia financeira e ela for uma devolução,
		'a transferencia está sendo gerada em uma nova transferência.
		If glbUsaAudesp AndAlso parDados.FieldByName("idFuncionalidade").AsInteger = 15 AndAlso
			supExisteSQL("SELECT EE.cdUnidadeGestora" &
			  		  "  FROM EmpenhoExtra EE" &
					  " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPATransferenciaFinanceiraFR AS PPATFFR" &
					  "     ON PPATFFR.idTransferenciaFinanceiraFR = EE.idTransferenciaFinanceiraFR" &
					  " INNER JOIN QueryTransferenciaFinanceira QTF" &
					  "     ON QTF.idTransferenciaFinanceira = PPATFFR.idTransferenciaFinanceira" &
					  " WHERE EE.cdUnidadeGestora = " & parDados.FieldByName("cdUnidadeGestora").AsInteger &
					  "   AND EE.dtAnoEmissao = " & parDados.FieldByName("dtAnoEmissao").AsInteger &
					  "   AND EE.nrEmpenho = " & funSQLAjustaString(parDados.FieldByName("nrEmpenho").AsString) &
					  "   AND (SELECT TOP 1 cdUnidadeGestora" &
					  "          FROM OrgaoUnidade" &
					  "         WHERE OrgaoUnidade.cdunidade = 0" &
					  "           AND OrgaoUnidade.cdorgao = QTF.cdOrgaoUGDestino) = EE.cdUnidadeGestora" &
					  "   AND YEAR(QTF.dtAlteracao) = " & glbExercicio, 0, glbDatabaseMvtoODBC) Then
            ' Set only when supExisteSQL finds at least one such linked transfer.
            parDados.FieldByName("idDevolucaoTransferenciaFinanceira").AsInteger = 1
        End If

    End Sub

End Class
