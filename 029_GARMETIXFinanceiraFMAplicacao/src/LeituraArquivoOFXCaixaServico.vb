' Reads an OFX statement for bank number 104 into view models. LerArquivoOFX loads the whole file
' as one string, and the Obter helpers pull each value out by locating tags with InStr and slicing
' with Mid. Header values fill the ByRef outputs first. ObterMovimentos then splits the text on
' <STMTTRN> and builds one unreconciled movement per block, and the earliest and latest movement
' dates are derived from that list. Compared with the bank-1 reader, this one also strips lone
' carriage returns, reads movement numbers from <CHKNUM>, takes the balance after <LEDGER>, and
' falls back to </STMTRS> when a balance's end tag is missing.
Imports System.Text
Imports System.IO
Imports GARMETIX.Financeira.Utils
Public Class LeituraArquivoOFXCaixaServico : Implements ILeituraArquivoOFXServico
    ''' <summary>
    ''' Used as the length of the 8-character tags &lt;BANKID&gt; and &lt;ACCTID&gt; to skip past
    ''' them, and as the length of a YYYYMMDD date value.
    ''' </summary>
    Private Const TAMANHO_DATA As Integer = 8
    ''' <summary>
    ''' Start tag of the final balance that LerArquivoOFX reads into ValorSaldoFinal.
    ''' </summary>
    Private Const TAG_LEDGER As String = "<LEDGER>"
    ''' <summary>
    ''' Start point of the slice that ObterMovimentos splits into transaction blocks.
    ''' </summary>
    Private Const TAG_STMTRS As String = "<STMTRS>"
    ''' <summary>
    ''' Bounds the movement slice and serves as ObterSaldo's fallback end tag.
    ''' </summary>
    Private Const TAG_STMTRS_FECHAMENTO As String = "</STMTRS>"
    ''' <summary>
    ''' Tag whose value ObterNumero converts into each movement's number.
    ''' </summary>
    Private Const TAG_CHKNUM As String = "<CHKNUM>"

    ''' <summary>
    ''' Bank number this reader accepts; ObterCodigoBanco reports files whose &lt;BANKID&gt; value
    ''' converts to anything else.
    ''' </summary>
    ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 104
        End Get
    End Property

    ''' <summary>
    ''' Empty because the class holds no disposable fields.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(disposing As Boolean).
    Public Sub Dispose() Implements ILeituraArquivoOFXServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Sorting descending and taking Last yields the earliest date. An empty list returns a fixed
    ''' placeholder date, because Last would throw on an empty sequence.
    ''' </summary>
    Private Function ObterDataInicialMovimentacao(ByVal parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return #1/1/1900#
        End If

        Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).Last().DataMovimentacao
    End Function

    ''' <summary>
    ''' First after a descending sort is the latest movement date; an empty list gets the same
    ''' placeholder date.
    ''' </summary>
    Private Function ObterDataFinalMovimentacao(ByVal parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return #1/1/1900#
        End If

        Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).First().DataMovimentacao
    End Function

    ''' <summary>
    ''' The bank code is the text between &lt;BANKID&gt; and &lt;ACCTID&gt;; for example '104'
    ''' converts to 104 and matches CodigoBanco.
    ''' </summary>
    Private Function ObterCodigoBanco(ByVal parLinha As String) As Integer
        Dim posicaoBankID, posicaoAcctID As Long
        Dim codigoBancoString As String

        posicaoBankID = InStr(parLinha, "<BANKID>")
        posicaoAcctID = InStr(parLinha, "<ACCTID>")

        If (posicaoAcctID > 0) Then
            codigoBancoString = Mid(parLinha, posicaoBankID + TAMANHO_DATA, posicaoAcctID - (posicaoBankID + TAMANHO_DATA))
            ' Checked before CInt so that text which is not a number is reported as a layout
            ' mismatch instead of surfacing as a conversion error.
            If Not IsNumeric(codigoBancoString) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O arquivo não pertence ao layout do banco selecionado.")
            End If

            If CInt(codigoBancoString) <> CodigoBanco Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O Banco {0:000} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.", CInt(codigoBancoString)))
            End If

            Return CInt(codigoBancoString)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inválido!")
        End If
    End Function

    Private Function ObterContaBancaria(ByVal parLinha As String) As String
        Dim posicaoAcctId, posicaoAcctType As Long
        Dim contaBancariaString As String
        contaBancariaString = ""

        posicaoAcctId = InStr(parLinha, "<ACCTID>")
        posicaoAcctType = InStr(parLinha, "<ACCTTYPE>")

        If (posicaoAcctType > 0) Then
            contaBancariaString = Mid(parLinha, posicaoAcctId + TAMANHO_DATA, posicaoAcctType - (posicaoAcctId + TAMANHO_DATA))
            ' Besides CR/LF pairs and tabs, this also removes any Chr(13) not followed by a line
            ' feed. Unlike the bank-1 reader, the account is returned whole, with any hyphen kept.
            contaBancariaString = Trim(contaBancariaString.Replace(vbCrLf, "").Replace(Microsoft.VisualBasic.vbTab, "").Replace(Chr(13), ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
        End If

        Return contaBancariaString
    End Function

    ''' <summary>
    ''' Reads the 8 characters after parTagOFX as YYYYMMDD and rebuilds them as DD/MM/YYYY, so
    ''' ABCDEFGH becomes 'GH/EF/ABCD' before IsDate and CDate parse it with the current culture. A
    ''' missing tag leaves an empty string, which is reported.
    ''' </summary>
    Private Function ObterData(ByVal parLinha As String,
                               ByVal parTagOFX As String) As DateTime
        Dim posicaoData As Long
        ' No formato AAAAMMDD
        Dim DataString As String
        DataString = ""

        posicaoData = InStr(parLinha, parTagOFX)

        If (posicaoData > 0) Then

            DataString = Mid(parLinha, posicaoData + parTagOFX.Length, TAMANHO_DATA)
            DataString = Mid(DataString, 7, 2) & "/" & Mid(DataString, 5, 2) & "/" & Mid(DataString, 1, 4)
        End If

        If Not IsDate(DataString) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível importar o arquivo OFX, o mesmo está com formatação diferente do padrão.")
        Else
            Return CDate(DataString)
        End If

    End Function

    ''' <summary>
    ''' Returns the decimal between parTagInicial and parTagFinal; it is used for the &lt;LEDGER&gt;
    ''' balance and for each &lt;TRNAMT&gt; up to &lt;FITID&gt;.
    ''' </summary>
    Private Function ObterSaldo(ByVal parLinha As String, ByVal parTagInicial As String, ByVal parTagFinal As String) As Decimal

        Dim posicaoSaldo, posicaoStmtrs As Long
        Dim saldoString As String

        posicaoSaldo = InStr(parLinha, parTagInicial)
        posicaoStmtrs = InStr(parLinha, parTagFinal)

        ' When parTagFinal is absent, </STMTRS> bounds the value instead; for example, a statement
        ' with no <STMTTRN> still gets its <LEDGER> balance, ending at </STMTRS>.
        If posicaoStmtrs = 0 Then
            posicaoStmtrs = InStr(parLinha, TAG_STMTRS_FECHAMENTO)
        End If

        If posicaoStmtrs > 0 Then
            saldoString = Mid(parLinha, posicaoSaldo + parTagInicial.Length, posicaoStmtrs - (posicaoSaldo + parTagInicial.Length))
            ' Dots become commas before CDec parses with the current culture, so '-150.25' becomes
            ' -150.25 under a comma-decimal culture.
            Return CDec(Trim(saldoString.Replace(vbCrLf, "").Replace(Microsoft.VisualBasic.vbTab, "").Replace(Chr(13), "").Replace(".", ",")))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
        End If
    End Function

    ''' <summary>
    ''' The description runs from &lt;MEMO&gt; to the block's &lt;/STMTTRN&gt;, cleaned of line
    ''' breaks, carriage returns and tabs. It is empty when &lt;/STMTTRN&gt; is missing.
    ''' </summary>
    Private Function ObterDescricao(ByVal parLinha As String) As String
        Dim posicaoMemo, posicaoFechaTransacao As Long
        Dim descricao As String
        descricao = ""

        posicaoMemo = InStr(parLinha, "<MEMO>")
        posicaoFechaTransacao = InStr(parLinha, "</STMTTRN>")

        If posicaoFechaTransacao > 0 Then
            descricao = Mid(parLinha, posicaoMemo + ("<MEMO>").Length, posicaoFechaTransacao - (posicaoMemo + ("<MEMO>").Length))
            descricao = Trim(descricao.Replace(vbCrLf, "").Replace(Microsoft.VisualBasic.vbTab, "").Replace(Chr(13), ""))
        End If

        Return descricao
    End Function

    ''' <summary>
    ''' The number is the text between &lt;CHKNUM&gt; and &lt;MEMO&gt;, converted with CLng, so
    ''' &lt;CHKNUM&gt; must precede &lt;MEMO&gt; in each block.
    ''' </summary>
    Private Function ObterNumero(ByVal parLinha As String) As Long
        Dim posicaoCheque, posicaoFechaTransacao As Long
        Dim numero As String

        posicaoCheque = InStr(parLinha, TAG_CHKNUM)
        posicaoFechaTransacao = InStr(parLinha, "<MEMO>")

        If posicaoFechaTransacao > 0 Then
            numero = Mid(parLinha, posicaoCheque + TAG_CHKNUM.Length, posicaoFechaTransacao - (posicaoCheque + TAG_CHKNUM.Length))
            Return CLng(Trim(numero.Replace(vbCrLf, "").Replace(Microsoft.VisualBasic.vbTab, "").Replace(Chr(13), "")))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Número do lançamento inválido!")
        End If

    End Function

    Private Function ObterMovimentos(ByVal parLinha As String) As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim listaMovimentos As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim posicaoInicioMovimentacoes, posicaoFimMovimentacoes As Long
        Dim movimentacoes() As String
        Dim movimentacao As String

        listaMovimentos = New List(Of MovimentacaoExtratoBancarioViewModel)

        posicaoInicioMovimentacoes = InStr(parLinha, TAG_STMTRS)
        posicaoFimMovimentacoes = InStr(parLinha, TAG_STMTRS_FECHAMENTO)
        ' The slice starts 14 characters after the start of <STMTRS>, and its length is the
        ' position of </STMTRS>, so it reaches beyond that closing tag. Splitting on <STMTTRN>
        ' separates the transaction blocks.
        movimentacoes = Split(Mid(parLinha, posicaoInicioMovimentacoes + 14, posicaoFimMovimentacoes), "<STMTTRN>")

        For Each movimentacao In movimentacoes
            posicaoInicioMovimentacoes = InStr(movimentacao, "<TRNTYPE>")

            ' Pieces without <TRNTYPE>, such as the header text before the first <STMTTRN>, are
            ' skipped.
            If posicaoInicioMovimentacoes > 0 Then
                ' Descartar as linhas com apenas os dados do cabeçalho
                listaMovimentos.Add(New MovimentacaoExtratoBancarioViewModel With {.Tipo = Mid(movimentacao, posicaoInicioMovimentacoes + 9, 1),
                                                                                   .DataMovimentacao = ObterData(movimentacao, "<DTPOSTED>"),
                                                                                   .ValorMovimentacao = ObterSaldo(movimentacao, "<TRNAMT>", "<FITID>"),
                                                                                   .NumeroMovimentacao = ObterNumero(movimentacao),
                                                                                   .Descricao = ObterDescricao(movimentacao),
                                                                                   .Situacao = EnumSituacaoMovimentacaoExtratoBancario.NaoConciliado})
            End If
        Next movimentacao

        Return listaMovimentos
    End Function

    ''' <summary>
    ''' Returns the movements and fills the bank code, account and statement header through the
    ''' ByRef parameters.
    ''' </summary>
    Private Function LerArquivoOFX(ByVal parNomeArquivoCompleto As String, ByRef parCodigoBanco As Integer, ByRef parContaBancaria As String, ByRef parExtratoBancario As ExtratoBancarioViewModel) As List(Of MovimentacaoExtratoBancarioViewModel) Implements ILeituraArquivoOFXServico.LerArquivoOFX
        Dim leitor As StreamReader
        Dim textoArquivo As String
        Dim listaMovimentos As List(Of MovimentacaoExtratoBancarioViewModel)

        listaMovimentos = New List(Of MovimentacaoExtratoBancarioViewModel)
        leitor = New StreamReader(parNomeArquivoCompleto, System.Text.Encoding.Default)

        Try
            textoArquivo = leitor.ReadToEnd()

            ' The bank check runs first, so a file with a non-numeric or foreign bank code is
            ' reported before anything else is parsed.
            parCodigoBanco = ObterCodigoBanco(textoArquivo)
            parContaBancaria = ObterContaBancaria(textoArquivo)
            parExtratoBancario = New ExtratoBancarioViewModel With {.DataInicial = ObterData(textoArquivo, "<DTSTART>"),
                                                                    .DataFinal = ObterData(textoArquivo, "<DTEND>"),
                                                                    .ValorSaldoFinal = ObterSaldo(textoArquivo, TAG_LEDGER, "<STMTTRN>"),
                                                                    .DataImportacao = Date.Now()}

            ' Must precede the next two lines, which derive the movement date range from this
            ' list.
            listaMovimentos = ObterMovimentos(textoArquivo)
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(listaMovimentos)
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(listaMovimentos)

            Return listaMovimentos
        Finally
            leitor.Close()
        End Try
    End Function

End Class
