''' <summary>
''' Holds a code and a Decimal value tied to a planilha id.
''' </summary>
Public Class LinhaPlanilhaInfoComplementar

    Property IdPlanilha As Integer
    Property Codigo As String = ""
    Property Valor As Decimal

End Class
