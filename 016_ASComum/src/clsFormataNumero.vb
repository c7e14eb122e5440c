Imports System.Math

Public Class clsFormataNumero
    ''' <summary>
    ''' Rounds half away from zero: 1.945 to 2 places gives 1.95, and -1.945 gives -1.95. Decimal
    ''' places must be 0 to 28.
    ''' </summary>
    Public Shared Function Round(parValor As Object, parCasasDecimais As SByte) As Decimal

        'Utilizada a função Round por estar arredondando o valor 1.945 para 1,94, 
        'arredondando para o valor mais próximo com uma casa decimal cheia, gravando como par e gerando ímpar.

        Return Math.Round(CDec(parValor), CType(parCasasDecimais, Integer), MidpointRounding.AwayFromZero)

    End Function
End Class
