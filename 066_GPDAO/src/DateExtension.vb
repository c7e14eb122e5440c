' Extension methods on Date for month boundaries, a business-day search against the Feriado table,
' and text formats for SQL and display. The default Date value (Date.MinValue, which Nothing
' converts to) stands for "no date": several methods return it, or an empty string, unchanged.
' PrimeiroDiaUtilDoMes feeds PrimeiroDiaDoMes into ProximoDiaUtil, which checks weekends first and
' only then calls EhFeriado, so each weekday it examines costs one database query.
Imports VBLibrary

Public Module DateExtension

    <Runtime.CompilerServices.Extension>
    Public Function UltimoDiaDoMes(data As Date) As Date
        If data = Nothing Then
            Return Nothing
        End If

        ' Date.DaysInMonth handles month length and leap years, so February yields 28 or 29; the
        ' time of day is dropped.
        Return New Date(data.Year, data.Month, Date.DaysInMonth(data.Year, data.Month))

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function PrimeiroDiaDoMes(data As Date) As Date
        If data = Nothing Then
            Return Nothing
        End If

        Return New Date(data.Year, data.Month, 1)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function PrimeiroDiaUtilDoMes(data As Date, conexao As DAODatabase) As Date
        If data = Nothing Then
            Return Nothing
        End If

        ' Passing considerarDataInformada as True lets the first of the month itself qualify; if
        ' it is a Saturday, ProximoDiaUtil moves two days to the Monday and checks that day again.
        Return data.PrimeiroDiaDoMes().ProximoDiaUtil(conexao:=conexao, considerarDataInformada:=True)
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ProximoDiaUtil(data As Date, conexao As DAODatabase, Optional considerarDataInformada As Boolean = False) As Date
        If data = Nothing Then
            Return Nothing
        End If

        ' Without the flag the search starts one day later, so the given date itself is never
        ' returned.
        If considerarDataInformada = False Then
            data = data.AddDays(1)
        End If

        If data.DayOfWeek = DayOfWeek.Saturday Then
            data = data.AddDays(If(Not considerarDataInformada, 1, 2))

            ' Recursion re-runs the weekend and holiday checks on the moved date until none
            ' applies.
            Return data.ProximoDiaUtil(conexao, considerarDataInformada)

        ElseIf data.DayOfWeek = DayOfWeek.Sunday Then
            If considerarDataInformada = False Then
                data = data.AddDays(1)
            End If

            Return data.ProximoDiaUtil(conexao, considerarDataInformada)

        ElseIf data.EhFeriado(conexao) Then
            data = data.AddDays(1)

            Return data.ProximoDiaUtil(conexao, considerarDataInformada)

        End If

        Return data

    End Function

    <Runtime.CompilerServices.Extension>
    Public Function EhFeriado(data As Date, conexao As DAODatabase) As Boolean
        Dim rs As DAORecordset = Nothing
        Try
            funConsultaSQLEx(
                    $"
Select TOP 1 1 
FROM Feriado 
WHERE CONVERT(DATE, dtFeriado) = '{data:yyyy-MM-dd}'", 512,
                    conexao,
                    rs)

            ' Only the yyyy-MM-dd part is sent, so the time of day never affects the match; any
            ' row returned means a holiday.
            Return rs.EOF = False
        Finally
            ' Runs in Finally so the recordset is released even when the query throws;
            ' FecharRecordSet ignores Nothing.
            FecharRecordSet(rs)
        End Try
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function ToSql(data As Date) As String
        Return data.ToString("yyyy-MM-dd")
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function IsValid(data As Date) As Boolean
        Return data <> Nothing
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function AnoMes(data As Date) As String
        If data.IsValid() = False Then
            Return String.Empty
        End If

        Return data.ToString("yyyyMM")
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function DiaMesEAno(data As Date) As String
        If data.IsValid() = False Then
            Return String.Empty
        End If

        Return data.ToString("dd/MM/yyyy")
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function EstaEntre(data As Date, inicio As Date, fim As Date) As Boolean
        ' Both bounds are inclusive and the full date-time is compared, so a value later on the
        ' end day falls outside a midnight fim.
        Return data >= inicio AndAlso data <= fim
    End Function

End Module
