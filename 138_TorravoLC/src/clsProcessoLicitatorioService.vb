' Applies business rules to procurement processes (processos licitatórios). It runs F2 lookups for
' processes, lots and items, loads a process record with existence and access checks, and
' validates the licitation law, the legal basis (fundamentação legal) and the electronic-edital
' flags against the process type, modality and accreditation kind. Every member is Shared. Inputs
' come from the arguments, from repository calls and from the global glbPrefeitura. Failures go
' through modTrataErrosCompat.LancaMsgInterrupcao, and questions or warnings go through clsMsg.
' The checks and their messages depend on TipoProcessoPermiteAplicarLeiLicitacao14133 and
' RetornaDescricaoModalidade, so changing either predicate changes both.
Imports SUControls
Imports [AS].Comum
Imports Newtonsoft.Json
Imports LC.Resources.LeiLicitacao
Imports LC.Resources.ProcessoLicitatorio

Partial Public Class clsProcessoLicitatorioService

    ''' <summary>
    ''' True only when a type/modality row exists for the process, its type is alienação, and its
    ''' modality is either alienação de bem or alienação direta. A missing row gives False instead
    ''' of an error, because the IsNothing test short-circuits before the fields are read.
    ''' </summary>
    Public Shared Function IsAlienacao(idProcesso As Integer) As Boolean
        Dim procModel As clsProcessoLicitatorioRepository.clsTipoProcessoModalidade
        procModel = clsProcessoLicitatorioRepository.RetornaTipoProcessoModalidadeProcesso(idProcesso)
        Return Not IsNothing(procModel) AndAlso (procModel.TipoProcesso = enuTipoProcesso.enuTpProcAlienacao And (procModel.TipoModalidade = enuTipoModalidade.enuModalidadeAlienacaoBem Or procModel.TipoModalidade = enuTipoModalidade.enuModalidadeAlienacaoDireta))
    End Function

    ''' <summary>
    ''' Both codes must match, so a process of type concurso with any other modality returns False.
    ''' </summary>
    Public Shared Function EhConcurso(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade) As Boolean
        Return codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso codigoTipoModalidade = modEnuProcessoLC.enuTipoModalidade.enuModalidadeConcurso
    End Function

