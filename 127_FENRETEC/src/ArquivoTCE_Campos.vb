Public Class ArquivoTCE_Campos

    ''' <summary>
    ''' Define valores fixos para tamanhos de campos
    ''' </summary>
    Public Const TAMANHO_CAMPO_EDITAL_16 As Integer = 16
    Public Const TAMANHO_CAMPO_CPF_11 As Integer = 11
    Public Const TAMANHO_CAMPO_CNPJ_14 As Integer = 14
    Public Const TAMANHO_CAMPO_DOC_ESTRANGEIRO_14 As Integer = 14
    Public Const TAMANHO_CAMPO_GENERICO_1 As Integer = 1
    Public Const TAMANHO_CAMPO_GENERICO_2 As Integer = 2
    Public Const TAMANHO_CAMPO_GENERICO_4 As Integer = 4
    Public Const TAMANHO_CAMPO_GENERICO_5 As Integer = 5
    Public Const TAMANHO_CAMPO_GENERICO_6 As Integer = 6
    Public Const TAMANHO_CAMPO_GENERICO_11 As Integer = 11
    Public Const TAMANHO_CAMPO_GENERICO_13 As Integer = 13
    Public Const TAMANHO_CAMPO_GENERICO_16 As Integer = 16
    Public Const TAMANHO_CAMPO_GENERICO_31 As Integer = 31
    Public Const TAMANHO_CAMPO_GENERICO_50 As Integer = 50
    Public Const TAMANHO_CAMPO_GENERICO_99 As Integer = 99
    Public Const TAMANHO_CAMPO_GENERICO_100 As Integer = 100
    Public Const TAMANHO_CAMPO_GENERICO_255 As Integer = 255

    ''' <summary>
    ''' Define tipos de dados validos para valores de Colunas
    ''' </summary>
    Public Enum enuTipoDado
        Booleano = 1
        moeda = 2
        Data = 3
        Inteiro = 4
        Caracter = 5
        clsArquivoTCE = 9
    End Enum

    Public Enum enuTipoData
        Data = 1
        Ano = 2
    End Enum

    ''' <summary>
    ''' Formata Campo conforme tamanho requerido pelo TCE
    ''' </summary>
    ''' <param name="pValor">Campo a ser formatado</param>
    ''' <param name="pTamanho">Tamanho requerido pelo TCE</param>
    ''' <param name="pPreencherTamanho">Indica se deve completar com zeros caso o campo seja menor que o tamanho requerido</param>
    ''' <returns>Valor Formatado</returns>
    Public Shared Function FormataCampo(ByVal pValor As Integer, ByVal pTamanho As Short, Optional ByVal pPreencherTamanho As Boolean = False) As String


        ' The value goes through CShort, so only -32768 to 32767 is accepted and anything else
        ' throws OverflowException. The minus sign is stripped, so -42 comes back as "42".
        pValor = CShort(Replace(Replace(Replace(Replace(CStr(pValor), "/", ""), "\", ""), "-", ""), " ", ""))


        ' With padding, 42 and size 4 give "0042". Otherwise the leading digits are kept, so 12345
        ' and size 4 give "1234", and a shorter value stays unpadded.
        If pPreencherTamanho And Len(CStr(pValor)) < pTamanho Then
            Return New String("0", pTamanho - Len(CStr(pValor))) & CStr(pValor)
        Else
            Return Microsoft.VisualBasic.Left(CStr(pValor), pTamanho)
        End If

    End Function

    Public Shared Function FormataCampo(ByVal pValor As Short, ByVal pTamanho As Short, Optional ByVal pPreencherTamanho As Boolean = False) As String

        Return FormataCampo(CInt(pValor), pTamanho, pPreencherTamanho)

    End Function

    ''' <summary>
    ''' Formata campos data/ano conforme padrao do TCE
    ''' </summary>
    ''' <param name="pValor">Valor a ser formatado</param>
    ''' <returns>Data/Ano atribuido: 
    ''' -Data no formato yyyy-MM-dd
    ''' -Ano no formato yyyy</returns>
    Public Shared Function FormataCampo(ByVal pValor As System.Nullable(Of Date), ByVal pTipoData As enuTipoData) As String
        ' A Nothing date throws InvalidOperationException here, so callers must check HasValue
        ' first.
        Return FormataCampo(pValor.Value, pTipoData)
    End Function
    Public Shared Function FormataCampo(ByVal pValor As Date, ByVal pTipoData As enuTipoData) As String

        Select Case pTipoData

            Case enuTipoData.Data
                Return pValor.ToString("yyyy-MM-dd")
            Case enuTipoData.Ano
                Return CStr(Year(pValor))

            ' An enuTipoData value outside the enum yields an empty string, not an error.
            Case Else
                Return String.Empty


        End Select

    End Function

    ''' <summary>
    ''' Formata Campo conforme tamanho requerido pelo TCE
    ''' </summary>
    ''' <param name="pValor">Campo a ser formatado</param>
    ''' <param name="pTamanho">Tamanho requerido pelo TCE</param>
    ''' <param name="pPreencherTamanho">Indica se deve completar caso o campo seja menor que o tamanho requerido</param>
    ''' <param name="pPreencherComZero">Indica se deve completar zero caso pPreencherTamanho seja True</param>
    ''' <returns>Valor Formatado</returns>
    Public Shared Function FormataCampo(ByVal pValor As String, ByVal pTamanho As Short, Optional ByVal pPreencherTamanho As Boolean = False, Optional ByVal pPreencherComZero As Boolean = False) As String

        Dim vLimparString As String
        vLimparString = pValor

        'TORNAR STRING ADEQUADA PARA TRANSMISSAO
        'TIRAR ' \r ' \n ' espaço vertical

        vLimparString = Replace(Replace(vLimparString, "\n", Nothing), "\r", Nothing)
        ' Real CR LF pairs, tabs and Chr(160) become spaces here. VB literals have no escapes, so
        ' the line above only removes the two-character texts \n and \r.
        vLimparString = RemoveEnterETab(vLimparString)
        ' This filter drops control characters, so it must run after the space conversion. A CR LF
        ' left until here would vanish and join the words around it. Lone CR or LF characters are
        ' still dropped rather than turned into spaces.
        vLimparString = RemoveCaracteresEspeciais_Padrao_ISO_8859_1(vLimparString)
        ' These characters have special meaning in XML. & becomes the letter E and the rest are
        ' dropped.
        vLimparString = Replace(vLimparString, "&", "E")
        vLimparString = Replace(vLimparString, "<", Nothing)
        vLimparString = Replace(vLimparString, ">", Nothing)
        vLimparString = Replace(vLimparString, """", Nothing)
        vLimparString = Replace(vLimparString, "'", Nothing)

        ' The test uses the length before cleaning, while the padding count uses the cleaned
        ' length. A value that only becomes short through cleaning comes back unpadded and shorter
        ' than pTamanho.
        If pPreencherTamanho And Len(pValor) < pTamanho Then
            If pPreencherComZero Then
                ' Zeros go on the left and spaces on the right: "12" in size 5 gives "00012" or
                ' "12   ".
                Return New String("0", CInt(CStr(pTamanho - vLimparString.Length))) & vLimparString
            Else
                Return vLimparString & New String(" ", CInt(CStr((pTamanho - vLimparString.Length))))
            End If

        Else
            Return Microsoft.VisualBasic.Left(vLimparString, pTamanho)
        End If

    End Function

    ''' <summary>
    ''' Formata Campo numérico decimal conforme exigido pelo tce
    ''' </summary>
    ''' <param name="pValor">Valor numérico a ser transmitido para o tce</param>
    ''' <returns>String contendo o campo formatado conforme exigência do tce</returns>
    Public Shared Function FormataCampo(ByVal pValor As Double _
                                       , Optional ByVal pPreencherTamanho As Boolean = False _
                                       , Optional ByVal pTamanho As Short = 0 _
                                       , Optional ByVal pCasasDecimais As Short = 0) As String
        Try
            Dim vStringValor As String
            Dim vCasasDecimais As String

            ' Double-to-String and FormatNumber both use the current culture. The swaps give a
            ' dot-decimal result only where the culture uses comma decimals and dot grouping. In
            ' such a culture, 1234.5 with 2 places goes "1234,5", then "1.234,50", then "1234.50".
            vStringValor = pValor
            vStringValor = vStringValor.Replace(".", ",")


            'PREENCHE CAMPO COM ESPAÇOS A ESQUERDA
            If pPreencherTamanho And Len(vStringValor) < pTamanho Then
                vStringValor = New String(" ", pTamanho - Len(vStringValor)) & vStringValor
            End If

            If pCasasDecimais > 0 Then
                vCasasDecimais = "."

                For i As Integer = 1 To pCasasDecimais
                    vCasasDecimais = vCasasDecimais & "0"
                Next
            End If

            vStringValor = FormatNumber(vStringValor, pCasasDecimais)

            vStringValor = vStringValor.Replace(".", "")
            Return vStringValor.Replace(",", ".")

        Catch ex As Exception
            Throw New ArgumentException("Exception Occured", ex)

        End Try

    End Function

    ''' <summary>
    ''' Remove Enter e TAB para facilitar validações
    ''' </summary>
    ''' <param name="pValor">Valor a ser pesquisado</param>
    ''' <returns> {string} Valor sem TAB e Enter</returns>
    Private Shared Function RemoveEnterETab(pValor As String) As String

        Return Replace(RemoveEnter(pValor), vbTab, " ")

    End Function

    ''' <summary>
    ''' Remove enter
    ''' </summary>
    ''' <param name="pValor">Valor a ser pesquisado</param>
    ''' <returns>Valor sem Enter</returns>
    Private Shared Function RemoveEnter(pValor As String) As String

        pValor = Replace(pValor, vbCrLf, " ")

        Return Replace(pValor, Chr(160), " ")

    End Function

    ''' <summary>
    ''' Retira qualquer caracter especial em antagonismo com 
    ''' o padrão 8859-1 (Alfabetos Latinos A1.2 e A9.5)
    ''' </summary>
    Private Shared Function RemoveCaracteresEspeciais_Padrao_ISO_8859_1(parString As Object) As String
        Try
            Dim vString As String = ""
            Dim Strlen As Long
            Dim mChar As Integer

            ' Asc maps through the current thread's ANSI code page, so which characters fall in
            ' the kept ranges depends on the system locale.
            For Strlen = 1 To Len(parString)

                mChar = Asc(Mid(parString, Strlen, 1))

                ' Recupera todos os caracteres "normais" (inclusive espaço) 
                If (mChar >= 32 And mChar <= 126) Or _
                    (mChar >= 160 And mChar <= 255) Then
                    vString = vString & Mid(parString, Strlen, 1)
                End If

            Next Strlen

            Return vString

        Catch ex As Exception

            Throw New ArgumentException("Exception Occured", ex)

        End Try
    End Function

    ''' <summary>
    ''' Formata o Número do TermoAditivo conforme exigido pelo TCE
    ''' </summary>
    ''' <param name="pAnoContrato">Ano do Contrato</param>
    ''' <param name="pNrContrato">Número do Contrato</param>
    ''' <param name="pNrTermoAditivo">Número do Termo Aditivo</param>
    Public Shared Function FormataCampoNumeroTermoAditivo(ByVal pAnoContrato As Integer, ByVal pNrContrato As Long, ByVal pNrTermoAditivo As Long) As String

        ' No padding is applied: contract 15, year 2017, amendment 2 give "15/2017/2".
        Return CStr(pNrContrato) & "/" & CStr(pAnoContrato) & "/" & CStr(pNrTermoAditivo)

    End Function


End Class
