' Assigns and maintains sequential numbers for many database tables through a counter DAO that the
' whole class shares. ObterDados turns an enumProximaNumeracao value into the counter's table name
' and field name, and fills in a default unidade gestora and, for year-based counters, a default
' exercise. ObterProximaNumeracao passes those values to ObterProximaNumeracaoTabelaCampo, which
' reads the stored value, returns it and writes back that value plus one. ObterNumeracaoAtual only
' reads, AtualizaNumeracaoAtual writes a value the caller gives, and
' RecalcularProximaNumeracaoTabelaCampo leaves the work to the DAO. The provider, factory and DAO
' are Shared, so every instance uses the same objects, and the constructor's mock switch changes
' them for all instances.
Imports System.Reflection

Imports AutoMapper

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Imports VBLibrary

Public Class ProximaNumeracaoServico
    Implements IProximaNumeracaoServico


    ''' <summary>
    ''' Shared field initializers run in the order they are written, so provider must come before
    ''' factory and factory before proximaNumeracaoDAO; moving these lines would build the factory
    ''' from an unset provider name.
    ''' </summary>
    Shared provider As String = "ado.net"
    ''' <summary>
    ''' Built once for the type from the "ado.net" provider name; it is replaced only when an
    ''' instance is constructed with dataProviderMock set to True.
    ''' </summary>
    Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' The single DAO that every method of every instance reads and writes counters through,
    ''' because the field is Shared.
    ''' </summary>
    Shared proximaNumeracaoDAO As IProximaNumeracaoDAO = factory.ProximaNumeracaoDao

    'Adicionado para correção do CA2111 (update3.24)
    ' Esse codigo foi acrescentado para resolver o problema da regra CA2111
    ' Para referência, consultar: http://msdn.microsoft.com/pt-br/library/ms182290(v=vs.90).aspx
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' The disposing flag is not checked, and proximaNumeracaoDAO is a Shared field, so this
        ' disposes the one DAO object that every instance of the class is using.
        proximaNumeracaoDAO.Dispose()

    End Sub

    ''' <summary>
    ''' Follows the usual dispose pattern: it runs the overridable Dispose(True) first, then
    ''' SuppressFinalize tells the runtime not to run a finalizer for this object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub


    ''' <summary>
    ''' With the default False the Shared ado.net DAO is kept as it is; with True the Shared
    ''' provider, factory and DAO are rebuilt, which also changes them for instances that already
    ''' exist.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If dataProviderMock = True Then
            ' OpenExeConfiguration with this assembly's own location opens the config file that
            ' belongs to this assembly, not the host program's; if the "DataProviderMock" key is
            ' missing, Settings returns Nothing and reading .Value throws.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            proximaNumeracaoDAO = factory.ProximaNumeracaoDao
        End If

        ' Runs on every construction, so the mapping that ObterNumeracaoAtual and
        ' AtualizaNumeracaoAtual use through the static Mapper.Map is in place before either of
        ' them can be called on this instance.
        AutoMapperConfig.InicializarAutoMapperProximaNumeracao()

    End Sub


    ''' <summary>
    ''' The parameter order here is control, unidade gestora, exercise, while the public callers
    ''' take exercise before unidade gestora and swap them when they call this method. The method
    ''' builds a description of the counter and never touches the database.
    ''' </summary>
    Public Function ObterDados(ByVal parControleNumeracao As Dominio.enumProximaNumeracao, parcdUnidadeGestora As Short, parExercicio As Short) As ProximaNumeracaoViewModel Implements IProximaNumeracaoServico.ObterDados

        Dim resultado As New ProximaNumeracaoViewModel()
        ' -1 is the sentinel for the default unidade gestora: for example, -1 becomes
        ' ParametrosSistema.UGCriacao, while 0 or any other value is kept as it is.
        resultado.CodigoUnidadeGestora = If(parcdUnidadeGestora = -1, ParametrosSistema.UGCriacao, parcdUnidadeGestora)
        ' Set first from the caller, and may be replaced further down when it is 0 and the counter
        ' is year-based.
        resultado.Exercicio = parExercicio

        ' Each enum value chooses the table and field strings that reach the DAO as that counter's
        ' identity. There is no Case Else, so a value not listed leaves NomeTabela and NomeCampo
        ' unassigned by this method. Some table strings differ from the enum names (for example
        ' Movimento_OBE uses OBE_MOVIMENTO and PPLRequisicao uses ADM_REQUISICAO), so go by the
        ' string, not the enum name.
        Select Case parControleNumeracao
            Case Dominio.enumProximaNumeracao.ComplementoHistorico
                resultado.NomeTabela = "COMPLEMENTOHISTORICO"
                resultado.NomeCampo = "nrComplHistorico"
            Case Dominio.enumProximaNumeracao.Movimento
                resultado.NomeTabela = "Movimento"
                resultado.NomeCampo = "nrSequencia"
            Case Dominio.enumProximaNumeracao.Autenticacao
                resultado.NomeTabela = "MovimentoAutenticacao"
                resultado.NomeCampo = "nrSequenciaAutenticacao"
            Case Dominio.enumProximaNumeracao.ArtigoCaixa
                resultado.NomeTabela = "ArtigoCaixa"
                resultado.NomeCampo = "nrArtigoCaixa"
            Case Dominio.enumProximaNumeracao.EmpenhoOrcamentario
                resultado.NomeTabela = "Empenho"
                resultado.NomeCampo = "nrEmpenho"
            ' Uses the same field name as EmpenhoOrcamentario but a different table, so the two
            ' kinds of empenho are counted separately.
            Case Dominio.enumProximaNumeracao.EmpenhoExtraOrcamentario
                resultado.NomeTabela = "EmpenhoExtra"
                resultado.NomeCampo = "nrEmpenho"
            Case Dominio.enumProximaNumeracao.ReservaDeSaldo
                resultado.NomeTabela = "ReservaSaldo"
                resultado.NomeCampo = "nrNotaReservaSaldo"
            Case Dominio.enumProximaNumeracao.OrdemPagamento
                resultado.NomeTabela = "OrdemPagamento"
                resultado.NomeCampo = "nrOrdemPagto"
            Case Dominio.enumProximaNumeracao.NotaLiquidacao
                resultado.NomeTabela = "NotaLiquidacao"
                resultado.NomeCampo = "nrNotaLiquidacao"
            Case Dominio.enumProximaNumeracao.GuiaRecolhimento
                resultado.NomeTabela = "GuiaRecolhimento"
                resultado.NomeCampo = "nrGuiaRecolhimento"
            Case Dominio.enumProximaNumeracao.PPANaturezaDespesa
                resultado.NomeTabela = "PPANaturezaDespesa"
                resultado.NomeCampo = "idNaturezaDespesa"
            Case Dominio.enumProximaNumeracao.PPANaturezaDespesaOcorrencia
                resultado.NomeTabela = "PPANaturezaDespesaOcorrencia"
                resultado.NomeCampo = "idNaturezaDespesaOcorrencia"
            Case Dominio.enumProximaNumeracao.PPANaturezaReceita
                resultado.NomeTabela = "PPANaturezaReceita"
                resultado.NomeCampo = "idNaturezaReceita"
            Case Dominio.enumProximaNumeracao.PPANaturezaReceitaOcorrencia
                resultado.NomeTabela = "PPANaturezaReceitaOcorrencia"
                resultado.NomeCampo = "idNaturezaReceitaOcorrencia"
            Case Dominio.enumProximaNumeracao.PPACodigoAplicacao
                resultado.NomeTabela = "PPACodigoAplicacao"
                resultado.NomeCampo = "idCodigoAplicacao"
            Case Dominio.enumProximaNumeracao.PPAPlanoContaFuncionamento
                resultado.NomeTabela = "PPAPlanoContaFuncionamento"
                resultado.NomeCampo = "idPlanoContaFuncionamento"
            Case Dominio.enumProximaNumeracao.PPANaturezaDespesaGrupos
                resultado.NomeTabela = "PPANaturezaDespesaGrupos"
                resultado.NomeCampo = "idNaturezaDespesaGrupos"
            Case Dominio.enumProximaNumeracao.PPANaturezaDespesaGruposDesp
                resultado.NomeTabela = "PPANaturezaDespesaGruposDesp"
                resultado.NomeCampo = "idNaturezaDespesaGruposDesp"
            Case Dominio.enumProximaNumeracao.PPAPlanoConta
                resultado.NomeTabela = "PPAPlanoConta"
                resultado.NomeCampo = "cdContaContabil"
            Case Dominio.enumProximaNumeracao.PPAPlanoContaOcorrencia
                resultado.NomeTabela = "PPAPlanoContaOcorrencia"
                resultado.NomeCampo = "idPlanoContaOcorrencia"
            Case Dominio.enumProximaNumeracao.PPAPlanoContaVigencia
                resultado.NomeTabela = "PPAPlanoContaVigencia"
                resultado.NomeCampo = "idPlanoContaVigencia"
            Case Dominio.enumProximaNumeracao.PPANaturezaReceitaVigencia
                resultado.NomeTabela = "PPANaturezaReceitaVigencia"
                resultado.NomeCampo = "idNaturezaReceitaVigencia"
            Case Dominio.enumProximaNumeracao.PPANaturezaDespesaVigencia
                resultado.NomeTabela = "PPANaturezaDespesaVigencia"
                resultado.NomeCampo = "idNaturezaDespesaVigencia"
            Case Dominio.enumProximaNumeracao.PPATipoGrupoAssunto
                resultado.NomeTabela = "PPATipoGrupoAssunto"
                resultado.NomeCampo = "idTipoGrupoAssunto"
            Case Dominio.enumProximaNumeracao.PPAGrupoAssunto
                resultado.NomeTabela = "PPAGrupoAssunto"
                resultado.NomeCampo = "idGrupoAssunto"
            Case Dominio.enumProximaNumeracao.PPAContasControleEmpenho
                resultado.NomeTabela = "PPAContasControleEmpenho"
                resultado.NomeCampo = "idContasControleEmpenho"
            Case Dominio.enumProximaNumeracao.Despesa
                resultado.NomeTabela = "Despesa"
                resultado.NomeCampo = "cdDespesa"
            ' Receita and Receita_cdReceita both point at the Receita table but at different
            ' fields, ID and cdReceita, so they are two separate counters on one table.
            Case Dominio.enumProximaNumeracao.Receita
                resultado.NomeTabela = "Receita"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.Receita_cdReceita
                resultado.NomeTabela = "Receita"
                resultado.NomeCampo = "cdReceita"
            Case Dominio.enumProximaNumeracao.MovimentoCC_TCE
                resultado.NomeTabela = "MovimentoCC_TCE"
                resultado.NomeCampo = "nrSequenciaCC_TCE"
            Case Dominio.enumProximaNumeracao.PPANaturezaReceitaGrupos
                resultado.NomeTabela = "PPANaturezaReceitaGrupos"
                resultado.NomeCampo = "idNaturezaReceitaGrupos"
            Case Dominio.enumProximaNumeracao.PPANaturezaReceitaGruposRec
                resultado.NomeTabela = "PPANaturezaReceitaGruposRec"
                resultado.NomeCampo = "idNaturezaReceitaGruposRec"
            Case Dominio.enumProximaNumeracao.PPALancamentoObrigacao
                resultado.NomeTabela = "PPALancamentoObrigacao"
                resultado.NomeCampo = "nrSequenciaObrigacao"
            Case Dominio.enumProximaNumeracao.PPAPlanoContaNivel
                resultado.NomeTabela = "PPAPlanoContaNivel"
                resultado.NomeCampo = "idPlanoContaNivel"
            Case Dominio.enumProximaNumeracao.PPANaturezaReceitaNivel
                resultado.NomeTabela = "PPANaturezaReceitaNivel"
                resultado.NomeCampo = "idNaturezaReceitaNivel"
            Case Dominio.enumProximaNumeracao.PPANaturezaDespesaNivel
                resultado.NomeTabela = "PPANaturezaDespesaNivel"
                resultado.NomeCampo = "idNaturezaDespesaNivel"
            Case Dominio.enumProximaNumeracao.ParametrosPPA
                resultado.NomeTabela = "ParametrosPPA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.ParametrosPLFuncFR
                resultado.NomeTabela = "ParametrosPLFuncFR"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.ParametrosPLFuncDF
                resultado.NomeTabela = "ParametrosPLFuncDF"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FuncionalidadeDR
                resultado.NomeTabela = "FuncionalidadeDR"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.MovimentoCronograma
                resultado.NomeTabela = "MovimentoCronograma"
                resultado.NomeCampo = "nrSequenciaCronograma"
            Case Dominio.enumProximaNumeracao.PPAPlanoContaGruposContas
                resultado.NomeTabela = "PPAPlanoContaGruposContas"
                resultado.NomeCampo = "idPlanoContaGruposContas"
            Case Dominio.enumProximaNumeracao.BARRA_BOTOES
                resultado.NomeTabela = "BARRA_BOTOES"
                resultado.NomeCampo = "ID"
            ' The enum name ends in USUARIOS but the table string is BARRA_BOTOES_USUARIO;
            ' changing the string to match would send a different table name to the DAO.
            Case Dominio.enumProximaNumeracao.BARRA_BOTOES_USUARIOS
                resultado.NomeTabela = "BARRA_BOTOES_USUARIO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.ControleRetencao
                resultado.NomeTabela = "ControleRetencao"
                resultado.NomeCampo = "nrLancamento"
            Case Dominio.enumProximaNumeracao.CONFIGURACAO_NATUREZA_RECEITA
                resultado.NomeTabela = "CONFIGURACAO_NATUREZA_RECEITA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.ConfiguracaoNaturezaReceitaVigencia
                resultado.NomeTabela = "CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.MovimentoProgramacaoFinanceira
                resultado.NomeTabela = "MovimentoProgramacaoFinanceira"
                resultado.NomeCampo = "nrSequenciaProgramacao"
            Case Dominio.enumProximaNumeracao.MovimentoVPD
                resultado.NomeTabela = "MovimentoVPD"
                resultado.NomeCampo = "nrSequenciaMovimentoVPD"
            Case Dominio.enumProximaNumeracao.MovimentoVPA
                resultado.NomeTabela = "MovimentoVPA"
                resultado.NomeCampo = "nrSequenciaMovimentoVPA"
            Case Dominio.enumProximaNumeracao.PPACentroCusto
                resultado.NomeTabela = "PPACentroCusto"
                resultado.NomeCampo = "cdCentroCusto"
            Case Dominio.enumProximaNumeracao.Movimento_OBE
                resultado.NomeTabela = "OBE_MOVIMENTO"
                resultado.NomeCampo = "nrReferenciaEnvio"
            Case Dominio.enumProximaNumeracao.FATO_GERADOR_CONTRIBUICAO
                resultado.NomeTabela = "FATO_GERADOR_CONTRIBUICAO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FUNDO_RECEBEDOR
                resultado.NomeTabela = "FUNDO_RECEBEDOR"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.MODULO_FUNCIONALIDADE
                resultado.NomeTabela = "MODULO_FUNCIONALIDADE"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.NATUREZA
                resultado.NomeTabela = "NATUREZA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.NATUREZA_DESPESA_RELACIONAMENTO
                resultado.NomeTabela = "NATUREZA_DESPESA_RELACIONAMENTO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.NATUREZA_HIERARQUIA
                resultado.NomeTabela = "NATUREZA_HIERARQUIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.NATUREZA_OCORRENCIA
                resultado.NomeTabela = "NATUREZA_OCORRENCIA"
                resultado.NomeCampo = "ID"
            ' The enum value RELACIONAMENTO maps to the receita relationship table, while
            ' NATUREZA_DESPESA_RELACIONAMENTO covers the despesa one.
            Case Dominio.enumProximaNumeracao.RELACIONAMENTO
                resultado.NomeTabela = "NATUREZA_RECEITA_RELACIONAMENTO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANILHA_SIOPE_NATUREZA
                resultado.NomeTabela = "PLANILHA_SIOPE_NATUREZA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA
                resultado.NomeTabela = "PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PPAPlanoContaGrupos
                resultado.NomeTabela = "PPAPlanoContaGrupos"
                resultado.NomeCampo = "idPlanoContaGrupos"
            Case Dominio.enumProximaNumeracao.PPAMovimentoIntegracaoStatus
                resultado.NomeTabela = "PPAMovimentoIntegracaoStatus"
                resultado.NomeCampo = "nrSequenciaStatus"
            Case Dominio.enumProximaNumeracao.PPALogAlteracoesTCE
                resultado.NomeTabela = "PPALogAlteracoesTCE"
                resultado.NomeCampo = "cdCodigo"
            Case Dominio.enumProximaNumeracao.PPAPlanoContaFuncionamentoExc
                resultado.NomeTabela = "PPAPlanoContaFuncionamentoExc"
                resultado.NomeCampo = "idPlanoContaFuncionamentoExc"
            Case Dominio.enumProximaNumeracao.PPARegrasValidacoes
                resultado.NomeTabela = "PPARegrasValidacoes"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PPARegrasValidacoesPeriodos
                resultado.NomeTabela = "PPARegrasValidacoesPeriodos"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PPARelacionamentoBancoIntegracaoAR
                resultado.NomeTabela = "PPARelacionamentoBancoIntegracaoAR"
                resultado.NomeCampo = "idRelacionamentoBancoIntegracaoAR"
            Case Dominio.enumProximaNumeracao.REGRA_SIOPE
                resultado.NomeTabela = "REGRA_SIOPE"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.REGRA_SUBFUNCAO_SIOPE
                resultado.NomeTabela = "REGRA_SUBFUNCAO_SIOPE"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.TIPO_APLICACAO_FINANCEIRA
                resultado.NomeTabela = "TIPO_APLICACAO_FINANCEIRA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.TIPO_CONTRIBUICAO_PREVIDENCIARIA
                resultado.NomeTabela = "TIPO_CONTRIBUICAO_PREVIDENCIARIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.RELLrfSaldoInicialDifLimNC
                resultado.NomeTabela = "RELLrfSaldoInicialDifLimNC"
                resultado.NomeCampo = "idRELLrfSaldoInicialDifLimNC"
            Case Dominio.enumProximaNumeracao.RELLrfSaldoInicialRPCanc
                resultado.NomeTabela = "RELLrfSaldoInicialRPCanc"
                resultado.NomeCampo = "idRELLrfSaldoInicialRPCanc"
            Case Dominio.enumProximaNumeracao.ChequeBordero
                resultado.NomeTabela = "ChequeBordero"
                resultado.NomeCampo = "nrDocumentoPagto"
            Case Dominio.enumProximaNumeracao.ArquivoAnexado
                resultado.NomeTabela = "ARQUIVO_ANEXADO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.Formulario
                resultado.NomeTabela = "FORMULARIO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FormularioCampo
                resultado.NomeTabela = "FORMULARIO_CAMPO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FormularioCampoValorSimples
                resultado.NomeTabela = "FORMULARIO_CAMPO_VALOR_SIMPLES"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FormularioCampoValorGrade
                resultado.NomeTabela = "FORMULARIO_CAMPO_VALOR_GRADE"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FormularioConfiguracao
                resultado.NomeTabela = "FORMULARIO_CONFIGURACAO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA
                resultado.NomeTabela = "PLANO_CONTA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_BACKUP
                resultado.NomeTabela = "PLANO_CONTA_BACKUP"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_HIERARQUIA
                resultado.NomeTabela = "PLANO_CONTA_HIERARQUIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_NIVEL
                resultado.NomeTabela = "PLANO_CONTA_NIVEL"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_OCORRENCIA
                resultado.NomeTabela = "PLANO_CONTA_OCORRENCIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_OCORRENCIA_BACKUP
                resultado.NomeTabela = "PLANO_CONTA_OCORRENCIA_BACKUP"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_ORIGEM
                resultado.NomeTabela = "PLANO_CONTA_ORIGEM"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_RELACIONAMENTO
                resultado.NomeTabela = "PLANO_CONTA_RELACIONAMENTO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_RELACIONAMENTO_BACKUP
                resultado.NomeTabela = "PLANO_CONTA_RELACIONAMENTO_BACKUP"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANO_CONTA_VIGENCIA
                resultado.NomeTabela = "PLANO_CONTA_VIGENCIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO
                resultado.NomeTabela = "FONTEDESTINACAO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_BACKUP
                resultado.NomeTabela = "FONTEDESTINACAO_BACKUP"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_HIERARQUIA
                resultado.NomeTabela = "FONTEDESTINACAO_HIERARQUIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_NIVEL
                resultado.NomeTabela = "FONTEDESTINACAO_NIVEL"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_OCORRENCIA
                resultado.NomeTabela = "FONTEDESTINACAO_OCORRENCIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_OCORRENCIA_BACKUP
                resultado.NomeTabela = "FONTEDESTINACAO_OCORRENCIA_BACKUP"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_ORIGEM
                resultado.NomeTabela = "FONTEDESTINACAO_ORIGEM"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_RELACIONAMENTO
                resultado.NomeTabela = "FONTEDESTINACAO_RELACIONAMENTO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_RELACIONAMENTO_BACKUP
                resultado.NomeTabela = "FONTEDESTINACAO_RELACIONAMENTO_BACKUP"
                resultado.NomeCampo = "ID"

            Case Dominio.enumProximaNumeracao.FONTEDESTINACAO_VIGENCIA
                resultado.NomeTabela = "FONTEDESTINACAO_VIGENCIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.NATUREZA_NIVEL
                resultado.NomeTabela = "NATUREZA_NIVEL"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.NATUREZA_VIGENCIA
                resultado.NomeTabela = "NATUREZA_VIGENCIA"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.TEXTOJURIDICO
                resultado.NomeTabela = "TEXTOJURIDICO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PUBLICIDADE
                resultado.NomeTabela = "PUBLICIDADE"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.ARQUIVOTEXTO
                resultado.NomeTabela = "ARQUIVOTEXTO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.CONTROLE_IMPORTACAO_MSC
                resultado.NomeTabela = "CONTROLE_IMPORTACAO_MSC"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PLANILHA_SIOPS
                resultado.NomeTabela = "PLANILHA_SIOPS"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PPLRequisicao
                resultado.NomeTabela = "ADM_REQUISICAO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.PPLPedidoEmpenho
                resultado.NomeTabela = "ADM_PEDIDO_EMPENHO"
                resultado.NomeCampo = "ID"
            Case Dominio.enumProximaNumeracao.SACRegraAprovacao
                resultado.NomeTabela = "ADM_REGRA_APROVACAO"
                resultado.NomeCampo = "ID"
        End Select

        ' An exercise of 0 is replaced only for the counters listed below, which are numbered per
        ' year. For example, Movimento with exercise 0 gets ParametrosSistema.Exercicio, while
        ' PPAPlanoConta with exercise 0 keeps 0. A value other than 0 is never changed, whatever
        ' the counter.
        If parExercicio = 0 Then
            If parControleNumeracao = Dominio.enumProximaNumeracao.ComplementoHistorico OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.Movimento OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.Autenticacao OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.ArtigoCaixa OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.EmpenhoOrcamentario OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.EmpenhoExtraOrcamentario OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.ReservaDeSaldo OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.OrdemPagamento OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.NotaLiquidacao OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.GuiaRecolhimento OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.Despesa OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.Receita_cdReceita OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.Receita OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.MovimentoProgramacaoFinanceira OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.MovimentoVPD OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.MovimentoVPA OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.Movimento_OBE OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.MovimentoCronograma OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.ControleRetencao OrElse
            parControleNumeracao = Dominio.enumProximaNumeracao.ChequeBordero OrElse
             parControleNumeracao = Dominio.enumProximaNumeracao.CONTROLE_IMPORTACAO_MSC Then

                ' Uses the system's current exercise, so callers that pass 0 for these year-based
                ' counters read and write the current year's counter row.
                resultado.Exercicio = ParametrosSistema.Exercicio
            End If
        End If

        Return resultado

    End Function


    ''' <summary>
    ''' Takes the next number for an enum-identified counter and advances it. The DAODatabase is
    ''' passed through to every DAO call, so the read and the write both go through the same
    ''' database object.
    ''' </summary>
    Public Function ObterProximaNumeracao(ByVal parControleNumeracao As Dominio.enumProximaNumeracao,
                                          ByVal parExercicio As Short, ByVal parCdUnidadeGestora As Short,
                                          ByVal parDataBase As DAODatabase) As Long Implements IProximaNumeracaoServico.ObterProximaNumeracao

        ' The arguments are reordered here to match ObterDados, which takes unidade gestora before
        ' exercise; swapping them would send the exercise as the unidade gestora.
        Dim dados As ProximaNumeracaoViewModel = ObterDados(parControleNumeracao, parCdUnidadeGestora, parExercicio)

        ' Uses the defaulted exercise and unidade gestora from ObterDados rather than the raw
        ' parameters, so the -1 and 0 sentinels have already been resolved.
        Return ObterProximaNumeracaoTabelaCampo(dados.NomeTabela, dados.NomeCampo, dados.Exercicio, dados.CodigoUnidadeGestora, parDataBase)

    End Function


    ''' <summary>
    ''' Works for any table and field strings, including ones that have no enum value. Unlike
    ''' ObterDados, it applies no defaults: -1 or 0 passed here reach the DAO as they are.
    ''' </summary>
    Public Function ObterProximaNumeracaoTabelaCampo(ByVal parnmTabela As String, ByVal parnmCampo As String, ByVal parExercicio As Short, ByVal parCdUnidadeGestora As Short, ByVal parDataBase As DAODatabase) As Long Implements IProximaNumeracaoServico.ObterProximaNumeracaoTabelaCampo
        ' The last argument fills the next-number slot with 0; the real next value is set below,
        ' after the stored one has been read.
        Dim proximaNumeracao As New ProximaNumeracao(parCdUnidadeGestora, parnmTabela, parnmCampo, parExercicio, 0)
        ' CInt narrows the DAO's Long result to Integer, so a stored value outside the Integer
        ' range throws OverflowException here before anything is written.
        Dim proximoNumero As Integer = CInt(proximaNumeracaoDAO.ObterNumeracao(proximaNumeracao, parDataBase))
        ' A negative result is treated as a counter with no stored row. The method hands out 1 and
        ' inserts a row whose next number is 2, so the following call takes the update branch and
        ' returns 2.
        If proximoNumero < 0 Then
            proximoNumero = 1
            proximaNumeracao.ProximoNumero = proximoNumero + 1
            proximaNumeracaoDAO.InserirProximaNumeracao(proximaNumeracao, parDataBase)
        Else
            ' Returns the stored value and saves the value plus one. For example, a stored 57
            ' returns 57 and stores 58; a stored 0 returns 0 and stores 1. The read and the update
            ' are two separate DAO calls.
            proximaNumeracao.ProximoNumero = proximoNumero + 1
            proximaNumeracaoDAO.AtualizarProximaNumeracao(proximaNumeracao, parDataBase)
        End If

        ' Widened back to Long for the return type; the value is the one read before the
        ' increment, not the one just stored.
        Return proximoNumero

    End Function


    ''' <summary>
    ''' Passes the work to the DAO with two database objects, parDataBase and parDataBaseCadastro,
    ''' and returns the DAO's Boolean result unchanged. The exercise is used as given, so 0 is not
    ''' replaced by the system exercise here.
    ''' </summary>
    Public Function RecalcularProximaNumeracaoTabelaCampo(ByVal parnmTabela As String, ByVal parnmCampo As String, ByVal parExercicio As Short, ByVal parCdUnidadeGestora As Short, ByVal parDataBase As DAODatabase, ByVal parDataBaseCadastro As DAODatabase) As Boolean Implements IProximaNumeracaoServico.RecalcularProximaNumeracaoTabelaCampo

        'Recalcular a próxima numeração por produto:
        'Caso o valor cadastrado para a tabela seja menor que a menor numeração da tabela no ano, 
        'alterar o valor para ela estar correta e não prejudicar as demais inclusões

        If parCdUnidadeGestora = 0 Then
            ' The sentinel here is 0, whereas ObterDados uses -1, so a caller that passes -1 to
            ' this method keeps -1 as the unidade gestora.
            parCdUnidadeGestora = ParametrosSistema.UGCriacao
        End If

        ' Built with a next-number of 0; the recalculated value is whatever the DAO decides from
        ' the two databases.
        Dim proximaNumeracao As New ProximaNumeracao(parCdUnidadeGestora, parnmTabela, parnmCampo, parExercicio, 0)

        Return proximaNumeracaoDAO.RecalcularProximaNumeracaoTabelaCampo(proximaNumeracao, parDataBase, parDataBaseCadastro)

    End Function


    ''' <summary>
    ''' Reads the current counter value without advancing it, so two calls in a row return the same
    ''' number unless something else changes the stored row in between.
    ''' </summary>
    Public Function ObterNumeracaoAtual(ByVal parEnumerador As Dominio.enumProximaNumeracao, ByVal parExercicio As Short, ByVal parCdUnidadeGestora As Short,
                                        parDataBase As VBLibrary.DAODatabase) As Long Implements IProximaNumeracaoServico.ObterNumeracaoAtual

        ' Arguments are reordered for ObterDados, and the resulting view model is then mapped with
        ' the static AutoMapper Mapper, which depends on the set-up that the constructor runs.
        Dim numeracao As ProximaNumeracao = Mapper.Map(Of ProximaNumeracaoViewModel, ProximaNumeracao)(ObterDados(parEnumerador, parCdUnidadeGestora, parExercicio))

        Dim proximoNumero As Long = proximaNumeracaoDAO.ObterNumeracao(numeracao, parDataBase)
        ' Both a missing row (negative) and a stored 0 are reported as 1, so the caller always
        ' gets at least 1; nothing is written to the database in either case.
        If proximoNumero <= 0 Then
            proximoNumero = 1
        End If

        Return proximoNumero

    End Function


    ''' <summary>
    ''' Sets a counter to parValor, creating the row if needed, and returns the DAO's Boolean
    ''' result. It does not compare parValor with the stored value, so it can move the counter back
    ''' as well as forward.
    ''' </summary>
    Public Function AtualizaNumeracaoAtual(ByVal parEnumerador As Dominio.enumProximaNumeracao, ByVal parExercicio As Short, ByVal parCdUnidadeGestora As Short,
                                           parValor As Long, parDataBase As VBLibrary.DAODatabase) As Boolean Implements IProximaNumeracaoServico.AtualizaNumeracaoAtual

        ' The same enum-to-table lookup and mapping as in ObterNumeracaoAtual, so the exercise and
        ' unidade gestora defaults from ObterDados apply here too.
        Dim numeracao As ProximaNumeracao = Mapper.Map(Of ProximaNumeracaoViewModel, ProximaNumeracao)(ObterDados(parEnumerador, parCdUnidadeGestora, parExercicio))
        ' Set before the read below; the read result is used only to choose between update and
        ' insert, not to change the value being written.
        numeracao.ProximoNumero = parValor

        ' A read that exists only to find out whether a counter row is already stored.
        Dim proximoNumero As Long = proximaNumeracaoDAO.ObterNumeracao(numeracao, parDataBase)
        Dim resultado As Boolean
        ' The same rule as ObterProximaNumeracaoTabelaCampo: 0 or more means a stored row exists
        ' and is updated, and a negative value means a new row is inserted. For example, a stored
        ' 0 with parValor 10 updates the row to 10.
        If proximoNumero >= 0 Then
            resultado = proximaNumeracaoDAO.AtualizarProximaNumeracao(numeracao, parDataBase)
        Else
            resultado = proximaNumeracaoDAO.InserirProximaNumeracao(numeracao, parDataBase)
        End If

        Return resultado

    End Function

End Class
