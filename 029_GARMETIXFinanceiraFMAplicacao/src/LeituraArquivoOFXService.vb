' Parses OFX bank statement files for two banks, bank codes 33 and 237, with each class
' implementing ILeituraArquivoOFXServico through its own copy of the same text-scanning helpers.
' LerArquivoOFX reads the whole file into one string and works in a fixed order. It checks the
' bank code against CodigoBanco, extracts the account, builds an ExtratoBancarioViewModel from the
' statement dates and final balance, splits the transaction list into
' MovimentacaoExtratoBancarioViewModel items, and then derives the earliest and latest transaction
' dates. Every value is found by locating an opening tag with InStr and cutting up to a following
' tag, so each value depends on the order of tags in the file. The two classes differ in the bank
' code, the tag that ends the check number, whether the bank id is tested as numeric, and whether
' check digits are cut from the account.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports System.IO
Imports System.Text

Public Class LeituraArquivoOFXSantanderServico
    Implements ILeituraArquivoOFXServico
    ''' <summary>
    ''' Eight is the length of a YYYYMMDD date, and this class also uses the constant to skip
    ''' "&lt;BANKID&gt;" and "&lt;ACCTID&gt;", which are eight characters as well, so changing it
    ''' would shift those cuts too.
    ''' </summary>
    Private Const TAMANHO_DATA = 8
    ''' <summary>
    ''' In this bank's layout the check number ends where this tag begins (see ObterNumero).
    ''' </summary>
    Const TAG_PAYEEID = "<PAYEEID>"

    ''' <summary>
    ''' ObterCodigoBanco rejects files whose BANKID differs from this value, and
    ''' AjustarCampoContaBancaria uses it to look up the account field sizes.
    ''' </summary>
    Public ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 33
        End Get
    End Property

    ''' <summary>
    ''' The class holds no resources of its own; the StreamReader is opened and closed inside
    ''' LerArquivoOFX, so there is nothing to release here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Obtem a data INICIAL da movimentação 
    ''' </summary>
    ''' <param name="parListaMovimentacao">Lista de movimentação</param>
    ''' <returns>Data inicial da movimentação</returns>
    Private Function ObterDataInicialMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        ' An empty list returns the fixed literal date instead of failing on Last(), so the
        ' statement always gets a value.
        If parListaMovimentacao.Count = 0 Then
            Return #12/30/1899#
        Else
            ' Sorting newest first and taking the last element gives the earliest date; for
            ' example, days 9, 2 and 5 sort to 9, 5, 2, so day 2 is returned.
            Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).Last().DataMovimentacao
        End If
    End Function

    ''' <summary>
    ''' Obtem a data FINAL da movimentação 
    ''' </summary>
    ''' <param name="parListaMovimentacao">Lista de movimentação</param>
    ''' <returns>Data Final da movimentação</returns>
    Private Function ObterDataFinalMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return #12/30/1899#
        Else
            ' Uses the same newest-first order, but First() gives the latest date, which is day 9
            ' in the same example.
            Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).First().DataMovimentacao
        End If
    End Function

    Private Function ObterCodigoBanco(parLinha As String) As Integer
        Dim posInicialTagBanco As Long = InStr(parLinha, "<BANKID>")
        Dim posInicialTagConta As Long = InStr(parLinha, "<ACCTID>")
        If posInicialTagConta > 0 Then
            ' The bank code is the text between the end of "<BANKID>" and the start of "<ACCTID>",
            ' so ACCTID must follow BANKID. InStr is 1-based, so with BANKID at position 1 and
            ' ACCTID at 13 the cut starts at 9 and takes 4 characters, any line break included.
            Dim conteudo As String = Mid(parLinha, posInicialTagBanco + TAMANHO_DATA, posInicialTagConta - (posInicialTagBanco + TAMANHO_DATA))
            ' Non-numeric text means the file is not in this bank's layout; the test comes before
            ' CInt, which would raise InvalidCastException on such text.
            If Not IsNumeric(conteudo) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("O arquivo não pertence ao layout do banco selecionado.")
            End If
            ' The format "{0:000}" pads the code to three digits, so bank 1 is shown as "001" and
            ' bank 237 as "237".
            If CInt(conteudo) <> CodigoBanco Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format( _
                        "O Banco {0:000} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.",
                         CInt(conteudo)))
            End If

            Return CInt(conteudo)
        Else
            ' Without ACCTID there is no end position to cut at, so the bank is reported as
            ' invalid.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inválido!")
            Return 0
        End If
    End Function

    Private Function ObterContaBancaria(parLinha As String) As String
        Dim conta As String = ""
        Dim posInicialTagConta As Long = InStr(parLinha, "<ACCTID>")
        Dim posInicialTagTipoConta As Long = InStr(parLinha, "<ACCTTYPE>")

        If posInicialTagTipoConta > 0 Then
            ' The account is cut between "<ACCTID>" and "<ACCTTYPE>". Line breaks and tabs are
            ' then removed and the result trimmed, because the tags may sit on separate lines.
            conta = Mid(parLinha, posInicialTagConta + TAMANHO_DATA, posInicialTagTipoConta - (posInicialTagConta + TAMANHO_DATA))
            conta = Trim(conta.Replace(vbCrLf, "").Replace(vbTab, ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
        End If
        ' The raw account still carries its check digits, which are removed before the value is
        ' returned.
        Return AjustarCampoContaBancaria(conta)
    End Function

    ''' <summary>
    ''' Método de ajuste dos campos de contas bancárias recebidos.
    ''' Os layouts de arquivos que realizam envio das informações de conta corrente, não devem enviar os digitos verificadores juntos com numero da conta.
    ''' </summary>
    Private Function AjustarCampoContaBancaria(parContaBancariaExtrato As String) As String
        ' Visualizar na interface de produto financeiro. 
        ' Zeros a esquerda, a depender do banco, irão suprimir da variável final.
        ' Pode levar a erro na validação de conta.
        Dim objInfoBancariaServico As IInformacoesBancariasServico
        ' The factory, keyed on CodigoBanco, supplies this bank's DV and account field sizes.
        objInfoBancariaServico = InformacoesBancariasFactory.Obter(Me.CodigoBanco)
        ' Drops the trailing check-digit characters, then keeps at most the account length from
        ' the right. For example, "0001234567" with a one-digit DV and an eight-digit account
        ' becomes "000123456" and then "00123456". Left raises ArgumentException if the text is
        ' shorter than the DV size, and Right returns the whole text when it is already shorter
        ' than the account size.
        parContaBancariaExtrato = Left(parContaBancariaExtrato, parContaBancariaExtrato.Length - objInfoBancariaServico.ObterTamanhoCampoDVConta)
        Return Right(parContaBancariaExtrato, objInfoBancariaServico.ObterTamanhoCampoConta)
    End Function

    Private Function ObterData(parLinha As String, parTagOFX As String) As DateTime
        Dim data As String = ""
        Dim posInicialTag As Long = InStr(parLinha, parTagOFX)
        If posInicialTag > 0 Then
            ' Takes the eight characters after the tag as YYYYMMDD, ignoring any time or timezone
            ' that follows, and rebuilds them as DD/MM/YYYY. A missing tag leaves data empty,
            ' which then fails IsDate.
            data = Mid(parLinha, posInicialTag + parTagOFX.Length, TAMANHO_DATA)
            data = Mid(data, 7, 2) & "/" & Mid(data, 5, 2) & "/" & Mid(data, 1, 4)
        End If
        ' IsDate and the implicit String-to-DateTime conversion on return both parse with the
        ' current culture, so the day-first string is read correctly only where the culture puts
        ' the day first.
        If Not IsDate(data) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível importar o arquivo OFX, o mesmo está com formatação diferente do padrão.")
            ' Nothing for a DateTime is its default value, DateTime.MinValue.
            Return Nothing
        Else
            Return data
        End If
    End Function

    Private Function ObterSaldo(parLinha As String, parTagInicial As String, parTagFinal As String) As Decimal
        Dim posInicialTag As Long = InStr(parLinha, parTagInicial)
        Dim posFinalTag As Long = InStr(parLinha, parTagFinal)
        If posFinalTag > 0 Then
            ' The amount runs from the end of the opening tag to the start of the closing tag,
            ' which must come after it. The dot becomes a comma before CDec parses with the
            ' current culture, so "-150.25" becomes "-150,25" and reads as -150.25 under a
            ' comma-decimal culture.
            Return CDec(Trim(Mid(parLinha, posInicialTag + parTagInicial.Length, posFinalTag - (posInicialTag + parTagInicial.Length)).Replace(vbCrLf, "").Replace(vbTab, "").Replace(".", ",")))
        Else
            ' Only the closing tag's presence is checked; when it is missing the balance is
            ' reported invalid and zero is returned.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
            Return 0D
        End If
    End Function

    Private Function ObterDescricao(parLinha As String) As String
        Dim desc As String = ""
        Dim posInicialTag As Long = InStr(parLinha, "<MEMO>")
        Dim posFinalTag As Long = InStr(parLinha, "</STMTTRN>")
        If posFinalTag > 0 Then
            ' The description runs from "<MEMO>" to "</STMTTRN>", so MEMO must be the last field
            ' of a transaction. Segments from ObterMovimentos still contain "</STMTTRN>", because
            ' splitting on "<STMTTRN>" does not match the closing tag.
            desc = Mid(parLinha, posInicialTag + "<MEMO>".Length, posFinalTag - (posInicialTag + "<MEMO>".Length))
            desc = Trim(desc.Replace(vbCrLf, "").Replace(vbTab, ""))
        End If
        ' With no closing tag the description stays empty rather than raising an error.
        Return desc
    End Function


    Private Function ObterNumero(parLinha As String) As Long
        Dim posInicialTag As Long = InStr(parLinha, "<CHECKNUM>")
        Dim posFinalTag As Long = InStr(parLinha, TAG_PAYEEID)
        If posFinalTag > 0 Then
            ' The check number runs from "<CHECKNUM>" to "<PAYEEID>", so PAYEEID must come next in
            ' this bank's layout. CLng raises an exception if the trimmed text is not a whole
            ' number.
            Return CLng(Trim(Mid(parLinha, posInicialTag + "<CHECKNUM>".Length, posFinalTag - (posInicialTag + "<CHECKNUM>".Length)).Replace(vbCrLf, "").Replace(vbTab, "")))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Número do lançamento inválido!")
            Return 0
        End If
    End Function

    Private Function ObterMovimentos(parLinha As String) As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim movimento As New List(Of MovimentacaoExtratoBancarioViewModel)
        Dim posInicialTagBank As Long = InStr(parLinha, "<BANKTRANLIST>")
        Dim posFinalTagBank As Long = InStr(parLinha, "</BANKTRANLIST>")
        ' Fourteen is the length of "<BANKTRANLIST>", so the cut starts right after that tag.
        ' Splitting on "<STMTTRN>" gives one segment per transaction plus a leading segment before
        ' the first one, which has no "<TRNTYPE>" and is skipped below.
        Dim linhas() As String = Split(Mid(parLinha, posInicialTagBank + 14, posFinalTagBank), "<STMTTRN>")
        For Each Linha As String In linhas
            Dim posInicialTag As Long = InStr(Linha, "<TRNTYPE>")
            If posInicialTag > 0 Then
                ' Tipo is the single character after "<TRNTYPE>" (nine characters), so "CREDIT"
                ' gives 'C' and "DEBIT" gives 'D'. Each helper searches only its own segment, and
                ' every transaction starts as Pendente.
                movimento.Add(New MovimentacaoExtratoBancarioViewModel With {
                              .Tipo = CChar(Mid(Linha, posInicialTag + 9, 1)),
                              .DataMovimentacao = ObterData(Linha, "<DTPOSTED>"),
                              .ValorMovimentacao = ObterSaldo(Linha, "<TRNAMT>", "<FITID>"),
                              .NumeroMovimentacao = ObterNumero(Linha),
                              .Descricao = ObterDescricao(Linha),
                              .Situacao = EnumSituacaoMovimentacaoExtrato.Pendente
                })
            End If
        Next
        Return movimento
    End Function

    ''' <summary>
    ''' The method is private but still callable through ILeituraArquivoOFXServico, because it
    ''' implements that interface member. Its results come back through the ByRef parameters as well
    ''' as the returned list.
    ''' </summary>
    Private Function LerArquivoOFX(parNomeArquivoCompleto As String, ByRef parCodigoBanco As Integer, ByRef parContaBancaria As String, ByRef parExtratoBancario As ExtratoBancarioViewModel) As List(Of MovimentacaoExtratoBancarioViewModel) Implements ILeituraArquivoOFXServico.LerArquivoOFX
        Dim movimento As New List(Of MovimentacaoExtratoBancarioViewModel)
        ' The file is read with the system default encoding into one string, and because every
        ' helper searches that string with InStr, the file's line layout does not matter.
        Dim arquivoOFX As StreamReader = New StreamReader(parNomeArquivoCompleto, Encoding.Default)
        Try
            Dim Linha As String = arquivoOFX.ReadToEnd
            ' The bank check runs first, so a file from another bank is reported before any other
            ' field is parsed.
            parCodigoBanco = ObterCodigoBanco(Linha)
            parContaBancaria = ObterContaBancaria(Linha)
            ' DTSTART, DTEND and BALAMT are each taken from their first occurrence in the whole
            ' text.
            parExtratoBancario = New ExtratoBancarioViewModel With {
                                    .DataInicial = ObterData(Linha, "<DTSTART>"),
                                    .DataFinal = ObterData(Linha, "<DTEND>"),
                                    .ValorSaldoFinal = ObterSaldo(Linha, "<BALAMT>", "<DTASOF>"),
                                    .DataImportacao = DateTime.Now
            }
            movimento = ObterMovimentos(Linha)
            ' These calls must follow ObterMovimentos, since they come from the parsed
            ' transactions and not from the statement's DTSTART and DTEND.
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(movimento)
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(movimento)
            Return movimento
        Finally
            ' Closes the reader even when a parsing step fails.
            arquivoOFX.Close()
        End Try
    End Function
