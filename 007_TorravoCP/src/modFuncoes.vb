Imports SULibrary

''' <summary>
''' CP's module of general functions (Torravo.CP.modFuncoes: its callers qualify and import it by that
''' name), with the functions written from their callers: the SICONFI annexes' computed lines (a value
''' field summed over the lines, the sign adjustment) and the application code edited by the mask.
''' </summary>
Public Module modFuncoes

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

    ''' <summary>
    ''' O código (número, texto digitado com ou sem os pontos da máscara, ou campo) na máscara de
    ''' código de aplicação, completado com zeros à esquerda; vazio (ou nulo) fica vazio.
    ''' </summary>
    Public Function funEditaCodigoAplicacao(ByVal parcdAplicacao As Object) As String

        If parcdAplicacao Is Nothing OrElse IsDBNull(parcdAplicacao) Then Return ""

        Dim locDigitos As String = ""
        For Each locCaractere As Char In CStr(parcdAplicacao)
            If Char.IsDigit(locCaractere) Then locDigitos &= locCaractere
        Next

        If locDigitos = "" Then Return ""

        Return New CodigoAplicacaoSRV().AplicarMascaraCodigoAplicacao(CInt(locDigitos))

    End Function

    ''' <summary>
    ''' A descrição do departamento (órgão, unidade e departamento da UG): a mesma busca de
    ''' funBuscaOrgaoUnidadeDepartamento, pelo nome com que as telas e relatórios a chamam aqui.
    ''' </summary>
    Public Function funBuscaDepartamento(ByVal parCdOrgao As Integer, ByVal parcdUnidade As Integer, ByVal parCdDepartamento As Integer, ByVal parCdUG As Integer, Optional ByVal parMensagem As Boolean = False) As String

        Return funBuscaOrgaoUnidadeDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parCdUG, parMensagem)

    End Function

End Module
