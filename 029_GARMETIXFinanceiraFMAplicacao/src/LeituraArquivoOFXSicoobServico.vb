' Reads a Sicoob-layout OFX bank statement (bank code 756) into an ExtratoBancarioViewModel header
' and a list of pending MovimentacaoExtratoBancarioViewModel entries. LerArquivoOFX loads the file
' as one string and reads the bank code, account, header dates and final balance. It then parses
' the transactions and derives the movement date range from them. Each field is cut with InStr/Mid
' between an opening and a closing tag, using the tag's own length as the offset. This reader also
' checks that <BANKID> is numeric, keeps the account text before a hyphen, reads <CHECKNUM> as the
' entry number and joins <NAME> to the memo.
Imports System.IO
Imports System.Text
Imports GARMETIX.Financeira.Utils

Public Class LeituraArquivoOFXSicoobServico
    Implements ILeituraArquivoOFXServico
    Implements IDisposable

    ''' <summary>
    ''' Number of characters read after a date tag: the yyyyMMdd part, with any time suffix ignored.
    ''' </summary>
    Private Const TAMANHO_DATA As Integer = 8

    Public ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 756
        End Get
    End Property

    ''' <summary>
    ''' Holds no resources, so the disposing branch is empty; the file reader is released by the
    ''' Using block in LerArquivoOFX.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If disposing Then

        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Extracts the &lt;BANKID&gt; value and reports non-numeric text as a file of another layout
    ''' before the Integer conversion. A code other than 756 is reported as not matching the
    ''' selected financial product, and "0756" converts to 756 and passes. With no closing tag the
    ''' result is Nothing, which is 0.
    ''' </summary>
    Private Function ObterCodigoBanco(parLinha As String) As Integer
        Dim Inicio As Long
        Dim Fim As Long
        Dim strBanco As String

        Inicio = InStr(parLinha, "<BANKID>")
        Fim = InStr(parLinha, "</BANKID>")

        If Fim > 0 Then
            ' With "<BANKID>" at position 5, the value starts at 13 and its length is Fim minus
            ' 13, which stops just before "</BANKID>".
            strBanco = Mid(parLinha, Inicio + "<BANKID>".Length, Fim - (Inicio + "<BANKID>".Length))
            If Not IsNumeric(strBanco) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O arquivo não pertence ao layout do banco selecionado.")
            End If
            If CType(strBanco, Integer) <> Me.CodigoBanco Then
                TratamentoExcecoes.sugRepassaMensagemExcecao($"O Banco {CType(strBanco, Integer):000} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.")
            End If
            Return CType(strBanco, Integer)

        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inválido!")
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Cuts &lt;ACCTID&gt;, removes CR/LF pairs and tabs, trims and then adjusts the result; a
    ''' missing closing tag reports the error and returns an empty string.
    ''' </summary>
    Private Function ObterContaBancaria(parLinha As String) As String
        Dim Inicio As Long
        Dim Fim As Long
        Dim strConta As String

        Inicio = InStr(parLinha, "<ACCTID>")
        Fim = InStr(parLinha, "</ACCTID>")

        If Fim > 0 Then
            strConta = Mid(parLinha, Inicio + "<ACCTID>".Length, Fim - (Inicio + "<ACCTID>".Length))
            strConta = Trim(strConta.Replace(vbCrLf, "").Replace(vbTab, ""))
            Return AjustarCampoContaBancaria(strConta)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Keeps the text before the first hyphen, so "12345-6" gives "12345". Text with no hyphen is
    ''' returned whole, and a leading hyphen gives an empty string.
    ''' </summary>
    Private Function AjustarCampoContaBancaria(parContaBancariaExtrato As String) As String
        parContaBancariaExtrato = (parContaBancariaExtrato.Split("-"c)).First()
        Return parContaBancariaExtrato
    End Function

    ''' <summary>
    ''' Reads eight characters after the first match of the tag as yyyyMMdd and reorders them to
    ''' dd/MM/yyyy for a culture-based parse. A missing tag or unparsable text raises the format
    ''' message and returns Date.MinValue.
    ''' </summary>
    Private Function ObterData(parLinha As String,
                               parTagOFX As String) As Date
        Dim Inicio As Long
        Dim strData As String = ""

        Inicio = InStr(parLinha, parTagOFX)

        If Inicio > 0 Then
            strData = Mid(parLinha, Inicio + parTagOFX.Length, TAMANHO_DATA)
            strData = Mid(strData, 7, 2) & "/" & Mid(strData, 5, 2) & "/" & Mid(strData, 1, 4)
        End If

        If Not IsDate(strData) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível importar o arquivo OFX, o mesmo está com formatação diferente do padrão.")
            Return Date.MinValue
        End If

        Return CType(strData, Date)

    End Function

    ''' <summary>
    ''' Turns "-89.90" into "-89,90" before the culture-based Decimal conversion. Used for both
    ''' &lt;BALAMT&gt; and each &lt;TRNAMT&gt;, so the "Saldo Final" message also appears for a
    ''' transaction amount without a closing tag, and 0 is returned.
    ''' </summary>
    Private Function ObterSaldo(parLinha As String,
                                parTagInicial As String,
                                parTagFinal As String) As Decimal

        Dim Inicio As Long
        Dim Fim As Long
        Dim strSaldo As String

        Inicio = InStr(parLinha, parTagInicial)
        Fim = InStr(parLinha, parTagFinal)

        If Fim > 0 Then
            strSaldo = Mid(parLinha, Inicio + parTagInicial.Length, Fim - (Inicio + parTagInicial.Length))
            Return CType(Trim(strSaldo.Replace(vbCrLf, "").Replace(vbTab, "").Replace(".", ",")), Decimal)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo Final inválido!")
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Reads the entry number from &lt;CHECKNUM&gt; as a Long after stripping line breaks and tabs.
    ''' It is called once per transaction, so any entry without a closed &lt;CHECKNUM&gt; raises the
    ''' message and gets 0.
    ''' </summary>
    Private Function ObterNumero(parLinha As String) As Long
        Dim Inicio As Long
        Dim Fim As Long
        Dim strNumLancamento As String

        Inicio = InStr(parLinha, "<CHECKNUM>")
        Fim = InStr(parLinha, "</CHECKNUM>")

        If Fim > 0 Then
            strNumLancamento = Mid(parLinha, Inicio + "<CHECKNUM>".Length, Fim - (Inicio + "<CHECKNUM>".Length))
            Return CType(Trim(strNumLancamento.Replace(vbCrLf, "").Replace(vbTab, "")), Long)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Número do lançamento inválido!")
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Joins memo and name as "memo, name". A blank name returns the memo alone, and a name without
    ''' a memo gives ", name" because the memo stays empty.
    ''' </summary>
    Private Function ObterDescricao(parLinha As String) As String
        Dim Inicio As Long
        Dim Fim As Long
        Dim strDescricao As String = ""
        Dim strNome As String = ""

        Inicio = InStr(parLinha, "<MEMO>")
        Fim = InStr(parLinha, "</MEMO>")

        If Fim > 0 Then
            strDescricao = Mid(parLinha, Inicio + "<MEMO>".Length, Fim - (Inicio + "<MEMO>".Length))
            strDescricao = Trim(strDescricao.Replace(vbCrLf, "").Replace(vbTab, ""))
        End If

        Inicio = InStr(parLinha, "<NAME>")
        Fim = InStr(parLinha, "</NAME>")

        If Fim > 0 Then
            strNome = Mid(parLinha, Inicio + "<NAME>".Length, Fim - (Inicio + "<NAME>".Length))
            strNome = Trim(strNome.Replace(vbCrLf, "").Replace(vbTab, ""))
        End If

        If String.IsNullOrWhiteSpace(strNome) Then
            Return strDescricao
        Else
            Return $"{strDescricao}, {strNome}"
        End If

    End Function

    ''' <summary>
    ''' Splits the text after &lt;BANKTRANLIST&gt; on "&lt;STMTTRN&gt;" and keeps only pieces
    ''' containing "&lt;/STMTTRN&gt;", that is, complete transaction blocks. The fragment before the
    ''' first transaction is skipped this way.
    ''' </summary>
    Private Function ObterMovimentos(parLinha As String) As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim Resultado As New List(Of MovimentacaoExtratoBancarioViewModel)
        Dim Inicio As Long
        Dim Fim As Long
        Dim Linhas As String() = Nothing

        Inicio = InStr(parLinha, "<BANKTRANLIST>")
        Fim = InStr(parLinha, "</BANKTRANLIST>")

        Linhas = Split(Mid(parLinha, Inicio + 14, Fim), "<STMTTRN>")
        For Each Linha As String In Linhas
            Inicio = InStr(Linha, "</STMTTRN>")
            If Inicio > 0 Then
                Dim movimentoBanco As New MovimentacaoExtratoBancarioViewModel
                ' Takes the first character after the 9-character <TRNTYPE> tag, so CREDIT gives
                ' "C".
                movimentoBanco.Tipo = Mid(Linha, InStr(Linha, "<TRNTYPE>") + 9, 1)
                movimentoBanco.DataMovimentacao = ObterData(Linha, "<DTPOSTED>")
                movimentoBanco.ValorMovimentacao = ObterSaldo(Linha, "<TRNAMT>", "</TRNAMT>")
                movimentoBanco.NumeroMovimentacao = ObterNumero(Linha)
                movimentoBanco.Descricao = ObterDescricao(Linha)
                movimentoBanco.Situacao = EnumSituacaoMovExtratoBancario.Pendente
                Resultado.Add(movimentoBanco)
            End If
        Next

        Return Resultado

    End Function

    Private Function ObterDataInicialMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return New DateTime(1900, 1, 1)
        End If
        Return (From x As MovimentacaoExtratoBancarioViewModel In parListaMovimentacao
                Order By x.DataMovimentacao Descending
                ).Last.DataMovimentacao
    End Function

    Private Function ObterDataFinalMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return New DateTime(1900, 1, 1)
        End If
        Return (From x As MovimentacaoExtratoBancarioViewModel In parListaMovimentacao
                Order By x.DataMovimentacao Descending
                ).First.DataMovimentacao
    End Function

    ''' <summary>
    ''' Returns the movements and fills the bank code, account and statement header through ByRef.
    ''' Header dates and the balance use the first matching tags in the whole file.
    ''' </summary>
    Private Function ILeituraArquivoOFXServico_LerArquivoOFX(parNomeArquivoCompleto As String,
                                                            ByRef parCodigoBanco As Integer,
                                                            ByRef parContaBancaria As String,
                                                            ByRef parExtratoBancario As ExtratoBancarioViewModel) As List(Of MovimentacaoExtratoBancarioViewModel) Implements ILeituraArquivoOFXServico.LerArquivoOFX
        Dim Resultado As New List(Of MovimentacaoExtratoBancarioViewModel)

        Using SR As New StreamReader(parNomeArquivoCompleto, Encoding.Default)
            Dim Linha As String

            Linha = SR.ReadToEnd()

            parCodigoBanco = ObterCodigoBanco(Linha)
            ' Unlike the code-dependent trimming elsewhere, the hyphen split here needs no bank
            ' data, though it still runs after the bank check.
            parContaBancaria = ObterContaBancaria(Linha)

            parExtratoBancario = New ExtratoBancarioViewModel
            parExtratoBancario.DataInicial = ObterData(Linha, "<DTSTART>")
            parExtratoBancario.DataFinal = ObterData(Linha, "<DTEND>")
            parExtratoBancario.ValorSaldoFinal = ObterSaldo(Linha, "<BALAMT>", "</BALAMT>")
            parExtratoBancario.DataImportacao = Date.Now

            Resultado = ObterMovimentos(Linha)

            'MovimentoExtratoBancario
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(Resultado)
            ' Must follow ObterMovimentos, since both range dates come from the parsed list; an
            ' empty list gives the fallback date for both.
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(Resultado)

            Return Resultado

        End Using

    End Function

End Class
