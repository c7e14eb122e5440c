''' <summary>
''' Shared comparison and percentage helpers working on Decimal. The Double overload of IsIgual
''' converts both values to Decimal before comparing, and the percentage functions round to four
''' places through clsFormataNumero.Round unless told otherwise.
''' </summary>
Public Class clsMath

    Public Shared Function IsIgual(v1 As Decimal, v2 As Decimal) As Boolean
        Return v1 = v2
    End Function

    Public Shared Function IsIgual(v1 As Double, v2 As Double) As Boolean
        ' CDec keeps about 15 significant digits of a Double, so values that differ only beyond
        ' that compare equal.
        Return IsIgual(CDec(v1), CDec(v2))
    End Function

    Public Shared Function IsMaior(v1 As Decimal, v2 As Decimal) As Boolean
        Return v1 > v2
    End Function

    Public Shared Function IsMenor(v1 As Decimal, v2 As Decimal) As Boolean
        Return v1 < v2
    End Function

    Public Shared Function IsMaiorIgual(v1 As Decimal, v2 As Decimal) As Boolean
        Return v1 >= v2
    End Function

    Public Shared Function IsMenorIgual(v1 As Decimal, v2 As Decimal) As Boolean
        Return v1 <= v2
    End Function

    Public Shared Function QuantidadePercentualCorrespondente(valor As Decimal, porcentagem As Decimal) As Decimal
        ' Example: valor 250 with porcentagem 12 gives 12 / 100 * 250 = 30.
        Return CDec(clsFormataNumero.Round(porcentagem / 100 * valor, 4))
    End Function

    Public Shared Function PercentualQuantidadeCorrespondente(quantidade1 As Decimal, quantidade2 As Decimal, Optional formataCasasDecimais As Boolean = True) As Decimal
        Dim percentual As Decimal
        ' Gives quantidade1 as a percentage of quantidade2, so 30 and 250 give 12; a zero
        ' quantidade2 throws DivideByZeroException.
        percentual = (quantidade1 / quantidade2) * 100
        If formataCasasDecimais Then
            Return CDec(clsFormataNumero.Round(percentual, 4))
        End If
        Return CDec(percentual)
    End Function

End Class