#Region "F2"

    ''' <summary>
    ''' Opens the same process query as ConsultaF2NumeroModalidade and returns the nrProcesso column
    ''' of the chosen row through the ByRef argument.
    ''' </summary>
    Public Shared Function ConsultaF2NumeroProcesso(ByRef nrProcesso As Int32, Optional ByVal where As String = "") As Boolean
        Return ConsultaF2(nrProcesso, "nrProcesso", where)
    End Function

    ''' <summary>
    ''' Uses the same dialog and SQL as the process-number lookup, but the ByRef argument receives
    ''' nrModalidade instead.
    ''' </summary>
    Public Shared Function ConsultaF2NumeroModalidade(ByRef nrModalidade As Int32, Optional ByVal where As String = "") As Boolean
        Return ConsultaF2(nrModalidade, "nrModalidade", where)
    End Function

    ''' <summary>
    ''' The year filter is always written. The type and modality filters are added together only
    ''' when cdTipoProcesso is above 0, so a modality passed with type 0 is ignored. For example,
    ''' type 0 yields only the year line, while type 3 with modality 7 adds both AND lines. The
    ''' values are numeric parameters placed directly into the text.
    ''' </summary>
    Public Shared Function MontaWhereConsultaF2Processo(ByVal dtAnoProcesso As Int16, ByVal cdTipoProcesso As Int16, ByVal cdTipoModalidade As Int16) As String
        Dim where As New System.Text.StringBuilder
        where.AppendLine($" WHERE PL.dtAnoProcesso = {dtAnoProcesso}")
        If cdTipoProcesso > 0 Then
            where.AppendLine($"   AND PL.cdTipoProcesso = {cdTipoProcesso}")
            where.AppendLine($"   AND PL.cdTipoModalidade = {cdTipoModalidade}")
        End If
        Return where.ToString()
    End Function

    ''' <summary>
    ''' Shared body of the two process lookups. campoRetorno names the column whose value the dialog
    ''' hands back. An empty selection, meaning the user cancelled or picked nothing, returns False
    ''' and leaves the ByRef argument untouched.
    ''' </summary>
    Private Shared Function ConsultaF2(ByRef retorno As Int32, ByVal campoRetorno As String, Optional ByVal where As String = "") As Boolean

        Dim c As New clsConsultaF2
        c.TituloConsulta = "Consulta dos Processos"
        c.Retorno = campoRetorno
        c.SQL = clsProcessoLicitatorioRepository.MontaSQLConsulta(where)
        c.Largura = 10000
        c.AdicionaCampoLista("cdUnidadeGestora", "UG", 6, False, False)
        c.AdicionaCampoLista("dtAnoProcesso", "Ano Processo", 12, False, False)
        c.AdicionaCampoLista("nrProcesso", "Nº Processo", 12, True, False)
        c.AdicionaCampoLista("nrModalidade", "Nº Modalidade", 12, False, False)
        c.AdicionaCampoLista("dsTpProcesso", "Tipo do Processo", 35, False, False)
        c.AdicionaCampoLista("daObjeto", "Objeto", 50, False, False)
        ' ExecutaConsulta runs in F2 mode here, while the lot and item lookups use list mode.
        c.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.enuTipoConsultaF2_F2)

        If String.IsNullOrEmpty(c.ItemSelect) Then
            Return False
        Else
            retorno = c.ItemSelect
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads by year and number only, then requires the record's UG to equal codigoUnidadeGestora.
    ''' With the default 0, any process whose UG is not 0 raises the message, so callers must pass
    ''' the expected UG.
    ''' </summary>
    Public Shared Function CarregaProcessoLicitatorioSimplificado(ByVal anoProcesso As Int16, ByVal numeroProcesso As Int32, Optional ByVal codigoUnidadeGestora As Int16 = 0) As clsProcessoLicitatorioRepository.clsProcessoLicitatorio
        Dim processo = CarregaProcessoLicitario(clsProcessoLicitatorioRepository.MontaWhereSimplificado(anoProcesso, numeroProcesso))

        If processo.CodigoUnidadeGestora <> codigoUnidadeGestora Then
            modTrataErrosCompat.LancaMsgInterrupcao($"O processo não pertence a Unidade Gestora {codigoUnidadeGestora.ToString("0000")}.", Nothing)
        End If

        Return processo
    End Function

    Public Shared Function CarregaProcessoLicitatorioPorNumeroProcesso(ByVal anoProcesso As Int16, ByVal codigoTipoProcesso As Int16, ByVal numeroProcesso As Int32, Optional ByVal codigoUnidadeGestora As Int16 = 0) As clsProcessoLicitatorioRepository.clsProcessoLicitatorio
        Return CarregaProcessoLicitario(clsProcessoLicitatorioRepository.MontaWhereNumeroProcesso(anoProcesso, codigoTipoProcesso, numeroProcesso, codigoUnidadeGestora))
    End Function

    Public Shared Function CarregaProcessoLicitatorioPorNumeroModalidade(ByVal anoProcesso As Int16, ByVal codigoTipoProcesso As Int16, ByVal CodigoTipoModalidade As Int16, ByVal numeroModalidade As Int32, Optional ByVal codigoUnidadeGestora As Int16 = 0) As clsProcessoLicitatorioRepository.clsProcessoLicitatorio
        Return CarregaProcessoLicitario(clsProcessoLicitatorioRepository.MontaWhereNumeroModalidade(anoProcesso, codigoTipoProcesso, CodigoTipoModalidade, numeroModalidade, codigoUnidadeGestora))
    End Function

    ''' <summary>
    ''' Every loader funnels through here. It first reports a missing record, then reports a user
    ''' without access to the record's UG. The not-found check must come first because the
    ''' permission check reads fields of the record.
    ''' </summary>
    Private Shared Function CarregaProcessoLicitario(ByVal where As String) As clsProcessoLicitatorioRepository.clsProcessoLicitatorio
        Dim processo = clsProcessoLicitatorioRepository.CarregaProcessoLicitatorio(where)

        If processo Is Nothing Then
            modTrataErrosCompat.LancaMsgInterrupcao("Processo Licitatório não cadastrado.", Nothing)
        End If

        If processo.PossuiPermissaoUnidadeGestora = False Then
            modTrataErrosCompat.LancaMsgInterrupcao($"Este usuário não tem permissão de acesso à Unidade Gestora {processo.CodigoUnidadeGestora} - {processo.DescricaoUnidadeGestora} do Processo Licitatório.", Nothing)
        End If

        Return processo

    End Function

    ''' <summary>
    ''' Shows the process's lots in list mode and returns the Lote column of the chosen row. It
    ''' returns False and leaves lote unchanged when nothing is selected.
    ''' </summary>
    Public Shared Function ConsultaF2Lote(ByRef lote As Int32, ByVal anoProcesso As Int16, ByVal codigoTipoProcesso As Int16, ByVal numeroProcesso As Int32) As Boolean
        Dim c As New clsConsultaF2
        c.TituloConsulta = "Consulta Lotes"
        c.Retorno = "Lote"
        c.SQL = clsProcessoLicitatorioRepository.MontaSQLConsultaLote(anoProcesso, codigoTipoProcesso, numeroProcesso)
        c.AdicionaCampoLista("Lote", "Lote", 0, False, False)
        c.AdicionaCampoLista("nmLote", "Descrição", 0, False, False)
        c.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.enuTipoConsultaF2_Lista)

        If String.IsNullOrEmpty(c.ItemSelect) Then
            Return False
        Else
            lote = c.ItemSelect
            Return True
        End If
    End Function

    ''' <summary>
    ''' Like ConsultaF2Lote, but returns nrItem. The optional lote (default 0) is passed to the
    ''' repository, which builds the item SQL from it.
    ''' </summary>
    Public Shared Function ConsultaF2Item(ByRef numeroItem As Int32, ByVal anoProcesso As Int16, ByVal codigoTipoProcesso As Int16, ByVal numeroProcesso As Int32, Optional ByVal lote As Int32 = 0) As Boolean
        Dim c As New clsConsultaF2
        c.TituloConsulta = "Consulta Itens"
        c.Retorno = "nrItem"
        c.SQL = clsProcessoLicitatorioRepository.MontaSQLConsultaItem(anoProcesso, codigoTipoProcesso, numeroProcesso, lote)
        c.AdicionaCampoLista("Lote", "Lote", 0, False, False)
        c.AdicionaCampoLista("nrItem", "Número", 0, False, False)
        c.AdicionaCampoLista("cdMaterial", "Código Material", 0, False, False)
        c.AdicionaCampoLista("daMaterial", "Descrição", 0, False, False)
        c.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.enuTipoConsultaF2_Lista)

        If String.IsNullOrEmpty(c.ItemSelect) Then
            Return False
        Else
            numeroItem = c.ItemSelect
            Return True
        End If
    End Function

#End Region

#Region "Data de Expedição"

    ''' <summary>
    ''' Only the year of the date is compared. A date in the year before anoProcesso is rejected,
    ''' while any day within anoProcesso or later passes. campoData only changes the wording of the
    ''' message.
    ''' </summary>
    Public Shared Sub ValidaDataExpedicao(ByVal data As Date, ByVal anoProcesso As Int32, Optional ByVal campoData As String = "expedição")
        If Year(data) < anoProcesso Then
            modTrataErrosCompat.LancaMsgInterrupcao($"Atenção! A data da {campoData} não pode ser anterior ao ano do processo.", Nothing)
        End If
    End Sub

