''' <summary>
''' Identifiers for AR tables, with fixed non-consecutive values 2, 5, 6 and 7.
''' </summary>
Public Enum EnumTabelasAR
    EnumTabelasAR_PlanoTributo = 2
    EnumTabelasAR_ParametrosIntegracaoARCP = 5
    EnumTabelasAR_PlanoContas = 6
    EnumTabelasAR_PlanoContasTipoContaContabil = 7
End Enum
