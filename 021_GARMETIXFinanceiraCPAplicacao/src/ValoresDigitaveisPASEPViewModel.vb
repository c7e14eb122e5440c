''' <summary>
''' The PASEP values typed in for one month of a fiscal year (columns C, H and I of the statement).
''' </summary>
Public Class ValoresDigitaveisPASEPViewModel

    Public Property Exercicio As Integer
    Public Property Mes As Integer
    Public Property Valor_Transferencia_Intergovernamentais_Coluna_C As Decimal
    Public Property Valor_Percentual_Pasep_Retido_Coluna_H As Decimal
    Public Property Valor_Pasep_Retido_Depositado_Coluna_I As Decimal

End Class
