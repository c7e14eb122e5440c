' Builds the list of phases for a procurement process. sugCriaDefinicaoFases reads the process
' type, modality, law and flags, and passes the route to exactly one CriaDefinicaoFases_* routine,
' always with the CriacaoFases call type. subAdicionaMenuQualificacaoFornecedor adds one optional
' external-phase entry through CriaDefinicaoFasesInclui. That entry's parameter text is joined
' with the cSP separator.
Imports [AS].Comum

Partial Public Module modFasesProcesso

    ''' <summary>
    ''' Separates the names and values of a phase's parameters ("glbParametro|NORMAL|").
    ''' </summary>
    Private Const cSP As String = "|"

    ''' <summary>
    ''' Adds the supplier qualification entry of the external phase under the tag the modality gives
    ''' (its FE30 key), as the habilitação entry beside it: the qualification extract, not mandatory.
    ''' </summary>
    Private Sub subAdicionaMenuQualificacaoFornecedor(ByVal parRoteiro As clsListaRoteiro _
                                                    , ByVal parTipoChamada As enuTipoChamadaRoteiro _
                                                    , ByVal parProcesso As clsProcessoLicitatorio _
                                                    , ByVal parMenu As String)

        ' Any exception while adding the entry is caught here, so the caller keeps building the
        ' rest of the route without this entry.
        Try

            ' The parameter argument evaluates to "glbParametro|NORMAL|", a name and a value each
            ' followed by the separator. The phase opens frmExtratoQualificacao under the tag
            ' passed in parMenu.
            CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso _
                                     , "Qualificação de Fornecedor" _
                                     , enuFaseRoteiro.FaseExterna, False _
                                     , "frmExtratoQualificacao" _
                                     , parMenu _
                                     , "glbParametro" & cSP & "NORMAL" & cSP, True, enuTipoExecucao.AmbienteIntegrado _
                                     , enuImagensFiltro.OpcionalDesmarcado, 3)

        Catch ex As Exception

            ' The caught exception is not passed on; ExibeException receives Nothing and the sub
            ' then returns normally.
            ExibeException(Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the phases of a process by its type, modality, law and flags, as its edital's
    ''' permission entry is chosen (clsMenuProcessoLicitatorioRepository.RetornaMenuEdital): the
    ''' waivers and the inexigibility (its public call for credentialing apart) by their law, a
    ''' bidding by its modality, a concession or a price registry by their own definitions.
    ''' </summary>
    Public Sub sugCriaDefinicaoFases(ByVal parRoteiro As clsListaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)

        ' Every branch below passes this same call type, so each routine it calls is told it runs
        ' during phase creation.
        Const T As enuTipoChamadaRoteiro = enuTipoChamadaRoteiro.CriacaoFases
        ' Computed once and used in almost every branch to pick the _Lei_14133 routine or the
        ' other one. For example, a DISPENSA_POR_LIMITE process under LEI_14133 goes to
        ' CriaDefinicaoFases_Dispensa_por_Limite_Lei_14133.
        Dim lei14133 As Boolean = (parProcesso.LeiLicitacao = enuLeiLicitacao.LEI_14133)
        ' Passed to the public-call credentialing routines and to the non-14133 inexigibility
        ' routine. The 14133 inexigibility routine does not receive it.
        Dim credenciamentoMG As Boolean = (parProcesso.TipoCredenciamento = modEnuProcessoLC.enuTipoCredenciamento.CREDENCIAMENTO_MG)

        ' A process type matched by no Case adds no phases, and the route is left as it was.
        Select Case parProcesso.cdTipoProcesso
            Case modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_LIMITE
                If lei14133 Then CriaDefinicaoFases_Dispensa_por_Limite_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Dispensa_por_Limite(parRoteiro, T, parProcesso)
            Case modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_JUSTIFICATIVA
                If lei14133 Then CriaDefinicaoFases_Justificativa_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Justificativa(parRoteiro, T, parProcesso)
            Case modEnuProcessoLC.enuTipoProcesso.inexigibilidade
                ' The modality is checked before the law. So an inexigibility with
                ' CHAMAMENTO_CREDENCIAMENTO under LEI_14133 goes to
                ' CriaDefinicaoFases_ChamamentoPublicoCredenciamento_lei_141333, never to the
                ' inexigibility routine.
                If parProcesso.cdTipoModalidade = modEnuProcessoLC.enuTipoModalidade.CHAMAMENTO_CREDENCIAMENTO Then
                    If lei14133 Then CriaDefinicaoFases_ChamamentoPublicoCredenciamento_lei_141333(parRoteiro, T, parProcesso, credenciamentoMG) Else CriaDefinicaoFases_ChamamentoPublicoCredenciamento(parRoteiro, T, parProcesso, credenciamentoMG)
                ElseIf lei14133 Then
                    CriaDefinicaoFases_Inexigibilidade_Lei_14133(parRoteiro, T, parProcesso)
                Else
                    CriaDefinicaoFases_Inexigibilidade(parRoteiro, T, parProcesso, credenciamentoMG)
                End If
            Case modEnuProcessoLC.enuTipoProcesso.Licitatorio
                ' A modality with no Case here adds no phases for a bidding process.
                Select Case parProcesso.cdTipoModalidade
                    Case modEnuProcessoLC.enuTipoModalidade.CONCORRENCIA
                        ' Concession is tested before price registry. A concorrência with both
                        ' flags set gets only the concession phases.
                        If parProcesso.IsConcessao Then
                            If lei14133 Then CriaDefinicaoFases_Concorrencia_Concessao_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Concorrencia_Concessao(parRoteiro, T, parProcesso)
                        ElseIf parProcesso.IsRegistroPreco Then
                            If lei14133 Then CriaDefinicaoFases_Concorrencia_SRP_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Concorrencia_SRP(parRoteiro, T, parProcesso)
                        Else
                            If lei14133 Then CriaDefinicaoFases_Concorrencia_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Concorrencia(parRoteiro, T, parProcesso)
                        End If
                    ' Tomada de preço, convite and both alienation modalities call a single
                    ' routine whatever the law flag says.
                    Case modEnuProcessoLC.enuTipoModalidade.TOMADA_PRECO
                        CriaDefinicaoFases_Tomada_de_Preco(parRoteiro, T, parProcesso)
                    Case modEnuProcessoLC.enuTipoModalidade.CONVITE
                        CriaDefinicaoFases_Convite(parRoteiro, T, parProcesso)
                    Case modEnuProcessoLC.enuTipoModalidade.CONCURSO
                        If lei14133 Then CriaDefinicaoFases_Concurso_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Concurso(parRoteiro, T, parProcesso)
                    Case modEnuProcessoLC.enuTipoModalidade.LEILAO
                        If lei14133 Then CriaDefinicaoFases_leilao_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Leilao(parRoteiro, T, parProcesso)
                    Case modEnuProcessoLC.enuTipoModalidade.ALIENACAO_BENS_CONCORRENCIA
                        CriaDefinicaoFases_Concorrencia_Alienacao(parRoteiro, T, parProcesso)
                    Case modEnuProcessoLC.enuTipoModalidade.ALIENACAO_BENS_TOMADA_PRECO
                        CriaDefinicaoFases_Tomada_de_Preco_Alienacao(parRoteiro, T, parProcesso)
                    Case modEnuProcessoLC.enuTipoModalidade.PREGAO
                        ' For pregão only the price-registry flag matters; IsConcessao is not
                        ' consulted in this branch.
                        If parProcesso.IsRegistroPreco Then
                            If lei14133 Then CriaDefinicaoFases_Pregao_SRP_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Pregao_SRP(parRoteiro, T, parProcesso)
                        Else
                            If lei14133 Then CriaDefinicaoFases_Pregao_Lei_14133(parRoteiro, T, parProcesso) Else CriaDefinicaoFases_Pregao(parRoteiro, T, parProcesso)
                        End If
                End Select
        End Select

    End Sub

End Module
