''' <summary>
''' Classification states numbered 1 to 3; zero has no named member.
''' </summary>
Public Enum enuSituacaoClassificacao
    Nao_Informada = 1
    Ativada = 2
    Desativada = 3
End Enum
