' Reads a Sicredi-layout OFX bank statement (bank code 748) into an ExtratoBancarioViewModel
' header plus a list of MovimentacaoExtratoBancarioViewModel entries. LerArquivoOFX loads the
' whole file into one string and passes it to extractor functions that find tags with InStr and
' cut values with Mid, all using 1-based positions. The bank code is read before the account,
' because trimming the account looks up field sizes by that code. Transactions are parsed from
' per-<STMTTRN> slices, so each tag search stays inside one entry. The movement date range is then
' derived from the parsed list.
Imports System.IO
Imports System.Text
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class LeituraArquivoOFXBancoSicrediServico
    Implements ILeituraArquivoOFXServico
    Implements IDisposable

    ''' <summary>
    ''' Number of characters read after a date tag: the yyyyMMdd part, with any time or zone suffix
    ''' ignored.
    ''' </summary>
    Private Const TAMANHO_DATA As Integer = 8

    Public ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            Return 748
        End Get
    End Property

    ''' <summary>
    ''' Holds no resources of its own, so the disposing branch is empty; the StreamReader is closed
    ''' by the Using block in LerArquivoOFX.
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
    ''' Returns the number between &lt;BANKID&gt; and &lt;/BANKID&gt;. A code other than CodigoBanco
    ''' is reported through sugRepassaMensagemExcecao, but the parsed code is still returned if that
    ''' call comes back. With no closing tag the result is Nothing, which is 0 for Integer.
    ''' </summary>
    Private Function ObterCodigoBanco(parLinha As String) As Integer
        Dim Inicio As Long
        Dim Fim As Long
        Dim strBanco As String

        Inicio = InStr(parLinha, "<BANKID>")
        Fim = InStr(parLinha, "</BANKID>")

        If Fim > 0 Then
            ' 8 is the length of "<BANKID>": for "<BANKID>748</BANKID>" at position 1, Inicio=1
            ' and Fim=12, so Mid starts at 9 and takes 12-9=3 characters, giving "748".
            strBanco = Mid(parLinha, Inicio + 8, Fim - (Inicio + 8))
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
    ''' Cuts the text between &lt;ACCTID&gt; and &lt;/ACCTID&gt; and removes CR/LF pairs and tabs
    ''' before trimming, so a value that wraps across lines still gives one token. With no closing
    ''' tag it reports the error and passes an empty string on to AjustarCampoContaBancaria.
    ''' </summary>
    Private Function ObterContaBancaria(parCodigoBanco As Integer,
                                        parLinha As String) As String
        Dim Inicio As Long
        Dim Fim As Long
        Dim strConta As String = ""

        Inicio = InStr(parLinha, "<ACCTID>")
        Fim = InStr(parLinha, "</ACCTID>")

        If Fim > 0 Then
            strConta = Mid(parLinha, Inicio + 8, Fim - (Inicio + 8))
            strConta = Trim(strConta.Replace(vbCrLf, "").Replace(vbTab, ""))
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Conta inválida!")
        End If

        Return AjustarCampoContaBancaria(parCodigoBanco, strConta)

    End Function

    ''' <summary>
    ''' Fits the statement account to the bank's layout using the sizes InformacoesBancariasFactory
    ''' gives for the code. It first drops the trailing check-digit characters, then keeps the
    ''' rightmost account-length characters. With a check-digit size of 1 and an account size of 5,
    ''' "0012345" becomes "001234" and then "01234".
    ''' </summary>
    Private Function AjustarCampoContaBancaria(parCodigoBanco As Integer,
                                               parContaBancariaExtrato As String) As String

        Dim InformacoesBancarias As IInformacoesBancariasServico
        InformacoesBancarias = InformacoesBancariasFactory.Obter(parCodigoBanco)
        parContaBancariaExtrato = Left(parContaBancariaExtrato, parContaBancariaExtrato.Length - InformacoesBancarias.ObterTamanhoCampoDVConta())
        Return Right(parContaBancariaExtrato, InformacoesBancarias.ObterTamanhoCampoConta())
    End Function

    ''' <summary>
    ''' Gives the earliest DataMovimentacao by sorting newest first and taking Last; an empty list
    ''' returns the fixed fallback date instead.
    ''' </summary>
    Private Function ObterDataInicialMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return New DateTime(1900, 1, 1)
        End If
        Return (From x As MovimentacaoExtratoBancarioViewModel In parListaMovimentacao
                    Order By x.DataMovimentacao Descending
                   ).Last.DataMovimentacao

    End Function
    ''' <summary>
    ''' Uses the same newest-first sort but takes First, which gives the latest date; an empty list
    ''' returns the same fallback date.
    ''' </summary>
    Private Function ObterDataFinalMovimentacao(parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As DateTime
        If parListaMovimentacao.Count = 0 Then
            Return New DateTime(1900, 1, 1)
        End If
        Return (From x As MovimentacaoExtratoBancarioViewModel In parListaMovimentacao
                Order By x.DataMovimentacao Descending
                ).First.DataMovimentacao
    End Function

    ''' <summary>
    ''' Finds the first occurrence of the tag and reads the next eight characters as yyyyMMdd, then
    ''' rebuilds them as dd/MM/yyyy from characters 7-8, 5-6 and 1-4. Because only the first match
    ''' is used, callers pass a single transaction's slice when reading &lt;DTPOSTED&gt;. IsDate and
    ''' CType parse that text by the current culture's date rules. A missing tag leaves the text
    ''' empty, so IsDate fails, the message is raised and Date.MinValue is returned.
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
    ''' Reads the number between the two tags, so "-150.75" becomes "-150,75" before conversion. The
    ''' conversion uses the current culture, so the comma is read as the decimal separator under
    ''' cultures such as pt-BR. Serves both the statement balance and each transaction amount. With
    ''' no closing tag it reports and returns Nothing, that is, 0.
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
            TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Builds the description from &lt;MEMO&gt; and appends "-" plus &lt;FITID&gt; when present:
    ''' memo "PIX" and FITID "123" give "PIX-123". Without a closed &lt;MEMO&gt; the result is empty
    ''' even if a FITID exists. 6 and 7 are the tag lengths.
    ''' </summary>
    Private Function ObterDescricao(parLinha As String) As String
        Dim Inicio As Long
        Dim Fim As Long
        Dim strDescricao As String = ""
        Dim strFitId As String = ""

        Inicio = InStr(parLinha, "<MEMO>")
        Fim = InStr(parLinha, "</MEMO>")

        If Fim > 0 Then
            strDescricao = Mid(parLinha, Inicio + 6, Fim - (Inicio + 6))
            strDescricao = Trim(strDescricao.Replace(vbCrLf, "").Replace(vbTab, ""))

            Inicio = InStr(parLinha, "<FITID>")
            Fim = InStr(parLinha, "</FITID>")

            If Fim > 0 Then
                strFitId = Mid(parLinha, Inicio + 7, Fim - (Inicio + 7))
                strFitId = Trim(strFitId.Replace(vbCrLf, "").Replace(vbTab, ""))
                strDescricao &= "-" & strFitId
            End If
        End If

        Return strDescricao
    End Function

    ''' <summary>
    ''' Splits the text after &lt;BANKTRANLIST&gt; (14 characters) on "&lt;STMTTRN&gt;" so that each
    ''' piece holds one transaction. Pieces without &lt;TRNTYPE&gt;, such as the fragment before the
    ''' first transaction, are skipped, and each kept piece becomes a pending movement.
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
            Inicio = InStr(Linha, "<TRNTYPE>")
            If Inicio > 0 Then
                Dim movimentoBanco As New MovimentacaoExtratoBancarioViewModel
                ' Keeps only the first character after the 9-character tag, so CREDIT gives "C"
                ' and DEBIT gives "D".
                movimentoBanco.Tipo = Mid(Linha, Inicio + 9, 1)
                movimentoBanco.DataMovimentacao = ObterData(Linha, "<DTPOSTED>")
                movimentoBanco.ValorMovimentacao = ObterSaldo(Linha, "<TRNAMT>", "</TRNAMT>")
                ' No entry number is read for this bank, so every movement gets 0.
                movimentoBanco.NumeroMovimentacao = 0
                movimentoBanco.Descricao = ObterDescricao(Linha)
                movimentoBanco.Situacao = EnumSituacaoMovExtratoBancario.Pendente

                Resultado.Add(movimentoBanco)
            End If
        Next

        Return Resultado

    End Function

    ''' <summary>
    ''' Returns the movements and fills the three ByRef outputs. Header dates come from the first
    ''' &lt;DTSTART&gt; and &lt;DTEND&gt;, and the balance from the first &lt;BALAMT&gt; in the
    ''' whole file. DataImportacao records the moment of reading.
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
            ' Must run after ObterCodigoBanco, because that code selects the field sizes used to
            ' trim the account.
            parContaBancaria = ObterContaBancaria(parCodigoBanco, Linha)

            parExtratoBancario = New ExtratoBancarioViewModel
            parExtratoBancario.DataInicial = ObterData(Linha, "<DTSTART>")
            parExtratoBancario.DataFinal = ObterData(Linha, "<DTEND>")
            parExtratoBancario.ValorSaldoFinal = ObterSaldo(Linha, "<BALAMT>", "</BALAMT>")
            parExtratoBancario.DataImportacao = Date.Now

            Resultado = ObterMovimentos(Linha)

            'MovimentoExtratoBancario
            parExtratoBancario.DataInicialMovimentacao = ObterDataInicialMovimentacao(Resultado)
            ' Runs after ObterMovimentos because both range dates come from the parsed list; with
            ' no transactions both get the fallback date.
            parExtratoBancario.DataFinalMovimentacao = ObterDataFinalMovimentacao(Resultado)

            Return Resultado

        End Using

    End Function

End Class
