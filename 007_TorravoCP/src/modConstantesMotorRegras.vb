''' <summary>
''' Módulo de Constantes do Motor de Regras.
''' </summary>
Public Module modConstantesMotorRegras

    Public Const DESCRICAO_INTEGRACAO_FINANCEIRO As String = "Integração Financeiro"
    ''' <summary>
    ''' The reversal description is the plain one with a " - Estorno" suffix.
    ''' </summary>
    Public Const DESCRICAO_INTEGRACAO_FINANCEIRO_ESTORNO As String = "Integração Financeiro - Estorno"

End Module
