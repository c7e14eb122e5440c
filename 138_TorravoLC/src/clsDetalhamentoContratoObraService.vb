' Checks whether an item change in a works contract's detail, or in one of its amendments (termos
' aditivos), would leave the item's quantity balance negative. The decrease check returns False
' with a message. The removal check reports problems through LancaMsgInterrupcao. Both read
' quantities from clsDetalhamentoContratoRepository: the amount contracted plus earlier
' amendments, and the amount from later amendments.
Imports [AS].Comum

Public Class clsDetalhamentoContratoObraService
    Public Shared Function ValidaDecrescimoItemTermoAditivo(pContrato As clsContratoObra, pTermoAditivo As clsTermoAditivoObra, pTipoOperacao As clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao, _
                                            pidFonteReferencia As Integer, _
                                            pNrSequenciaPlanilha As Long, _
                                            pCodigoMaterial As String, _
                                            pQuantidade As Decimal, _
                                            ByRef pMensagem As String) As Boolean


        ' No amendment, an amendment whose TipoTermoTCE is 9, or an increase operation all pass
        ' without querying anything. Only decreases under other amendment types are checked.
        If IsNothing(pTermoAditivo) OrElse pTermoAditivo.TipoTermoTCE = 9 Then
            Return True
        ElseIf pTipoOperacao = clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Acrescimo Then
            Return True
        End If

        Dim itemContratado As clsItemDetalhamentoContrato = clsDetalhamentoContratoRepository.RecuperaItemDetalhamento(pContrato.ID, 0, pidFonteReferencia, pCodigoMaterial, pNrSequenciaPlanilha)
        Dim qtItemTermos As Decimal = clsDetalhamentoContratoRepository.RetornaQuantidadeItemContratadaAditivada(pContrato, pTermoAditivo, pNrSequenciaPlanilha)

        ' This fails only when the item is missing from the contract detail and the amendment
        ' total is zero. An item that is present with a total of 0 goes on and is rejected below
        ' for any positive quantity, because 0 - 1 < 0.
        If IsNothing(itemContratado) And qtItemTermos = 0 Then
            pMensagem = "O item informado não consta no Detalhamento do Contrato e nem no Detalhamento dos Termos Aditivos do contrato. Para esta operação, é necessário informar um item que já tenha sido relacionado em algum detalhamento anterior."
            Return False
        End If

        ' The first check compares against the quantities up to this amendment only. For example,
        ' a total of 10 with a request of 4 passes, since 6 is not below zero.
        If qtItemTermos - pQuantidade < 0 Then
            pMensagem = "O item não pode ser incluído/atualizado no detalhamento do termo aditivo de tipo Descréscimo de Item(ns), pois a quantidade informada (" & clsString.FmtMoeda(pQuantidade, 4) _
                & ") é maior que a quantidade que consta no detalhamento do contrato vinculado nos termo(s) aditivo(s) anterior(es) (" & clsString.FmtMoeda(qtItemTermos, 4) & ")."
            Return False
        Else
            Dim qtItemTermosFuturos As Decimal = clsDetalhamentoContratoRepository.RetornaQuantidadeItemAditivadaFutura(pContrato, pTermoAditivo, pNrSequenciaPlanilha)
            ' Later amendments are then added to the balance. With 10 so far, a later amendment
            ' returning -7 and a request of 4, the balance is -1 and the change is refused.
            Dim qtItemSaldo As Decimal = qtItemTermos + qtItemTermosFuturos - pQuantidade
            If qtItemSaldo < 0 Then
                pMensagem = "O item não pode ser incluído/atualizado no detalhamento do termo aditivo como Descréscimo de Item(ns), pois a quantidade informada (" & clsString.FmtMoeda(pQuantidade, 4) & ") deixará o item com saldo negativo devido a existência de termo(s) aditivo(s) de Decréscimo posteriores(es) (" & clsString.FmtMoeda(qtItemSaldo, 4) & ")."
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Checks a removal before it happens. With no amendment, the item cannot leave the contract
    ''' detail if a decrease amendment uses it. For amendments of TipoTermoTCE 9 or increase
    ''' operations, the current and later totals must not add up below zero. pQuantidade is used
    ''' only in the message text. Decrease operations on other amendment types are not checked here.
    ''' </summary>
    Public Shared Sub ValidaRemocaoItem(pContrato As clsContratoObra, pTermoAditivo As clsTermoAditivoObra, pNrSequenciaPlanilha As Long, _
                                        pTipoOperacaoTermoAditivo As clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao, pQuantidade As Decimal)

        If IsNothing(pTermoAditivo) Then
            If clsDetalhamentoContratoRepository.ItemDetlhamentoContratoTemTermoAditivoDecrescimo(pContrato.ID, pNrSequenciaPlanilha) Then
                modTrataErrosCompat.LancaMsgInterrupcao(String.Format("O item {0} não pode ser excluído do detalhamento do contrato, pois possui detalhamento de termo aditivo do tipo decréscimo.", pNrSequenciaPlanilha))
            End If
        ElseIf pTermoAditivo.TipoTermoTCE = 9 OrElse pTipoOperacaoTermoAditivo = clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Acrescimo Then
            Dim qtItemTermos As Decimal = clsDetalhamentoContratoRepository.RetornaQuantidadeItemContratadaAditivada(pContrato, pTermoAditivo, pNrSequenciaPlanilha)
            Dim qtItemTermosFuturos As Decimal = clsDetalhamentoContratoRepository.RetornaQuantidadeItemAditivadaFutura(pContrato, pTermoAditivo, pNrSequenciaPlanilha)

            Dim qtItemSaldo As Decimal = qtItemTermos + qtItemTermosFuturos
            If qtItemSaldo < 0 Then
                modTrataErrosCompat.LancaMsgInterrupcao(String.Format("O item {0} não pode ser excluído do detalhamento do termo aditivo, ", pNrSequenciaPlanilha) & "pois a exclusão da quantidade informada (" & clsString.FmtMoeda(pQuantidade, 4) & ") deixará o item com saldo negativo devido a existência de termo(s) aditivo(s) de Decréscimo posteriores(es) (" & clsString.FmtMoeda(qtItemSaldo, 4) & ").")
            End If

        End If

    End Sub

End Class
