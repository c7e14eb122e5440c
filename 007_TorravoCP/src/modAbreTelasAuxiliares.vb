''' <summary>
''' Opens the TCE-RJ payment documents form modally for a commitment, but only when payment
''' documents are configured for the payment stage and the commitment category is INSS, INSS with
''' transfer receipt, or individual third-party service. The commitment data goes to the form
''' through shared globals set before Show. A sub-commitment number of 0 marks a main commitment,
''' and only the month is kept from the movement date.
''' </summary>
Public Module modAbreTelasAuxiliares

#Region " Chamadas de Formulários "

    Public Sub SugAbrirDocumentoPagtoRJ(ByVal parCodigoUnidadeGestora As Short,
                                        ByVal parAnoEmissao As Short,
                                        ByVal parNumeroEmpenho As String,
                                        ByVal parNumeroSubEmpenho As Short,
                                        ByVal parDataMovimento As Date,
                                        ByVal parValor As Decimal,
                                        ByVal parCategoriaEmpenho As Short)

        ''**** Chama a Tela de Documento de Pagamento RJ TCE ***''
        If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
            ''*** Tela é aberta apenas para empenhos INSS / Previdenciários ***''
            If parCategoriaEmpenho = enuCategoriaEmpenho.PagtoINSS OrElse
               parCategoriaEmpenho = enuCategoriaEmpenho.PagtoINSS_RecebtoTransf OrElse
               parCategoriaEmpenho = enuCategoriaEmpenho.ServicoTerceiroPessoaFisica Then
                glbTipoEmpenho = If(parNumeroSubEmpenho = 0, enuSubEmpenho.EMPENHO, enuSubEmpenho.SUB_EMPENHO)
                glbValorPago = parValor
                glbNrEmpenho = parNumeroEmpenho
                glbSequenciaSubEmpenho = parNumeroSubEmpenho
                glbAnoEmpenho = parAnoEmissao
                glbMes = Month(parDataMovimento)
                glbcdUGArgumento = parCodigoUnidadeGestora
                CPGeral.frmDocumentosEmpenhoTCERJ.Show(1, Nothing)
            End If
        End If

    End Sub

#End Region

End Module
