' Date helpers compare two dates at a chosen DateInterval unit, which defaults to days, and derive
' month boundaries. The three comparisons share one rule: the sign of VB6VariantMethods.DateDiff6
' counted from data1 to data2. DataEhMaiorOuIgual combines two of them. The month helpers rebuild
' the first day of the month from text, then shift it with AddMonths or AddDays.
Imports VBLibrary

Public Class clsDataUtils
    Shared Function DataEhMaior(ByVal data1 As Date, ByVal data2 As Date, Optional ByVal intervalo As Microsoft.VisualBasic.DateInterval = DateInterval.Day) As Boolean
        ' A negative difference means data2 falls before data1 in the chosen unit, so data1 counts
        ' as greater.
        Return VB6VariantMethods.DateDiff6(intervalo, data1, data2) < 0
    End Function

    Shared Function DataEhMaiorOuIgual(data1 As Date, data2 As Date, Optional intervalo As DateInterval = DateInterval.Day) As Boolean
        Return DataEhMaior(data1, data2, intervalo) OrElse DataEhIgual(data1, data2, intervalo)
    End Function

    Shared Function DataEhMenor(ByVal data1 As Date, ByVal data2 As Date, Optional ByVal intervalo As Microsoft.VisualBasic.DateInterval = DateInterval.Day) As Boolean
        Return VB6VariantMethods.DateDiff6(intervalo, data1, data2) > 0
    End Function

    Shared Function DataEhIgual(ByVal data1 As Date, ByVal data2 As Date, Optional ByVal intervalo As Microsoft.VisualBasic.DateInterval = DateInterval.Day) As Boolean
        Return VB6VariantMethods.DateDiff6(intervalo, data1, data2) = 0
    End Function

    Shared Function RetornarPrimeiroDiaMesAnterior(data As Date) As Date

        ' Parsing "01/MM/yyyy" relies on the current culture reading the day first, and the time
        ' of day is dropped. Example: 15/03/2024 becomes 01/03/2024, then 01/02/2024.
        Return Date.Parse("01" & data.ToString("/MM/yyyy")).AddMonths(-1)
    End Function

    Shared Function RetornarPrimeiroDiaMesPosterior(data As Date) As Date

        Return Date.Parse("01" & data.ToString("/MM/yyyy")).AddMonths(1)

    End Function

    Shared Function RetornarPrimeiroDiaMes(data As Date) As Date

        Return Date.Parse("01" & data.ToString("/MM/yyyy"))
    End Function

    Shared Function EhPrimeiroDiaMes(data As Date) As Boolean
        Return data.Day = 1
    End Function

    Shared Function RetornarUltimoDiaMes(data As Date) As Date
        ' Example: 10/02/2024 gives 01/02/2024, then 01/03/2024, then 29/02/2024.
        Return Date.Parse("01" & data.ToString("/MM/yyyy")).AddMonths(1).AddDays(-1)
    End Function

    Shared Function RetornaDiasDiferenca(data1 As Date, data2 As Date) As Integer
        ' The result is positive when data2 is later than data1.
        Return CInt(DateDiff(DateInterval.Day, data1, data2))
    End Function


End Class
