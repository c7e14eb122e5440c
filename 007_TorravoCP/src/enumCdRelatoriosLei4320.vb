Public Enum enumCdRelatoriosLei4320
    Todos = 0
    Anexo13 = 175
    Anexo14 = 179
    ' Annex 13 of Law 4.320 is the financial balance sheet (modAnexo13)
    RREO_Anexo13_BalancoFinanceiro = Anexo13
End Enum
