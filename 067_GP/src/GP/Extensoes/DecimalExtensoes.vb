Imports System.Runtime.CompilerServices

Namespace GP.Extensoes
''' <summary>
''' Rounding rules of the payroll calculations on Decimal values.
''' </summary>
Public Module DecimalExtensoes

    ''' <summary>
    ''' Drops the digits after the given number of decimal places, without rounding and toward
    ''' zero: 12.349 with 2 gives 12.34, and -12.349 gives -12.34.
    ''' </summary>
    <Extension()>
    Public Function Truncar(valor As Decimal, casasDecimais As Integer) As Decimal
        Dim fator As Decimal = 1D
        For i As Integer = 1 To casasDecimais
            fator *= 10D
        Next
        Return Decimal.Truncate(valor * fator) / fator
    End Function

    ''' <summary>
    ''' Rounds half away from zero, as taught at school, instead of .NET's default rounding to even:
    ''' 2.345 with 2 gives 2.35 and 2.355 gives 2.36.
    ''' </summary>
    <Extension()>
    Public Function ArredondamentoUniversal(valor As Decimal, casasDecimais As Integer) As Decimal
        Return Math.Round(valor, casasDecimais, MidpointRounding.AwayFromZero)
    End Function

End Module
End Namespace
