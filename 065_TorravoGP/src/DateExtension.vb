' Extension methods on Date for month boundaries, business-day stepping, holiday checks, SQL date
' text, validity and display formats. Business-day stepping depends on EhFeriado, which queries
' the Feriado table through the company ODBC database. The national holiday check works
' independently, from fixed dates plus Easter computed in code. Most methods return Date.MinValue
' or an empty string when given the minimum or default date.
Imports System.Runtime.CompilerServices
Imports GP.Dao.Utils
Imports VBLibrary

Public Module DateExtension
    <Extension()>
    Public Function UltimoDiaDoMes(ByVal data As Date) As Date
        ' Drops the time of day; for example, any moment in February 2024 yields 29/02/2024.
        Return New Date(data.Year, data.Month, Date.DaysInMonth(data.Year, data.Month))
    End Function
    
    ''' <summary>
    ''' Retorna o primeiro dia corrido do mês
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function PrimeiroDiaDoMes(ByVal data As Date) As Date
        If data = Date.MinValue Then
            Return Date.MinValue
        End If
        Return New Date(data.Year, data.Month, 1)
    End Function
    
    ''' <summary>
    ''' Retorna o primeiro dia util do mês.
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function PrimeiroDiaUtilDoMes(ByVal data As Date) As Date
        If data = Date.MinValue Then
            Return Date.MinValue
        End If
        ' Passing True lets day 1 itself count; a month starting on a Saturday yields Monday the
        ' 3rd unless that is a holiday.
        Return data.PrimeiroDiaDoMes().ProximoDiaUtil(True)
    End Function
    
    <Extension()>
    Public Function ProximoDiaUtil(ByVal data As Date,
                                   Optional ByVal considerarDataInformada As Boolean = False) As Date
        
        If data = Date.MinValue Then
            Return Date.MinValue
        End If
        
        ' Without the flag the search starts the day after the given date; with it the given date
        ' itself is a candidate.
        If Not considerarDataInformada Then
            data = data.AddDays(1)
        End If
        ' Each weekend or holiday hit moves the date and recurses with the same flag, so the new
        ' date is checked again. For example, with the flag on a Saturday moves two days to Monday
        ' before being rechecked.
        If data.DayOfWeek = DayOfWeek.Saturday Then
            data = data.AddDays(If(Not considerarDataInformada, 1, 2))
            Return ProximoDiaUtil(data, considerarDataInformada)
        ElseIf data.DayOfWeek = DayOfWeek.Sunday Then
            data = data.AddDays(1)
            Return ProximoDiaUtil(data, considerarDataInformada)
        ElseIf data.EhFeriado Then
            data = data.AddDays(1)
            Return ProximoDiaUtil(data, considerarDataInformada)
        End If
        Return data
    End Function
    
    <Extension()>
    Public Function EhFeriado(ByVal data As Date) As Boolean
        Dim rs As DAORecordset
        
        Try
            
            ' Compares only the date part of dtFeriado, so the time stored in the table or passed
            ' in has no effect.
            Call funConsultaSQLEx(String.Format("
Select TOP 1 1 
FROM Feriado 
WHERE CONVERT(DATE, dtFeriado) = '{0:yyyy-MM-dd}'", data), 512, glbDatabaseEmpresaODBC, rs)
            
            ' The date is a holiday when the query returns at least one row.
            EhFeriado = Not rs.EOF
        Finally
            rs.FecharRecordSet()
        End Try
    End Function
    
        
    ''' <summary>
    ''' Verifica se uma data é um feriado nacional (outros dependem de natureza)!
    ''' </summary>
    ''' <param name="data">
    ''' A data a verificar
    ''' </param>
    ''' <returns>
    ''' True, se a data informada for um feriado nacional fixo ou móvel
    ''' </returns>
    <Extension()>
    Public Function EhFeriadoNacional(ByVal data As Date) As Boolean
        Dim feriados As String() = {"01/01", "21/04", "01/05", "07/09", "12/10", "02/11", "15/11", "25/12"}
        
        ' Fixed holidays are matched by day and month text, whatever the year.
        If feriados.Contains(String.Format("{0:dd/MM}", data)) Then
            
            Return True
        End If
        
        
        'Calculando os feriados móveis
        
        'Calcular dia e mês do domingo de Páscoa usando o algoritmo de Gauss
        
        Dim day As Integer, month As Integer
        Dim cicloLunar As Integer = data.Year Mod 19
        Dim restoAno4 As Integer = data.Year Mod 4
        Dim restoAno7 As Integer = data.Year Mod 7
        ' Gauss's Easter algorithm; 24 and 5 are its Gregorian constants for 1900–2099. For 2024
        ' the values are 10, 0, 1, then 4 and 5, so 4 + 5 = 9 is not above 9 and Easter falls on
        ' 31 March.
        Dim diasLua As Integer = ((19 * cicloLunar) + 24) Mod 30
        Dim diasDomingo As Integer = ((2 * restoAno4) + (4 * restoAno7) + (6 * diasLua) + 5) Mod 7

        If ((diasLua + diasDomingo) > 9) Then
            day = diasLua + diasDomingo - 9
            month = 4
        Else
            day = diasLua + diasDomingo + 22
            month = 3
        End If

        ' These two Gauss exceptions pull Easter back one week so it never passes 25 April.
        If ((month = 4) And (day = 26)) Then
            day = 19
        End If
        
        ' After this step, Easter minus 2 days is Good Friday, minus 47 is Carnival Tuesday and
        ' plus 60 is Corpus Christi; these are the movable dates tested.
        If ((month = 4) And (day = 25) And (diasLua = 28) And (cicloLunar > 10)) Then
            day = 18
        End If

        'Calcular o domingo de Páscoa a partir do dia e do mês calculados
        Dim DP As Date = New Date(data.Year, month, day)

        'Calcular quaisquer datas moveis com base no DP
        Return (data = DP.AddDays(-2)) Or (data = DP.AddDays(-47)) Or (data = DP.AddDays(60))
    End Function

    <Extension()>
    Public Function ToSql(ByVal data As Date) As String
        
        Return data.ToString("yyyy-MM-dd")
    End Function
    
    <Extension()>
    Public Function ToSqlComAspas(ByVal data As Date) As String
        
        ' Same format as ToSql, wrapped in single quotes for direct use inside SQL text.
        Return String.Format("'{0:yyyy-MM-dd}'", data)
    End Function
    
    <Extension()>
    Public Function IsValid(ByVal data As Date) As Boolean
        ' False for the default, uninitialised date.
        Return data <> Date.MinValue AndAlso data <> New Date
    End Function
    
    <Extension()>
    Public Function AnoMes(ByVal data As Date) As String
        If Not data.IsValid Then Return String.Empty
        
        ' For example, 15 March 2024 gives "202403".
        Return data.ToString("yyyyMM")
    End Function
    
    <Extension()>
    Public Function DiaMesEAno(ByVal data As Date) As String
        If Not data.IsValid Then Return String.Empty
        
        Return data.ToString("dd/MM/yyyy")
    End Function
    
    <Extension()>
    Public Function EstaEntre(ByVal data As Date,
                             ByVal inicio As Date,
                             ByVal fim As Date) As Boolean
        ' Both ends are inclusive and times count, so 14:00 on the end day is outside a range that
        ' ends at midnight.
        Return data >= inicio AndAlso data <= fim
    End Function
End Module
