' Parses an OFX bank statement file into a statement header and a list of movements. LerArquivoOFX
' reads the whole file into one string, and the private Obter* helpers cut fields out of it by
' locating an opening tag and the tag that follows it. Bank code and account come from the header.
' The statement dates and balance come next, then each <STMTTRN> block becomes a
' MovimentacaoExtratoBancarioViewModel. The movement date range is computed from that list last,
' so it depends on the movements having been parsed first. Invalid layouts are reported through
' TratamentoExcecoes.sugRepassaMensagemExcecao.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class LeituraArquivoOFCCaixaServico
    Implements ILeituraArquivoOFXServico
    ''' <summary>
    ''' Number of characters read after a date tag, matching the yyyyMMdd layout that ObterData
    ''' rearranges.
    ''' </summary>
    Private Const TAMANHO_DATA As Integer = 8
    Private Const TAG_LEDGER As String = "<LEDGER>"
    Private Const TAG_STMTRS As String = "<STMTRS>"
    Private Const TAG_STMTRS_FECHAMENTO As String = "</STMTRS>"
    Private Const TAG_CHKNUM As String = "<CHKNUM>"

    ''' <summary>
    ''' Fixed bank code for this reader; ObterCodigoBanco compares the file's &lt;BANKID&gt; value
    ''' against it.
    ''' </summary>
    Public ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 104
        End Get
    End Property

    ''' <summary>
    ''' Holds no resources to release; the file reader is opened and closed entirely inside
    ''' LerArquivoOFX.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Sorting descending and taking Last gives the earliest movement date. An empty list returns a
    ''' fixed placeholder date instead of failing on Last.
    ''' </summary>
    Private Function ObterDataInicialMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As Date
        If parListaMovimentacao.Count = 0 Then
            Return New Date(1900, 1, 1)
        Else
            Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).Last.DataMovimentacao
        End If
    End Function

    ''' <summary>
    ''' First of the descending order is the latest movement date; the empty case mirrors
    ''' ObterDataInicialMovimentacao.
    ''' </summary>
    Private Function ObterDataFinalMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As Date
        If parListaMovimentacao.Count = 0 Then
            Return New Date(1900, 1, 1)
        Else
            Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).First.DataMovimentacao
        End If
    End Function

    ''' <summary>
    ''' Takes the text between &lt;BANKID&gt; and &lt;ACCTID&gt;. It must be numeric and equal
    ''' CodigoBanco, otherwise a layout or mismatch message is raised. Without &lt;ACCTID&gt; the
    ''' file is reported as having an invalid bank.
    ''' </summary>
    Private Function ObterCodigoBanco(parLinha As String) As Integer
        Dim posiInicial As Long = 0
        Dim posiFinal As Long = 0
        Dim _codigoBanco As String = ""
        posiInicial = InStr(parLinha, "<BANKID>")
        posiFinal = InStr(parLinha, "<ACCTID>")
        If posiFinal > 0 Then
            ' The +8 skips the eight characters of "<BANKID>", and the length runs up to the start
            ' of <ACCTID>. Trailing whitespace is not trimmed here, so IsNumeric and CInt have to
            ' accept it.
            _codigoBanco = Mid(parLinha, posiInicial + 8, (posiFinal - (posiInicial + 8)))
            If Not IsNumeric(_codigoBanco) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O arquivo não pertence ao layout do banco selecionado.")
            End If
            If CInt(_codigoBanco) <> CodigoBanco Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O Banco {0:000} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.", CInt(_codigoBanco)))
            End If
            Return CInt(_codigoBanco)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inválido!")
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Takes the text between &lt;ACCTID&gt; and &lt;ACCTTYPE&gt;, removes line breaks, tabs and
    ''' surrounding spaces, then passes it to AjustarCampoContaBancaria, which drops its final
    ''' character.
    ''' </summary>
    Private Function ObterContaBancaria(parLinha As String) As String
        Dim _ContaExtrato As String = ""
        Dim posiInicial As Long
        Dim posiFinal As Long
        posiInicial = InStr(parLinha, "<ACCTID>")
        posiFinal = InStr(parLinha, "<ACCTTYPE>")
        If posiFinal > 0 Then
            _ContaExtrato = Mid(parLinha, posiInicial + 8, posiFinal - (posiInicial + 8))
            _ContaExtrato = Trim(_ContaExtrato.Replace(vbCrLf, "").Replace(vbTab, "").Replace(vbCr, ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
        End If
        Return AjustarCampoContaBancaria(_ContaExtrato)
    End Function

    Private Function ObterData(parLinha As String, parTagOFX As String) As Date
        Dim _data As String = ""
        Dim posiInicial As Long
        posiInicial = InStr(parLinha, parTagOFX)
        If posiInicial > 0 Then
            ' Reads the eight digits after the tag, yyyyMMdd, and rebuilds them as dd/MM/yyyy so
            ' that IsDate and CType can parse them as day/month/year.
            _data = Mid(parLinha, posiInicial + parTagOFX.Length, TAMANHO_DATA)
            _data = Mid(_data, 7, 2) & "/" & Mid(_data, 5, 2) & "/" & Mid(_data, 1, 4)
        End If
        ' When the tag is absent, _data stays empty, IsDate fails and the layout message is
        ' raised.
        If Not IsDate(_data) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível importar o arquivo OFX, o mesmo está com formatação diferente do padrão.")
            Return Nothing
        Else
            Return CType(_data, Date)
        End If
    End Function

    Private Function ObterSaldo(parLinha As String, parTagInicial As String, parTagFinal As String) As Decimal
        Dim _Saldo As String = ""
        Dim posiInicial As Long
        Dim posiFinal As Long
        posiInicial = InStr(parLinha, parTagInicial)
        posiFinal = InStr(parLinha, parTagFinal)
        ' When the closing tag is missing, the value is read up to </STMTRS> instead.
        If posiFinal = 0 Then
            posiFinal = InStr(parLinha, TAG_STMTRS_FECHAMENTO)
        End If
        If posiFinal > 0 Then
            _Saldo = Mid(parLinha, posiInicial + parTagInicial.Length, posiFinal - (posiInicial + parTagInicial.Length))
            ' Dots become commas before CDec, so an OFX amount such as "-150.25" becomes "-150,25"
            ' and parses under a comma-decimal culture.
            _Saldo = Trim(_Saldo.Replace(vbCrLf, "").Replace(vbTab, "").Replace(vbCr, "").Replace(".", ","))
            Return CDec(_Saldo)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Text between &lt;MEMO&gt; and &lt;/STMTTRN&gt;. Unlike the other helpers, a missing end tag
    ''' returns an empty description without raising a message.
    ''' </summary>
    Private Function ObterDescricao(parLinha As String) As String
        Dim _Descricao As String = ""
        Dim posiInicial As Long
        Dim posiFinal As Long
        posiInicial = InStr(parLinha, "<MEMO>")
        posiFinal = InStr(parLinha, "</STMTTRN>")
        If posiFinal > 0 Then
            _Descricao = Mid(parLinha, posiInicial + "<MEMO>".Length, posiFinal - (posiInicial + "<MEMO>".Length))
            _Descricao = Trim(_Descricao.Replace(vbCrLf, "").Replace(vbTab, "").Replace(vbCr, ""))
        End If
        Return _Descricao
    End Function

    ''' <summary>
    ''' Transaction number between &lt;CHKNUM&gt; and &lt;MEMO&gt;, converted with CLng after
    ''' removing line breaks and tabs.
    ''' </summary>
    Private Function ObterNumero(parLinha As String) As Long
        Dim _Numero As String = ""
        Dim posiInicial As Long
        Dim posiFinal As Long
        posiInicial = InStr(parLinha, TAG_CHKNUM)
        posiFinal = InStr(parLinha, "<MEMO>")
        If posiFinal > 0 Then
            _Numero = Mid(parLinha, posiInicial + TAG_CHKNUM.Length, posiFinal - (posiInicial + TAG_CHKNUM.Length))
            _Numero = Trim(_Numero.Replace(vbCrLf, "").Replace(vbTab, "").Replace(vbCr, ""))
            Return CLng(_Numero)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Número do lançamento inválido!")
            Return 0
        End If
    End Function


    Private Function ObterMovimentos(parLinha As String) As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim MovimentacaoExtratoOFX As String = ""
        Dim posiInicial As Long
        Dim posiFinal As Long
        Dim _listalinhas() As String
        Dim _Movimentacao As MovimentacaoExtratoBancarioViewModel
        Dim _ListaMovimentacao As New List(Of MovimentacaoExtratoBancarioViewModel)
        ' Locates the statement block that contains the transaction list.
        posiInicial = InStr(parLinha, TAG_STMTRS)
        posiFinal = InStr(parLinha, TAG_STMTRS_FECHAMENTO)
        ' Pega a parte do arquivo com as linhas das movimentações.
        MovimentacaoExtratoOFX = Mid(parLinha, posiInicial + 14, posiFinal)

        'Separa linhas em Array por linha de transação.
        _listalinhas = Split(MovimentacaoExtratoOFX, "<STMTTRN>")
        ' Each piece after a <STMTTRN> split is one transaction. Pieces without <TRNTYPE>, such as
        ' the text before the first transaction, are skipped.
        For Each linha As String In _listalinhas
            posiInicial = InStr(linha, "<TRNTYPE>")
            If posiInicial > 0 Then
                _Movimentacao = New MovimentacaoExtratoBancarioViewModel
                ' The +9 skips "<TRNTYPE>" and keeps only the first letter, so "CREDIT" is stored
                ' as 'C'.
                _Movimentacao.Tipo = CChar(Mid(linha, posiInicial + 9, 1))
                _Movimentacao.DataMovimentacao = ObterData(linha, "<DTPOSTED>")
                ' The amount lies between <TRNAMT> and <FITID>, and it is parsed with the same
                ' comma conversion used for the ledger balance.
                _Movimentacao.ValorMovimentacao = ObterSaldo(linha, "<TRNAMT>", "<FITID>")
                _Movimentacao.NumeroMovimentacao = ObterNumero(linha)
                _Movimentacao.Descricao = ObterDescricao(linha)
                ' Every imported movement starts out as not reconciled.
                _Movimentacao.Situacao = enuTipoSituacaoMovimentacao.NaoConciliado
                _ListaMovimentacao.Add(_Movimentacao)
            End If
        Next
        Return _ListaMovimentacao
    End Function

    ''' <summary>
    ''' Removes the last character of the account text, so "123456" becomes "12345".
    ''' </summary>
    Private Function AjustarCampoContaBancaria(parContaBancariaExtrato As String) As String
        Return parContaBancariaExtrato.Substring(0, parContaBancariaExtrato.Length - 1)
    End Function

    ''' <summary>
    ''' The file is read in a single pass. Bank code and account are returned through ByRef, a new
    ''' ExtratoBancarioViewModel is filled with the header data and the import time, and the parsed
    ''' movement list is the return value.
    ''' </summary>
    Private Function LerArquivoOFX(parNomeArquivoCompleto As String, ByRef parCodigoBanco As Integer, ByRef parContaBancaria As String, ByRef parExtratoBancario As ExtratoBancarioViewModel) As List(Of MovimentacaoExtratoBancarioViewModel) Implements ILeituraArquivoOFXServico.LerArquivoOFX
        Dim LeitorArquivo As System.IO.StreamReader
        Dim LinhaArquivo As String
        Dim _ListaMovimentacao As New List(Of MovimentacaoExtratoBancarioViewModel)
        ' Encoding.Default decodes the file with the system's ANSI code page rather than UTF-8.
        LeitorArquivo = New System.IO.StreamReader(parNomeArquivoCompleto, System.Text.Encoding.Default)
        Try
            LinhaArquivo = LeitorArquivo.ReadToEnd
            parCodigoBanco = ObterCodigoBanco(LinhaArquivo)
            parContaBancaria = ObterContaBancaria(LinhaArquivo)
            parExtratoBancario = New ExtratoBancarioViewModel
            parExtratoBancario.DataInicial = ObterData(LinhaArquivo, "<DTSTART>")
            parExtratoBancario.DataFinal = ObterData(LinhaArquivo, "<DTEND>")
            ' The ledger balance runs from <LEDGER> to the first <STMTTRN>. When no transaction
            ' exists, it falls back to </STMTRS>.
            parExtratoBancario.ValorSaldoFinal = ObterSaldo(LinhaArquivo, TAG_LEDGER, "<STMTTRN>")
            parExtratoBancario.DataImportacao = Date.Now
            _ListaMovimentacao = ObterMovimentos(LinhaArquivo)
            ' This must come after ObterMovimentos, because the movement date range is derived
            ' from the parsed list.
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(_ListaMovimentacao)
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(_ListaMovimentacao)
            Return _ListaMovimentacao
        Finally
            ' The reader is closed even when a parsing step throws.
            LeitorArquivo.Close()
        End Try
    End Function

End Class
