' Groups contract amendment services: summing the value effect of a contract's amendments, a
' lookup dialog for choosing one amendment, an existence check, and informational messages about
' integration status. Data come from TermoAditivo and from repositories. The message methods first
' check whether the federative unit uses contract integration and stay silent otherwise.
Imports [AS].Comum

Public Class clsTermoAditivoService

    ''' <summary>
    ''' Sums the value effect of every TermoAditivo row of the contract. Types 4-8, 12 and 13 add on
    ''' operation 1, subtract on operation 2 and ignore operation 3. Types 9-11 and 14 always add,
    ''' and types 1-3 add nothing. Example: rows (type 4, op 1, 100), (type 5, op 2, 30) and (type
    ''' 10, 20) give 90.
    ''' </summary>
    Public Shared Function GetValoresTermosAditivosOfContrato_MG(ByVal idContrato As Integer) As Decimal

        Dim vlTermoAditivosUpOuAcrescimo As Decimal

        Using query As New clsQuery
            query.QueryFlags = 512

            query.Append("select vlTermo as Valor,")
            query.Append(" idTipoAlteracaoValorTCEMG as Operacao, cdTermoAditivoTCE as Tipo")

            'Número termo Aditivo não é necessário visto que a regra de validacao de saldo é aplicada quando existe um TA sendo alterado ou sendo adicionado
            query.Append(" from TermoAditivo")
            query.Append(" where ID_Contrato = " & idContrato)

            query.Open()

            query.Iterate(
                Sub()

                    Dim valor = query.Field("Valor").AsDecimal()
                    Dim operacao = query.Field("Operacao").AsInteger()
                    Dim tipoTA = query.Field("Tipo").AsInteger()

                    Select Case tipoTA
                        Case 4, 5, 6, 7, 8, 12, 13
                            Select Case operacao
                                Case 3
                                Case 1 : vlTermoAditivosUpOuAcrescimo += valor
                                Case 2 : vlTermoAditivosUpOuAcrescimo -= valor
                                ' An unknown operation or type throws from inside the Iterate
                                ' callback, so no partial sum is returned; the Using block still
                                ' disposes the query.
                                Case Else : Throw New Exception("Operação do Termo Aditivo inválida")
                            End Select
                        Case 9, 10, 11, 14 : vlTermoAditivosUpOuAcrescimo += valor
                        Case 1, 2, 3 'Alterações de data, objeto, fornecedor
                        Case Else : Throw New Exception("Tipo de Termo Aditivo inválido")
                    End Select

                End Sub)

        End Using

        Return vlTermoAditivosUpOuAcrescimo

    End Function

    ''' <summary>
    ''' Shows the amendment lookup for one contract. When the user picks a row, it writes that row's
    ''' nrTermoAditivo into numeroAditivo and returns True. With nothing chosen, it returns False
    ''' and leaves numeroAditivo unchanged.
    ''' </summary>
    Friend Shared Function ConsultaF2(ByRef numeroAditivo As Integer, anoContrato As Short, codigoUG As Short, numeroContrato As Integer) As Boolean

        Dim fConsultaF2 As New clsConsultaF2

        With fConsultaF2
            .TituloConsulta = "Termo Aditivo de Contrato"
            .Retorno = "nrTermoAditivo"

            .SQL = clsTermoAditivoRepository.RetornaSqlConsultaF2(anoContrato, codigoUG, numeroContrato)

            .AdicionaCampoLista("nrTermoAditivo", "Número", 8, False, False)
            .AdicionaCampoLista("dsTermoAditivo", "Descrição", 45, False, False)
            .AdicionaCampoLista("dtTermoAditivo", "Data", 12, False, False)

            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.enuSimples)
        End With

        If String.IsNullOrEmpty(fConsultaF2.ItemSelect) Then
            Return False
        End If

        ' CInt throws if ItemSelect is not numeric text.
        numeroAditivo = CInt(fConsultaF2.ItemSelect)

        Return True

    End Function

    ''' <summary>
    ''' Only checks that the amendment exists; when it does not, LancaMsgInterrupcao is called with
    ''' the not-found message.
    ''' </summary>
    Friend Shared Sub CarregaTermoAditivo(anoContrato As Short, codigoUG As Short, numeroContrato As Integer, numeroAditivo As Integer)

        If Not clsTermoAditivoRepository.ExisteTermoAditivo(anoContrato, codigoUG, numeroContrato, numeroAditivo) Then
            modTrataErrosCompat.LancaMsgInterrupcao("Termo aditivo não encontrado.", Nothing)
        End If

    End Sub

    Public Shared Sub MensagemAvisoTermoAditivoNaoIntegradoCP(idTermoAditivo As Integer)

        If Not clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            Exit Sub
        End If

        Dim statusIntegracaoCP As Integer = clsTermoAditivoComplementoRepository.RetornaStatusIntegracaoCP(idTermoAditivo)

        ' The reason is read only for NaoIntegrado amendments. Reasons other than
        ' UGDescentralizada and ContratoNaoIntegrado show nothing.
        If statusIntegracaoCP = clsStatusIntegracaoCPRepository.enuStatusIntegracaoCP.NaoIntegrado Then

            Dim motivoNaoIntegracao As Integer = clsTermoAditivoComplementoRepository.RetornaMotivoNaoIntegracao(idTermoAditivo)

            If motivoNaoIntegracao = clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.UGDescentralizada Then
                ' The two vbCrLf in a row leave a blank line between the headline and the reason.
                Dim mensagem As String = String.Format("Integração do termo aditivo não realizada no {0}.{1}{2}A instituição é do tipo Administração Direta e a unidade gestora é do tipo Descentralizada.", "GARMETIX CP", vbCrLf, vbCrLf)
                clsMsg.Informacao(mensagem)
            ElseIf motivoNaoIntegracao = clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.ContratoNaoIntegrado Then
                Dim mensagem As String = String.Format("Integração do termo aditivo não realizada no {0}.{1}{2}O contrato não se encontra integrado no {3}.", "GARMETIX CP", vbCrLf, vbCrLf, "GARMETIX CP")
                clsMsg.Informacao(mensagem)
            End If

        End If

    End Sub

    Public Shared Sub MensagemAvisoTermoAditivoIntegradoCP(idTermoAditivo As Integer)

        If Not clsIntegracaoInstrumentoContratualCPService.UnidadeFederativaUtilizaIntegracaoContrato Then
            Exit Sub
        End If

        Dim statusIntegracaoCP As Integer = clsTermoAditivoComplementoRepository.RetornaStatusIntegracaoCP(idTermoAditivo)

        ' Any status other than Integrado produces no message.
        If statusIntegracaoCP = clsStatusIntegracaoCPRepository.enuStatusIntegracaoCP.Integrado Then
            clsMsg.Informacao("Integração do termo aditivo realizada com sucesso.")

        End If

    End Sub

End Class
