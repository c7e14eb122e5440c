''' <summary>
''' A yes/no flag as the frequency control's tables keep it (SMALLINT, 1 = sim): the occurrence's
''' IN_BLOQUEIA_PGTO follows its type's (CONTROLE_FREQUENCIA_TIPO).
''' </summary>
Public Enum enuSimNao
    Nao = 0
    Sim = 1
End Enum
