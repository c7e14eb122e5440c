' Parses an OFX statement file for bank code 341 into a statement header and a list of pending
' transactions. LerArquivoOFX reads the file into a single string and hands it to helpers that
' locate tag pairs with InStr and cut the text between them with Mid. The bank code is validated
' first. The account number is then trimmed with field sizes looked up for this class's own
' CodigoBanco, and the header dates and closing balance follow. Transactions come from splitting
' the BANKTRANLIST block, and the header's movement range is filled from their earliest and latest
' dates.
Imports System.Text
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class LeituraArquivoOFXItauServico
    Implements ILeituraArquivoOFXServico

    ''' <summary>
    ''' Number of characters read after a date tag, in year-month-day order.
    ''' </summary>
    Private Const TAMANHO_DATA As Integer = 8

    ''' <summary>
    ''' The file's BANKID must equal this value, otherwise a wrong-product message is raised.
    ''' </summary>
    ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 341
        End Get
    End Property

    ''' <summary>
    ''' Nothing is held that needs releasing; it stays overridable so a subclass can hook into
    ''' Dispose(), which also suppresses finalization.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements ILeituraArquivoOFXServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' A newest-first order with Last gives the earliest movement date; with no movements the
    ''' default Date is returned.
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
    ''' The head of the newest-first order is the latest movement date; with no movements the
    ''' default Date is returned.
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
    ''' Rebuilds the eight characters after the tag as day/month/year text (positions 7-8, 5-6, 1-4)
    ''' for IsDate and CDate. A missing tag or unparsable text reports a format error and returns
    ''' the default Date.
    ''' </summary>
    Private Function ObterData(ByVal parLinha As String, ByVal parTagOFX As String) As Date
        Dim vData As String
        Dim vPosInicial As Long

        vData = ""
        vPosInicial = InStr(parLinha, parTagOFX)
        If vPosInicial > 0 Then
            vData = Mid(parLinha, vPosInicial + parTagOFX.Length, TAMANHO_DATA)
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
    ''' The raw value between the two tags has line breaks and tabs removed and "." turned into ",",
    ''' so "150.75" becomes "150,75" before the implicit culture-based Decimal conversion. If the
    ''' end tag is missing, it reports "Saldo inválido!" and returns 0.
    ''' </summary>
    Private Function ObterSaldo(ByVal parLinha As String, parTagInicial As String, parTagFinal As String) As Decimal
        Dim vSaldo As String
        Dim vPosInicial As Long
        Dim vPosFinal As Long

        vPosInicial = InStr(parLinha, parTagInicial)
        vPosFinal = InStr(parLinha, parTagFinal)
        If vPosFinal > 0 Then
            vSaldo = Mid(parLinha, vPosInicial + parTagInicial.Length, vPosFinal - (vPosInicial + parTagInicial.Length))
            Return Trim(vSaldo.Replace(Chr(13) & Chr(10), "").Replace(Chr(9), "").Replace(".", ","))

        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
            ObterSaldo = CDec(0)
        End If

    End Function

    ''' <summary>
    ''' Returns the cleaned text from after "&lt;MEMO&gt;" to "&lt;/STMTTRN&gt;", or "" if the
    ''' closing tag is not in the piece.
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
    ''' Here the number ends at "&lt;MEMO&gt;". The cleaned text between "&lt;CHECKNUM&gt;" and that
    ''' tag goes through CLng; without "&lt;MEMO&gt;" an error is reported and 0 returned.
    ''' </summary>
    Private Function ObterNumero(ByVal parLinha As String) As Long
        Dim vNumero As String
        Dim vPosInicial As Long
        Dim vPosFinal As Long

        vPosInicial = InStr(parLinha, "<CHECKNUM>")
        vPosFinal = InStr(parLinha, "<MEMO>")
        If vPosFinal > 0 Then
            vNumero = Trim(Mid(parLinha, vPosInicial + "<CHECKNUM>".Length, vPosFinal - (vPosInicial + "<CHECKNUM>".Length)).Replace(Chr(13) & Chr(10), "").Replace(Chr(9), ""))
            ObterNumero = CLng(vNumero)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Número do lançamento inválido!")
            ObterNumero = 0
        End If

    End Function

    ''' <summary>
    ''' Splitting the BANKTRANLIST text on "&lt;STMTTRN&gt;" leaves one transaction per piece after
    ''' the first, and each helper is run on its piece alone.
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
            ' Only pieces that contain a closing "</STMTTRN>" become entries, which leaves out the
            ' text before the first transaction; each entry starts as Pendente.
            vPosInicial = InStr(vLinha, "</STMTTRN>")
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
    ''' The text between "&lt;BANKID&gt;" and "&lt;ACCTID&gt;" is first checked with IsNumeric and
    ''' reported as a layout mismatch if it fails, then compared through CInt with CodigoBanco. A
    ''' missing "&lt;ACCTID&gt;" gives "Banco inválido!" and 0.
    ''' </summary>
    Private Function ObterCodigoBanco(ByVal parLinha As String) As Integer
        Dim vPosInicial As Long
        Dim vPosFinal As Long
        Dim vLinha As String

        vPosInicial = InStr(parLinha, "<BANKID>")
        vPosFinal = InStr(parLinha, "<ACCTID>")
        If vPosFinal > 0 Then
            vLinha = Mid(parLinha, vPosInicial + 8, vPosFinal - (vPosInicial + 8))
            If Not IsNumeric(vLinha) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O arquivo não pertence ao layout do banco selecionado.")
            End If
            If CInt(vLinha) <> CodigoBanco Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O Banco {0:000} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.", CInt(vLinha)))
            End If
            Return CInt(vLinha)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inválido!")
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Field sizes come from this class's CodigoBanco, not the parsed code. Check-digit characters
    ''' are removed from the end, then the rightmost account-size characters are kept: "98765432"
    ''' with sizes 1 and 5 gives "9876543" and then "76543".
    ''' </summary>
    Private Function AjustarCampoContaBancaria(ByVal parContaBancariaExtrato As String) As String
        Dim vInformacoesBancariasServico As IInformacoesBancariasServico
        Dim vConta As String

        vInformacoesBancariasServico = InformacoesBancariasFactory.Obter(CodigoBanco)
        vConta = Left(parContaBancariaExtrato, parContaBancariaExtrato.Length - vInformacoesBancariasServico.ObterTamanhoCampoDVConta)
        Return Strings.Right(vConta, vInformacoesBancariasServico.ObterTamanhoCampoConta)

    End Function

    ''' <summary>
    ''' The account is the text between "&lt;ACCTID&gt;" and "&lt;ACCTTYPE&gt;", stripped of line
    ''' breaks and tabs and trimmed. Without "&lt;ACCTTYPE&gt;", "Conta inválida!" is reported and
    ''' "" is handed to AjustarCampoContaBancaria.
    ''' </summary>
    Private Function ObterContaBancaria(ByVal parLinha As String) As String
        Dim vContaBanariaExtrato As String
        Dim vPosInicial As Long
        Dim vPosFinal As Long

        vContaBanariaExtrato = ""
        vPosInicial = InStr(parLinha, "<ACCTID>")
        vPosFinal = InStr(parLinha, "<ACCTTYPE>")
        If vPosFinal > 0 Then
            vContaBanariaExtrato = Mid(parLinha, vPosInicial + 8, vPosFinal - (vPosInicial + 8))
            vContaBanariaExtrato = Trim(vContaBanariaExtrato.Replace(Chr(13) & Chr(10), "").Replace(Chr(9), ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
        End If

        Return AjustarCampoContaBancaria(vContaBanariaExtrato)

    End Function

    ''' <summary>
    ''' Reads the whole file with the default system encoding, then fills the three ByRef outputs
    ''' and returns the transactions.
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
            ' Validating the bank code first means a file from another bank is reported before its
            ' account is trimmed with this bank's field sizes.
            parCodigoBanco = ObterCodigoBanco(vLinha)
            parContaBancaria = ObterContaBancaria(vLinha)

            parExtratoBancario = New ExtratoBancarioViewModel With {
                .DataInicial = ObterData(vLinha, "<DTSTART>"),
                .DataFinal = ObterData(vLinha, "<DTEND>"),
                .ValorSaldoFinal = ObterSaldo(vLinha, "<BALAMT>", "<DTASOF>"),
                .DataImportacao = Date.Now
            }
            ' The header's movement dates depend on this list, so they are set only afterwards.
            vListaMovimentacao = ObterMovimentos(vLinha)
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(vListaMovimentacao)
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(vListaMovimentacao)

            Return vListaMovimentacao
        Finally
            ' The reader is closed even when parsing fails part way.
            vReader.Close()
        End Try

    End Function

End Class
