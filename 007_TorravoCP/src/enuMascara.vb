''' <summary>
''' Picks the code mask: accounting account, revenue, expense, resource source or application code,
''' 1 to 5.
''' </summary>
Public Enum enuMascara
    enuMSK_ContaContabil = 1
    enumsk_Receita = 2
    enumsk_Despesa = 3
    enumsk_fonterecurso = 4
    enumsk_codigoaplicacao = 5
End Enum
