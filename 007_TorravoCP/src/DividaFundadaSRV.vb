' Computes the opening balance of a funded-debt contract and fills a DividaFundadaDTO with the
' period's movements and closing balance. CarregaValores reads the period totals through
' DividaFundadaDAO and, when any row comes back, asks ObterSaldoAnterior for the opening balance
' before adding and subtracting the movements.
Imports SULibrary

Public Class DividaFundadaSRV
    ''' <summary>
    ''' The default #12/30/1899# is the zero value of an OLE Automation date and is passed unchanged
    ''' to carregaDivida.
    ''' </summary>
    Public Function ObterSaldoAnterior(ByVal parCdUnidadeGestora As Int16, _
                                       ByVal parcdDividaFundada As Int32, _
                                       ByVal pardtInicial As Date, _
                                       Optional ByVal parDtVigencia As Date = #12/30/1899#) As Decimal

        Dim llClass As clsCadDividaFundada
        Dim vldecDados As Decimal
        llClass = New clsCadDividaFundada
        vldecDados = 0

        Call llClass.carregaDivida(parcdDividaFundada, parCdUnidadeGestora, "", parDtVigencia)

        If llClass.Dados.Count > 0 Then
            'saldo inicial do ano
            If pardtInicial = CDate("01/01/" + CStr(glbExercicio)) Then
                vldecDados = llClass.funSaldoContratoAnoAnterior(llClass.Dados.FieldByName("cdContaContabilPassivoNaoCirculante").AsInteger, _
                                                                 llClass.Dados.FieldByName("cdContaContabilPassivoCirculante").AsInteger, _
                                                                 parCdUnidadeGestora)
            Else
                ' Any other start date uses the debt balance at the end of the previous day, e.g.
                ' a start of 15 March reads the balance as of 14 March.
                vldecDados = llClass.funSaldoDivida(DateAdd(DateInterval.Day, -1, pardtInicial), 0, 0, 0, 0)
            End If
        End If

        ' The balance is returned with its sign inverted; with no debt rows it stays 0.
        ObterSaldoAnterior = vldecDados * -1
    End Function

    Public Function CarregaValores(ByVal pardtInicial As Date, _
                                   ByVal pardtFinal As Date, _
                                   ByVal parClausulaWhere As String, _
                                   ByVal parDividaFundada As DividaFundadaDTO) As Boolean
        Dim llDAO As DividaFundadaDAO
        Dim llContainer As clsContainer

        llDAO = New DividaFundadaDAO

        If Not llDAO.CarregaValores(parDividaFundada.cdUnidadeGestora, parDividaFundada.cdDividaFundada, _
                                    pardtInicial, pardtFinal, parClausulaWhere, llContainer) Then
            CarregaValores = False
            Exit Function
        End If

        ' With no rows the DTO is left untouched, but the method still returns True.
        If llContainer.Count > 0 Then
            parDividaFundada.vlSaldoAnterior = ObterSaldoAnterior(parDividaFundada.cdUnidadeGestora, parDividaFundada.cdDividaFundada, pardtInicial)
            parDividaFundada.vlInscricao = llContainer.FieldByName("vlInscricao").AsCurrency
            parDividaFundada.vlEncampacao = llContainer.FieldByName("vlEncampacao").AsCurrency
            parDividaFundada.vlAtualizacaoAcrescimo = llContainer.FieldByName("vlAtualizacaoAcrescimo").AsCurrency
            parDividaFundada.vlAtualizacaoDecrescimo = llContainer.FieldByName("vlAtualizacaoDecrescimo").AsCurrency
            parDividaFundada.vlAmortizacao = llContainer.FieldByName("vlAmortizacao").AsCurrency
            parDividaFundada.vlCancelamento = llContainer.FieldByName("vlCancelamento").AsCurrency
            ' E.g. opening 1000 + inscrição 200 + encampação 0 + acréscimo 50 − decréscimo 10 −
            ' amortização 100 − cancelamento 0 gives 1140.
            parDividaFundada.vlSaldoAtual = parDividaFundada.vlSaldoAnterior + parDividaFundada.vlInscricao + _
                                            parDividaFundada.vlEncampacao + parDividaFundada.vlAtualizacaoAcrescimo - _
                                            parDividaFundada.vlAtualizacaoDecrescimo - parDividaFundada.vlAmortizacao - _
                                            parDividaFundada.vlCancelamento
        End If

        CarregaValores = True
    End Function

End Class
