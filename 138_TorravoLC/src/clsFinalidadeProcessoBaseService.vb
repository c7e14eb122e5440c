' Builds and validates the choice of a process purpose (FINALIDADE_PROCESSO) for the current
' modality. Every query is limited to the municipality's country and state in glbPrefeitura.
' MontaConsulta writes the shared SELECT and the rules common to every state, then appends
' MontaWhereConsulta, which state subclasses override. The F2 lookup and the per-code check in
' Valida reuse that SQL, so the list shown and the codes accepted follow one filter. The public
' Valida must call AtribuiCampo first, because each validation message is raised against the field
' stored there. The Eh* predicates answer category questions from repository lists.
Imports [AS].Comum
Imports SULibrary

Friend Class clsFinalidadeProcessoBaseService
    Inherits clsValidacaoCampoBaseService

    Public Sub Consulta(ByVal modalidade As clsModalidadeViewModel,
                        ByVal codigoTipoLicitacao As Integer,
                        ByVal dataExpedicao As Date,
                        ByVal campoRetorno As SUControls.ISUMask,
                        ByVal permiteInformarSomenteAtivos As Boolean)

        ' Opens the F2 search. The active-only filter and the ORDER BY are appended after
        ' MontaConsulta. This works because the shown versions of MontaWhereConsulta return either
        ' an empty string or further AND conditions.
        Dim f2 As New clsConsultaF2
        With f2
            .TituloConsulta = "Finalidade/Natureza do Objeto"
            .NomeTabela = "FINALIDADE_PROCESSO"
            .Retorno = "CD_FINALIDADE_PROCESSO"
            ' exibirTodas is False here, so the concession and concurso filters apply. Only rows
            ' with FL_ATIVA stored as -1 pass the active filter. The displayed FL_ATIVA column
            ' shows 'Não' for 0 and 'Sim' for any other value.
            .SQL = MontaConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, False) & If(permiteInformarSomenteAtivos, " AND FL_ATIVA = -1 ", "") & " ORDER BY F.DS_FINALIDADE_PROCESSO "
            .AdicionaCampoLista("CD_FINALIDADE_PROCESSO", "Código", 0, False, False)
            .AdicionaCampoLista("DS_FINALIDADE_PROCESSO", "Descrição", 0, False, False)
            .AdicionaCampoLista("FL_ATIVA", "Ativa", 0, False, False)
            .CampoRetorno = campoRetorno
            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.SQL)
        End With

    End Sub

    Public Function MontaConsulta(ByVal modalidade As clsModalidadeViewModel,
                                  ByVal codigoTipoLicitacao As Integer,
                                  ByVal dataExpedicao As Date,
                                  ByVal exibirTodas As Boolean) As String

        Dim SQL As New System.Text.StringBuilder

        SQL.AppendLine("SELECT F.CD_FINALIDADE_PROCESSO")
        SQL.AppendLine("     , F.DS_FINALIDADE_PROCESSO")
        SQL.AppendLine("     , CASE F.FL_ATIVA WHEN 0 THEN 'Não' ELSE 'Sim' END AS FL_ATIVA")
        SQL.AppendLine("  FROM FINALIDADE_PROCESSO F")
        SQL.AppendLine(" WHERE F.CD_PAIS = {0}", glbPrefeitura.cdPais)
        SQL.AppendLine("   AND F.CD_UF = {0}", glbPrefeitura.cdUF)

        ' Concession purposes are hidden unless the modality is a concession. For a contracting
        ' request they are hidden even when exibirTodas is True. Example: concessao False with
        ' exibirTodas False excludes them; exibirTodas True with requisicaoContratacao False shows
        ' them.
        If Not modalidade.concessao Then
            If Not exibirTodas OrElse modalidade.requisicaoContratacao Then
                SQL.AppendLine($"   AND F.CD_FINALIDADE_PROCESSO NOT IN ({String.Join(", ", RetornaListaBaseFinalidadesConcessao())}) ")
            End If
        End If

        ' The state-specific part comes last, so an override must return text that starts with
        ' AND, or nothing.
        SQL.AppendLine(MontaWhereConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, exibirTodas))

        Return SQL.ToString

    End Function


    ''' <summary>
    ''' Default state rule. Unless all purposes are requested for a modality that is not a
    ''' contracting request, a concurso modality is limited to the concurso purposes, and any other
    ''' modality is barred from them. Example: with exibirTodas False, a concurso modality yields
    ''' AND F.CD_FINALIDADE_PROCESSO IN (list), and any other modality yields NOT IN (list).
    ''' </summary>
    Protected Overridable Function MontaWhereConsulta(ByVal modalidade As clsModalidadeViewModel,
                                                      ByVal codigoTipoLicitacao As Integer,
                                                      ByVal dataExpedicao As Date,
                                                      ByVal exibirTodas As Boolean) As String

        Dim strWhere As String

        ' Same as Not exibirTodas OrElse requisicaoContratacao; the exibirTodas AndAlso part does
        ' not change the result.
        If Not exibirTodas OrElse (exibirTodas AndAlso modalidade.requisicaoContratacao) Then
            Dim strNot As String
            ' strNot stays Nothing for a concurso. String.Format writes Nothing as an empty
            ' string, which gives IN instead of NOT IN.
            If Not clsProcessoLicitatorioService.EhConcurso(modalidade.codigoTipoProcesso, modalidade.codigoTipoModalidade) Then
                strNot = "NOT "
            End If
            strWhere = String.Format("   AND F.CD_FINALIDADE_PROCESSO {0}IN ({1})",
                                                strNot,
                                                String.Join(", ", RetornaListaBaseFinalidadesModalidadeConcurso))
        Else
            ' An empty return makes MontaConsulta add no further condition.
            strWhere = String.Empty
        End If

        Return strWhere

    End Function

    ''' <summary>
    ''' Checks that a registered code is also allowed for this modality, by running the lookup's own
    ''' SQL restricted to that code. When the row is filtered out and a concurso-only purpose was
    ''' chosen for a non-concurso modality, the specific message is raised before the generic one
    ''' that names the state acronym.
    ''' </summary>
    Protected Overridable Sub Valida(ByVal codigoFinalidade As Short,
                                     ByVal modalidade As clsModalidadeViewModel,
                                     ByVal codigoTipoLicitacao As Integer,
                                     ByVal dataExpedicao As Date)

        Using qryFinalidadeProcesso As New clsQuery("", Nothing)

            ' exibirTodas False keeps this check as strict as the F2 list.
            qryFinalidadeProcesso.Append(MontaConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, False))
            qryFinalidadeProcesso.Append("   AND F.CD_FINALIDADE_PROCESSO = {0}", codigoFinalidade)

            qryFinalidadeProcesso.Open("", -1)

            If Not qryFinalidadeProcesso.HasRecords Then

                If Not clsProcessoLicitatorioService.EhConcurso(modalidade.codigoTipoProcesso, modalidade.codigoTipoModalidade) Then
                    If RetornaListaBaseFinalidadesModalidadeConcurso.Contains(codigoFinalidade) Then
                        LancaMsgValidacao(My.Resources.MsgValidacaoFinalidadeProcessoExclusivaConcurso)
                    End If
                End If

                LancaMsgValidacao(My.Resources.MsgValidacaoFinalidadeProcesso, glbPrefeitura.sgUF)

            End If

        End Using

    End Sub

    ''' <summary>
    ''' Validates the code typed in campo and fills in its description. The steps run in this order:
    ''' register the field, require the code to exist for this state, require it to be active when
    ''' only active purposes may be informed, reject concession purposes for a non-concession
    ''' modality, and finally apply the modality filter of the overload above.
    ''' </summary>
    Public Sub Valida(ByVal modalidade As clsModalidadeViewModel,
                      ByVal codigoTipoLicitacao As Integer,
                      ByVal dataExpedicao As Date,
                      ByVal campo As SUControls.ISUMask,
                      ByVal permiteInformarSomenteAtivos As Boolean,
                      ByVal preenchimentoObrigatorio As Boolean)

        ' Must come first. It stores the field used by every later message and clears the field's
        ' old description.
        AtribuiCampo(campo)

        ' All checks are skipped only when the field is both optional and empty; a required empty
        ' field goes on to the supCampoPreenchido check.
        If Not (Not preenchimentoObrigatorio And String.IsNullOrEmpty(campo.Text)) Then

            If Not supCampoPreenchido(campo) Then LancaSilentAbortInternal()

            Dim codigoFinalidade As Short = TryParseShort(campo.Text, 0)

            Using qryFinalidadeProcesso As New clsQuery("", Nothing)
                qryFinalidadeProcesso.Append("SELECT DS_FINALIDADE_PROCESSO, FL_ATIVA")
                qryFinalidadeProcesso.Append("  FROM FINALIDADE_PROCESSO")
                qryFinalidadeProcesso.Append(" WHERE CD_FINALIDADE_PROCESSO = {0}", codigoFinalidade)
                qryFinalidadeProcesso.Append("   AND CD_PAIS = {0}", glbPrefeitura.cdPais)
                qryFinalidadeProcesso.Append("   AND CD_UF = {0}", glbPrefeitura.cdUF)

                qryFinalidadeProcesso.Open("", -1)

                ' This query ignores the modality, so a code that the modality filter rejects
                ' later still gets its description shown.
                If Not qryFinalidadeProcesso.HasRecords Then
                    LancaMsgValidacao(My.Resources.MsgValidacaoFinalidadeProcessoNaoCadastrada)
                End If

                ' The description is set before the inactive check, so an inactive purpose still
                ' shows its text in the field.
                campo.Description = qryFinalidadeProcesso.Field("DS_FINALIDADE_PROCESSO").AsString
                ' FL_ATIVA 0 means inactive; any other value passes.
                If permiteInformarSomenteAtivos AndAlso qryFinalidadeProcesso.Field("FL_ATIVA").AsShort = 0 Then
                    LancaMsgValidacao(String.Format("A finalidade {0} - {1} encontra-se inativa.", codigoFinalidade, qryFinalidadeProcesso.Field("DS_FINALIDADE_PROCESSO").AsString))
                End If
            End Using

            ' Concession modalities skip this step. Otherwise the overridable rule decides; the
            ' base version ignores requisicaoContratacao.
            If Not modalidade.concessao Then
                ValidaFinalidadeProcessoConcessao(codigoFinalidade, modalidade.requisicaoContratacao)
            End If

            Valida(codigoFinalidade, modalidade, codigoTipoLicitacao, dataExpedicao)
        End If

    End Sub

    ''' <summary>
    ''' Rejects any code found in the concession list. requisicaoContratacao is passed on for
    ''' overrides that use it.
    ''' </summary>
    Protected Overridable Sub ValidaFinalidadeProcessoConcessao(ByVal codigoFinalidade As Short,
                                                                ByVal requisicaoContratacao As Boolean)
        If RetornaListaBaseFinalidadesConcessao.Contains(codigoFinalidade) Then
            LancaMsgValidacao(My.Resources.MsgValidacaoFinalidadeProcessoConcessao)
        End If
    End Sub

    ''' <summary>
    ''' The TCE path is used when three things hold: the TCE relation table is in use, this code is
    ''' linked, and the state supplies TCE works codes. Otherwise the answer comes from the local
    ''' works list. Find returns the matching Short, or 0 when nothing matches, and the implicit
    ''' conversion to Boolean makes any non-zero match True.
    ''' </summary>
    Public Function EhObraOuServicoEngenharia(ByVal codigoFinalidade As Short) As Boolean

        If clsFinalidadeProcessoRepository.UtilizaRelacionamentoFinalidadeProcessoTce AndAlso
            clsFinalidadeProcessoRepository.PossuiCodigoFinalidadeTceRelacionado(codigoFinalidade) Then

            ' Length converts to Boolean, so an empty array, as the base class returns, falls
            ' through to the local list.
            If RetornaCodigoFinalidadeObraTCE.Length Then
                Return RetornaListaFinalidadesRelacionadasObrasServicosEngenhariaTCE.Find(Function(x) x.Equals(codigoFinalidade))
            End If
        End If

        Return clsFinalidadeProcessoRepository.RetornaListaFinalidadesObrasServicosEngenharia.Find(Function(x) x.Equals(codigoFinalidade))

    End Function

    ''' <summary>
    ''' Keeps the relationship rows whose TCE code, held as a String, equals one of the works codes,
    ''' and returns their local codes. Example: with works codes {"1","7"}, a row with local code 12
    ''' and TCE code "7" contributes 12. It is only reached after
    ''' UtilizaRelacionamentoFinalidadeProcessoTce returned True, so the repository list is not
    ''' Nothing.
    ''' </summary>
    Protected Overridable Function RetornaListaFinalidadesRelacionadasObrasServicosEngenhariaTCE() As List(Of Short)
        Dim listaFinalidadesRelacionadas = clsFinalidadeProcessoRepository.RetornaListaFinalidadeProcessoRelacionadaTCE()
        Dim listaCodigoFinalidadesObra = RetornaCodigoFinalidadeObraTCE.ToList()

        Return listaFinalidadesRelacionadas.Where(Function(x) listaCodigoFinalidadesObra.Any(Function(y) y = x.CD_FINALIDADE_PROCESSO_TCE)).
                                            Select(Function(z) z.CD_FINALIDADE_PROCESSO).ToList()
    End Function

    ''' <summary>
    ''' Hook for states to supply the TCE purpose codes that mark works. The base returns an empty
    ''' array, which turns the TCE path off.
    ''' </summary>
    Protected Overridable Function RetornaCodigoFinalidadeObraTCE() As String()
        Return New String() {}
    End Function

    ''' <summary>
    ''' Same Find-to-Boolean pattern as EhObraOuServicoEngenharia, here and in the three predicates
    ''' below, each over its own repository list.
    ''' </summary>
    Public Function EhConcessao(ByVal codigoFinalidade As Short) As Boolean
        Return clsFinalidadeProcessoRepository.RetornaListaFinalidadesConcessao.Find(Function(x) x.Equals(codigoFinalidade))
    End Function

    Public Function EhCompra(ByVal codigoFinalidade As Short) As Boolean
        Return clsFinalidadeProcessoRepository.RetornaListaFinalidadesCompra.Find(Function(x) x.Equals(codigoFinalidade))
    End Function

    Public Function EhServico(ByVal codigoFinalidade As Short) As Boolean
        Return clsFinalidadeProcessoRepository.RetornaListaFinalidadesServico.Find(Function(x) x.Equals(codigoFinalidade))
    End Function

    Public Function EhFinalidadeDescontoTabelaPreco(ByVal codigoFinalidade As Short) As Boolean
        Return clsFinalidadeProcessoRepository.RetornaListaFinalidadesDescontoTabelaPreco.Find(Function(x) x.Equals(codigoFinalidade))
    End Function

    ''' <summary>
    ''' Overridable sources of the base lists. Subclasses read them through MyBase when they build
    ''' their own filters.
    ''' </summary>
    Protected Overridable Function RetornaListaBaseFinalidadesModalidadeConcurso() As List(Of Short)
        Return clsFinalidadeProcessoRepository.RetornaListaFinalidadesModalidadeConcurso
    End Function

    Protected Overridable Function RetornaListaBaseFinalidadesAlienacaoBens() As List(Of Short)
        Return clsFinalidadeProcessoRepository.RetornaListaFinalidadesAlienacaoBens
    End Function

    Protected Overridable Function RetornaListaBaseFinalidadesConcessao() As List(Of Short)
        Return clsFinalidadeProcessoRepository.RetornaListaFinalidadesConcessao
    End Function

End Class
