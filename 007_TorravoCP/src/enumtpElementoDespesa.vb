''' <summary>
''' Elementos da natureza da despesa (nível 4, o número que Funretornanivelidnatdespesa devolve)
''' que têm tratamento próprio nos dados de viagem do empenho.
''' </summary>
Public Enum enumtpElementoDespesa
    Elem_14_Diarias = 14
    Elem_33_PassagensBagagens = 33
End Enum
