Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary


''' <summary>
''' Classe de negócio responsável por ler arquivo TXT BANCO DO BRASIL e popular lista de movimentação do TIPO MovimentacaoExtratoBancarioViewModel
''' </summary>
''' <remarks></remarks>
Public Class LeituraArquivoTXTBancoBrasilServico
    Implements ILeituraArquivoOFXServico
    ''' <summary>
    ''' Every movement line starts with its date in the first 10 characters, for example
    ''' dd/mm/yyyy, read with CDate under the current culture.
    ''' </summary>
    Private Const TAMANHO_DATA As Integer = 10

    ''' <summary>
    ''' Retorna o código do Banco contido no arquivo TXT
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property CodigoBanco As Integer Implements ILeituraArquivoOFXServico.CodigoBanco
        Get
            ' Always Banco do Brasil; this reader handles no other bank.
            Return GARMETIX.Financeira.Dominio.RelacaoBancos.BancoBrasil
        End Get
    End Property

    ''' <summary>
    ''' Dispose de objetos.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        'NÂO TEMOS NADA PARA DESALOCAR AQUI
    End Sub

    ''' <summary>
    ''' Desalocação de quaisquer elementos utilizados por esta classe.
    ''' Também realiza chamada explicita ao Garbage Collector.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Ajusta o campo da conta bancaria mantendo apenas a parte anterior ao hífen.
    ''' </summary>
    ''' <param name="parContaBancariaExtrato"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AjustarCampoContaBancaria(ByVal parContaBancariaExtrato As String) As String
        ' Without a hyphen the whole text is returned; "1234-5" becomes "1234".
        parContaBancariaExtrato = parContaBancariaExtrato.Split("-"c).First
        Return parContaBancariaExtrato
    End Function

    ''' <summary>
    ''' Retorna a menor data de movimentacao encontrada entre as informadas no arquivo TXT BANCO DO BRASIL
    ''' </summary>
    ''' <param name="parListaMovimentacao"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObterDataInicialMovimentacao(ByVal parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As Date
        If parListaMovimentacao.Count = 0 Then
            ' Returned only for an empty list; the reader calls this only when movements
            ' exist.
            Return #12/30/1899#
        Else
            ' Sorting descending and taking Last gives the earliest date.
            Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).Last.DataMovimentacao
        End If
    End Function

    ''' <summary>
    ''' Retorna a ultima data de movimentacao encontrada entre as informadas no arquivo TXT BANCO DO BRASIL
    ''' </summary>
    ''' <param name="parListaMovimentacao"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObterDataFinalMovimentacao(ByVal parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel)) As Date
        If parListaMovimentacao.Count = 0 Then
            Return #12/30/1899#
        Else
            Return parListaMovimentacao.OrderByDescending(Function(x) x.DataMovimentacao).First.DataMovimentacao
        End If
    End Function

    ''' <summary>
    ''' Obter uma classe de movimentação da APLICAÇÃO.
    ''' </summary>
    ''' <param name="parLinha"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObterAplicacao(parLinha As String) As MovimentacaoExtratoBancarioViewModel

        Dim aplicacao As New MovimentacaoExtratoBancarioViewModel
        aplicacao.Tipo = "C"c
        aplicacao.DataMovimentacao = CDate((Mid(parLinha, 1, TAMANHO_DATA)))

        aplicacao.ValorMovimentacao = CDec(ObterValor(parLinha, "APLICAÇÃO", True))
        aplicacao.NumeroMovimentacao = 0
        aplicacao.Descricao = "APLICAÇÃO"
        aplicacao.Situacao = 0
        Return aplicacao

    End Function

    ''' <summary>
    ''' Obter uma classe de movimentação do RESGATE.
    ''' </summary>
    ''' <param name="parLinha"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObterResgate(parLinha As String, parLinhaDetalhe As String) As MovimentacaoExtratoBancarioViewModel

        Dim resgate As New MovimentacaoExtratoBancarioViewModel
        Dim dataAplicacao As String

        ' The detail line holds the date of the original application, which is appended to the
        ' description.
        dataAplicacao = ObterValor(parLinhaDetalhe, "Aplicação", False)

        resgate.Tipo = "D"c
        resgate.DataMovimentacao = CDate((Mid(parLinha, 1, TAMANHO_DATA)))
        ' Resgates are debits stored as negative values.
        resgate.ValorMovimentacao = CDec(ObterValor(parLinha, "RESGATE", True)) * -1
        resgate.NumeroMovimentacao = 0
        resgate.Descricao = "RESGATE - Aplicação  " & dataAplicacao
        resgate.Situacao = 0
        Return resgate

    End Function

    ''' <summary>
    ''' Obter o conteúdo de um campo do extrato conforme sua posição.
    ''' </summary>
    ''' <param name="parLinha"></param>
    ''' <param name="parCampo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObterValor(parLinha As String, parCampo As String, parNumerico As Boolean) As String

        Dim contador As Integer = 0
        ' InStr is 1-based, so for "Conta: 1234-5" the label starts at 1 and inicioCampo is 1
        ' + 6 = 7. Characters are taken only from position 8 onward, which skips the one
        ' character right after the label. If the label is absent, InStr gives 0 and scanning
        ' starts after Len(parCampo) characters.
        Dim inicioCampo As Integer = InStr(parLinha, parCampo) + VB6Methods.Len6(parCampo)

        Dim valor As AutoStringBuilder = ""
        For Each c As Char In parLinha
            contador += 1
            If contador > inicioCampo Then
                If c.ToString <> " " Then valor &= c.ToString
                ' A value ends at the first space after something has been collected, or at
                ' the end of the line. Spaces before the value are passed over because valor
                ' is still empty.
                If contador > inicioCampo AndAlso (c.ToString = " " OrElse contador = Len(parLinha)) Then
                    If valor <> "" Then
                        If parNumerico Then
                            'confere se pode ser convertido
                            Try
                                ' Dots are dropped as group separators, so "1.234,56" becomes
                                ' "1234,56". The comma is left for CDec to read under the
                                ' current culture. The conversion is only a check; the cleaned
                                ' text is what gets returned.
                                Dim revalor As Decimal = CDec(Trim(valor.ToString.Replace(vbCrLf, "").Replace(vbTab, "").Replace(".", "")))
                                Return Trim(valor.ToString.Replace(vbCrLf, "").Replace(vbTab, "").Replace(".", ""))
                            Catch ex As Exception
                                TratamentoExcecoes.sugRepassaMensagemExcecao($"Valor inválido. Lançamento: {Mid(parLinha, 1, TAMANHO_DATA)}  {parCampo}")
                                Return ""
                            End Try
                        End If
                        ' A non-numeric field returns the raw token with its dots kept, for
                        ' example the account "1234-5".
                        Return valor
                    End If
                End If
            End If
        Next

        ' Reached when no token follows the label, for example a line that ends right after
        ' it.
        Return ""

    End Function

    ''' <summary>
    ''' Obter uma classe de movimentação dos Rendimentos.
    ''' </summary>
    ''' <param name="parLinha"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObterRendimento(parLinha As String, parDataSaldo As Date) As MovimentacaoExtratoBancarioViewModel

        Dim Movimentacao As New MovimentacaoExtratoBancarioViewModel
        Dim parValor As Decimal

        parValor = CDec(ObterValor(parLinha, "RENDIMENTO BRUTO  (+)", True))

        ' A zero value leaves a default object, which the caller drops by its
        ' ValorMovimentacao <> 0 test.
        If parValor <> 0 Then
            Movimentacao.Tipo = "C"c
            Movimentacao.DataMovimentacao = parDataSaldo
            Movimentacao.ValorMovimentacao = parValor
            Movimentacao.NumeroMovimentacao = 0
            Movimentacao.Descricao = Trim("RENDIMENTO BRUTO  (+)".Replace("(+)", ""))
            Movimentacao.Situacao = 0
        End If

        Return Movimentacao

    End Function

    ''' <summary>
    ''' Obter uma classe de movimentação para os Descontos.
    ''' </summary>
    ''' <param name="parLinha"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObterDescontos(parLinha As String, ByVal parCampo As String, parDataSaldo As Date) As MovimentacaoExtratoBancarioViewModel

        Dim Movimentacao As New MovimentacaoExtratoBancarioViewModel
        Dim parValor As Decimal

        parValor = CDec(ObterValor(parLinha, "RENDIMENTO BRUTO  (+)", True))

        If parValor <> 0 Then
            Movimentacao.Tipo = "D"c
            Movimentacao.DataMovimentacao = parDataSaldo
            ' Discounts are debits stored as negative values.
            Movimentacao.ValorMovimentacao = parValor * -1
            Movimentacao.NumeroMovimentacao = 0
            ' "IMPOSTO DE RENDA  (-)" becomes "IMPOSTO DE RENDA".
            Movimentacao.Descricao = Trim(parCampo.Replace("(-)", ""))
            Movimentacao.Situacao = 0
        End If

        Return Movimentacao

    End Function

    ''' <summary>
    ''' Realiza leitura do arquivo TXT do Banco do Brasil retornando a lista de movimentação bancária
    ''' </summary>
    ''' <remarks></remarks>
    Private Function LerArquivoOFX(parNomeArquivoCompleto As String, ByRef parCodigoBanco As Integer, ByRef parContaBancaria As String, ByRef parExtratoBancario As ExtratoBancarioViewModel) As List(Of MovimentacaoExtratoBancarioViewModel) Implements ILeituraArquivoOFXServico.LerArquivoOFX

        Dim streamLeitor As IO.StreamReader
        Dim linha As String

        Dim ListaLinhas As New List(Of MovimentacaoExtratoBancarioViewModel)
        Dim Movimentacao As MovimentacaoExtratoBancarioViewModel

        Dim SaldoAnterior As Date
        Dim DataSaldo As String = ""
        Dim SaldoFinal As Decimal
        Dim proximaLinha As String
        Dim LeitorLigado As Boolean = False

        ' Encoding.Default is the system ANSI code page. The accented labels such as APLICAÇÃO
        ' only match if the file was written in it.
        streamLeitor = New IO.StreamReader(parNomeArquivoCompleto, System.Text.Encoding.Default)

        ' The Finally closes the reader on every path, including exceptions raised while
        ' validating or parsing.
        Try
            linha = streamLeitor.ReadLine

            parCodigoBanco = GARMETIX.Financeira.Dominio.RelacaoBancos.BancoBrasil

            If (parExtratoBancario.TipoProdutoFinanceiro = TipoProdutoFinanceiro.FundoInvestimento) _
            OrElse (parExtratoBancario.TipoProdutoFinanceiro = TipoProdutoFinanceiro.ContaMovimento) Then
                'OK
            Else
                TratamentoExcecoes.sugRepassaMensagemExcecao($"Importação no formato TXT permitido apenas para os Produtos Financeiros do Tipo: {EnumHelper.GetEnumDescription(TipoProdutoFinanceiro.FundoInvestimento)} e {EnumHelper.GetEnumDescription(TipoProdutoFinanceiro.ContaMovimento)} .")
            End If

            'PESQUISA EXTRATO DO CODIGO SELECIONADO
            While linha IsNot Nothing

                ' The account line must start at column 1 and is read even before the product
                ' section begins. "1234-5" is kept as "1234".
                If InStr(linha, "Conta:") = 1 Then
                    parContaBancaria = AjustarCampoContaBancaria(ObterValor(linha, "Conta:", False))
                End If

                ' Once the selected product's description appears followed by a space, the
                ' reader stays on until the loop ends. Lines before it are ignored except
                ' "Conta:".
                If InStr(linha, parExtratoBancario.DescricaoProdutoFinanceiro & " ") > 0 Then

                    LeitorLigado = True

                End If

                If LeitorLigado Then

                    'data do saldo anterior
                    If InStr(linha, "SALDO ANTERIOR") > 1 Then
                        SaldoAnterior = CDate(Mid(linha, 1, TAMANHO_DATA))
                    End If

                    'CAPTURA APLICAÇÃO
                    If InStr(linha, "APLICAÇÃO") > 0 Then
                        Movimentacao = ObterAplicacao(linha)
                        'Se o valor da movimentacao for 0, não adiciona a lista!
                        If Movimentacao.ValorMovimentacao <> 0 Then ListaLinhas.Add(Movimentacao)
                    End If

                    'CAPTURA RESGATE
                    If InStr(linha, "RESGATE") > 1 Then
                        ' A RESGATE line uses up the next line, which must carry the source
                        ' "Aplicação" date. That next line is never checked against the other
                        ' labels. At end of file ReadLine gives Nothing and InStr returns 0,
                        ' so the resgate is skipped.
                        proximaLinha = streamLeitor.ReadLine
                        If InStr(proximaLinha, "Aplicação") > 0 Then
                            Movimentacao = ObterResgate(linha, proximaLinha)
                            'Se o valor da movimentacao for 0, não adiciona a lista!
                            If Movimentacao.ValorMovimentacao <> 0 Then ListaLinhas.Add(Movimentacao)
                        End If

                    End If

                    'CAPTURA SALDO FINAL
                    If InStr(linha, "SALDO ATUAL") > 1 Then
                        SaldoFinal = CDec(ObterValor(linha, "SALDO ATUAL", True))
                        DataSaldo = Mid(linha, 1, TAMANHO_DATA)
                    End If

                    'CAPTURA RENDIMENTOS
                    If InStr(linha, "RENDIMENTO BRUTO  (+)") = 1 AndAlso DataSaldo <> "" Then
                        Movimentacao = ObterRendimento(linha, CDate(DataSaldo))
                        'Se o valor da movimentacao for 0, não adiciona a lista!
                        If Movimentacao.ValorMovimentacao <> 0 Then ListaLinhas.Add(Movimentacao)
                    End If

                    'CAPTURA IMPOSTO DE RENDA
                    If InStr(linha, "IMPOSTO DE RENDA  (-)") = 1 AndAlso DataSaldo <> "" Then
                        Movimentacao = ObterDescontos(linha, "IMPOSTO DE RENDA  (-)", CDate(DataSaldo))
                        'Se o valor da movimentacao for 0, não adiciona a lista!
                        If Movimentacao.ValorMovimentacao <> 0 Then ListaLinhas.Add(Movimentacao)
                    End If

                    'CAPTURA IOF
                    If InStr(linha, "IOF               (-)") = 1 Then
                        If DataSaldo <> "" Then
                            Movimentacao = ObterDescontos(linha, "IOF               (-)", CDate(DataSaldo))
                            'Se o valor da movimentacao for 0, não adiciona a lista!
                            If Movimentacao.ValorMovimentacao <> 0 Then ListaLinhas.Add(Movimentacao)
                        End If
                        ' Setting the line to Nothing skips the ReadLine below and ends the
                        ' While, so the IOF line is the last one processed. This happens
                        ' whether or not a balance date was found.
                        linha = vbNullString
                    End If

                End If

                If linha IsNot Nothing Then linha = streamLeitor.ReadLine
            End While

            If LeitorLigado = False Then
                TratamentoExcecoes.sugRepassaMensagemExcecao($"O Produto Financeiro {parExtratoBancario.DescricaoProdutoFinanceiro} informado no arquivo importado é diferente do Produto Financeiro selecionado, verifique o produto financeiro selecionado, o mesmo deve ser correspondente aos dados do arquivo.")
            End If

            If DataSaldo = "" Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Saldo inválido!")
            End If

            If ListaLinhas.Count > 0 Then
                ' This replaces the caller's object through ByRef. Only the properties listed
                ' here are set on the new instance, and nothing else from the incoming
                ' statement is carried over. Both period starts are the earliest movement
                ' date.
                parExtratoBancario = New ExtratoBancarioViewModel With {.DataInicial = ObterDataInicialMovimentacao(ListaLinhas),
                                                                  .DataFinal = CDate(DataSaldo),
                                                                  .ValorSaldoFinal = SaldoFinal,
                                                                  .DataInicialMovimentacao = ObterDataInicialMovimentacao(ListaLinhas),
                                                                  .DataFinalMovimentacao = ObterDataFinalMovimentacao(ListaLinhas),
                                                                  .DataImportacao = Date.Now}
            Else
                ' With no movements, the period runs from the day after SALDO ANTERIOR to the
                ' SALDO ATUAL date.
                parExtratoBancario = New ExtratoBancarioViewModel With {.DataInicial = SaldoAnterior.AddDays(1),
                                                                  .DataFinal = CDate(DataSaldo),
                                                                  .ValorSaldoFinal = SaldoFinal,
                                                                  .DataInicialMovimentacao = SaldoAnterior.AddDays(1),
                                                                  .DataFinalMovimentacao = CDate(DataSaldo),
                                                                  .DataImportacao = Date.Now}
            End If

            ' When every movement falls on one day, the period start moves back to the day
            ' after SALDO ANTERIOR. For example, a previous balance on day 10 and all
            ' movements on day 15 give a start of day 11.
            If parExtratoBancario.DataInicialMovimentacao = parExtratoBancario.DataFinalMovimentacao Then
                parExtratoBancario.DataInicialMovimentacao = SaldoAnterior.AddDays(1)
            End If

            Return ListaLinhas

        Finally
            'libera os binarios
            streamLeitor.Close()
        End Try

    End Function

End Class
