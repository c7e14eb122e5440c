' Reads an OFX statement for bank number 1 into view models. LerArquivoOFX loads the whole file as
' one string, and each Obter helper finds its value by locating tags with InStr and slicing the
' text between them with Mid. Header values (bank code, account, period, final balance) go into
' the ByRef outputs. ObterMovimentos then splits the text on <STMTTRN> and builds one unreconciled
' movement per block, and the earliest and latest movement dates are derived from that list. Each
' helper uses the first occurrence of its tags, and invalid values are passed to
' TratamentoExcecoes.sugRepassaMensagemExcecao with a Portuguese message.
Imports System.Text
Imports System.IO
Imports GARMETIX.Financeira.Utils

Public Class LeituraArquivoOFXBancoBrasilServico : Implements ILeituraArquivoOFXServico
    ''' <summary>
    ''' Used as the length of the 8-character tags &lt;BANKID&gt; and &lt;ACCTID&gt; to skip past
    ''' them, and as the length of a YYYYMMDD date value.
    ''' </summary>
    Private Const TAMANHO_DATA As Integer = 8

    ''' <summary>
    ''' Bank number this reader accepts; ObterCodigoBanco reports files whose &lt;BANKID&gt; value
    ''' converts to a different integer.
    ''' </summary>
    ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Empty because the class holds no disposable fields, so there is nothing to release.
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
    ''' The bank code is the text between &lt;BANKID&gt; and &lt;ACCTID&gt;; for example '001'
    ''' converts with CInt to 1 and matches CodigoBanco, while '104' is reported as a different
    ''' bank. Only the presence of &lt;ACCTID&gt; is checked, so the slice assumes &lt;BANKID&gt;
    ''' comes before it.
    ''' </summary>
    Private Function ObterCodigoBanco(ByVal parLinha As String) As Integer
        Dim posicaoBankID, posicaoAcctID As Long
        Dim codigoBancoString As String

        posicaoBankID = InStr(parLinha, "<BANKID>")
        posicaoAcctID = InStr(parLinha, "<ACCTID>")

        If (posicaoAcctID > 0) Then
            codigoBancoString = Mid(parLinha, posicaoBankID + TAMANHO_DATA, posicaoAcctID - (posicaoBankID + TAMANHO_DATA))

            If CInt(codigoBancoString) <> CodigoBanco Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O Banco {0:000} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.", CInt(codigoBancoString)))
            End If

            Return CInt(codigoBancoString)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inválido!")
        End If
    End Function

    ''' <summary>
    ''' The account is the text between &lt;ACCTID&gt; and &lt;ACCTTYPE&gt;. CR/LF pairs, tabs and
    ''' surrounding spaces are removed, then AjustarCampoContaBancaria keeps only the part before
    ''' any hyphen.
    ''' </summary>
    Private Function ObterContaBancaria(ByVal parLinha As String) As String
        Dim posicaoAcctId, posicaoAcctType As Long
        Dim contaBancariaString As String
        Dim strContaBancariaRetorno As String

        contaBancariaString = ""

        posicaoAcctId = InStr(parLinha, "<ACCTID>")
        posicaoAcctType = InStr(parLinha, "<ACCTTYPE>")

        If (posicaoAcctType > 0) Then
            contaBancariaString = Mid(parLinha, posicaoAcctId + TAMANHO_DATA, posicaoAcctType - (posicaoAcctId + TAMANHO_DATA))
            contaBancariaString = Trim(contaBancariaString.Replace(vbCrLf, "").Replace(Microsoft.VisualBasic.vbTab, ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
        End If

        strContaBancariaRetorno = AjustarCampoContaBancaria(contaBancariaString)

        Return strContaBancariaRetorno
    End Function

    ''' <summary>
    ''' Splits on Chr(45), the hyphen, and returns the first piece. For example '12345-6' becomes
    ''' '12345', a value without a hyphen comes back unchanged, and an empty string stays empty.
    ''' </summary>
    Private Function AjustarCampoContaBancaria(parContaBancariaExtrato As String) As String
        Dim strContaBancariaConciliada As String

        Dim arrConta() As String
        arrConta = parContaBancariaExtrato.Split(Chr(45))

        strContaBancariaConciliada = arrConta.First

        Return strContaBancariaConciliada
    End Function

    ''' <summary>
    ''' Sorting descending and taking Last yields the earliest movement date. The empty-list check
    ''' returns a fixed placeholder date, because Last would throw on an empty sequence.
    ''' </summary>
    Private Function ObterDataInicialMovimentacao(ByVal parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return #1/1/1900#
        End If

        Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).Last().DataMovimentacao
    End Function

    ''' <summary>
    ''' First after a descending sort is the latest movement date; an empty list gets the same
    ''' placeholder as ObterDataInicialMovimentacao.
    ''' </summary>
    Private Function ObterDataFinalMovimentacao(ByVal parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return #1/1/1900#
        End If

        Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).First().DataMovimentacao
    End Function

    ''' <summary>
    ''' Takes the 8 characters right after parTagOFX as YYYYMMDD and rebuilds them as DD/MM/YYYY, so
    ''' digits ABCDEFGH become 'GH/EF/ABCD'. IsDate and CDate then parse with the current culture,
    ''' so the day lands in the day field only under a day-first culture. A missing tag leaves the
    ''' string empty, which IsDate rejects and reports.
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
    ''' Returns the decimal between parTagInicial and parTagFinal. It is used for the header balance
    ''' (&lt;BALAMT&gt; up to &lt;DTASOF&gt;) and for each &lt;TRNAMT&gt; up to &lt;FITID&gt;.
    ''' </summary>
    Private Function ObterSaldo(ByVal parLinha As String, ByVal parTagInicial As String, ByVal parTagFinal As String) As Decimal

        Dim posicaoSaldo, posicaoStmtrs As Long
        Dim saldoString As String

        posicaoSaldo = InStr(parLinha, parTagInicial)
        posicaoStmtrs = InStr(parLinha, parTagFinal)

        If posicaoStmtrs > 0 Then
            saldoString = Mid(parLinha, posicaoSaldo + parTagInicial.Length, posicaoStmtrs - (posicaoSaldo + parTagInicial.Length))
            ' Dots become commas before CDec, which parses with the current culture; under a
            ' comma-decimal culture, '-150.25' becomes '-150,25' and converts to -150.25.
            Return CDec(Trim(saldoString.Replace(vbCrLf, "").Replace(Microsoft.VisualBasic.vbTab, "").Replace(".", ",")))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
        End If
    End Function

    ''' <summary>
    ''' The description runs from &lt;MEMO&gt; to the block's &lt;/STMTTRN&gt;, with line breaks and
    ''' tabs removed. A block without &lt;/STMTTRN&gt; yields an empty description rather than a
    ''' reported error.
    ''' </summary>
    Private Function ObterDescricao(ByVal parLinha As String) As String
        Dim posicaoMemo, posicaoFechaTransacao As Long
        Dim descricao As String
        descricao = ""

        posicaoMemo = InStr(parLinha, "<MEMO>")
        posicaoFechaTransacao = InStr(parLinha, "</STMTTRN>")

        If posicaoFechaTransacao > 0 Then
            descricao = Mid(parLinha, posicaoMemo + ("<MEMO>").Length, posicaoFechaTransacao - (posicaoMemo + ("<MEMO>").Length))
            descricao = Trim(descricao.Replace(vbCrLf, "").Replace(Microsoft.VisualBasic.vbTab, ""))
        End If

        Return descricao
    End Function

    ''' <summary>
    ''' The movement number is the cleaned text between &lt;CHECKNUM&gt; and &lt;MEMO&gt;, converted
    ''' with CLng, so &lt;CHECKNUM&gt; must come before &lt;MEMO&gt; in each block.
    ''' </summary>
    Private Function ObterNumero(ByVal parLinha As String) As Long
        Dim posicaoCheque, posicaoFechaTransacao As Long
        Dim numero As String

        posicaoCheque = InStr(parLinha, "<CHECKNUM>")
        posicaoFechaTransacao = InStr(parLinha, "<MEMO>")

        If posicaoFechaTransacao > 0 Then
            numero = Mid(parLinha, posicaoCheque + ("<CHECKNUM>").Length, posicaoFechaTransacao - (posicaoCheque + ("<CHECKNUM>").Length))
            Return CLng(Trim(numero.Replace(vbCrLf, "").Replace(Microsoft.VisualBasic.vbTab, "")))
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

        posicaoInicioMovimentacoes = InStr(parLinha, "<BANKTRANLIST>")
        posicaoFimMovimentacoes = InStr(parLinha, "</BANKTRANLIST>")
        ' '<BANKTRANLIST>' has 14 characters, so the slice starts after that tag. Its length is
        ' the closing tag's position, so it reaches beyond </BANKTRANLIST>. Splitting on <STMTTRN>
        ' puts each transaction in its own piece.
        movimentacoes = Split(Mid(parLinha, posicaoInicioMovimentacoes + 14, posicaoFimMovimentacoes), "<STMTTRN>")

        For Each movimentacao In movimentacoes
            posicaoInicioMovimentacoes = InStr(movimentacao, "<TRNTYPE>")

            ' Pieces without <TRNTYPE>, such as the text before the first <STMTTRN>, are skipped.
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

            ' The bank check runs first, so a file from another bank is reported before any other
            ' field is parsed.
            parCodigoBanco = ObterCodigoBanco(textoArquivo)
            parContaBancaria = ObterContaBancaria(textoArquivo)
            parExtratoBancario = New ExtratoBancarioViewModel With {.DataInicial = ObterData(textoArquivo, "<DTSTART>"),
                                                                    .DataFinal = ObterData(textoArquivo, "<DTEND>"),
                                                                    .ValorSaldoFinal = ObterSaldo(textoArquivo, "<BALAMT>", "<DTASOF>"),
                                                                    .DataImportacao = Date.Now()}

            ' Movements must be parsed before the next two lines, which take the movement date
            ' range from this list rather than from <DTSTART> and <DTEND>.
            listaMovimentos = ObterMovimentos(textoArquivo)
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(listaMovimentos)
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(listaMovimentos)

            Return listaMovimentos
        Finally
            leitor.Close()
        End Try
    End Function


End Class
