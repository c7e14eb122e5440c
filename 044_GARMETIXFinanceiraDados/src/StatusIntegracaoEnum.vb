Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Situação da integração com a gestão de documentos (INTEGRACAO_GESTAO_DOCUMENTOS.STATUS), nos
''' códigos de StatusIntegracaoGDEnum: ativa é a integrada.
''' </summary>
Public Enum StatusIntegracaoEnum As Integer
    ATIVO = StatusIntegracaoGDEnum.Integrado
    CANCELADO = StatusIntegracaoGDEnum.Cancelado
End Enum
