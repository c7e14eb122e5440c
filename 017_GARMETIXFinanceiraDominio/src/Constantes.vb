''' <summary>
''' Shared constants of the financial domain. MASCARA_VALOR_NUMERICO is a .NET numeric format with
''' digit grouping and two decimals, so 1234.5 prints as 1,234.50 under a culture that groups with
''' commas and uses a dot for decimals. MASCARA_RELEASE escapes its dots and hyphen as literals, so
''' 1020304005 prints as 102.03.04-005, and 5 gets leading zeros as 000.00.00-005. The
''' ID_ENCERRAMENTO values are one-letter closing codes. The ACAO texts are Portuguese labels for
''' credit and financial-programming actions, several of them paired with a reversal label. The TAG
''' values are string keys.
''' </summary>
Public Module Constantes

    Public Const MASCARA_VALOR_NUMERICO As String = "####,###,###,##0.00"
    Public Const MASCARA_RELEASE As String = "000\.00\.00-000"
    Public Const ID_ENCERRAMENTO_FINAL As String = "F"
    Public Const ID_ENCERRAMENTO_PARCIAL As String = "P"
    Public Const ID_ENCERRAMENTO_PARCIAL_MANUAL As String = "M"
    Public Const ID_ENCERRAMENTO_NORMAL As String = "N"

    Public Const ACAO_CREDITO_SUPLEMENTAR As String = "Crédito Suplementar"
    Public Const ACAO_ESTORNO_CREDITO_SUPLEMENTAR As String = "Estorno de Crédito Suplementar"
    Public Const ACAO_CREDITO_ESPECIAL As String = "Crédito Especial"
    Public Const ACAO_ESTORNO_CREDITO_ESPECIAL As String = "Estorno de Crédito Especial"
    Public Const ACAO_CREDITO_EXTRAORDINARIO As String = "Crédito Extraordinário"
    Public Const ACAO_ESTORNO_CREDITO_EXTRAORDINARIO As String = "Estorno de Crédito Extraordinário"
    Public Const ACAO_REDUCAO_CREDITO As String = "Redução de Crédito"
    Public Const ACAO_ESTORNO_REDUCAO_CREDITO As String = "Estorno de Redução de Crédito"
    Public Const ACAO_BLOQUEIO_CREDITO As String = "Bloqueio de Crédito"
    Public Const ACAO_DESBLOQUEIO_CREDITO As String = "Desbloqueio de Crédito"
    Public Const ACAO_CREDITO_ADICIONAL_REDUCAO_CREDITO As String = "Crédito Adicional e Redução de Crédito"
    Public Const ACAO_ESTORNO_CREDITO_ADICIONAL_REDUCAO_CREDITO As String = "Crédito Adicional e Redução de Crédito - Estorno"
    Public Const ACAO_PROGRAMACAO_FINANCEIRA As String = "Programação Financeira"
    Public Const ACAO_ESTORNO_PROGRAMACAO_FINANCEIRA As String = "Estorno da Programação Financeira"
    Public Const ACAO_REALOCACAO_PROGRAMACAO_FINANCEIRA As String = "Realocação da Programação Financeira"
    Public Const ACAO_PROGRAMACAO_AUTOMATICA As String = "Programação Automática"

    Public Const TAG_PARAMETROS_INTEGRACAO_AR As String = "3047"
    Public Const TAG_PARAMETROS_INTEGRACAO_LC As String = "ParametroIntegraLC"
    Public Const TAG_RECRIA_INTEGRIDADE As String = "RecriaCriptografia"

End Module
