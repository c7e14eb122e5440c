' Works out the source-complement id and related lookup values for current-account entries of
' accounting postings, in both the TCE and the MSC accounting modes. funCalcularComplementoDespesa
' reads the posting and movement containers and fills in a missing expense-nature id. It then
' either takes the complement from a prior-year commitment or gathers the education and health
' relationships, and hands off to funCalculaComplementoFonte. That method dispatches to the TCE,
' pre-2022 MSC or 2022-onward MSC rules, which share one expense-nature whitelist and turn fixed
' complement codes into database ids through ComplementoFonteServico. Other helpers adjust revenue
' complements by state, build MSC message suffixes, convert TCE values into MSC ids and fetch rule
' values with single-value SQL queries.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Reads an integer field from a container and returns 0 when the field does not exist, so
    ''' callers treat an absent field the same as a zero value.
    ''' </summary>
    Private Function FunObterValorContainer(parDados As SULibrary.clsContainer, parCampo As String) As Integer
        If parDados.FieldExists(parCampo) Then
            Return parDados.FieldByName(parCampo).AsInteger
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the source-complement id for an expense posting. It may also write idNaturezaDespesa
    ''' back into parMovimentoCC as a side effect. relEducacaoDespesa and ehRealizadoSaude are only
    ''' filled in the current-year branch; in the prior-year branch they stay Nothing and False.
    ''' </summary>
    Private Function funCalcularComplementoDespesa(parMovimentoCC As SULibrary.clsContainer, parDadosLancamentoContabil As SULibrary.clsContainer, parCdComplementoFonteDespesa As Short) As Integer
        Dim cdGrupoDespesa As Integer
        Dim relEducacaoDespesa As clsGrupoDespesa
        Dim cdNaturezaDespesa As Integer
        Dim ehRealizadoSaude As Boolean

        ' In TCE mode a zero expense-nature id on the movement is resolved from the posting's
        ' movement date and nature code, so the later read of idNaturezaDespesa sees the filled
        ' value. The field is only written when it already exists.
        If glfCC_MSC = False Then
            If parMovimentoCC.FieldExists("idNaturezaDespesa") AndAlso parMovimentoCC.FieldByName("idNaturezaDespesa").AsInteger = 0 Then
                parMovimentoCC.FieldByName("idNaturezaDespesa").AsInteger = CacheCadastros.ObterIDNaturezaDespesa(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                                                                                  parDadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString)
            End If
        End If

        ' Despite the variable name, this holds the commitment's emission year. A missing field
        ' gives 0, which skips the prior-year branch.
        cdNaturezaDespesa = FunObterValorContainer(parDadosLancamentoContabil, "dtAnoEmissao")
        'Obtém do Empenho o Complemento Fonte de Restos a Pagar
        If cdNaturezaDespesa > 0 AndAlso cdNaturezaDespesa < glbExercicio Then
            ' Prior-year commitment: it is looked up by management unit, emission year and
            ' commitment number zero-padded to six digits (42 becomes "000042"). If it is found,
            ' its stored restos complement is returned directly. If it is not found, execution
            ' falls through to the generic calculation with no education group and no health flag.
            Dim emp = CacheCadastros.ObterEmpenhoSimplificado(CShort(FunObterValorContainer(parDadosLancamentoContabil, "cdUnidadeGestora")),
                                                  CShort(FunObterValorContainer(parDadosLancamentoContabil, "dtAnoEmissao")),
                                                  FunObterValorContainer(parDadosLancamentoContabil, "nrEmpenho").ToString("000000"))
            If emp IsNot Nothing Then
                Return emp.ID_COMPLEMENTO_FONTE_RESTOS
            End If
        Else

            ' A secondary expense code greater than zero takes precedence over the main expense
            ' code. For example, cdDespesaSecundaria 0 and cdDespesa 120 give group 120, while 7
            ' and 120 give 7. The chosen code keys both relationship lookups below.
            cdGrupoDespesa = If(FunObterValorContainer(parDadosLancamentoContabil, "cdDespesaSecundaria") > 0, FunObterValorContainer(parDadosLancamentoContabil, "cdDespesaSecundaria"), FunObterValorContainer(parDadosLancamentoContabil, "cdDespesa"))
            relEducacaoDespesa = CacheCadastros.ObterRelacionamentoEducacaoDespesa(CShort(FunObterValorContainer(parDadosLancamentoContabil, "cdUnidadeGestora")), cdGrupoDespesa)
            ehRealizadoSaude = CacheCadastros.ObterRelacionamentoSaudeReceitasImpostos15(CShort(FunObterValorContainer(parDadosLancamentoContabil, "cdUnidadeGestora")), cdGrupoDespesa)
        End If

        ' Missing movement fields reach the calculators as 0. Each rule path then returns 0 early
        ' when the ids it depends on are 0.
        Return funCalculaComplementoFonte(glfCC_MSC, CShort(FunObterValorContainer(parDadosLancamentoContabil, "cdUnidadeGestora")), parCdComplementoFonteDespesa, FunObterValorContainer(parMovimentoCC, "idNaturezaDespesa"),
                                                               FunObterValorContainer(parMovimentoCC, "cdAplicacao"), relEducacaoDespesa, ehRealizadoSaude,
                                                               FunObterValorContainer(parMovimentoCC, "ID_NATUREZA_DESPESA"), FunObterValorContainer(parMovimentoCC, "ID_FONTEDESTINACAO"))


    End Function

    ''' <summary>
    ''' Maps the RS revenue complement: 3 or 5 become 3, 4 or 6 become 4, and every other value
    ''' becomes 0.
    ''' </summary>
    Private Function funCalcularComplementoReceitaRS(parValorComplemento As Integer) As Integer

        If parValorComplemento = 3 OrElse parValorComplemento = 5 Then
            Return 3
        ElseIf parValorComplemento = 4 OrElse parValorComplemento = 6 Then
            Return 4
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' For MG the value passes through unchanged, except that 9 becomes 0 when the MSC flag is set.
    ''' </summary>
    Private Function funCalcularComplementoReceitaMG(parCC_MSC As Boolean, parValorComplemento As Integer) As Integer

        If parValorComplemento = 9 AndAlso parCC_MSC Then
            Return 0
        Else
            Return parValorComplemento
        End If

    End Function

    ''' <summary>
    ''' Returns 0 when the named field is absent. Otherwise it applies the state-specific mapping
    ''' chosen by the prefecture's state, and any state other than RS or MG receives the raw field
    ''' value.
    ''' </summary>
    Private Function funCalcularComplementoReceita(parNomeCampo As String, parCC_MSC As Boolean, parDadosLancamentoContabil As SULibrary.clsContainer) As Integer
        If parDadosLancamentoContabil.FieldExists(parNomeCampo) = False Then
            Return 0
        End If

        If glbUFPrefeitura = "RS" Then
            Return funCalcularComplementoReceitaRS(parDadosLancamentoContabil.FieldByName(parNomeCampo).AsInteger)
        ElseIf glbUFPrefeitura = "MG" Then
            Return funCalcularComplementoReceitaMG(parCC_MSC, parDadosLancamentoContabil.FieldByName(parNomeCampo).AsInteger)
        Else
            Return parDadosLancamentoContabil.FieldByName(parNomeCampo).AsInteger
        End If

    End Function

    Private Function funEhContaCorrente36EVPD(parCdContaCorrenteTCE As Integer) As Boolean
        ' True only for current-account code 36 when the global accounting level starts with "3".
        Return (parCdContaCorrenteTCE = 36 And glfNivelContabil.StartsWith("3"))
    End Function

    ''' <summary>
    ''' Dispatcher. TCE mode uses the TCE nature id and the application code. MSC mode uses the MSC
    ''' nature id and the source-destination id, and from exercise 2022 it also uses the despesa's
    ''' own complement, its education group and the health flag.
    ''' </summary>
    Private Function funCalculaComplementoFonte(parCC_MSC As Boolean, parcdUnidadeGestora As Short, parCdComplementoFonteDespesa As Short,
                                                parIdNaturezaDespesa As Integer, parIdCodigoAplicacao As Integer, parGrupoDespesa As clsGrupoDespesa,
                                                parEhSaude15 As Boolean, parIdNaturezaDespesaMSC As Integer, parIdFonteDestinacao As Integer) As Integer
        If parCC_MSC = False Then
            Return funCalculaComplementoFonteTCE(parcdUnidadeGestora, parIdNaturezaDespesa, parIdCodigoAplicacao)
        Else
            If glbExercicio >= 2022 Then
                Return FunCalculaComplementoFonteMSC2022(parcdUnidadeGestora, parIdFonteDestinacao,
                                                         parCdComplementoFonteDespesa, parIdNaturezaDespesaMSC,
                                                         parGrupoDespesa, parEhSaude15)
            Else
                Return FunCalculaComplementoFonteMSC(parcdUnidadeGestora, parIdNaturezaDespesaMSC, parIdFonteDestinacao)
            End If
        End If
    End Function

    ''' <summary>
    ''' Runs in two stages. Stage one derives a complement code from the despesa's complement or
    ''' from the destination source, and returns that code's database id. Only when stage one finds
    ''' nothing does stage two apply the RPPS rule, which needs both ids, a unit not marked "N", and
    ''' a whitelisted nature.
    ''' </summary>
    Private Function FunCalculaComplementoFonteMSC2022(parCodigoUnidadeGestora As Short, parIdFonteDestinacao As Integer,
                                                       parCdComplementoFonteDespesa As Short, parIdNaturezaDespesa As Integer,
                                                       parGrupoDespesa As clsGrupoDespesa, parEhSaude15 As Boolean) As Integer
        Dim servicoComplementoFonte As GARMETIX.Financeira.Aplicacao.IComplementoFonteServico = New GARMETIX.Financeira.Aplicacao.ComplementoFonteServico(False)
        Dim codigoComplementoFonte As Integer = 0
        Dim unidade As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel
        Dim codigoFonteDestinacao As String = ""
        Dim destinacaoRecurso As Object

        ' The despesa's own complement wins over any source-based rule. 3110 and 3140 collapse to
        ' 3110, and 3120 and 3150 collapse to 3120.
        If parCdComplementoFonteDespesa = 3110 OrElse parCdComplementoFonteDespesa = 3140 Then ' sem restrição / oper. cred. obrigação legal com restrição
            codigoComplementoFonte = 3110
        ElseIf parCdComplementoFonteDespesa = 3120 OrElse parCdComplementoFonteDespesa = 3150 Then '' com restrição / oper. cred. outorga obrigação legal com restrição
            codigoComplementoFonte = 3120
        ElseIf parIdFonteDestinacao > 0 Then
            ' When the destination or its source is missing, the path constant is passed to the
            ' exception helper, and codigoFonteDestinacao stays empty so none of the source
            ' branches below match.
            destinacaoRecurso = CacheCadastrosMSC.ObterDestinacaoRecursos(parIdFonteDestinacao)
            If destinacaoRecurso Is Nothing OrElse destinacaoRecurso.FonteDestinacao Is Nothing Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(CAMINHO_FUNCIONALIDADE_RELACIONAMENTO_FONTE_RECURSO)
            Else
                codigoFonteDestinacao = destinacaoRecurso.FonteDestinacao.CodigoFonte

                ' Mid is 1-based: it keeps characters three to five of the source code, so
                ' "10540000" gives "540".
                codigoFonteDestinacao = Mid(codigoFonteDestinacao, 3, 3)
            End If

            If codigoFonteDestinacao = "500" Then
                ' Source 500 gives 1001 when the expense's education group is Educacao. The health
                ' check runs only when no education relationship exists, so a non-education group
                ' with the health flag set still yields no code here.
                If parGrupoDespesa IsNot Nothing Then
                    If parGrupoDespesa.subGrupoDespesaEducacao.GrupoDespesaEducacao.GrupoId = GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.Educacao Then
                        codigoComplementoFonte = 1001 'Educacao Vinculado
                    End If
                ElseIf parEhSaude15 Then
                    codigoComplementoFonte = 1002 'Saude Vinculado
                End If
            ElseIf codigoFonteDestinacao = "540" OrElse
                    codigoFonteDestinacao = "541" OrElse
                    codigoFonteDestinacao = "542" Then
                ' Sources 540 to 542 give 1070 only for three exact group/subgroup pairs:
                ' OutrasDespesas with 19, ConvenioDeclaracaoCessao with 25, or DespesasnoExercicio
                ' with 27.
                If parGrupoDespesa IsNot Nothing AndAlso
                    ((parGrupoDespesa.subGrupoDespesaEducacao.GrupoDespesaEducacao.GrupoId = GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.OutrasDespesas AndAlso
                    parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId = 19) OrElse
                    ((parGrupoDespesa.subGrupoDespesaEducacao.GrupoDespesaEducacao.GrupoId = GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.ConvenioDeclaracaoCessao AndAlso
                     parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId = 25) OrElse
                     (parGrupoDespesa.subGrupoDespesaEducacao.GrupoDespesaEducacao.GrupoId = GARMETIX.Financeira.Dominio.GrupoDespesaEducacao.DespesasnoExercicio AndAlso
                      parGrupoDespesa.subGrupoDespesaEducacao.SubGrupoDespesaEducacaoId = 27))) Then

                    codigoComplementoFonte = 1070 'Fonte da Educação Contabilizada na Fonte 540 MSC
                End If

            End If


        End If

        ' A positive value here is a complement code rather than an id, so it is exchanged for the
        ' record's Id before being returned.
        If codigoComplementoFonte > 0 Then
            Return servicoComplementoFonte.ObterPorCodigo(codigoComplementoFonte, glbDataBasePAODBC).Id
        End If


        ' From here on, the RPPS rule applies. It uses the same ids and unit checks as the
        ' pre-2022 MSC path, but with sources 800 and 801.
        If parIdNaturezaDespesa = 0 OrElse parIdFonteDestinacao = 0 Then
            Return 0
        End If

        unidade = CacheCadastros.ObterUnidadeGestora(parCodigoUnidadeGestora)
        If unidade.idRPPS = "N" Then
            Return 0
        End If

        ' The nature code is passed to the whitelist check, which needs at least twelve characters
        ' for its second prefix test.
        Dim cdNaturezaDespesa As String = CacheCadastrosMSC.ObterNaturezaDespesa(parIdNaturezaDespesa).CodigoNatureza

        If Not funEhNaturezaDespesaValidaParaElementoCF(cdNaturezaDespesa) Then
            Return 0
        End If

        destinacaoRecurso = CacheCadastrosMSC.ObterDestinacaoRecursos(parIdFonteDestinacao)
        If destinacaoRecurso Is Nothing OrElse destinacaoRecurso.FonteDestinacao Is Nothing Then
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(CAMINHO_FUNCIONALIDADE_RELACIONAMENTO_FONTE_RECURSO)
        Else
            codigoFonteDestinacao = destinacaoRecurso.FonteDestinacao.CodigoFonte

            codigoFonteDestinacao = Mid(codigoFonteDestinacao, 3, 3)
        End If

        ' Mass segregation 1 pairs with source 801 and complement "2111", and any other
        ' segregation value pairs with source 800 and "1111". Other combinations leave the result
        ' 0.
        If unidade.idSegregacaoMassa <> 1 AndAlso codigoFonteDestinacao = "800" Then
            codigoComplementoFonte = servicoComplementoFonte.ObterPorCodigo("1111", glbDataBasePAODBC).Id
        ElseIf unidade.idSegregacaoMassa = 1 AndAlso codigoFonteDestinacao = "801" Then
            codigoComplementoFonte = servicoComplementoFonte.ObterPorCodigo("2111", glbDataBasePAODBC).Id
        End If

        Return codigoComplementoFonte

    End Function

    ''' <summary>
    ''' Pre-2022 MSC rule. It returns 0 unless both ids are non-zero, the unit's idRPPS is not "N"
    ''' and the nature is whitelisted. It then maps the destination's source code to an RPPS
    ''' complement id.
    ''' </summary>
    Private Function FunCalculaComplementoFonteMSC(parcdUnidadeGestora As Short, parIdNaturezaDespesa As Integer, parIdFonteDestinacao As Integer) As Integer
        Dim codigoComplementoFonte As Integer = 0
        Dim servicoComplementoFonte As GARMETIX.Financeira.Aplicacao.IComplementoFonteServico = New GARMETIX.Financeira.Aplicacao.ComplementoFonteServico(False)

        If parIdNaturezaDespesa = 0 OrElse parIdFonteDestinacao = 0 Then
            Return codigoComplementoFonte
        End If

        Dim unidade As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel
        unidade = CacheCadastros.ObterUnidadeGestora(parcdUnidadeGestora)
        If unidade.idRPPS = "N" Then
            Return codigoComplementoFonte
        End If

        Dim cdNaturezaDespesa As String = CacheCadastrosMSC.ObterNaturezaDespesa(parIdNaturezaDespesa).CodigoNatureza
        If Not funEhNaturezaDespesaValidaParaElementoCF(cdNaturezaDespesa) Then
            Return codigoComplementoFonte
        End If

        Dim codigoFonteDestinacao As String = ""

        Dim destinacaoRecurso As FonteDestinacaoNegocio
        destinacaoRecurso = CacheCadastrosMSC.ObterDestinacaoRecursos(parIdFonteDestinacao)
        If destinacaoRecurso Is Nothing OrElse destinacaoRecurso.FonteDestinacao Is Nothing Then
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(CAMINHO_FUNCIONALIDADE_RELACIONAMENTO_FONTE_RECURSO)
        Else
            codigoFonteDestinacao = destinacaoRecurso.FonteDestinacao.CodigoFonte

            ' Characters three to five of the source code are taken here, as in the 2022 path.
            codigoFonteDestinacao = Mid(codigoFonteDestinacao, 3, 3)
        End If

        ' Segregation 1 with source 420 maps to "2111", and non-1 segregation with source 410 maps
        ' to "1111". The method returns the resolved Id, not the code.
        If unidade.idSegregacaoMassa = 1 AndAlso codigoFonteDestinacao = "420" Then
            codigoComplementoFonte = servicoComplementoFonte.ObterPorCodigo("2111", glbDataBasePAODBC).Id
        ElseIf unidade.idSegregacaoMassa <> 1 AndAlso codigoFonteDestinacao = "410" Then
            codigoComplementoFonte = servicoComplementoFonte.ObterPorCodigo("1111", glbDataBasePAODBC).Id
        End If

        Return codigoComplementoFonte

    End Function

    ''' <summary>
    ''' TCE rule. It has the same guards as the MSC rule, but the source is read from the formatted
    ''' application code rather than from a destination record.
    ''' </summary>
    Private Function funCalculaComplementoFonteTCE(parcdUnidadeGestora As Short, parIdNaturezaDespesa As Integer, parIdCodigoAplicacao As Integer) As Integer
        Dim codigoComplementoFonte As Integer = 0
        Dim unidade As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel
        Dim cdNaturezaDespesa As String
        Dim cdFonteRecurso As String
        Dim servicoComplementoFonte As GARMETIX.Financeira.Aplicacao.IComplementoFonteServico

        If parIdNaturezaDespesa = 0 OrElse parIdCodigoAplicacao = 0 Then
            Return codigoComplementoFonte
        End If

        unidade = CacheCadastros.ObterUnidadeGestora(parcdUnidadeGestora)

        If unidade.idRPPS = "N" Then

            Return codigoComplementoFonte
        End If
        cdNaturezaDespesa = CacheCadastros.ObterCdNaturezaDespesa(parIdNaturezaDespesa)
        If Not funEhNaturezaDespesaValidaParaElementoCF(cdNaturezaDespesa) Then
            Return codigoComplementoFonte
        End If

        cdFonteRecurso = CacheCadastros.ObterCodigoAplicacaoFormatadoAPartirID(parIdCodigoAplicacao)
        ' Unlike the MSC paths, the first three characters are taken, so a formatted application
        ' code "410.0000" gives "410".
        cdFonteRecurso = Mid(cdFonteRecurso, 1, 3)

        servicoComplementoFonte = New GARMETIX.Financeira.Aplicacao.ComplementoFonteServico(False)

        ' Only the unit's segregation flag and the 420/410 source decide between "2111", "1111"
        ' and 0.
        If unidade.idSegregacaoMassa = 1 AndAlso cdFonteRecurso = "420" Then
            codigoComplementoFonte = servicoComplementoFonte.ObterPorCodigo("2111", glbDataBasePAODBC).Id
        ElseIf unidade.idSegregacaoMassa <> 1 AndAlso cdFonteRecurso = "410" Then
            codigoComplementoFonte = servicoComplementoFonte.ObterPorCodigo("1111", glbDataBasePAODBC).Id
        End If

        Return codigoComplementoFonte
    End Function

    Private Function funEhNaturezaDespesaValidaParaElementoCF(parNivelNaturezaDespesa As String) As Boolean
        Return listaNaturezaDespesaValidasParaElementoCF().Contains(parNivelNaturezaDespesa.Substring(0, 9)) OrElse
               listaNaturezaDespesaValidasParaElementoCF().Contains(parNivelNaturezaDespesa.Substring(0, 12))
    End Function

    ''' <summary>
    ''' Builds a fresh list on every call, so a single validity check builds it twice. The list
    ''' holds three nine-character elements and three twelve-character sub-elements.
    ''' </summary>
    Private Function listaNaturezaDespesaValidasParaElementoCF() As List(Of String)
        Return New List(Of String) From {"3.1.90.01", "3.1.90.03", "3.1.90.05",
                                         "3.1.90.92.01", "3.1.90.92.03", "3.1.90.92.05"}
    End Function

    ''' <summary>
    ''' Returns a message suffix only when the accounting form is MSC and the element is expense
    ''' nature, revenue nature or destination source. Every other case returns an empty string.
    ''' </summary>
    Private Function funVerificarMontagemMensagemComplementoMSC(parIDElementoComum As enumElementoComum) As String
        Dim complementoMensagem As String = ""

        If glbParametroDTO.idFormaContabilizacao = GARMETIX.Financeira.Dominio.enuTipoBaseDados.enuMSC Then
            If parIDElementoComum = GARMETIX.Financeira.Dominio.enumElementoComum.NaturezaDespesa Then
                Return funMontarComplementoMensagemMSC("relacionamento das naturezas de despesas", False)
            ElseIf parIDElementoComum = GARMETIX.Financeira.Dominio.enumElementoComum.NaturezaReceitaTCE Then
                Return funMontarComplementoMensagemMSC("relacionamento das naturezas de receitas", False)
            ElseIf parIDElementoComum = GARMETIX.Financeira.Dominio.enumElementoComum.FonteDestinacaoRecurso Then
                Return funMontarComplementoMensagemMSC("relacionamento da destinação de recursos", False)
            End If
        End If

        Return complementoMensagem
    End Function

    ''' <summary>
    ''' Replaces parValor in place with the matching MSC id. Elements not listed in the Select keep
    ''' their value and the method still returns True.
    ''' </summary>
    Private Function funConverteValorMSC(parDadosLancamentoContabil As SULibrary.clsContainer, parIdOrigem As enumTipoOrigemCC_TCE, parIdElementoComum As enumElementoComum, parTipoLancamento As String, parNrSequencia As Integer, ByRef parValor As Object, ByRef parMensagemErro As String) As Boolean
        Dim cdAplicacao As Integer

        Select Case parIdElementoComum

            Case enumElementoComum.NaturezaReceita
                parValor = CacheCadastrosMSC.ObterIDNaturezaReceitaMSC(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate, CInt(parValor))

            Case enumElementoComum.NaturezaDespesa
                parValor = CacheCadastrosMSC.ObterIDNaturezaDespesaMSC(CInt(parValor))

            Case enumElementoComum.FonteDestinacaoRecurso

                ' The destination lookup also needs the application code, so it is first fetched
                ' through the rule query. If that fetch fails, its error message is left in
                ' parMensagemErro and False is returned without changing parValor.
                If funBuscaValorRegra(parDadosLancamentoContabil, parIdOrigem, parTipoLancamento, parNrSequencia, "cdAplicacao", cdAplicacao, parMensagemErro) = False Then
                    Return False
                End If

                parValor = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate, CInt(parValor), cdAplicacao)

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Gives the column name to search for the MSC elements. Any other element keeps the caller's
    ''' field name.
    ''' </summary>
    Private Function funBuscaCampoPesquisaMSC(parIdElementoComum As enumElementoComum, parNomeCampo As String) As String

        Select Case parIdElementoComum

            Case enumElementoComum.NaturezaReceita

                Return "idNaturezaReceita"

            Case enumElementoComum.NaturezaDespesa

                Return "idNaturezaDespesa"

            Case enumElementoComum.FonteDestinacaoRecurso

                Return "cdFonteRecurso"

            Case Else
                Return parNomeCampo
        End Select

    End Function

    ''' <summary>
    ''' Builds a single-value query for the requested column from the table that matches the rule's
    ''' origin, runs it against the movement database, and returns the value as text. It returns
    ''' False with a message when the origin is unknown or the query yields nothing.
    ''' </summary>
    Private Function funBuscaValorRegra(parDadosLancamentoContabil As SULibrary.clsContainer, parIdOrigem As enumTipoOrigemCC_TCE, parTipoLancamento As String, parNrSequencia As Integer, parNomeCampoPesquisa As String, ByRef parValorRetorno As String, ByRef parMensagemErro As String) As Boolean
        Dim sql As String
        Dim clsReceita As clsNaturezaReceita
        Dim vinculoUG As String = ""

        ' This UG filter is appended only to the three account-based origins. It keeps rows of the
        ' creating UG whose linked UG is 9999 or the posting's own unit.
        vinculoUG = " WHERE DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdUnidadeGestora = " & glbCdUgCriacao
        vinculoUG = vinculoUG & " AND (DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdUGVinculada = 9999 "
        vinculoUG = vinculoUG & "   OR DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdUGVinculada = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
        vinculoUG = vinculoUG & " ) "

        Select Case parIdOrigem

            Case enumTipoOrigemCC_TCE.enuTipoOrigemCC_Receita
                sql = String.Format("SELECT TOP 1 {0} VALOR FROM Receita WHERE cdReceita = ", parNomeCampoPesquisa) & parDadosLancamentoContabil.FieldByName("cdReceita").AsInteger

            Case enumTipoOrigemCC_TCE.enuTipoOrigemCC_Despesa

                sql = String.Format("SELECT TOP 1 {0} VALOR FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE cdDespesa = ", parNomeCampoPesquisa) & parDadosLancamentoContabil.FieldByName("cdDespesa").AsInteger

            Case enumTipoOrigemCC_TCE.enuTipoOrigemCC_Empenho
                ' An idEmpenho of 2 reads the EmpenhoExtra table, and every other value reads
                ' Empenho. Both are keyed by number, unit and emission year.
                If (parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = 2) Then
                    sql = String.Format("SELECT TOP 1 {0} VALOR FROM EmpenhoExtra WHERE nrEmpenho = ", parNomeCampoPesquisa) & funSQLAjustaString_SQLSemConversao(parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString) & " AND cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & " AND dtAnoEmissao = " & parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger

                Else
                    sql = String.Format("SELECT TOP 1 {0} VALOR FROM Empenho WHERE nrEmpenho = ", parNomeCampoPesquisa) & funSQLAjustaString_SQLSemConversao(parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString) & " AND cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & " AND dtAnoEmissao = " & parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger

                End If
            Case enumTipoOrigemCC_TCE.enuTipoOrigemCC_ContaDebito
                sql = String.Format("SELECT TOP 1 DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.{0} AS Valor ", parNomeCampoPesquisa)
                sql = sql & " FROM (SELECT TOP 1 * FROM Movimento WHERE cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & " AND nrSequencia = " & parNrSequencia & ") AS MOVIMENTO "
                sql = sql & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ON DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontaContabil = "
                ' For debit-side rules the movement's own account is used when the posting is a
                ' debit ("D"); otherwise the counterpart account is used. The credit branch
                ' mirrors this with "C".
                If parTipoLancamento = "D" Then
                    sql = sql & " Movimento.CdContaContabil "
                Else
                    sql = sql & " Movimento.cdContraPartida "
                End If

                sql = sql & vinculoUG

            Case enumTipoOrigemCC_TCE.enuTipoOrigemCC_ContaCredito
                sql = String.Format("SELECT TOP 1 DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.{0} as Valor ", parNomeCampoPesquisa)
                ' The movement is narrowed to at most one row by unit and sequence number before
                ' the join, so the join looks up account data for a single movement.
                sql = sql & " FROM (SELECT TOP 1 * FROM Movimento WHERE cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & " AND nrSequencia = " & parNrSequencia & ") AS MOVIMENTO "
                sql = sql & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ON DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontaContabil = "
                If parTipoLancamento = "C" Then
                    sql = sql & " Movimento.CdContaContabil "
                Else
                    sql = sql & " Movimento.cdContraPartida "
                End If

                sql = sql & vinculoUG

            Case enumTipoOrigemCC_TCE.enuTipoOrigemCC_ContaRetencao

                sql = String.Format("SELECT TOP 1 DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.{0} as Valor ", parNomeCampoPesquisa)
                sql = sql & " FROM (SELECT TOP 1 * FROM Movimento "
                ' The retention movement is located by system sequence and entry set, together
                ' with fixed account-type and account filters.
                sql = sql & "        WHERE cdUnidadeGestora     = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                sql = sql & "          AND nrSequenciaSistema   = " & parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
                sql = sql & "          AND idConjuntoLancamento = " & parDadosLancamentoContabil.FieldByName("idConjuntoLancamento").AsInteger
                sql = sql & "          AND idTipoContaLCP       = " & 4
                sql = sql & "          AND cdContaLCP           = 30"
                sql = sql & "      ) AS MOVIMENTO "
                sql = sql & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ON DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontaContabil = Movimento.CdContaContabil "
                sql = sql & vinculoUG

            Case enumTipoOrigemCC_TCE.enuTipoOrigemCC_NaturezaReceitaOrigem

                clsReceita = New clsNaturezaReceita
                ' The revenue-nature mask is loaded as of 1 January of the current exercise, so
                ' the original code is formatted by that year's mask. Single quotes are doubled
                ' before the code is embedded in the literal.
                clsReceita.VigenciaNaturezaReceita.CarregaVigenciaData("01/01/" & glbExercicio)

                sql = "         select idNaturezaReceita as Valor "
                sql = sql & "  from dataview_natureza_receita "
                sql = sql & " where cdNaturezaReceita = '" & clsReceita.VigenciaNaturezaReceita.EditaFormataConteudoMascara(parDadosLancamentoContabil.FieldByName("cdNaturezaReceitaOriginal").AsString).Replace("'", "''") & "'  "

            Case Else

                parMensagemErro = "Origem da regra da Conta Corrente inválida"
                Return False

        End Select

        'Resultado obtido pela Dataview
        parValorRetorno = supValorSQL(sql, 512, glbDatabaseMvtoODBC, "Valor", "")
        ' An empty result from the query is treated as not found and reported through
        ' parMensagemErro.
        If parValorRetorno = "" Then

            parMensagemErro = "Não foi possível buscar o valor do Elemento Comum a partir da origem informada."
            Return False
        End If

        Return True
    End Function
End Class
