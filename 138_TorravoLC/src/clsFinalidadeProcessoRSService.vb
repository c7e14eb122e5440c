' Applies the RS rules to the purpose filter. The RS filter is used when the expedition date is on
' or after the cut-off in the code, or there is no date, and when neither all purposes nor a
' contracting request is asked for. It limits purposes to those whose TCE purpose is mapped for
' the matching TCE modality and, optionally, the matching TCE bidding type; every other case uses
' the base rule. Concession purposes are checked only for contracting requests, and one TCE code
' marks works for EhObraOuServicoEngenharia.
Imports [AS].Comum
Imports System.Text

Friend Class clsFinalidadeProcessoRSService
    Inherits clsFinalidadeProcessoBaseService

    Protected Overrides Function MontaWhereConsulta(ByVal modalidade As clsModalidadeViewModel,
                                                    ByVal codigoTipoLicitacao As Integer,
                                                    ByVal dataExpedicao As Date,
                                                    ByVal exibirTodas As Boolean) As String

        Dim SQL As New StringBuilder

        If dataExpedicao >= DateValue("01/04/2016") OrElse
           dataExpedicao = DateTime.MinValue Then 'Duplicação de licitação considerando dataExpedicao Nothing

            If Not modalidade.requisicaoContratacao AndAlso Not exibirTodas Then


                ' Price-registration pre-qualification keeps the concurso purposes; any other
                ' modality excludes them.
                If Not ((modalidade.codigoTipoProcesso = enuTipoProcesso.PreQualificacao) And
                        (modalidade.codigoTipoModalidade = enuTipoModalidade.RegistroPrecos)) Then

                    SQL.AppendLine($"   AND F.CD_FINALIDADE_PROCESSO NOT IN( {String.Join(", ", MyBase.RetornaListaBaseFinalidadesModalidadeConcurso)})")

                End If

                ' The nested subqueries go from FINALIDADE_PROCESSO to the TCE purpose mapping,
                ' then to the TCE modality, then to local MODALIDADE rows with the same modality
                ' and process type. Each closing parenthesis appended further down pairs with one
                ' of these openings.
                SQL.AppendLine("   AND F.FK_FINALIDADE_PROCESSO_TCE IN (")
                SQL.AppendLine("     SELECT MTF.FK_FINALIDADE_PROCESSO_TCE")
                SQL.AppendLine("       FROM MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE MTF")
                SQL.AppendLine("      WHERE MTF.FK_MODALIDADE_TCE IN (")
                SQL.AppendLine("       SELECT MT.PKID")
                SQL.AppendLine("         FROM MODALIDADE_TCE MT")
                SQL.AppendLine("        WHERE MT.CD_PAIS = F.CD_PAIS")
                SQL.AppendLine("          AND MT.CD_UF = F.CD_UF")
                SQL.AppendLine("          AND MT.PKID IN (")
                SQL.AppendLine("         SELECT M.FK_MODALIDADE_TCE")
                SQL.AppendLine("           FROM MODALIDADE M")
                SQL.AppendLine("          WHERE M.CD_TIPO_MODALIDADE = {0}", modalidade.codigoTipoModalidade)
                SQL.AppendLine("            AND M.CD_TIPO_PROCESSO = {0}", modalidade.codigoTipoProcesso)
                ' A law id of 0 or less leaves the law unfiltered.
                If modalidade.idLeiLicitacao > 0 Then
                    SQL.AppendLine("        AND M.ID_LEI_LICITACAO = {0}", modalidade.idLeiLicitacao)
                End If
                ' Equivalent to Not (Inexibilidade And Credenciamento). Only an inexigibility by
                ' credentialing skips matching the electronic, credentialing and
                ' electronic-auction flags.
                If Not (modalidade.codigoTipoProcesso = enuTipoProcesso.Inexibilidade) Or
                    (modalidade.codigoTipoProcesso = enuTipoProcesso.Inexibilidade And Not (modalidade.codigoTipoModalidade = enuTipoModalidade.Credenciamento)) Then
                    SQL.AppendLine("            AND M.FL_ELETRONICA = {0}", modalidade.eletronica)
                    SQL.AppendLine("            AND M.FL_CREDENCIAMENTO = {0}", modalidade.credenciamento)
                    SQL.AppendLine("            AND M.FL_PREGAO_ELETRONICO = {0}", modalidade.pregaoEletronico)
                End If
                SQL.AppendLine("         )")
                SQL.AppendLine("       )")
                ' -1 leaves the mapping unrestricted by bidding type. Any other value is
                ' translated to its TCE type through TIPOLICITACAO.
                If codigoTipoLicitacao <> -1 Then
                    SQL.AppendLine("         AND MTF.FK_TIPOLICITACAO_TCE IN (")
                    SQL.AppendLine("       SELECT TT.PKID ")
                    SQL.AppendLine("         FROM TIPOLICITACAOTCE TT")
                    SQL.AppendLine("        WHERE TT.CDPAIS = F.CD_PAIS")
                    SQL.AppendLine("         AND TT.CDUF = F.CD_UF")
                    SQL.AppendLine("         AND TT.cdTipoLicitacaoTCE IN (")
                    SQL.AppendLine("         SELECT T.cdTipoLicitacaoTCE")
                    SQL.AppendLine("           FROM TIPOLICITACAO T")
                    SQL.AppendLine("          WHERE T.cdTipoLicitacao = {0}", codigoTipoLicitacao)
                    SQL.AppendLine("         )")
                    SQL.AppendLine("       )")
                End If
                ' Closes the FK_FINALIDADE_PROCESSO_TCE IN list, after the optional bidding-type
                ' block.
                SQL.AppendLine("     )")
            Else
                ' Contracting requests and the exibirTodas case go to the base rule, with
                ' exibirTodas passed through unchanged.
                SQL.AppendLine(MyBase.MontaWhereConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, exibirTodas))
            End If
        Else
            SQL.AppendLine(MyBase.MontaWhereConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, exibirTodas))
        End If

        Return SQL.ToString

    End Function


    ''' <summary>
    ''' Outside contracting requests, a concession purpose is not rejected by this check.
    ''' </summary>
    Protected Overrides Sub ValidaFinalidadeProcessoConcessao(ByVal codigoFinalidade As Short,
                                                              ByVal requisicaoContratacao As Boolean)
        If requisicaoContratacao Then
            MyBase.ValidaFinalidadeProcessoConcessao(codigoFinalidade, requisicaoContratacao)
        End If
    End Sub

    ''' <summary>
    ''' The single TCE works code comes from clsTceRS and is compared as a string with the
    ''' relationship rows.
    ''' </summary>
    Protected Overrides Function RetornaCodigoFinalidadeObraTCE() As String()
        Return New String() {clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.ContrauEngenharia)}
    End Function

End Class
