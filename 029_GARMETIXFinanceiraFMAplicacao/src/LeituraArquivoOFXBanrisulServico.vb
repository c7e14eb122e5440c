' Reads an OFX bank statement for bank code 41 and turns it into an ExtratoBancarioViewModel
' header plus a list of MovimentacaoExtratoBancarioViewModel entries. LerArquivoOFX loads the
' whole file into one string. Every other function searches that string, or a slice of it, with
' InStr for a pair of tags and takes the text between them with Mid. The bank code is parsed first
' and passed to the account step, which uses it to choose the IInformacoesBancariasServico that
' trims the account number. Transactions are split out of the BANKTRANLIST block, and their
' earliest and latest dates then fill the header's movement range.
Imports System.Text
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class LeituraArquivoOFXBanrisulServico
    Implements ILeituraArquivoOFXServico

    ''' <summary>
    ''' Marks where the check number ends in ObterNumero.
    ''' </summary>
    Private Const TAG_NAME As String = "<NAME>"

    ''' <summary>
    ''' Dates are taken as the first eight characters after a tag, laid out as year, month, day.
    ''' </summary>
    Private Const TAMANHO_DATA As Integer = 8

    ''' <summary>
    ''' The BANKID value read from the file is compared with this; a mismatch is reported as a wrong
    ''' financial product.
    ''' </summary>
    ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 41
        End Get
    End Property

    ''' <summary>
    ''' There is nothing to release here; it stays overridable so a derived class can add cleanup
    ''' under the standard dispose pattern.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements ILeituraArquivoOFXServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Takes the text between "&lt;BANKID&gt;" and "&lt;ACCTID&gt;" (8 is the length of
    ''' "&lt;BANKID&gt;"), converts it with CInt and checks it against CodigoBanco. Without
    ''' "&lt;ACCTID&gt;" it reports "Banco inválido!" and yields 0.
    ''' </summary>
    Private Function ObterCodigoBanco(ByVal parLinha As String) As Integer
        Dim vPosInicial As Long
        Dim vPosFinal As Long
        Dim vLinha As String

        vPosInicial = InStr(parLinha, "<BANKID>")
        vPosFinal = InStr(parLinha, "<ACCTID>")
        If vPosFinal > 0 Then
            vLinha = Mid(parLinha, vPosInicial + 8, vPosFinal - (vPosInicial + 8))
            If CInt(vLinha) <> CodigoBanco Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O Banco {0:000} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.", CInt(vLinha)))
            End If
            ObterCodigoBanco = CInt(vLinha)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inválido!")
            ObterCodigoBanco = 0
        End If

    End Function

    ''' <summary>
    ''' The account text runs from after "&lt;ACCTID&gt;" up to "&lt;ACCTTYPE&gt;", with line breaks
    ''' and tabs removed and trimmed, before AjustarCampoContaBancaria fits it to the bank layout.
    ''' Without "&lt;ACCTTYPE&gt;" an empty string is passed on.
    ''' </summary>
    Private Function ObterContaBancaria(ByVal parCodigoBanco As Integer, ByVal parLinha As String) As String
        Dim vContaBancariaExtrato As String
        Dim vPosInicial As Long
        Dim vPosFinal As Long

        vContaBancariaExtrato = ""
        vPosInicial = InStr(parLinha, "<ACCTID>")
        vPosFinal = InStr(parLinha, "<ACCTTYPE>")
        If vPosFinal > 0 Then
            vContaBancariaExtrato = Mid(parLinha, vPosInicial + 8, vPosFinal - (vPosInicial + 8))
            vContaBancariaExtrato = Trim(vContaBancariaExtrato.Replace(Chr(13) & Chr(10), "").Replace(Chr(9), ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
        End If

        Return AjustarCampoContaBancaria(parCodigoBanco, vContaBancariaExtrato)

    End Function

    ''' <summary>
    ''' Drops the check-digit characters from the end, then keeps only the rightmost account-field
    ''' characters. For example, "0012345678" with check-digit size 1 and account size 8 becomes
    ''' "001234567" and then "01234567". The sizes come from the factory for the given bank code.
    ''' </summary>
    Private Function AjustarCampoContaBancaria(ByVal parCodigoBanco As Integer, ByVal parContaBancariaExtrato As String) As String
        Dim vInformacoesBancariasServico As IInformacoesBancariasServico
        Dim vConta As String

        vInformacoesBancariasServico = InformacoesBancariasFactory.Obter(parCodigoBanco)
        vConta = Left(parContaBancariaExtrato, parContaBancariaExtrato.Length - vInformacoesBancariasServico.ObterTamanhoCampoDVConta)
        Return Strings.Right(vConta, vInformacoesBancariasServico.ObterTamanhoCampoConta)

    End Function

    ''' <summary>
    ''' Reorders the eight characters after the tag into day/month/year text before IsDate and
    ''' CDate. A missing tag leaves "", which fails IsDate, reports a format error and yields the
    ''' default Date.
    ''' </summary>
    Private Function ObterData(ByVal parLinha As String, ByVal parTagOFX As String) As Date
        Dim vData As String
        Dim vPosInicial As Long

        vData = ""
        vPosInicial = InStr(parLinha, parTagOFX)
        If vPosInicial > 0 Then
            vData = Mid(parLinha, vPosInicial + parTagOFX.Length, TAMANHO_DATA)
            ' Characters 7-8 give the day, 5-6 the month and 1-4 the year; CDate then parses this
            ' text with the current culture.
            vData = Mid(vData, 7, 2) & "/" & Mid(vData, 5, 2) & "/" & Mid(vData, 1, 4)
        End If
        If Not IsDate(vData) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível importar o arquivo OFX, o mesmo está com formatação diferente do padrão.")
            ObterData = CDate(Nothing)

        Else
            ObterData = CDate(vData)

        End If

    End Function

    ''' <summary>
    ''' Takes the text between the two tags, strips line breaks and tabs, and swaps "." for ",", so
    ''' "-12.50" becomes "-12,50". The String is converted to the Decimal return type using the
    ''' current culture.
    ''' </summary>
    Private Function ObterSaldo(ByVal parLinha As String, parTagInicial As String, parTagFinal As String) As Decimal
        Dim vSaldo As String
        Dim vPosInicial As Long
        Dim vPosFinal As Long

        vPosInicial = InStr(parLinha, parTagInicial)
        vPosFinal = InStr(parLinha, parTagFinal)
        If vPosFinal > 0 Then
            vSaldo = Mid(parLinha, vPosInicial + parTagInicial.Length, vPosFinal - (vPosInicial + parTagInicial.Length))
            vSaldo = Trim(vSaldo.Replace(Chr(13) & Chr(10), "").Replace(Chr(9), "").Replace(".", ","))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
        End If
        Return vSaldo

    End Function

    ''' <summary>
    ''' The description is everything after "&lt;MEMO&gt;" up to "&lt;/STMTTRN&gt;", without line
    ''' breaks or tabs. It is "" when the closing tag is absent.
    ''' </summary>
    Private Function ObterDescricao(ByVal parLinha As String) As String
        Dim vDescricao As String
        Dim vPosInicial As Long
        Dim vPosFinal As Long

        vDescricao = ""
        vPosInicial = InStr(parLinha, "<MEMO>")
        vPosFinal = InStr(parLinha, "</STMTTRN>")
        If vPosFinal > 0 Then
            vDescricao = Mid(parLinha, vPosInicial + "<MEMO>".Length, vPosFinal - (vPosInicial + "<MEMO>".Length))
            vDescricao = Trim(vDescricao.Replace(Chr(13) & Chr(10), "").Replace(Chr(9), ""))
        End If
        Return (vDescricao)

    End Function

    ''' <summary>
    ''' The number is the text between "&lt;CHECKNUM&gt;" and "&lt;NAME&gt;", cleaned of line breaks
    ''' and tabs and converted to Long by assignment. Without "&lt;NAME&gt;" it reports an error and
    ''' returns 0.
    ''' </summary>
    Private Function ObterNumero(ByVal parLinha As String) As Long
        Dim vNumero As Long
        Dim vPosInicial As Long
        Dim vPosFinal As Long

        vPosInicial = InStr(parLinha, "<CHECKNUM>")
        vPosFinal = InStr(parLinha, TAG_NAME)
        If vPosFinal > 0 Then
            vNumero = Trim(Mid(parLinha, vPosInicial + "<CHECKNUM>".Length, vPosFinal - (vPosInicial + "<CHECKNUM>".Length)).Replace(Chr(13) & Chr(10), "").Replace(Chr(9), ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Número do lançamento inválido!")
            vNumero = 0
        End If
        Return vNumero

    End Function

    ''' <summary>
    ''' Cuts the text from the BANKTRANLIST block and splits it on "&lt;STMTTRN&gt;". Each piece
    ''' after the first then holds one transaction, so the helper searches inside a piece find only
    ''' that transaction's tags.
    ''' </summary>
    Private Function ObterMovimentos(ByVal parLinha As String) As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim vPosInicial As Long
        Dim vPosFinal As Long
        Dim vMovimentosLinhas As String()

        'Organizar as informações e exibi-la
        ObterMovimentos = New List(Of MovimentacaoExtratoBancarioViewModel)
        vPosInicial = InStr(parLinha, "<BANKTRANLIST>")
        vPosFinal = InStr(parLinha, "</BANKTRANLIST>")
        vMovimentosLinhas = Split(Mid(parLinha, vPosInicial + 14, vPosFinal), "<STMTTRN>")
        For Each vLinha In vMovimentosLinhas
            vPosInicial = InStr(vLinha, "<TRNTYPE>")
            ' Pieces without "<TRNTYPE>", such as the text before the first transaction, are
            ' skipped. Tipo is the first letter of the type value (9 is the tag length), so
            ' "DEBIT" gives "D", and every entry starts as Pendente.
            If vPosInicial > 0 Then
                ObterMovimentos.Add(New MovimentacaoExtratoBancarioViewModel With {
                    .Tipo = CChar(Mid(vLinha, vPosInicial + 9, 1)),
                    .DataMovimentacao = ObterData(vLinha, "<DTPOSTED>"),
                    .ValorMovimentacao = ObterSaldo(vLinha, "<TRNAMT>", "<FITID>"),
                    .NumeroMovimentacao = ObterNumero(vLinha), .Descricao = ObterDescricao(vLinha),
                    .Situacao = SituacaoImportacaoExtratoEnum.Pendente
                })
            End If
        Next

    End Function

    ''' <summary>
    ''' Sorting newest first and taking Last yields the earliest movement date; an empty list yields
    ''' the default Date.
    ''' </summary>
    Private Function ObterDataInicialMovimentacao(
        ByVal parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)
        ) As Date

        If parListaMovimentacao.Count = 0 Then
            Return CDate(Nothing)
        Else
            Return (From x In parListaMovimentacao Order By x.DataMovimentacao Descending).Last.DataMovimentacao
        End If

    End Function

    ''' <summary>
    ''' The first item of the newest-first order is the latest movement date; an empty list yields
    ''' the default Date.
    ''' </summary>
    Private Function ObterDataFinalMovimentacao(
        ByVal parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)
        ) As Date

        If parListaMovimentacao.Count = 0 Then
            Return CDate(Nothing)
        Else
            Return (From x In parListaMovimentacao Order By x.DataMovimentacao Descending).First.DataMovimentacao
        End If

    End Function

    ''' <summary>
    ''' Opens the file with the system default encoding and reads it whole. The ByRef arguments
    ''' receive the bank code, the trimmed account and the header, and the transaction list is
    ''' returned.
    ''' </summary>
    Private Function ILeituraArquivoOFXServico_LerArquivoOFX(
        ByVal parNomeArquivoCompleto As String,
        ByRef parCodigoBanco As Integer, ByRef parContaBancaria As String,
        ByRef parExtratoBancario As ExtratoBancarioViewModel) As List(Of MovimentacaoExtratoBancarioViewModel) _
        Implements ILeituraArquivoOFXServico.LerArquivoOFX

        Dim vListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim vReader As IO.StreamReader
        Dim vLinha As String

        vListaMovimentacao = New List(Of MovimentacaoExtratoBancarioViewModel)
        'define stream para leitura de texto (OFX)
        'lê o arquivo OFX para dentro de uma variável
        vReader = New IO.StreamReader(parNomeArquivoCompleto, Encoding.Default)
        Try
            vLinha = vReader.ReadToEnd()
            ' The bank code is read before the account because ObterContaBancaria needs it to pick
            ' the field sizes.
            parCodigoBanco = ObterCodigoBanco(vLinha)
            parContaBancaria = ObterContaBancaria(parCodigoBanco, vLinha)

            parExtratoBancario = New ExtratoBancarioViewModel With {
                .DataInicial = ObterData(vLinha, "<DTSTART>"),
                .DataFinal = ObterData(vLinha, "<DTEND>"),
                .ValorSaldoFinal = ObterSaldo(vLinha, "<BALAMT>", "<DTASOF>"),
                .DataImportacao = Date.Now
            }
            ' The movement range is computed only after the list is built, so the header matches
            ' the transactions actually read.
            vListaMovimentacao = ObterMovimentos(vLinha)
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(vListaMovimentacao)
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(vListaMovimentacao)

            Return vListaMovimentacao
        Finally
            ' Closes the reader whether parsing completes or a helper raises.
            vReader.Close()
        End Try

    End Function

End Class
