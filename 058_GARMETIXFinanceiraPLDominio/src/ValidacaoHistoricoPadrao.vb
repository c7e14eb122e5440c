' Maps accounting facts and credit types to standard history codes, and reestimation histories to
' system history codes. ObterHistoricoPadraoPorFatoContabil picks an enumHistoricoPadrao from the
' fact, a reversal flag and a reduction flag. ObterHistoricoPadraoPorTipoCredito keeps an informed
' code unless it is 0 or above 400. The two ObterHistoricoSistema methods refill a shared 8-by-2
' table on every call, then read one row, using column 0 for a normal entry and column 1 for a
' reversal.
Imports GARMETIX.Financeira.Dominio

Public Class ValidacaoHistoricoPadrao

    ''' <summary>
    ''' Each of rows 0 to 7 pairs a normal code in column 0 with its reversal code in column 1,
    ''' which is always one more. For example, row 3 holds 764 and 765. The table stays all zeros
    ''' until CarregaArrayHistoricoSistema runs.
    ''' </summary>
    Dim arrHistoricoSistema(7, 1) As Short

    ''' <summary>
    ''' The reversal branch accepts both the ordinary and the estimativa variant of each fact. The
    ''' normal branch accepts only the ordinary variant, plus Reestimativa_Aumento. Any fact left
    ''' unmatched returns the zero value of enumHistoricoPadrao.
    ''' </summary>
    Public Function ObterHistoricoPadraoPorFatoContabil(ByVal parIdFatoContabil As enumEngrenagem, ByVal parEstorno As Boolean, Optional ByVal parReducao As Boolean = False) As enumHistoricoPadrao

        Dim HPadrao As enumHistoricoPadrao

        If parEstorno Then
            If parIdFatoContabil = enumEngrenagem.Empenho_Ordinario _
                OrElse parIdFatoContabil = enumEngrenagem.Empenho_Estimativa Then
                HPadrao = enumHistoricoPadrao.ESTORNO_EMPENHO_ORDINARIO_NAO_PROCESSADO_311A320

            ElseIf parIdFatoContabil = enumEngrenagem.Liquidacao_Ordinario _
                OrElse parIdFatoContabil = enumEngrenagem.Liquidacao_Estimativa Then

                HPadrao = enumHistoricoPadrao.ESTORNO_LIQUIDACAO_ORDINARIO_NAO_PROCESSADO_321A381

            ElseIf parIdFatoContabil = enumEngrenagem.Pagamento_Ordinario _
                OrElse parIdFatoContabil = enumEngrenagem.Pagamento_Estimativa Then

                HPadrao = enumHistoricoPadrao.ESTORNO_PAGAMENTO_ORDINARIO_NAO_PROCESSADO_441A460

            ElseIf parIdFatoContabil = enumEngrenagem.DotacaoProvisoria_Inclusao _
                OrElse parIdFatoContabil = enumEngrenagem.DotacaoProvisoria_Alteracao Then

                HPadrao = enumHistoricoPadrao.ESTORNO_UTILIZACAO_DOTACAO_PROVISORIA

            ElseIf parIdFatoContabil = enumEngrenagem.Anulacao_Ordinario _
                OrElse parIdFatoContabil = enumEngrenagem.Anulacao_Estimativa Then

                HPadrao = enumHistoricoPadrao.ESTORNO_ANULACAO_ORDINARIO

            ElseIf parIdFatoContabil = enumEngrenagem.Reestimativa_Aumento _
                OrElse parIdFatoContabil = enumEngrenagem.Reestimativa_Reducao Then


                ' The direction comes from parReducao, not from which of the two reestimation
                ' facts was passed.
                If parReducao Then

                    HPadrao = enumHistoricoPadrao.ESTORNO_REDUCAO_REESTIMATICA_811_900

                Else

                    HPadrao = enumHistoricoPadrao.ESTORNO_AUMENTO_REESTIMATICA_809_810

                End If

            End If

        Else

            If parIdFatoContabil = enumEngrenagem.Empenho_Ordinario Then

                HPadrao = enumHistoricoPadrao.EMPENHO_ORDINARIO_401_460

            ElseIf parIdFatoContabil = enumEngrenagem.Liquidacao_Ordinario Then

                HPadrao = enumHistoricoPadrao.LIQUIDACAO_ORDINARIO_401_460

            ElseIf parIdFatoContabil = enumEngrenagem.Pagamento_Ordinario Then

                HPadrao = enumHistoricoPadrao.PAGAMENTO_ORDINARIO_401_460

            ElseIf parIdFatoContabil = enumEngrenagem.DotacaoProvisoria_Inclusao Then

                HPadrao = enumHistoricoPadrao.INCLUSAO_EXCLUSAO_ALTERACAO_DOTACAO_PROVISORIA

            ElseIf parIdFatoContabil = enumEngrenagem.Anulacao_Ordinario Then

                HPadrao = enumHistoricoPadrao.ANULACAO_ORDINARIO

            ElseIf parIdFatoContabil = enumEngrenagem.Reestimativa_Aumento Then


                ' Only Reestimativa_Aumento reaches this branch. A non-reversal reduction history
                ' is therefore returned only when that fact is passed with parReducao True.
                If parReducao Then

                    HPadrao = enumHistoricoPadrao.REDUCAO_REESTIMATICA_810_900

                Else

                    HPadrao = enumHistoricoPadrao.AUMENTO_REESTIMATICA_808_899

                End If

            End If

        End If

        Return HPadrao

    End Function

    ''' <summary>
    ''' Example: Suplementacao_por_Superavit with code 0 or 450 returns 403, while an informed code
    ''' of 350, or a negative one, is returned unchanged.
    ''' </summary>
    Public Function ObterHistoricoPadraoPorTipoCredito(ByVal parcdHistoricoPadraoInformado As Short, _
        ByVal parTipoCredito As TipoCreditoEnum) As Short

        If parcdHistoricoPadraoInformado = 0 OrElse parcdHistoricoPadraoInformado > 400 Then


            Select Case parTipoCredito
                ' VB Case blocks do not fall through. These four empty cases, and any credit type
                ' not listed, return the informed 0 or above-400 value as given; only the calamity
                ' case gets 402.
                Case TipoCreditoEnum.Remanejamento_Redistribuicao_Interno
                Case TipoCreditoEnum.Remanejamento_Redistribuicao_Externo
                Case TipoCreditoEnum.Remanejamento_Redistribuicao_Nao_Compensado_Esfera
                Case TipoCreditoEnum.Remanejamento_FontesRecursos

                Case TipoCreditoEnum.Remanejamento_Cancelamento_Investimentos_Calamidade
                    parcdHistoricoPadraoInformado = 402

                Case TipoCreditoEnum.Suplementacao_por_Superavit
                    parcdHistoricoPadraoInformado = 403

                Case TipoCreditoEnum.Suplementacao_por_Excesso_de_Arrecadacao
                    parcdHistoricoPadraoInformado = 404

                Case TipoCreditoEnum.Suplementacao_Anulacao_Cancelamento_Dotacoes
                    parcdHistoricoPadraoInformado = 409

                Case TipoCreditoEnum.Suplementacao_Anulacao_Dotacao_Recursos
                    parcdHistoricoPadraoInformado = 413

                Case TipoCreditoEnum.Suplementacao_Reserva_Contingencia
                    parcdHistoricoPadraoInformado = 401

                Case TipoCreditoEnum.Suplementacao_Outros
                    parcdHistoricoPadraoInformado = 405

            End Select

        End If

        Return parcdHistoricoPadraoInformado

    End Function

    ''' <summary>
    ''' idLinha starts at 0 and is set only to 0, so every fact reads row 0. The result is 552 for a
    ''' normal entry and 553 for a reversal.
    ''' </summary>
    Public Function ObterHistoricoSistemaPorFatoContabil(ByVal parIdFatoContabil As enumEngrenagem _
                                                         , ByVal parEstorno As Boolean) As Integer

        Dim vIdEstorno As Object = Nothing

        ' The table is rebuilt on every call because nothing else fills it. Without this step the
        ' lookup would read zeros.
        Call CarregaArrayHistoricoSistema()

        If parEstorno = True Then

            vIdEstorno = 1

        Else

            vIdEstorno = 0

        End If

        Dim idLinha As Short

        If parIdFatoContabil = enumEngrenagem.Reestimativa_Aumento Then

            idLinha = 0

        End If


        Return arrHistoricoSistema(idLinha, CInt(vIdEstorno))

    End Function

    Public Function ObterHistoricoSistemaReestimativa(ByVal parHistoricoPrevisao As Short _
                                                         , ByVal parEstorno As Boolean) As Integer

        Dim vIdEstorno As Object = Nothing

        Call CarregaArrayHistoricoSistema()

        If parEstorno = True Then

            vIdEstorno = 1

        Else

            vIdEstorno = 0

        End If


        Dim idLinha As Short

        ' Each row is reached by a prevision code or by that row's column-0 system code. For
        ' example, 600 or 764 selects row 3 and returns 764, or 765 when parEstorno is True.
        ' Unlisted codes read row 0. The prevision codes are not in ascending order by row (606 is
        ' row 4, 602 is row 5), so keep them aligned with the table.
        Select Case parHistoricoPrevisao

            Case 470, 552

                idLinha = 0

            Case 596, 760

                idLinha = 1

            Case 598, 762

                idLinha = 2

            Case 600, 764

                idLinha = 3

            Case 606, 766

                idLinha = 4

            Case 602, 768

                idLinha = 5

            Case 608, 770

                idLinha = 6

            Case 604, 772

                idLinha = 7

        End Select

        Return arrHistoricoSistema(idLinha, CInt(vIdEstorno))

    End Function

    ''' <summary>
    ''' Writes fixed values into every cell, so repeated calls leave the same contents. The row
    ''' order must match the Select Case in ObterHistoricoSistemaReestimativa.
    ''' </summary>
    Private Sub CarregaArrayHistoricoSistema()

        arrHistoricoSistema(0, 0) = 552
        arrHistoricoSistema(1, 0) = 760
        arrHistoricoSistema(2, 0) = 762
        arrHistoricoSistema(3, 0) = 764

        arrHistoricoSistema(4, 0) = 766
        arrHistoricoSistema(5, 0) = 768
        arrHistoricoSistema(6, 0) = 770
        arrHistoricoSistema(7, 0) = 772

        arrHistoricoSistema(0, 1) = 553
        arrHistoricoSistema(1, 1) = 761
        arrHistoricoSistema(2, 1) = 763
        arrHistoricoSistema(3, 1) = 765

        arrHistoricoSistema(4, 1) = 767
        arrHistoricoSistema(5, 1) = 769
        arrHistoricoSistema(6, 1) = 771
        arrHistoricoSistema(7, 1) = 773

    End Sub

End Class
