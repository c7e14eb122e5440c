''' <summary>
''' The names of CP's integration service as the contract integration sends them: the service, the
''' entities and commands, and the request/reply fields (the same as the contract repository's CNT_
''' constants).
''' </summary>
Public Class clsIntegraCPConstantes
    Public Const MODULO_FINANCEIRO As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_FINANCEIRO
    Public Const CP_LABEL As String = clsSistema.NOME_CP
    Public Const FLD_COMANDO As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_Comando
    Public Const FLD_RETORNO As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_Retorno
    Public Const FLD_ERRO_DESCRICAO As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_ErroDescricao
    Public Const FLD_ID_TIPO_INSTITUICAO As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_idTipoInstituicao
    Public Const ENT_INTEGRACAO_CONTRATOS As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_INTEGRACAO_CONTRATOS
    Public Const ENT_INTEGRACAO_DADOS_INSTITUICAO As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_IntegracaoDadosInstituicao
    Public Const CMD_INTEGRACAO_CONTRATO_ATIVA As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_IntegracaoContratoAtiva
    Public Const CMD_OBTER_DADOS_INSTITUICAO As String = clsIntegracaoInstrumentoContratualCPRepository.CNT_ObterDadosInstituicao
End Class

''' <summary>
''' What sending a contract or amendment to CP does, by its integration status: one not yet
''' integrated is included, an integrated one altered.
''' </summary>
Public Enum enuStatusControleCP As Integer
    Inclusao = clsIntegracaoInstrumentoContratualCPRepository.enuStatusIntegracaoCP.NaoIntegrado
    Alteracao = clsIntegracaoInstrumentoContratualCPRepository.enuStatusIntegracaoCP.Integrado
End Enum

''' <summary>The kind of institution CP's integration reports (its idTipoInstituicao): 1, the city hall.</summary>
Public Enum enuInstituicaoOrgao As Short
    Prefeitura = 1
End Enum
