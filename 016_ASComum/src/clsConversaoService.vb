''' <summary>
''' Converts strings to Date, Decimal, Double, Long, Integer or Short with TryParse under the
''' current culture. When parsing fails, including on Nothing, empty text or an out-of-range number,
''' each method returns valorPadrao. If valorPadrao is omitted, it is Nothing, which is the type's
''' zero value: 0 for the numeric types and Date.MinValue for Date. ParaDate returns Nothing when
''' the default equals that zero value, which gives the same result as returning valorPadrao.
''' Examples: ParaInteger("12a", 5) gives 5, ParaInteger("12a") gives 0, and ParaShort("40000", 1)
''' gives 1 because 40000 overflows Short.
''' </summary>
Public Class clsConversaoService

    Public Shared Function ParaDate(ByVal valor As String, _
                                    Optional valorPadrao As Date = Nothing) As Date

        Dim data As Date

        If Date.TryParse(valor, data) Then
            Return data
        Else
            If Date.Compare(valorPadrao, Nothing) = 0 Then
                Return Nothing
            Else
                Return valorPadrao
            End If
        End If

    End Function

    Public Shared Function ParaDecimal(ByVal valor As String, _
                                       Optional ByVal valorPadrao As Decimal = Nothing) As Decimal

        Dim valorRetorno As Decimal

        If Decimal.TryParse(valor, valorRetorno) Then
            Return valorRetorno
        Else
            Return valorPadrao
        End If

    End Function

    Public Shared Function ParaDouble(ByVal valor As String, _
                                      Optional ByVal valorPadrao As Double = Nothing) As Double

        Dim valorRetorno As Double

        If Double.TryParse(valor, valorRetorno) Then
            Return valorRetorno
        Else
            Return valorPadrao
        End If


    End Function

    Public Shared Function ParaLong(ByVal valor As String, _
                                    Optional ByVal valorPadrao As Long = Nothing) As Long

        Dim valorRetorno As Long

        If Int64.TryParse(valor, valorRetorno) Then
            Return valorRetorno
        Else
            Return valorPadrao
        End If

    End Function

    Public Shared Function ParaInteger(ByVal valor As String, _
                                        Optional ByVal valorPadrao As Integer = Nothing) As Integer

        Dim valorRetorno As Integer

        If Int32.TryParse(valor, valorRetorno) Then
            Return valorRetorno
        Else
            Return valorPadrao
        End If

    End Function

    Public Shared Function ParaShort(ByVal valor As String, _
                                    Optional ByVal valorPadrao As Short = Nothing) As Short

        Dim valorRetorno As Short

        If Int16.TryParse(valor, valorRetorno) Then
            Return valorRetorno
        Else
            Return valorPadrao
        End If

    End Function


End Class