End Class

''' <summary>
''' Parses files the same way as the class for code 33, with the differences noted below.
''' </summary>
Public Class LeituraArquivoOFXBradescoServico
    Implements ILeituraArquivoOFXServico
    Private Const TAMANHO_DATA = 8

    ''' <summary>
    ''' This class accepts only files whose BANKID is 237.
    ''' </summary>
    Public ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 237
        End Get
    End Property

    ''' <summary>
    ''' There are no resources to release; the reader is closed inside LerArquivoOFX.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Obtem a data INICIAL da movimentação 
    ''' </summary>
    ''' <param name="parListaMovimentacao">Lista de movimentação</param>
    ''' <returns>Data inicial da movimentação</returns>
    Private Function ObterDataInicialMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return #12/30/1899#
        Else
            ' Newest-first order with Last() gives the earliest transaction date, and an empty
            ' list returns the literal date.
            Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).Last().DataMovimentacao
        End If
    End Function

    ''' <summary>
    ''' Obtem a data FINAL da movimentação 
    ''' </summary>
    ''' <param name="parListaMovimentacao">Lista de movimentação</param>
    ''' <returns>Data Final da movimentação</returns>
    Private Function ObterDataFinalMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return #12/30/1899#
        Else
            Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).First().DataMovimentacao
        End If
    End Function

    Private Function ObterData(parLinha As String, parTagOFX As String) As DateTime
        Dim data As String = ""
        Dim posInicialTag As Long = InStr(parLinha, parTagOFX)
        If posInicialTag > 0 Then
            data = Mid(parLinha, posInicialTag + parTagOFX.Length, TAMANHO_DATA)
            ' Reads the date as YYYYMMDD, rebuilds it day first and relies on the current culture,
            ' as in the other class.
            data = Mid(data, 7, 2) & "/" & Mid(data, 5, 2) & "/" & Mid(data, 1, 4)
        End If
        If Not IsDate(data) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível importar o arquivo OFX, o mesmo está com formatação diferente do padrão.")
            Return Nothing
        Else
            Return data
        End If
    End Function

    Private Function ObterSaldo(parLinha As String, parTagInicial As String, parTagFinal As String) As Decimal
        Dim posInicialTag As Long = InStr(parLinha, parTagInicial)
        Dim posFinalTag As Long = InStr(parLinha, parTagFinal)
        If posFinalTag > 0 Then
            ' Swaps the dot for a comma so that CDec can parse with a comma-decimal current
            ' culture.
            Return CDec(Trim(Mid(parLinha, posInicialTag + parTagInicial.Length, posFinalTag - (posInicialTag + parTagInicial.Length)).Replace(vbCrLf, "").Replace(vbTab, "").Replace(".", ",")))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
            Return 0D
        End If
    End Function

    Private Function ObterDescricao(parLinha As String) As String
        Dim desc As String = ""
        Dim posInicialTag As Long = InStr(parLinha, "<MEMO>")
        Dim posFinalTag As Long = InStr(parLinha, "</STMTTRN>")
        If posFinalTag > 0 Then
            desc = Mid(parLinha, posInicialTag + "<MEMO>".Length, posFinalTag - (posInicialTag + "<MEMO>".Length))
            desc = Trim(desc.Replace(vbCrLf, "").Replace(vbTab, ""))
        End If
        Return desc
    End Function


    Private Function ObterNumero(parLinha As String) As Long
        Dim posInicialTag As Long = InStr(parLinha, "<CHECKNUM>")
        Dim posFinalTag As Long = InStr(parLinha, "<MEMO>")
        If posFinalTag > 0 Then
            ' Here the check number ends where "<MEMO>" begins, so this layout must place MEMO
            ' right after CHECKNUM; the same tag also starts the description.
            Return CLng(Trim(Mid(parLinha, posInicialTag + "<CHECKNUM>".Length, posFinalTag - (posInicialTag + "<CHECKNUM>".Length)).Replace(vbCrLf, "").Replace(vbTab, "")))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Número do lançamento inválido!")
            Return 0
        End If
    End Function

    Private Function ObterMovimentos(parLinha As String) As List(Of MovimentacaoExtratoBancarioViewModel)
        Dim movimento As New List(Of MovimentacaoExtratoBancarioViewModel)
        Dim posInicialTagBank As Long = InStr(parLinha, "<BANKTRANLIST>")
        Dim posFinalTagBank As Long = InStr(parLinha, "</BANKTRANLIST>")
        ' Fourteen skips "<BANKTRANLIST>", and the leading segment without "<TRNTYPE>" is ignored
        ' by the check below.
        Dim linhas() As String = Split(Mid(parLinha, posInicialTagBank + 14, posFinalTagBank), "<STMTTRN>")
        For Each Linha As String In linhas
            Dim posInicialTag As Long = InStr(Linha, "<TRNTYPE>")
            If posInicialTag > 0 Then
                movimento.Add(New MovimentacaoExtratoBancarioViewModel With {
                              .Tipo = CChar(Mid(Linha, posInicialTag + 9, 1)),
                              .DataMovimentacao = ObterData(Linha, "<DTPOSTED>"),
                              .ValorMovimentacao = ObterSaldo(Linha, "<TRNAMT>", "<FITID>"),
                              .NumeroMovimentacao = ObterNumero(Linha),
                              .Descricao = ObterDescricao(Linha),
                              .Situacao = EnumSituacaoMovimentacaoExtrato.Pendente
                })
            End If
        Next
        Return movimento
    End Function

    Private Function ObterCodigoBanco(parLinha As String) As Integer
        Dim posInicialTagBanco As Long = InStr(parLinha, "<BANKID>")
        Dim posInicialTagConta As Long = InStr(parLinha, "<ACCTID>")
        If posInicialTagConta > 0 Then
            ' Eight is the length of "<BANKID>". There is no IsNumeric test here, so non-numeric
            ' bank text makes CInt raise InvalidCastException instead of the layout message.
            Dim conteudo As String = Mid(parLinha, posInicialTagBanco + 8, posInicialTagConta - (posInicialTagBanco + 8))
            If CInt(conteudo) <> CodigoBanco Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format( _
                        "O Banco {0:000} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.",
                         CInt(conteudo)))
            End If
            Return CInt(conteudo)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inválido!")
            Return 0
        End If
    End Function

    Private Function ObterContaBancaria(parLinha As String) As String
        Dim conta As String = ""
        Dim posInicialTagConta As Long = InStr(parLinha, "<ACCTID>")
        Dim posInicialTagTipoConta As Long = InStr(parLinha, "<ACCTTYPE>")

        If posInicialTagTipoConta > 0 Then
            ' The account is returned as cut and trimmed, with no check-digit removal through
            ' InformacoesBancariasFactory.
            conta = Mid(parLinha, posInicialTagConta + 8, posInicialTagTipoConta - (posInicialTagConta + 8))
            conta = Trim(conta.Replace(vbCrLf, "").Replace(vbTab, ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
        End If
        Return conta
    End Function

    Private Function LerArquivoOFX(parNomeArquivoCompleto As String, ByRef parCodigoBanco As Integer, ByRef parContaBancaria As String, ByRef parExtratoBancario As ExtratoBancarioViewModel) As List(Of MovimentacaoExtratoBancarioViewModel) Implements ILeituraArquivoOFXServico.LerArquivoOFX
        Dim movimento As New List(Of MovimentacaoExtratoBancarioViewModel)
        Dim arquivoOFX As StreamReader = New StreamReader(parNomeArquivoCompleto, Encoding.Default)
        Try
            Dim Linha As String = arquivoOFX.ReadToEnd
            ' As in the other class, the bank is validated before the account, statement fields
            ' and transactions are read.
            parCodigoBanco = ObterCodigoBanco(Linha)
            parContaBancaria = ObterContaBancaria(Linha)
            parExtratoBancario = New ExtratoBancarioViewModel With {
                                    .DataInicial = ObterData(Linha, "<DTSTART>"),
                                    .DataFinal = ObterData(Linha, "<DTEND>"),
                                    .ValorSaldoFinal = ObterSaldo(Linha, "<BALAMT>", "<DTASOF>"),
                                    .DataImportacao = DateTime.Now
            }
            movimento = ObterMovimentos(Linha)
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(movimento)
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(movimento)
            Return movimento
        Finally
            ' The Finally block closes the reader whether parsing succeeds or fails.
            arquivoOFX.Close()
        End Try
    End Function
End Class
