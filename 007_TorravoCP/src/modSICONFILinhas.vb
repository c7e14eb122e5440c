Imports SULibrary

''' <summary>
''' Rotinas das linhas calculadas dos anexos do SICONFI (RREO e RGF): soma de um campo de valor
''' sobre as linhas do quadro e o ajuste do sinal do valor calculado.
''' </summary>
Public Module modSICONFILinhas

    ''' <summary>
    ''' Soma do campo parCampo nas linhas do quadro cujo nrLinha está em parLinhas (números
    ''' separados por vírgula, como "24,25,26"); sem linhas, 0. A posição do quadro não muda.
    ''' </summary>
    Public Function funRetornaValorCalculado(ByVal parDados As clsContainer, ByVal parCampo As String, ByVal parLinhas As String) As Decimal

        If parDados Is Nothing OrElse Trim(parLinhas) = "" Then Return 0

        Return parDados.SumWhere(parCampo, "nrLinha IN (" & parLinhas & ")")

    End Function

    ''' <summary>
    ''' O valor calculado de uma linha conforme o tipo: mantido, negativo cancelado (zero), sinal
    ''' invertido ou o valor absoluto.
    ''' </summary>
    Public Function funAjustaValorPositivoNegativo(ByVal parValor As Decimal, ByVal parTipo As enuValorPositivoNegativo) As Decimal

        Select Case parTipo
            Case enuValorPositivoNegativo.calcelaValorNegativo
                Return If(parValor < 0, 0, parValor)
            Case enuValorPositivoNegativo.InvertePositivoNegativo
                Return parValor * -1
            Case enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor
                Return Math.Abs(parValor)
            Case Else
                Return parValor
        End Select

    End Function

End Module
