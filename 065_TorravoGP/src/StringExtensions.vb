Public Module StringExtensions
    ''' <summary>
    ''' Tenta converter uma string para um objeto de data.
    ''' </summary>
    ''' <param name="dataString">String contendo uma data.</param>
    ''' <param name="forcarPrimeiroDiaMes">Quando True, substitui o valor do dia por 1 se o mesmo não for igual a um.</param>
    ''' <returns>Um objeto de data.</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ConverterParaData(dataString As String, Optional forcarPrimeiroDiaMes As Boolean = False) As Date
        Dim data As Date
        ' TryParse reads the text with the current culture's date format, and returns False
        ' for Nothing or empty text.
        If Date.TryParse(dataString, data) Then
            ' The time of day survives only when the day is already 1. For example,
            ' "15/03/2024 10:00" becomes 1 March 2024 at midnight.
            If forcarPrimeiroDiaMes AndAlso data.Day <> 1 Then
                Return New Date(data.Year, data.Month, 1)
            Else
                Return data
            End If
        Else
            ' Callers must catch a plain Exception here, because no narrower type is thrown.
            Throw New Exception($"Não foi possível converter '{dataString}' para uma data válida.")
        End If
    End Function

    ''' <summary>
    ''' Retorna um número de carcteres do início de uma string.
    ''' </summary>
    ''' <param name="text">String utilizada como base.</param>
    ''' <param name="count">Quantidade de caracteres que serão retornados.</param>
    ''' <param name="trimEnd">Quando True, executa Trim no final da string de resultado.</param>
    ''' <returns>String contendo o número de caracteres informados.</returns>
    <Runtime.CompilerServices.Extension()> _
    Public Function FirstCharacters(text As String, count As Integer, Optional trimEnd As Boolean = False) As String
        ' Nothing, or text shorter than count, comes back unchanged, so trimEnd is not applied
        ' then. A negative count makes Substring throw.
        If text Is Nothing OrElse text.Length < count Then
            Return text
        End If

        Dim retorno As String
        retorno = text.Substring(0, count)

        If trimEnd Then
            retorno = retorno.TrimEnd()
        End If

        Return retorno
    End Function

    ''' <summary>
    ''' Retorna um número de carcteres do final de uma string.
    ''' </summary>
    ''' <param name="text">String utilizada como base.</param>
    ''' <param name="count">Quantidade de caracteres que serão retornados.</param>
    ''' <param name="trimStart">Quando True, executa Trim no início da string de resultado.</param>
    ''' <returns>String contendo o número de caracteres informados.</returns>
    <Runtime.CompilerServices.Extension()> _
    Public Function LastCharacters(text As String, count As Integer, Optional trimStart As Boolean = False) As String
        If text Is Nothing OrElse text.Length < count Then
            Return text
        End If

        Dim retorno As String
        ' "ABC123" with count 3 gives "123".
        retorno = text.Substring(text.Length - count, count)

        If trimStart Then
            retorno = retorno.TrimStart()
        End If

        Return retorno
    End Function

    ''' <summary>
    ''' Retorna apenas os números de uma string.
    ''' </summary>
    ''' <param name="text">String a ser utilizada.</param>
    <Runtime.CompilerServices.Extension()> _
    Public Function SoNumeros(text As String) As String
        Dim retorno As String = ""
        ' Nothing text throws here rather than returning an empty string.
        Dim chars As Char() = text.ToCharArray()

        For Each ch As Char In chars
            ' IsDigit also accepts Unicode decimal digits other than 0-9.
            If Char.IsDigit(ch) Then
                retorno += ch
            End If
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Retorna uma string com o tamanho exato informado. A string retornada é truncada ou estendida com espaços vazios, se necessário.
    ''' </summary>
    ''' <param name="text">String a ser utilizada.</param>
    ''' <param name="tamanho">Tamanho desejado para a string.</param>
    <Runtime.CompilerServices.Extension()> _
    Public Function TamanhoExato(text As String, tamanho As Integer) As String
        If text Is Nothing Then
            Return Space(tamanho)
        End If

        ' "abc" with 5 gives "abc  ", and "abcdef" with 4 gives "abcd".
        Return text.PadRight(tamanho).Substring(0, tamanho)
    End Function
End Module
