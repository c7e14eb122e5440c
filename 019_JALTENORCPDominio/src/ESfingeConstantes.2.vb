''' <summary>
''' Gathers shared constants and enumerations for filtering, listing and transmitting records:
''' report modules, subjects, grid columns, transmission and generation statuses, operations and
''' JSON result kinds. Several enums pair each member with a text in the EnumValue attribute, so the
''' number and the text must both be kept right when an entry changes.
''' </summary>
Public Module ESfingeConstantes

#Region "Constantes"

    ''' <summary>
    ''' Kept as text rather than a Date, so each user must parse it.
    ''' </summary>
    Public Const DATA_INICIO_FILTRO As String = "01/01/2021"
    Public Const DIAS_ENVIO_EVENTO As Integer = 0
    Public Const CNT_VERSAO_TCE_2021_1_06 As String = "2021-1.06"

#End Region 'Constantes

#Region "Enumeradores"


    Public Enum ModuloPrestacaoContasTCE
        PLANEJAMENTO = 1
        EXECUCAO_ORCAMENTARIA = 2
        REGISTROS_CONTABEIS = 3
        GESTAO_FISCAL = 4
    End Enum

    Public Enum enuAbas
        FILTRO
        RESULTADO
    End Enum

    ''' <remarks>
    ''' 1       ALTERACAO_ORCAMENTARIA
	'''2       EMPENHO
	'''3       ESTORNO_EMPENHO
	'''4       LIQUIDACAO
	'''5       ESTORNO_LIQUIDACAO
	'''6       SUBEMPENHO
	'''7       ESTORNO_SUBEMPENHO
	'''8       PAGAMENTO_EMPENHO
	'''9       ESTORNO_PAGAMENTO_EMPENHO
	'''10       PLANO_PLURIANUAL
	''' </remarks>
	Public Enum enuAssuntoTCE As Byte
		TODOS = 0
        ALTERACAO_ORCAMENTARIA = 1
        EMPENHO = 2
        ESTORNO_EMPENHO = 3
        LIQUIDACAO = 4
        ESTORNO_LIQUIDACAO = 5
        SUBEMPENHO = 6
        ESTORNO_SUBEMPENHO = 7
        PAGAMENTO_EMPENHO = 8
        ESTORNO_PAGAMENTO_EMPENHO = 9
        PLANO_PLURIANUAL = 10
		LDO_LEI_DIRETRIZES_ORCAMENTARIAS = 11
		LOA_LEI_ORCAMENTARIA_ANUAL = 12
		ALTERACAO_PPA = 13
		META_FISICA_REALIZADA = 14
		GESTAO_FISCAL = 15
		REGISTROS_CONTABEIS_MUNICIPAIS_EXCETO_EMPRESAS_ASSOCIACOES = 16
    End Enum

    ''' <summary>
    ''' Values run 1 to 12 with no gaps; renumbering one changes every place that relies on that
    ''' number.
    ''' </summary>
    Public Enum enuColunasArquivos
        ''' <summary>
        ''' Selecao
        ''' </summary>
        SELECAO = 1
        ''' <summary>
        ''' Status Geração
        ''' </summary>
        STATUS = 2
        ''' <summary>
        ''' Transmissão
        ''' </summary>
        TRANSMISSÃO = 3
        ''' <summary>
        ''' Operações disponíveis
        ''' </summary>
        OPERACAO = 4
        ''' <summary>
        ''' Evento
        ''' </summary>
        EVENTO = 5
        ''' <summary>
        ''' Sequencia
        ''' </summary>
        SEQUENCIA = 6
        ''' <summary>
        ''' UG
        ''' </summary>
        UG = 7
        ''' <summary>
        ''' Data do Evento
        ''' </summary>
        DATAEVENTO = 8
        ''' <summary>
        ''' Data Limite
        ''' </summary>
        DATALIMITE = 9
        ''' <summary>
        ''' Prazo
        ''' </summary>
        PRAZO = 10
        ''' <summary>
        ''' Arquivo
        ''' </summary>
        ARQUIVO = 11
        ''' <summary>
        ''' Retorno
        ''' </summary>
        RETORNO = 12
    End Enum

    Public Enum enuSituacaoTransmissao As Short
        TODOS
        PENDENTE
        PROCESSANDO
        SUCESSO
        ERRO
    End Enum

	''' <summary>
	''' Same order as enuSituacaoTransmissao, 0 to 4, so Realizada matches SUCESSO and
	''' TransmissaoComErro matches ERRO by number.
	''' </summary>
	Public Enum enuSituacaoTransmissaoConsulta As Byte
		<[AS].Comum.EnumValue("Todos")> Todos
		<[AS].Comum.EnumValue("Pendente")> Pendente
		<[AS].Comum.EnumValue("Processando")> Processando
		<[AS].Comum.EnumValue("Realizada")> Realizada
		<[AS].Comum.EnumValue("Transmissão com Erro")> TransmissaoComErro
	End Enum

    ''' <summary>
    ''' Starts at 1, so a zero value matches no member; 2 to 4 describe generation results and 5 to
    ''' 7 transmission results.
    ''' </summary>
    Public Enum enuStatusAssunto As Short
		<[AS].Comum.EnumValue("Pendente")> PENDENTE = 1
		<[AS].Comum.EnumValue("Pronto para Transmissão")> GERACAO_OK = 2
		<[AS].Comum.EnumValue("Com Aviso")> GERACAO_AVISO = 3
		<[AS].Comum.EnumValue("Com Crítica")> GERACAO_CRITICA = 4
		<[AS].Comum.EnumValue("Processando Transmissão")> TRANSMISSAO_PROCESSANDO = 5
		<[AS].Comum.EnumValue("Transmissão com Erro")> TRANSMISSAO_ERRO = 6
		<[AS].Comum.EnumValue("Transmissão Realizada")> TRANSMISSAO_OK = 7
	End Enum

	Public Enum enuTipoOperacao
        TODOS
        ENVIAR
        CANCELAR
        ALTERAR
        CANCELARALTERACAO
        NENHUMA
    End Enum

    Public Enum enuColunasHistorico
        OPERACAO = 1
        TRANSMISSAO = 2
        DATA_HORA = 3
        USUARIO = 4
        JSON_ENVIO = 5
        JSON_RETORNO = 6
    End Enum

	''' <summary>
	''' Values start at 1, so the default 0 is not a member.
	''' </summary>
	Public Enum enuJson
		JSON = 1
		CRITICA = 2
		ERRO = 3
        INFORMACAO = 4
	End Enum
#End Region 'Enumeradores

End Module