#End Region

#Region "Lei de Licitação"

    ''' <summary>Faz validação se a lei do edital é igual a lei do processo</summary>
    Public Shared Sub LeiLicitacaoEhValido(ByVal leiLicitacaoEdital As enuLeiLicitacao, ByVal codigoLeiLicitacaoBancoDados As Int32, ByVal abreviaturaLeiLicitacaoBancoDados As String)
        ' Compares the enum value with the integer code read from the database, so both must use
        ' the same numbering.
        If leiLicitacaoEdital <> codigoLeiLicitacaoBancoDados Then
            modTrataErrosCompat.LancaMsgInterrupcao($"Este processo pertence a lei de licitação {abreviaturaLeiLicitacaoBancoDados}.", Nothing)
        End If
    End Sub

    Public Shared Sub LeiLicitacaoEhValido(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso,
                                           ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade,
                                           ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento,
                                           ByVal idProcessoLicitatorio As Int32,
                                           ByVal anoProcesso As Int16,
                                           ByVal numeroProcesso As Int32,
                                           ByVal idLeiLicitacao As Int32,
                                           ByVal siglaLeiLicitacao As String,
                                           Optional cboLeiLicitacao As ISUComboBox = Nothing)

        ' First rule: reject law 14133 when the type, modality and accreditation combination does
        ' not allow it. The message names the modality as described by RetornaDescricaoModalidade.
        If Not TipoProcessoPermiteAplicarLeiLicitacao14133(codigoTipoProcesso, codigoTipoModalidade, codigoTipoCredenciamento) AndAlso clsLeiLicitacaoRepository.RetornarCodigo(idLeiLicitacao) = modConstanteLC.LEI_LICITACAO_LEI14133 Then
            Dim msg As String = $"Para a modalidade de {RetornaDescricaoModalidade(codigoTipoProcesso, codigoTipoModalidade, codigoTipoCredenciamento)}, não é permitido aplicar a lei de licitação {siglaLeiLicitacao}."

            ' The combo is passed to the message call when the caller supplied one; otherwise
            ' Nothing is passed.
            If cboLeiLicitacao IsNot Nothing Then
                modTrataErrosCompat.LancaMsgInterrupcao(msg, cboLeiLicitacao)
            Else
                modTrataErrosCompat.LancaMsgInterrupcao(msg, Nothing)
            End If
        End If

        ' Second rule, only for a process already saved (id above 0): a law different from the
        ' stored one is reported unless PermiteAlterarLeiLicitacao allows the change. The message
        ' explains whether the modality or later phases block it.
        If idProcessoLicitatorio > 0 Then
            If idLeiLicitacao <> clsProcessoLicitatorioRepository.RetornaIdLeiLicitacao(idProcessoLicitatorio) AndAlso Not PermiteAlterarLeiLicitacao(anoProcesso, codigoTipoProcesso, numeroProcesso, codigoTipoModalidade, codigoTipoCredenciamento) Then
                If cboLeiLicitacao IsNot Nothing Then
                    modTrataErrosCompat.LancaMsgInterrupcao(RetornaMensagemAlteracaoLeiLicitacaoNaoPermitida(codigoTipoProcesso, codigoTipoModalidade, codigoTipoCredenciamento), cboLeiLicitacao)
                Else
                    modTrataErrosCompat.LancaMsgInterrupcao(RetornaMensagemAlteracaoLeiLicitacaoNaoPermitida(codigoTipoProcesso, codigoTipoModalidade, codigoTipoCredenciamento), Nothing)
                End If
            End If
        End If
    End Sub

    Public Shared Sub FundamentacaoLegalEhValido(ByVal processo As clsProcessoLicitatorio,
                                                 ByVal idLeiLicitacao As Int32,
                                                 ByVal cboFundamentacaLegal As SUControls.SUComboBox)

        ' Runs only for types that use a legal basis, as decided by
        ' TipoProcessoUtilizaFundamentacaoLegal. Other types skip every check below.
        If TipoProcessoUtilizaFundamentacaoLegal(processo.cdTipoProcesso, processo.inCredenciamento) Then
            Dim fundamentacaLegal As String = cboFundamentacaLegal.Text

            ' The test is a substring search on the combo's displayed text, so any text containing
            ' 74, 75 or 76 anywhere counts as using those bases.
            If clsLeiLicitacaoRepository.RetornarCodigo(idLeiLicitacao) = modConstanteLC.LEI_LICITACAO_LEI8666 Then
                'Lei 8666
                'Se a lei for 8666 não pode permitir utilizar as fundamentações 74, 75 e 76
                If fundamentacaLegal.Contains("74") OrElse fundamentacaLegal.Contains("75") OrElse fundamentacaLegal.Contains("76") Then
                    Dim msg As String = $"Para a lei de licitação {clsEnumValueUtils.BuscaDescricao(enuLeiLicitacao.enuLeiLicitacao8666)}, não é permitido utilizar a fundamentação legal {fundamentacaLegal}."

                    If cboFundamentacaLegal IsNot Nothing Then
                        modTrataErrosCompat.LancaMsgInterrupcao(msg, cboFundamentacaLegal)
                    Else
                        modTrataErrosCompat.LancaMsgInterrupcao(msg, Nothing)
                    End If
                End If
            Else
                'Lei 14133
                'Se a lei for 14133 só pode permitir utilizar as fundamentações 74, 75 e 76
                If fundamentacaLegal.Contains("74") = False AndAlso fundamentacaLegal.Contains("75") = False AndAlso fundamentacaLegal.Contains("76") = False Then
                    Dim msg As String = $"Para a lei de licitação {clsEnumValueUtils.BuscaDescricao(enuLeiLicitacao.enuLeiLicitacao14133)}, não é permitido utilizar a fundamentação legal {fundamentacaLegal}."

                    If cboFundamentacaLegal IsNot Nothing Then
                        modTrataErrosCompat.LancaMsgInterrupcao(msg, cboFundamentacaLegal)
                    Else
                        modTrataErrosCompat.LancaMsgInterrupcao(msg, Nothing)
                    End If
                End If
            End If

            ' In Rio Grande do Sul, the selected value is also checked against the TCE/RS rules
            ' held by clsTipoFundamentacaoRepository, after the law checks.
            If glbPrefeitura.UF = enuUF.RioGrandeSul Then
                If Not clsTipoFundamentacaoRepository.TipoFundamentacaoLegalEhValido(processo, clsComboBoxService.ValorSelecionado(cboFundamentacaLegal).Value) Then
                    modTrataErrosCompat.LancaMsgInterrupcao($"Conforme regra do TCE/RS, não é permitido utilizar o tipo de fundamentação legal {cboFundamentacaLegal.Text}.", cboFundamentacaLegal)
                End If
            End If
        End If

    End Sub

    Public Shared Function ConfirmaAlteracaoLeiLicitacao(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento, ByVal idLeiLicitacaoAnterior As Int32, ByVal idLeiLicitacaoAtual As Int32, idLeiFundamentacao As Int32) As Boolean
        ' Asks only when the type uses a legal basis, the law actually changed, and the stored
        ' basis belongs to another law or is 0. For example, changing from law 1 to law 2 with
        ' basis law 1 asks, while basis law 2 returns True silently. The user's answer becomes the
        ' result.
        If TipoProcessoUtilizaFundamentacaoLegal(codigoTipoProcesso, codigoTipoCredenciamento) AndAlso idLeiLicitacaoAnterior <> idLeiLicitacaoAtual AndAlso (Not idLeiFundamentacao = idLeiLicitacaoAtual Or idLeiFundamentacao = 0) Then
            Return clsMsg.Pergunta("Ao alterar a lei de licitação, será necessário que se informe novamente a fundamentação legal. Deseja continuar?", False)

        End If

        Return True
    End Function

    ''' <summary>
    ''' Types tombo and empenho always use a legal basis. Licitação uses one only with accreditation
    ''' kind próprio or utilização.
    ''' </summary>
    Public Shared Function TipoProcessoUtilizaFundamentacaoLegal(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento) As Boolean
        If codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoTombo OrElse codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoEmpenho OrElse
                (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoLicitacao AndAlso codigoTipoCredenciamento = enuTipoCredenciamento.enuTipoCredenciamentoProprio) OrElse
                (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoLicitacao AndAlso codigoTipoCredenciamento = enuTipoCredenciamento.enuTipoCredenciamentoUtilizacao) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Tombo, empenho and licitação with accreditation próprio allow 14133 unconditionally. The
    ''' remaining combinations also need UtilizaLicencaUsoLei14133, which is checked only after the
    ''' type and modality match. These are licitação with concorrência, and concurso with
    ''' concorrência, concurso, concurso-credenciamento or pregão.
    ''' </summary>
    Public Shared Function TipoProcessoPermiteAplicarLeiLicitacao14133(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade, ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento) As Boolean
        If codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoTombo OrElse codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoEmpenho OrElse
                (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoLicitacao AndAlso codigoTipoCredenciamento = enuTipoCredenciamento.enuTipoCredenciamentoProprio) OrElse
                (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoLicitacao AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadeConcorrencia AndAlso clsLeiLicitacaoService.UtilizaLicencaUsoLei14133()) OrElse
                (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadeConcorrencia AndAlso clsLeiLicitacaoService.UtilizaLicencaUsoLei14133()) OrElse
                (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadeConcurso AndAlso clsLeiLicitacaoService.UtilizaLicencaUsoLei14133()) OrElse
                (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadeConcursoCredenciamento AndAlso clsLeiLicitacaoService.UtilizaLicencaUsoLei14133()) OrElse
                (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadePregao AndAlso clsLeiLicitacaoService.UtilizaLicencaUsoLei14133()) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the modality name used in messages. Tombo and empenho use the type description.
    ''' Licitação appends the accreditation kind unless the modality is autorização de fornecimento,
    ''' in which case the modality description is used. Concurso with concorrência returns a fixed
    ''' text, and every other case falls back to the modality description.
    ''' </summary>
    Public Shared Function RetornaDescricaoModalidade(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade, ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento) As String
        If codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoTombo Then
            Return clsEnumValueUtils.BuscaDescricao(codigoTipoProcesso)
        ElseIf codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoEmpenho Then
            Return clsEnumValueUtils.BuscaDescricao(codigoTipoProcesso)
        ElseIf codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoLicitacao AndAlso Not codigoTipoModalidade = enuTipoModalidade.enuModalidadeAutorizacaoFornecimento Then
            Return clsEnumValueUtils.BuscaDescricao(codigoTipoProcesso) & ", cuja natureza é " & clsEnumValueUtils.BuscaDescricao(codigoTipoCredenciamento)
        ElseIf codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoLicitacao AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadeAutorizacaoFornecimento Then
            Return clsEnumValueUtils.BuscaDescricao(codigoTipoModalidade)
        ElseIf codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadeConcorrencia Then
            Return "Concorrência"
        Else
            Return clsEnumValueUtils.BuscaDescricao(codigoTipoModalidade)
        End If

    End Function

    ''' <summary>
    ''' The modality wording is used when the combination cannot take 14133 at all. Otherwise the
    ''' block is attributed to phases existing after the edital.
    ''' </summary>
    Public Shared Function RetornaMensagemAlteracaoLeiLicitacaoNaoPermitida(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade, ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento) As String
        If Not TipoProcessoPermiteAplicarLeiLicitacao14133(codigoTipoProcesso, codigoTipoModalidade, codigoTipoCredenciamento) Then
            Return $"Para a modalidade de {RetornaDescricaoModalidade(codigoTipoProcesso, codigoTipoModalidade, codigoTipoCredenciamento)}, não é permitido alterar a lei de licitação."
        End If
        Return "Não é possível alterar a lei de licitação, pois existe(m) fases posteriores ao edital."
    End Function

    ''' <summary>
    ''' Shown only for law 14133, the same rule ExibeCampoHoraInscricaoCredenciamento uses.
    ''' </summary>
    Public Shared Function ExibeCampoModoDisputaPNCP(ByVal leiLicitacao As enuLeiLicitacao) As Boolean
        Return leiLicitacao = enuLeiLicitacao.enuLeiLicitacao14133
    End Function

    Public Shared Function ExibeCampoHoraInscricaoCredenciamento(ByVal leiLicitacao As enuLeiLicitacao) As Boolean
        Return leiLicitacao = enuLeiLicitacao.enuLeiLicitacao14133
    End Function

    ''' <summary>
    ''' Outside Rio Grande do Sul this is always False. Inside it, the TCE first-phase code of the
    ''' process must be one of CCP, CCE, PCP or PCE.
    ''' </summary>
    Public Shared Function ExibeCampoPreQualificacaoLicitante(ByVal uf As enuUF, ByVal processo As clsProcessoLicitatorio) As Boolean
        If uf = enuUF.RioGrandeSul Then
            Dim codigoPrimeiraFaseTce As String = clsModalidadeTceRepository.RetornaCodigo(processo)
            Return codigoPrimeiraFaseTce = "CCP" OrElse codigoPrimeiraFaseTce = "CCE" OrElse codigoPrimeiraFaseTce = "PCP" OrElse codigoPrimeiraFaseTce = "PCE"
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Requires Rio Grande do Sul and any modality except pregão.
    ''' </summary>
    Public Shared Function ExibeCampoTipoNivelJulgamento(ByVal uf As enuUF, ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade) As Boolean
        Return uf = enuUF.RioGrandeSul AndAlso Not codigoTipoModalidade = enuTipoModalidade.enuModalidadePregao
    End Function

    Public Shared Function ExibeCampoEditalEletronico(ByVal LeiLicitacao As enuLeiLicitacao,
                                                      ByVal CodigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso,
                                                      ByVal CodigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade,
                                                      ByVal Uf As enuUF) As Boolean
        ' VB evaluates And before OrElse, so the parenthesised test reads as: tombo, or concurso
        ' with concorrência, or concurso with concurso-credenciamento, each under law 14133.
        If LeiLicitacao = enuLeiLicitacao.enuLeiLicitacao14133 AndAlso (CodigoTipoProcesso = enuTipoProcesso.enuTipoProcessoTombo OrElse CodigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso And CodigoTipoModalidade = enuTipoModalidade.enuModalidadeConcorrencia OrElse
           CodigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso And CodigoTipoModalidade = enuTipoModalidade.enuModalidadeConcursoCredenciamento) Then
            Return True
        End If

        ' Under law 8666, the field is shown only for pre-banco modality on a tombo process in Rio
        ' Grande do Sul.
        If LeiLicitacao = enuLeiLicitacao.enuLeiLicitacao8666 AndAlso CodigoTipoModalidade = enuTipoModalidade.enuModalidadePreBanco AndAlso CodigoTipoProcesso = enuTipoProcesso.enuTipoProcessoTombo AndAlso Uf = enuUF.RioGrandeSul Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns False for the concurso, concurso-credenciamento and both alienação modalities, and
    ''' for concorrência only when it is a concession. Every other modality has a proposal
    ''' classification phase.
    ''' </summary>
    Public Shared Function TipoModalidadePossuiFaseClassificacaoProposta(ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade, ByVal concorrenciaConcessao As Boolean) As Boolean
        Return Not (codigoTipoModalidade = enuTipoModalidade.enuModalidadeConcurso OrElse
                    codigoTipoModalidade = enuTipoModalidade.enuModalidadeConcursoCredenciamento OrElse
                    codigoTipoModalidade = enuTipoModalidade.enuModalidadeAlienacaoBem OrElse
                    codigoTipoModalidade = enuTipoModalidade.enuModalidadeAlienacaoDireta OrElse
                    (codigoTipoModalidade = enuTipoModalidade.enuModalidadeConcorrencia AndAlso concorrenciaConcessao <> False))
    End Function

    Public Shared Function ExibeCampoPregaoEletronico(ByVal CodigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso,
                                                      ByVal CodigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade) As Boolean
        Return CodigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso CodigoTipoModalidade = enuTipoModalidade.enuModalidadePregao
    End Function

    Public Shared Function PermiteAlterarModalidadeEletronica(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso,
                                                              ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade,
                                                              ByVal EditalEletronico As Boolean,
                                                              ByVal ExisteReservaRecurso As Boolean,
                                                              ByVal ProcessoHomologado As Boolean,
                                                              Campo As ISUCheckBox) As Boolean

        ' Acts only when the checkbox state differs from the stored EditalEletronico. An unchanged
        ' box returns True immediately.
        If Not EditalEletronico = clsCheckBoxService.CheckBoxAssinalado(Campo) Then
            Dim msg As String = $"Não é permitido {If(clsCheckBoxService.CheckBoxAssinalado(Campo), "marcar", "desmarcar")} a opção {CType(Campo, SUControls.ISUControl).Text}, pois o processo possui"
            ' A funds reservation blocks the change only for the modalities listed in
            ' NaoPermiteAlterarModalidadeEletronica. Homologation blocks it for any modality.
            ' Without either condition the change is allowed.
            If ExisteReservaRecurso AndAlso NaoPermiteAlterarModalidadeEletronica(codigoTipoProcesso, codigoTipoModalidade) Then
                clsMsg.Exclamacao($"{msg} reserva de recurso.")
            ElseIf ProcessoHomologado Then
                ' The phase is called homologação for concurso-type processes and deliberação
                ' superior for all others.
                clsMsg.Exclamacao($"{msg} a fase de {If(codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso, "homologação", "deliberação superior")}.")
            Else
                Return True
            End If

            ' Puts the checkbox back to the stored state before returning False. For example,
            ' stored True with the box unchecked after homologation shows the desmarcar message,
            ' sets Value to 1 and returns False.
            If EditalEletronico Then
                Campo.Value = 1
            Else
                Campo.Value = 0
            End If

            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' These are the type and modality pairs where an existing funds reservation forbids toggling
    ''' the electronic option: tombo with pre-banco, and concurso with autorização de fornecimento
    ''' or pregão.
    ''' </summary>
    Private Shared Function NaoPermiteAlterarModalidadeEletronica(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade) As Boolean
        Return (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoTombo AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadePreBanco) OrElse
               (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadeAutorizacaoFornecimento) OrElse
               (codigoTipoProcesso = enuTipoProcesso.enuTipoProcessoConcurso AndAlso codigoTipoModalidade = enuTipoModalidade.enuModalidadePregao)


    End Function

    ''' <summary>
    ''' All three must hold: the 14133 licence, the process flag for the 14133 procedural rite, and
    ''' law 14133 selected. The licence is checked first, so the other two are evaluated only when
    ''' it is present.
    ''' </summary>
    Public Shared Function UtilizaRitoProcesssualLei14133(ByVal leiLicitacao As enuLeiLicitacao, ByVal utilizaRitoProcessualLei14133 As Boolean) As Boolean

        Return clsLeiLicitacaoService.UtilizaLicencaUsoLei14133() AndAlso utilizaRitoProcessualLei14133 AndAlso leiLicitacao = enuLeiLicitacao.enuLeiLicitacao14133

    End Function


#End Region

End Class
