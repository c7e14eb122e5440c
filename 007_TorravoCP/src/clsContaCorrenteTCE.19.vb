' Builds the detail row of one current-account (conta corrente) movement for one accounting entry,
' and reports through its Boolean result and parMensagemErro whether every required element could
' be filled. For a qualifying reversal, it takes the detail from the original entry. Otherwise it
' clears parMovimentoCC to a single blank row and may preload it from earlier movements. It then
' walks the element list parElementosCC and, by idElementoComum, computes a value into the
' matching field of that row. After each element it writes a NaoInformado flag back onto the
' element row, where -1 means still missing and 0 means resolved. The helpers share state through
' module-level glf* values: status and refaz flags, plus the collections of candidate movements
' (glfMovimento...CC) that later steps search instead of using a single value.
Imports Torravo.CP.LancamentoCP.LCP.Util
Imports Torravo.CP.XMLSiconfiUtils
Imports SULibrary.clsUtil

Imports VBLibrary
Imports VBLibrary.Button

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Returns True when the detail row is complete or its gaps are tolerated, and False when a
    ''' required element is missing or a helper fails; in that case parMensagemErro holds the text
    ''' for the user. parMovimentoCC is both output and workspace: each element writes the field
    ''' named by its dsCampoElementoComum. parCC_DDR is output only and is recomputed on every call.
    ''' The last step hands every result to funCarregaValoresEstornoDDR, so a True from this body
    ''' can still become False there.
    ''' </summary>
    Private Function funCarregaValores(ByVal parElementosCC As SULibrary.clsContainer _
                                     , ByVal parMovimentoCC As SULibrary.clsContainer _
                                     , ByVal parDadosLancamentoContabil As SULibrary.clsContainer _
                                     , ByVal parCdUnidadeGestora As Int16 _
                                     , ByVal parCdContaCorrenteTCE As Integer _
                                     , ByVal pardtAlteracao As Date _
                                     , ByVal parNrSequencia As Integer _
                                     , ByVal parContaContabil As Integer _
                                     , ByVal parcdTipoMovimentoOrigem As Integer _
                                     , ByVal parTipoLancamento As String _
                                     , ByVal paridLancamento As Integer _
                                     , ByVal parnrSequenciaSistema As Integer _
                                     , ByVal paridEstorno As Boolean _
                                     , ByVal parCdComplementoFonteDespesa As Int16 _
                                     , ByRef parCC_DDR As Boolean _
                                     , ByRef parMensagemErro As String) As Boolean

        ' Receives, as an untyped value, the result of a special calculation rule for the current
        ' element; it is written straight into the field with .Value, so its type must suit that
        ' field.
        Dim vniVlElementoComum As Object

        ' Set ByRef by funObterDetalhamentoMovimentacaoAnterior. When True, cdFonteRecurso and
        ' cdAplicacao are recalculated by the Select even if the preloaded row already holds a
        ' value for them.
        Dim vgblnIdFonteRecursoZero As Boolean = False

        ' Account number resolved for element 133 from the entry's debit or credit side. It is
        ' reused by funRetornaFonteRecursoCC and funRetornacdAplicacaoCC, and later tested with
        ' ContaPertenceGrupoFonteRecurso to decide whether a zero source is kept.
        Dim vlngIdFonteDestinacao As Integer

        ' Output of funExisteRegraEspecificaCalculoElementoComum, passed unchanged into
        ' funCalculaValorElementoComumRegraEspecifica so the calculation knows which special
        ' origin matched.
        Dim vidEnumEnvioPadronizadoCC_TCE As enumTipoOrigemCC_TCE

        ' Filled ByRef by funRetornaFonteRecursoCC and reset to False at the top of every element.
        ' The element-20 rule after the Select and the zero-destination checks in element 133 read
        ' it, so its value belongs to the current element only.
        Dim vblnSFVinculado As Boolean
        ' Set only in the element-133 branch that resolves the source through cdContaContabil2. It
        ' is True when that source is not linked, and in that case a missing element 133 raises no
        ' error in the final validation.
        Dim vblnFonteRecursoNeo As Boolean
        ' Commitment number passed to fugMontacdAcaoCC_TCE for elements 45 and 74; it stays
        ' "000000" with year 0 when the entry has no dtAnoEmissao field.
        Dim vstrNrEmpenhoTR As String = ""

        Dim vintIdComplemento As Int16
        Dim vlngAnoEmpenhoTR As Int16
        ' Source and application codes produced by the two lookup helpers for element 133. The
        ' pair -1/-1 is the case that loads the Dívida Fundada registration to build a specific
        ' error message.
        Dim vlngCodFonte As Integer
        Dim vlngCodAplic As Integer
        Dim vstrComplemento As String = ""
        ' Shared output slot for elements 20 and 21: each lookup overwrites it before the value is
        ' stored, so no value carries over between the two elements.
        Dim vlngidFonteRecurso As Integer = 0

        ' Loaded only when element 133 resolves source and application to -1/-1, and used to name
        ' the Dívida Fundada record in the error text.
        Dim vclsDividaFundada As SULibrary.clsContainer = New SULibrary.clsContainer
        ' Set ByRef by funRetornaMultiplos03_27_13_104 inside element 133 and also inside the
        ' multiples check. It is not reset per element except at the start of the recalculation
        ' branch, so a True value persists and makes vblnMultiplos104 true for later elements.
        Dim vblnContaCorrente27e13Na104 As Boolean
        ' The three flags below, together with vblnContaCorrente_03 and vblnContaCorrenteRS, are
        ' recomputed for each element in the VerificaMultiplos block. Each one selects which
        ' multiples lookup may decide the NaoInformado flag.
        Dim vblnContaCorrente27e13Pagto As Boolean
        Dim vblnContaCorrente_03 As Boolean
        Dim vblnContaCorrente36 As Boolean
        Dim vblnContaCorrente38 As Boolean
        Dim vblnMultiplos36NaoInformado As Boolean
        Dim vblnContaCorrenteRS As Boolean

        ' Service objects that map a superávit indicator (element 127) or a managing unit (element
        ' 115) to the stored identifier through ObterValorContaCorrente.
        Dim objFatoGerador As FatoGeradorSRV = New FatoGeradorSRV
        Dim objFundoRecebedor As FundoRecebedorSRV = New FundoRecebedorSRV

        ' Reset for each element. When True, the element is treated as resolved because its value
        ' will be chosen later from one of the glfMovimento...CC candidate collections, so the
        ' element skips the missing-value rules below.
        Dim vblnSearchMovimentoCC As Boolean

        ' True only when the entry comes from a lancamento contábil origin and option 9 is marked
        ' in glfOpcaoMarcadaLCP_LancamentoContabil. It is passed to
        ' funObterDetalhamentoMovimentacaoAnterior and copied into vblnContaCorrente26.
        Dim vblnEncontrouMovimentoMesAutorizacao As Boolean

        ' True only for element 20 when glbUFPrefeitura is "RS", the account is 97, the exercise
        ' is 2020 or later, and the entry is an extra payment or a retention commitment with
        ' idEmpenho 2. It turns on the DDR multiples check and the RetornaMensagemPagtoExtraRS
        ' message.
        Dim vblnContaCorrente20Rateio As Boolean = False
        ' When True, elements 67, 68, 69 and 70 are left as loaded from the earlier movement, and
        ' element 56 stops forcing a search, so those dates come from the preloaded row.
        Dim vblnContaCorrente26 As Boolean = False

        ' Used only by element 127 to read the superávit indicator of the counterpart account
        ' through funGetIdSuperavitFinanceiro.
        Dim vLancamentoContabil As New clsLancamentoContabil

        ' The default result is False, so every Exit Function below returns failure. Only the
        ' final Return of funCarregaValoresEstornoDDR can report success.
        funCarregaValores = False

        Try

            ' Several rules apply only when glbUFPrefeitura is exactly "ES". Computing the test
            ' once keeps the estorno test and the 36/38 multiples checks consistent.
            Dim vblnEstado_ES As Boolean = glbUFPrefeitura = "ES"

            ' A recalculation run starts each entry with status 1 and an empty description. Later
            ' element checks raise the status to 2 or 5 and store the reason in glfdsStatus.
            If glfRefazMovimentoCC Then
                glfidStatus = 1
                glfdsStatus = ""
            End If

            ' parCC_DDR is ByRef and must not keep the caller's earlier value. It is cleared first
            ' and then recomputed from the conditions that follow.
            parCC_DDR = False
            vblnContaCorrente20Rateio = False

            ' Stored at module level so the called helpers can read the level of the current
            ' accounting account without receiving it as a parameter.
            glfNivelContabil = fugRetornaNivelContaContabil(parContaContabil)

            ' PARA A ANALISTA DE CONTA CORRENTE DO TCESP NÃO PERMITIR A GERAÇÃO DO DDR
            parCC_DDR = Not glfCC_MSC AndAlso glbExercicio >= 2015 AndAlso _
                        parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = (2) AndAlso _
                      (Not glfRefazMovimentoCC OrElse glfAjusteDDR) AndAlso funContabilizacaoNivelDDR()

            ' A reversal reuses the original entry's detail only when all of these hold: the
            ' reversal has no EstornoComRegra, the accounts 16, 36 and 38 are not in "ES", and
            ' idFuncionalidade is one of the listed origins. Example: a reversal with
            ' idFuncionalidade 95 on account 36 in "ES" fails this test and is recalculated
            ' element by element like any other entry.
            If paridEstorno AndAlso
               Not parDadosLancamentoContabil.FieldByName("EstornoComRegra").Value AndAlso
               Not (parCdContaCorrenteTCE = 16 AndAlso vblnEstado_ES) AndAlso
               Not (parCdContaCorrenteTCE = 38 AndAlso vblnEstado_ES) AndAlso
               Not (parCdContaCorrenteTCE = 36 AndAlso vblnEstado_ES) AndAlso
               InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, _
                 "134,95,28,30,2,12,83") Then


                'INSERIR - MOVIMENTO CONTA CORRENTE
                If Not funObterDetalhamentoCCLancamentoOriginal(parDadosLancamentoContabil _
                                                , parCdUnidadeGestora _
                                                , parNrSequencia _
                                                , parContaContabil _
                                                , parCdContaCorrenteTCE _
                                                , parMovimentoCC) Then

                    ' The original detail could not be obtained, so the function ends with False;
                    ' parMovimentoCC is not guaranteed to hold a complete row.
                    Exit Function

                End If


                'SOMENTE PARA A LHA 12 DA ENTRADA - 21/07/2015
                If Not RateioReceitaOrcamentariaVinculadaFonte(parCdUnidadeGestora, parnrSequenciaSistema, parcdTipoMovimentoOrigem,
                                                               glfCC_MSC, parCdContaCorrenteTCE, parMensagemErro) Then
                    ' The reversal path also runs the revenue-apportionment check; a False result
                    ' ends the call with whatever parMensagemErro the check set.
                    Exit Function
                End If


            Else

                ' Clearing and then inserting leaves exactly one current row, and every
                ' FieldByName write in the loop targets that row. Without the Insert, the writes
                ' would have no row to go to.
                parMovimentoCC.DeleteAll()
                parMovimentoCC.Insert()

                vblnEncontrouMovimentoMesAutorizacao = False

                'RECUPERAR OS MOVIMENTOS ANTERIORES
                If paridLancamento > 0 Then
                    ' Earlier movements are preloaded only for an existing entry (paridLancamento
                    ' > 0) whose origin is a lancamento contábil or a balance implantation. New
                    ' entries start from the blank row.
                    If funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) OrElse
                       funIdOrigemImplantacaoSaldo(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then

                        If funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then

                            ' Option 9 is read from the marked options list by casting the number
                            ' to enumTipoLancamentoPadronizado. The same value drives both the
                            ' preload and the date-skipping rules of vblnContaCorrente26.
                            vblnEncontrouMovimentoMesAutorizacao = glfOpcaoMarcadaLCP_LancamentoContabil.Contains(CType(9, enumTipoLancamentoPadronizado))
                            vblnContaCorrente26 = vblnEncontrouMovimentoMesAutorizacao

                        End If

                        ' Fills parMovimentoCC from the previous movements and may set
                        ' vgblnIdFonteRecursoZero. The elements loop therefore starts from a row
                        ' that can already be informed, which is why the recalculation below first
                        ' asks funIdCampoNaoInformado.
                        If Not funObterDetalhamentoMovimentacaoAnterior(vblnEncontrouMovimentoMesAutorizacao,
                                                                    parCdUnidadeGestora,
                                                                    parCdContaCorrenteTCE,
                                                                    parNrSequencia,
                                                                    parnrSequenciaSistema,
                                                                    parDadosLancamentoContabil,
                                                                    parElementosCC,
                                                                    parMovimentoCC,
                                                                    vgblnIdFonteRecursoZero) Then
                            Exit Function
                        End If

                    End If

                End If

                ' MoveFirst is required because parElementosCC may have been read before. Each
                ' element row is both read (id, field name, classification, type) and written
                ' (NaoInformado).
                parElementosCC.MoveFirst()

                Do While parElementosCC.EOF = False


                    'INICIALIZAR A VARIAVEL DE CONTROLE DE SearchMovimentoCC
                    vblnSearchMovimentoCC = False

                    ' vblnSFVinculado is cleared per element, so the element-20 rule after the
                    ' Select only sees a value set for this same element.
                    vblnSFVinculado = False

                    ' dsCampoElementoComum is the field name in parMovimentoCC, and for several
                    ' cases also in parDadosLancamentoContabil, that receives this element's
                    ' value.
                    vstrComplemento = parElementosCC.FieldByName("dsCampoElementoComum").AsString

                    'MONTAR O TEXTO DE COMPLEMENTO E VERIFICAR SE O ELEMENTO FOI PREENCHIDO
                    vintIdComplemento = parElementosCC.FieldByName("idElementoComum").AsInteger

                    ' A special calculation rule, looked up by account, date, entry, debit/credit
                    ' side, element and origin, takes priority over the generic Select below. When
                    ' one exists, none of the Select cases run for this element.
                    If funExisteRegraEspecificaCalculoElementoComum(parCdContaCorrenteTCE,
                                                                    pardtAlteracao,
                                                                    paridLancamento,
                                                                    parTipoLancamento,
                                                                    vintIdComplemento,
                                                                    parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger,
                                                                    vidEnumEnvioPadronizadoCC_TCE) Then

                        ' On failure the function ends with False; parMensagemErro is passed so
                        ' the rule can explain the problem.
                        If Not funCalculaValorElementoComumRegraEspecifica(vintIdComplemento,
                                                                           vstrComplemento,
                                                                           parDadosLancamentoContabil,
                                                                           vidEnumEnvioPadronizadoCC_TCE,
                                                                           parTipoLancamento,
                                                                           parNrSequencia,
                                                                           vniVlElementoComum,
                                                                           parMensagemErro) Then
                            Exit Function
                        End If

                        ' The special value is written without a type conversion, so the special
                        ' rule decides the stored type.
                        parMovimentoCC.FieldByName(vstrComplemento).Value = vniVlElementoComum

                    Else


                        ' AndAlso binds tighter than OrElse, so this reads as (zero-source flag
                        ' and the field is cdFonteRecurso or cdAplicacao) or the field is still
                        ' not informed. Example: a preloaded row with cdFonteRecurso 5 is
                        ' recalculated only when vgblnIdFonteRecursoZero is True; otherwise the 5
                        ' is kept.
                        If vgblnIdFonteRecursoZero AndAlso (vstrComplemento = "cdFonteRecurso" OrElse vstrComplemento = "cdAplicacao") _
                           OrElse funIdCampoNaoInformado(parElementosCC.FieldByName("idElementoComum").AsInteger, _
                                                         parMovimentoCC.FieldByName(vstrComplemento)) Then

                            ' Cleared per recalculated element so that only element 133 in this
                            ' pass can mark the 104 multiples case. The multiples block can still
                            ' set it again later.
                            vblnContaCorrente27e13Na104 = False

                            'Projeto: 2884 -Inclusão da opção “Natureza” - Nível de Contabilização

                            Select Case parElementosCC.FieldByName("idElementoComum").AsInteger


                                Case 22, 23

                                    ' Elements 22 and 23 share one helper, which receives the
                                    ' element id to pick the nature (receita or despesa) it
                                    ' returns.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = funRetornaidNatRecDespCC(parElementosCC.FieldByName("idElementoComum").AsInteger,
                                                                                                                     parDadosLancamentoContabil,
                                                                                                                     parcdTipoMovimentoOrigem)


                                Case 135

                                    ' Element 135 is looked up from the commitment key (unit,
                                    ' year, number) plus the primary and secondary expense codes
                                    ' of the entry.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = ObterValorDespesasMDE_ASPS(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                                                       parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger,
                                                                                                                       parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString,
                                                                                                                       parDadosLancamentoContabil.FieldByName("cdDespesa").AsInteger,
                                                                                                                       parDadosLancamentoContabil.FieldByName("cdDespesaSecundaria").AsInteger)


                                Case 35

                                    ' Element 35 uses cdNaturezaReceitaOriginal, not
                                    ' cdNaturezaReceita, converted by ByVal6 before the id lookup
                                    ' with both other arguments 0.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = _
                                        fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(parDadosLancamentoContabil.FieldByName("cdNaturezaReceitaOriginal").AsString), 0, 0)


                                Case 41

                                    ' The month element is written by a helper that receives the
                                    ' field name and vblnContaCorrente26. Any of three
                                    ' module-level conditions then defer the final value to a
                                    ' search over candidate movements.
                                    subCarregaElementoMes(parMovimentoCC, _
                                                            parDadosLancamentoContabil, _
                                                            parContaContabil, _
                                                            parTipoLancamento, _
                                                            parcdTipoMovimentoOrigem, _
                                                            vstrComplemento, _
                                                            vblnContaCorrente26)


                                    ' The schedule, financial-programming and transfer flags are
                                    ' independent; any one of them is enough to mark the element
                                    ' as searched.
                                    If glfIdMovimentoCronograma Then
                                        vblnSearchMovimentoCC = True
                                    End If


                                    'Projeto: 2472 - Transferencia de Saldo
                                    If glfIdMovimentoProgFinanceira Then
                                        vblnSearchMovimentoCC = True
                                    End If

                                    'PROJETO 2103
                                    If glfMovimentoTransferencia.Count > 0 Then
                                        vblnSearchMovimentoCC = True
                                    End If

                                Case 55

                                    ' The expense-group element follows the same pattern as the
                                    ' month, but only the schedule flag defers it to the search.
                                    subCarregaElementoGrupoDespesa(parMovimentoCC, _
                                                            parDadosLancamentoContabil, _
                                                            parContaContabil, _
                                                            parTipoLancamento, _
                                                            parcdTipoMovimentoOrigem, _
                                                            vstrComplemento)


                                    If glfIdMovimentoCronograma Then
                                        vblnSearchMovimentoCC = True
                                    End If

                                Case 46

                                    ' Element 46 converts cdNaturezaDespesa with ByVal6 and looks
                                    ' up its id with vigência 0 and the fixed date passed as the
                                    ' third argument.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(parDadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString), 0, #1/1/1900#)

                                Case 45, 74

                                    ' Defaults for entries whose container has no dtAnoEmissao
                                    ' field. FieldExists is checked because FieldByName on a
                                    ' missing field cannot be relied on here.
                                    vstrNrEmpenhoTR = "000000"
                                    vlngAnoEmpenhoTR = 0
                                    If parDadosLancamentoContabil.FieldExists("dtAnoEmissao") Then
                                        vlngAnoEmpenhoTR = parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                                        vstrNrEmpenhoTR = parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString
                                    End If

                                    ' The action code combines destination, project/activity and
                                    ' sub-project/sub-activity with the commitment number and year
                                    ' prepared above.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = fugMontacdAcaoCC_TCE(parDadosLancamentoContabil.FieldByName("cdDestino").AsInteger,
                                                                                                                parDadosLancamentoContabil.FieldByName("cdProjetoAtividade").AsInteger,
                                                                                                                parDadosLancamentoContabil.FieldByName("cdSubProjetoSubAtividade").AsInteger,
                                                                                                                vstrNrEmpenhoTR,
                                                                                                                vlngAnoEmpenhoTR)
                                Case 61

                                    ' funVlCampoMovimentoTipo reads the named column (here
                                    ' dtMovimento) from the movements of the listed type codes for
                                    ' the same unit and system sequence. Elements 61, 54, 59 and
                                    ' 65 differ only in the type lists they pass.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funVlCampoMovimentoTipo("dtMovimento", "440,443,814",
                                                                                                                    "", parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("NrsequenciaSistema").AsInteger, "", "0")

                                Case 54

                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funVlCampoMovimentoTipo("dtMovimento", "433,826,827,829,862",
                                                                                                                        "", parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("NrsequenciaSistema").AsInteger, "", "0")

                                Case 58, 68

                                    ' Element 68 is skipped when vblnContaCorrente26 is set, but
                                    ' element 58 is still loaded. The date is then restricted to
                                    ' this commitment through the year and number filter built on
                                    ' the next lines.
                                    If vblnContaCorrente26 AndAlso parElementosCC.FieldByName("idElementoComum").AsInteger <> 58 Then
                                        Exit Select
                                    End If

                                    ' The number is passed through funSQLAjustaString because it
                                    ' is concatenated into a filter string, and the year goes in
                                    ' as an integer.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funVlCampoMovimentoTipo("dtMovimento",
                                                                                                                    "445,453",
                                                                                                                    "445,453,530,536,543",
                                                                                                                    parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger _
                                                                                                                    , parDadosLancamentoContabil.FieldByName("NrsequenciaSistema").AsInteger _
                                                                                                                    , "dtAnoEmissao = " & parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger & " AND nrEmpenho = " & funSQLAjustaString(parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString) _
                                                                                                                    , "576,577")

                                Case 59

                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funVlCampoMovimentoTipo("dtMovimento",
                                                                                                                    "836", "", parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("NrsequenciaSistema").AsInteger, "", "0")

                                Case 69

                                    ' Like elements 67, 68 and 70, the receipt date keeps the
                                    ' preloaded value when vblnContaCorrente26 is set.
                                    If vblnContaCorrente26 Then
                                        Exit Select
                                    End If

                                    ' The receipt date is first taken from
                                    ' funRetornaDtRecebimento. For idFuncionalidade 99, 100 or
                                    ' 101, it is then replaced with the date of the movements of
                                    ' the listed types.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funRetornaDtRecebimento(parDadosLancamentoContabil)

                                    If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 99 _
                                        OrElse parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 100 _
                                        OrElse parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 101 Then

                                        parMovimentoCC.FieldByName(vstrComplemento).AsString = funVlCampoMovimentoTipo("dtMovimento",
                                                                                                                        "472,473",
                                                                                                                        "",
                                                                                                                        parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                                                        parDadosLancamentoContabil.FieldByName("NrsequenciaSistema").AsInteger,
                                                                                                                        "",
                                                                                                                        "0")
                                    End If

                                Case 65

                                    ' Element 65 passes two type lists; the second list is not
                                    ' empty here, unlike elements 61, 54 and 59.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funVlCampoMovimentoTipo("dtMovimento",
                                                                                                                    "433,441,453",
                                                                                                                    "576,541,536",
                                                                                                                    parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger _
                                                                                                                    , parDadosLancamentoContabil.FieldByName("NrsequenciaSistema").AsInteger _
                                                                                                                    , "" _
                                                                                                                    , "0")

                                Case 66

                                    ' The application period depends on the accounting account and
                                    ' the TCE account as well as the entry data.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = funRetornaPeriodoAplicacao(parDadosLancamentoContabil,
                                                                                                                       parContaContabil,
                                                                                                                       parCdContaCorrenteTCE)

                                Case 67

                                    If vblnContaCorrente26 Then
                                        Exit Select
                                    End If
                                    ' Element 67 copies the entry's dtMovimento as a date, unless
                                    ' vblnContaCorrente26 keeps the preloaded value.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsDate = parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate

                                Case 56 'dtVencimento

                                    ' For account 36 with superávit "P", the due date is first set
                                    ' to 1 January of glbExercicio; the string is converted when
                                    ' it is assigned to AsDate.
                                    If parCdContaCorrenteTCE = 36 AndAlso parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString = "P" Then
                                        parMovimentoCC.FieldByName(vstrComplemento).AsDate = "01/01/" & glbExercicio
                                    End If

                                    ' funCarregaMovimentoVencimento must succeed before the search
                                    ' decision. Its False result ends the call with the function's
                                    ' default False.
                                    If Not funCarregaMovimentoVencimento(parDadosLancamentoContabil, parCdContaCorrenteTCE) Then
                                        Exit Function
                                    End If

                                    ' Example: account 36 with superávit "F" and no
                                    ' vblnContaCorrente26 skips the forced search. The flag then
                                    ' depends on whether glfMovimentoVencimentoCC holds any
                                    ' candidates. Any other account, or superávit "P", forces the
                                    ' search and leaves the Select.
                                    If Not vblnContaCorrente26 Then
                                        If parCdContaCorrenteTCE <> 36 OrElse parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString = "P" Then
                                            vblnSearchMovimentoCC = True
                                            Exit Select
                                        End If
                                    End If

                                    ' Reached for account 36 without "P", or whenever
                                    ' vblnContaCorrente26 is set; an empty candidate list leaves
                                    ' the element to the missing-value rules.
                                    vblnSearchMovimentoCC = (glfMovimentoVencimentoCC.Count > 0)

                                Case 57 'TentativaVencimentoAlternativa

                                    ' Element 57 loads due-date candidates without a TCE account
                                    ' (Nothing) and always defers to the search, whatever the
                                    ' helper found.
                                    If Not funCarregaMovimentoVencimento(parDadosLancamentoContabil, Nothing) Then
                                        Exit Function
                                    End If


                                    vblnSearchMovimentoCC = True


                                Case 64

                                    ' A positive year becomes 31 December of that year; for
                                    ' example, a year of 2019 gives the date 31/12/2019.
                                    If CInt(parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger) > 0 Then
                                        parMovimentoCC.FieldByName(vstrComplemento).AsDate = VB6Methods.CDate6("31/12/" & parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsString)
                                    Else
                                        ' With no year, the element's field is left unchanged and
                                        ' the entry's dtAnoEmissao is set to an empty string in
                                        ' the caller's container.
                                        parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsString = ""
                                    End If

                                Case 70 'dtQuitacao

                                    If vblnContaCorrente26 Then
                                        Exit Select
                                    End If

                                    ' The payment date comes from funRetornaDtQuitacao, except for
                                    ' idFuncionalidade 101, where the date of the listed movement
                                    ' type replaces it.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funRetornaDtQuitacao(parDadosLancamentoContabil)


                                    If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 101 Then
                                        parMovimentoCC.FieldByName(vstrComplemento).AsString = funVlCampoMovimentoTipo("dtMovimento",
                                                                                                                        "733",
                                                                                                                        "",
                                                                                                                        parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                                                        parDadosLancamentoContabil.FieldByName("NrsequenciaSistema").AsInteger,
                                                                                                                        "",
                                                                                                                        "0")

                                    End If

                                Case 24

                                    ' Bank, branch and account number (elements 24, 25, 26) are
                                    ' resolved from the accounting account together with the
                                    ' entry, and stored through .Value without conversion.
                                    parMovimentoCC.FieldByName(vstrComplemento).Value = funBuscaRetornacdBanco(parContaContabil, parDadosLancamentoContabil)

                                Case 25

                                    parMovimentoCC.FieldByName(vstrComplemento).Value = funBuscaRetornacdAgencia(parContaContabil, parDadosLancamentoContabil)


                                Case 26

                                    parMovimentoCC.FieldByName(vstrComplemento).Value = funBuscaRetornacdContaCorrente(parContaContabil, parDadosLancamentoContabil)

                                Case 72
                                    ' Element 72 copies the revenue deduction id directly from the
                                    ' entry.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = parDadosLancamentoContabil.FieldByName("idDeducaoReceita").AsInteger


                                Case 20

                                    ' Evaluated before the source lookup so the later DDR
                                    ' multiples check can use it even though this element's value
                                    ' is stored normally.
                                    vblnContaCorrente20Rateio = glbUFPrefeitura = "RS" AndAlso parCdContaCorrenteTCE = 97 AndAlso glbExercicio >= 2020 AndAlso
                                     (funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) OrElse
                                      (parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = 2 AndAlso funIdOrigemEmpenhoRetencao(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)))

                                    ' Looks up the resource source for the entry's own accounting
                                    ' account, with the flag False. It also sets vblnSFVinculado,
                                    ' which the element-20 rule after the Select reads.
                                    If Not funRetornaFonteRecursoCC(parContaContabil,
                                                                    parDadosLancamentoContabil,
                                                                    parcdTipoMovimentoOrigem,
                                                                    parCdContaCorrenteTCE,
                                                                    parTipoLancamento,
                                                                    parNrSequencia,
                                                                    False,
                                                                    vblnSFVinculado,
                                                                    vlngidFonteRecurso,
                                                                    parMensagemErro) Then
                                        Exit Function
                                    End If

                                    ' The source is stored, and candidate sources in
                                    ' glfMovimentoFonteRecursoCC defer the element to the search.
                                    ' The revenue-apportionment check then runs again for this
                                    ' element and may end the call.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = vlngidFonteRecurso
                                    vblnSearchMovimentoCC = glfMovimentoFonteRecursoCC.Count > 0

                                    'SOMENTE PARA A LHA 12 DA ENTRADA - 21/07/2015
                                    If Not RateioReceitaOrcamentariaVinculadaFonte(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                   parnrSequenciaSistema,
                                                                                   parcdTipoMovimentoOrigem,
                                                                                   glfCC_MSC,
                                                                                   parCdContaCorrenteTCE,
                                                                                   parMensagemErro) Then
                                        Exit Function
                                    End If


                                Case 21

                                    ' Application code (element 21) uses the same account and flag
                                    ' as element 20. It writes into the shared vlngidFonteRecurso
                                    ' slot before storing the value.
                                    If Not funRetornacdAplicacaoCC(parContaContabil,
                                                                    parDadosLancamentoContabil,
                                                                    parcdTipoMovimentoOrigem,
                                                                    parCdContaCorrenteTCE,
                                                                    parTipoLancamento,
                                                                    parNrSequencia,
                                                                    False,
                                                                    vlngidFonteRecurso,
                                                                    parMensagemErro) Then
                                        Exit Function
                                    End If

                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = vlngidFonteRecurso
                                    vblnSearchMovimentoCC = glfMovimentoFonteRecursoCC.Count > 0


                                Case 49, 95

                                    ' Elements 49 and 95 copy the commitment key fields along with
                                    ' their own field, so the row identifies the commitment (year,
                                    ' type, sub-commitment sequence) that the value belongs to.
                                    parMovimentoCC.FieldByName("dtAnoEmissao").AsInteger = parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                                    parMovimentoCC.FieldByName("idEmpenho").AsInteger = parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger
                                    parMovimentoCC.FieldByName("nrSequenciaSubEmpenho").AsInteger = parDadosLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
                                    parMovimentoCC.FieldByName(vstrComplemento).Value = parDadosLancamentoContabil.FieldByName(vstrComplemento).Value


                                Case 47

                                    ' Elements 47, 48, 71 and 88 take act publication date,
                                    ' commitment issue date, purchase process number and purchase
                                    ' process year from helpers. The last three also receive the
                                    ' movement origin type.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funRetornaDtPublicacaoAto(parDadosLancamentoContabil)


                                Case 48

                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funRetornaDtEmissaoEmpenho(parDadosLancamentoContabil, _
                                                           parcdTipoMovimentoOrigem)


                                Case 71
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funRetornaNrProcessoCompra(parDadosLancamentoContabil, _
                                                            parcdTipoMovimentoOrigem)

                                Case 88
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = funRetornaAnoProcessoCompra(parDadosLancamentoContabil, _
                                                            parcdTipoMovimentoOrigem)

                                Case 79, 80, 81, 82, 96, 97

                                    ' Financial transfer elements share one helper, which receives
                                    ' the element id to select the attribute to return.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funRetornaDadosTransferenciaFinanceira(parElementosCC.FieldByName("idElementoComum").AsInteger, _
                                                            parDadosLancamentoContabil)

                                Case 27
                                    ' Creditor data is written by a helper into parMovimentoCC.
                                    ' Candidate creditors in glfCredoresEmissaoPagto defer the
                                    ' element to the search.
                                    subCarregaFornecedores(parMovimentoCC, _
                                                            parDadosLancamentoContabil, _
                                                            parCdContaCorrenteTCE,
                                                            parNrSequencia,
                                                            parContaContabil)

                                    vblnSearchMovimentoCC = glfCredoresEmissaoPagto.Count > 0


                                Case 142

                                    ' The Dívida Fundada data is fetched once here and reused both
                                    ' for the stored value and for the creditor name in the error
                                    ' text.
                                    Dim vclsDadosDividaFundada As SULibrary.clsContainer = funBuscaDadosDividaFundada(parDadosLancamentoContabil)

                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = funRetornaDadosDividaFundada(parElementosCC.FieldByName("idElementoComum").AsInteger, _
                                                                 vclsDadosDividaFundada, True)


                                    ' A zero result is an error except for CorrecaoClassificacao
                                    ' entries. The message shows the element's finalidade and the
                                    ' creditor returned by funRetornaDadosDividaFundada for
                                    ' element 27, then the call ends with False.
                                    If parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 0 _
                                            AndAlso parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> enumEngrenagem.CorrecaoClassificacao Then

                                        parMensagemErro = String.Format("Não foi definido o elemento '{0}'. ", parElementosCC.FieldByName("dsFinalidade").AsString)

                                        parMensagemErro = String.Concat(parMensagemErro _
                                                                , vbCrLf & vbCrLf _
                                                                , String.Format("Entre em {0} / Cadastros / Cadastro de Credor para ajustar o registro do credor {1}.", "GARMETIX CP", _
                                                                                funRetornaDadosDividaFundada(CType(27, enumElementoComum), vclsDadosDividaFundada, False)))
                                        Exit Function

                                    End If

                                    'elementoComum = 98, 99, 100 e 101
                                Case 98, 99, 100, 101
                                    ' Elements 98 to 101 store the Dívida Fundada attribute as a
                                    ' string; they do not check for an empty result.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funRetornaDadosDividaFundada(parElementosCC.FieldByName("idElementoComum").AsInteger,
                                                                                                                        funBuscaDadosDividaFundada(parDadosLancamentoContabil),
                                                                                                                        False)

                                Case 89, 90 'simpl-916

                                    ' Elements 89 and 90 keep the entry's own value when it is
                                    ' non-zero. Otherwise the Dívida Fundada text is converted
                                    ' with Val then CInt, so a non-numeric text yields 0.
                                    If parDadosLancamentoContabil.FieldByName(vstrComplemento).Value = 0 Then
                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = CInt(Val(funRetornaDadosDividaFundada(parElementosCC.FieldByName("idElementoComum").AsInteger,
                                                                                                                       funBuscaDadosDividaFundada(parDadosLancamentoContabil),
                                                                                                                       False)))
                                    Else
                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = parDadosLancamentoContabil.FieldByName(vstrComplemento).Value
                                    End If


                                Case 109 'simpl-715

                                    ' Element 109 is not computed here; it only checks the row
                                    ' already built. When idTipoRecursoConsorcio is positive and
                                    ' cdFuncao is 10 or 12, the entry is given status 2 with the
                                    ' message, the element is marked resolved and the
                                    ' recalculation error flag is raised, without ending the call.
                                    If parMovimentoCC.FieldByName("idTipoRecursoConsorcio").AsInteger > 0 AndAlso
                                        (parMovimentoCC.FieldByName("cdFuncao").AsInteger = 10 OrElse
                                         parMovimentoCC.FieldByName("cdFuncao").AsInteger = 12) Then

                                        parMensagemErro = String.Concat("Necessita definir o elemento '", parElementosCC.FieldByName("dsFinalidade").AsString, "'")
                                        glfidStatus = 2
                                        glfdsStatus = parMensagemErro

                                        parElementosCC.FieldByName("NaoInformado").AsInteger = 0
                                        glfRefazMovimentoCCErros = True
                                    End If


                                Case 127 'SIMPL-1170

                                    ' Element 127 has three paths. For account 36 EVPD with a
                                    ' lancamento contábil origin, it uses the informed superávit
                                    ' (origin 86) or the original fact id. For other origins of
                                    ' that account, it uses the counterpart's superávit. For any
                                    ' other account, it uses the entry's idSuperavitFinanceiro.
                                    If funEhContaCorrente36EVPD(parCdContaCorrenteTCE) Then


                                        Dim vintOrigemLancamentoContabil As Integer = parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger


                                        If funIdOrigemLancamentoContabil(vintOrigemLancamentoContabil) Then

                                            If vintOrigemLancamentoContabil = 86 Then

                                                ' During recalculation, origin 86 stores 0 instead
                                                ' of reading the informed superávit indicators.
                                                If glfRefazMovimentoCC Then
                                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 0
                                                Else

                                                    Dim vstrValorDestinoSuperavit As String

                                                    ' On a debit line, a credit-side indicator of 2 maps
                                                    ' to "P" and 3 maps to "F"; the next block does the
                                                    ' same for the debit-side indicator on a credit
                                                    ' line. Example: debit line, credit indicator 3
                                                    ' gives "F". Any other indicator leaves the field
                                                    ' unchanged.
                                                    If InInt(parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger, "2, 3") AndAlso parTipoLancamento.Equals("D") Then

                                                        vstrValorDestinoSuperavit = If(parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger = 2, "P", "F")
                                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = objFatoGerador.ObterValorContaCorrente(vstrValorDestinoSuperavit)

                                                    End If

                                                    If InInt(parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger, "2, 3") AndAlso parTipoLancamento.Equals("C") Then

                                                        vstrValorDestinoSuperavit = If(parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger = 2, "P", "F")
                                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = objFatoGerador.ObterValorContaCorrente(vstrValorDestinoSuperavit)

                                                    End If

                                                End If

                                            Else
                                                ' Other lancamento contábil origins reuse the fact
                                                ' id of the original entry, identified by unit and
                                                ' system sequence.
                                                parMovimentoCC.FieldByName(vstrComplemento).AsInteger = ObterIDFatoGeradorOriginal(parCdContaCorrenteTCE, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)
                                            End If

                                        Else

                                            ' The counterpart account of this sequence gives the
                                            ' superávit indicator valid at dtMovimento, and the
                                            ' fact id is then looked up from that indicator.
                                            Dim cdContraPartida As Integer = funRetornacdContraPartida(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parNrSequencia)
                                            Dim strValorDestinoSuperavit As String = vLancamentoContabil.funGetIdSuperavitFinanceiro(cdContraPartida, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate)
                                            parMovimentoCC.FieldByName(vstrComplemento).AsInteger = objFatoGerador.ObterValorContaCorrente(strValorDestinoSuperavit)

                                        End If
                                    Else
                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = objFatoGerador.ObterValorContaCorrente(parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString)
                                    End If


                                Case 115

                                    ' Elements 115 and 129 depend only on the managing unit of the
                                    ' call, not on the entry fields.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = objFundoRecebedor.ObterValorContaCorrente(parCdUnidadeGestora)

                                Case 128

                                    ' Element 128 reads nrSequencia instead of the date from the
                                    ' listed movement types; Val then CInt turns an empty result
                                    ' into 0.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = CInt(Val(funVlCampoMovimentoTipo("nrSequencia",
                                                                                            "440,443,814",
                                                                                            "",
                                                                                            parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                            parDadosLancamentoContabil.FieldByName("NrsequenciaSistema").AsInteger,
                                                                                            "",
                                                                                            "0")))

                                Case 129

                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = CacheCadastrosMSC.ObterPoderOrgao(parCdUnidadeGestora)

                                Case 130

                                    ' The consolidated debt value combines unit, account,
                                    ' commitment type, expense nature and origin.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = funRetornaDividaConsolidadaMSC(
                                                            parCdUnidadeGestora,
                                                            parContaContabil,
                                                            parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger,
                                                            parDadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString,
                                                            parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)


                                Case 131

                                    ' The MSC revenue nature is derived from the ordinary nature
                                    ' id valid at dtMovimento; both lookups go through the cache
                                    ' classes.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = CacheCadastrosMSC.ObterIDNaturezaReceitaMSC(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                                                                                CacheCadastros.ObterIDNaturezaReceita(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                                                                                                                      parDadosLancamentoContabil.FieldByName("cdNaturezaReceita").AsString))

                                    ' When the MSC mapping exists, the ordinary idNaturezaReceita
                                    ' field of the row is also filled, so both natures stay
                                    ' consistent.
                                    If parMovimentoCC.FieldByName(vstrComplemento).AsInteger > 0 Then
                                        parMovimentoCC.FieldByName("idNaturezaReceita").AsInteger =
                                            fugRetornaIdNaturezaReceita(parDadosLancamentoContabil.FieldByName("cdNaturezaReceita").AsString, 0, 0)
                                    End If


                                    ' A missing mapping is an error except for
                                    ' CorrecaoClassificacao. In a recalculation the message is
                                    ' kept and the loop goes on; otherwise the call ends with
                                    ' False at once.
                                    If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> enumEngrenagem.CorrecaoClassificacao AndAlso
                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 0 Then

                                        parMensagemErro = funMensagemNaturezaReceitaNaoRelacionadaMSC(parDadosLancamentoContabil.FieldByName("cdNaturezaReceita").AsString, glfRefazMovimentoCC)
                                        If glfRefazMovimentoCC Then
                                            Exit Select
                                        End If

                                        Return False
                                    End If


                                Case 132

                                    ' The MSC expense nature follows the same pattern as revenue,
                                    ' using the ordinary nature id valid at dtMovimento.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = CacheCadastrosMSC.ObterIDNaturezaDespesaMSC(CacheCadastros.ObterIDNaturezaDespesa(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                                                                                                               parDadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString))

                                    ' The ordinary idNaturezaDespesa uses the vigência that
                                    ' applies at dtMovimento, unlike element 46, which passes 0.
                                    If parMovimentoCC.FieldByName(vstrComplemento).AsInteger > 0 Then
                                        parMovimentoCC.FieldByName("idNaturezaDespesa").AsInteger = _
                                            fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(parDadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString),
                                                                        fugBuscaVigenciaNaturezaDespesa(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate),
                                                                        #1/1/1900#)
                                    End If


                                    ' Same tolerance rule as element 131: CorrecaoClassificacao is
                                    ' exempt, a recalculation continues with the message, and any
                                    ' other run returns False.
                                    If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger <> enumEngrenagem.CorrecaoClassificacao AndAlso
                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 0 Then

                                        parMensagemErro = funMensagemNaturezaDespesaSemRelacionamentoMSC(parDadosLancamentoContabil.FieldByName("cdNaturezaDespesa").AsString, _
                                                                                                             glfRefazMovimentoCC)
                                        If glfRefazMovimentoCC Then
                                            Exit Select
                                        End If

                                        Return False
                                    End If


                                Case 133

                                    ' Element 133 (fonte de destinação) first tries the
                                    ' counterpart account cdContaContabil2 for extra payments and
                                    ' some retentions, and then falls back to the account from
                                    ' Obter_Conta_Contabil_FonteDestinacao. The counterpart path
                                    ' ends with Exit Select, so the fallback never runs after it.
                                    vblnFonteRecursoNeo = False
                                    If Not glbUsaAudesp Then

                                        ' The counterpart path applies only when glbUsaAudesp is
                                        ' False and the entry is an extra payment, or a retention
                                        ' commitment (idEmpenho 2) in "RS" from 2020.
                                        If funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) OrElse
                                           (glbUFPrefeitura = "RS" AndAlso
                                            glbExercicio >= 2020 AndAlso
                                            parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = 2 AndAlso
                                            funIdOrigemEmpenhoRetencao(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)) Then

                                            ' Every value of glbUFPrefeitura except "PR" passes;
                                            ' "PR" passes only from 2021 and only for account 105.
                                            If glbUFPrefeitura <> "PR" OrElse
                                                (glbUFPrefeitura = "PR" AndAlso glbExercicio >= 2021 AndAlso parCdContaCorrenteTCE = 105) Then

                                                'SIMPL-134
                                                If Not funRetornaMultiplos03_27_13_104(parDadosLancamentoContabil, False, glfMovimentoMultiplos104CC, parMensagemErro, vblnContaCorrente27e13Na104) Then
                                                    ' A failed multiples lookup ends the call only if it
                                                    ' also flagged the 104 case. A failure without that
                                                    ' flag continues with the single-value lookup below.
                                                    If vblnContaCorrente27e13Na104 Then Return False
                                                End If

                                                ' When multiple 104 candidates exist, the value is
                                                ' left to the search in the multiples block, so no
                                                ' single source is stored here.
                                                If vblnContaCorrente27e13Na104 Then Exit Select


                                                ' The flag True, compared with False in the
                                                ' fallback, marks that the lookup is made for the
                                                ' counterpart account.
                                                If Not funRetornaFonteRecursoCC(parDadosLancamentoContabil.FieldByName("cdContaContabil2").AsInteger,
                                                                                parDadosLancamentoContabil,
                                                                                parcdTipoMovimentoOrigem,
                                                                                parCdContaCorrenteTCE,
                                                                                parTipoLancamento,
                                                                                parNrSequencia,
                                                                                True,
                                                                                vblnSFVinculado,
                                                                                vlngCodFonte,
                                                                                parMensagemErro) Then
                                                    Return False
                                                End If

                                                ' A counterpart source that is not linked lets the
                                                ' final validation skip the error for this element.
                                                vblnFonteRecursoNeo = Not vblnSFVinculado

                                                If Not funRetornacdAplicacaoCC(parDadosLancamentoContabil.FieldByName("cdContaContabil2").AsInteger,
                                                                                parDadosLancamentoContabil,
                                                                                parcdTipoMovimentoOrigem,
                                                                                parCdContaCorrenteTCE,
                                                                                parTipoLancamento,
                                                                                parNrSequencia,
                                                                                True,
                                                                                vlngCodAplic,
                                                                                parMensagemErro) Then
                                                    Return False
                                                End If

                                                ' Source and application together map to one
                                                ' destination id valid at dtMovimento; 0 means no
                                                ' mapping exists.
                                                parMovimentoCC.FieldByName(vstrComplemento).AsInteger = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                                                                                                    vlngCodFonte,
                                                                                                                                    vlngCodAplic)

                                                ' A zero mapping is an error only when it could have
                                                ' existed: with applications in use and a positive
                                                ' application code, or without applications and a
                                                ' linked source. Example: glbidUtilizaAplicacao Nao
                                                ' with vblnSFVinculado False accepts the 0.
                                                If parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 0 AndAlso ((Not glbidUtilizaAplicacao = enuidAplicacao.Nao AndAlso vlngCodAplic > 0) OrElse
                                                                                                                    (glbidUtilizaAplicacao = enuidAplicacao.Nao AndAlso vblnSFVinculado = True)) Then


                                                    parMensagemErro = funRetornaMensagemRelacionamentoFonteDestinacao(vlngCodFonte, vlngCodAplic, funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger))

                                                    Return False
                                                End If

                                                Exit Select

                                            End If


                                        End If


                                    End If

                                    ' Fallback path: the account to use is chosen from the unit,
                                    ' sequence, accounting account, debit/credit side and origin
                                    ' before looking up source and application.
                                    vlngIdFonteDestinacao = Obter_Conta_Contabil_FonteDestinacao(parCdUnidadeGestora,
                                                                                                 parNrSequencia,
                                                                                                 parContaContabil,
                                                                                                 parTipoLancamento,
                                                                                                 parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)


                                    ' Both lookups use the flag False and end the call on failure;
                                    ' their outputs feed the destination lookup and the -1/-1
                                    ' test.
                                    If Not funRetornaFonteRecursoCC(vlngIdFonteDestinacao,
                                                                    parDadosLancamentoContabil,
                                                                    parcdTipoMovimentoOrigem,
                                                                    parCdContaCorrenteTCE,
                                                                    parTipoLancamento,
                                                                    parNrSequencia,
                                                                    False,
                                                                    vblnSFVinculado,
                                                                    vlngCodFonte,
                                                                    parMensagemErro) Then
                                        Exit Function
                                    End If

                                    If Not funRetornacdAplicacaoCC(vlngIdFonteDestinacao,
                                                                   parDadosLancamentoContabil,
                                                                   parcdTipoMovimentoOrigem,
                                                                   parCdContaCorrenteTCE,
                                                                   parTipoLancamento,
                                                                   parNrSequencia,
                                                                   False,
                                                                   vlngCodAplic,
                                                                   parMensagemErro) Then
                                        Exit Function
                                    End If

                                    ' Same mapping as the counterpart path, but a zero result is
                                    ' handled by the special rules that follow rather than
                                    ' rejected at once.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                                                                                                  vlngCodFonte,
                                                                                                                                  vlngCodAplic)

                                    ' For accounts 104, 105 and 108 outside "SC", origin 86
                                    ' entries that are not bank transpositions can recover the
                                    ' destination from the movement's own detail by unit, sequence
                                    ' and system sequence.
                                    If parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 0 AndAlso
                                        glbUFPrefeitura <> "SC" AndAlso
                                        (parCdContaCorrenteTCE = 105 OrElse
                                         parCdContaCorrenteTCE = 104 OrElse
                                         parCdContaCorrenteTCE = 108) Then

                                        If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 86 AndAlso
                                            Not FunidOrigemTransposicaoContasBancarias(parDadosLancamentoContabil.FieldByName("cdHistoricoSistemaTela").AsInteger) Then

                                            parMovimentoCC.FieldByName(vstrComplemento).AsInteger = ObterSQL_FonteDestinacao_Conta_Movimento_CC_MSC(
                                                parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate,
                                                parCdUnidadeGestora,
                                                parNrSequencia,
                                                parnrSequenciaSistema)

                                        End If


                                    End If

                                    'SOMENTE PARA A LHA 12 DA ENTRADA ou 18 da ENTRADA - 21/07/2015
                                    If Not RateioReceitaOrcamentariaVinculadaFonte(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                   parnrSequenciaSistema,
                                                                                   parcdTipoMovimentoOrigem,
                                                                                   glfCC_MSC,
                                                                                   parCdContaCorrenteTCE,
                                                                                   parMensagemErro) Then
                                        Exit Function
                                    End If


                                    ' -1 for both codes means the lookups pointed to the Dívida
                                    ' Fundada registration. It is loaded by unit, code, system
                                    ' sequence and date to report which record lacks the source.
                                    If vlngCodFonte = -1 AndAlso vlngCodAplic = -1 Then

                                        vclsDividaFundada.LoadFromContainer(funRetornaContainerDadosDividaFundada(parDadosLancamentoContabil.FieldByName("CdUnidadeGestora").AsInteger,
                                                                                                                  parDadosLancamentoContabil.FieldByName("cdDividaFundada").AsInteger,
                                                                                                                  parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger,
                                                                                                                  parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate),
                                                                            "",
                                                                            False)

                                        ' When the record is found, the message lists group, code
                                        ' and vigência, adapting its wording to
                                        ' glbidUtilizaAplicacao (Com, Detalhado or Nao), and the
                                        ' call ends with False.
                                        If Not vclsDividaFundada.EOF Then
                                            parMensagemErro = vbCrLf & "O cadastro da Dívida Fundada abaixo não possui a Fonte de Recurso"
                                            If glbidUtilizaAplicacao = enuidAplicacao.Com Then
                                                parMensagemErro = String.Concat(parMensagemErro, " e o Código de Aplicação")
                                            ElseIf glbidUtilizaAplicacao = enuidAplicacao.Detalhado Then
                                                parMensagemErro = String.Concat(parMensagemErro, " e o Detalhamento da Fonte de Recurso")
                                            End If
                                            If glbidUtilizaAplicacao = enuidAplicacao.Nao Then
                                                parMensagemErro = String.Concat(parMensagemErro, " informada:")
                                            Else
                                                parMensagemErro = String.Concat(parMensagemErro, " informados:")
                                            End If

                                            parMensagemErro = String.Concat(parMensagemErro, vbCrLf & vbCrLf & "Grupo UG = ", CStr(vclsDividaFundada.FieldByName("cdGrupoUnidadeGestora").AsInteger))
                                            parMensagemErro = String.Concat(parMensagemErro, vbCrLf & "Código = ", CStr(vclsDividaFundada.FieldByName("cdDividaFundada").AsInteger))
                                            parMensagemErro = String.Concat(parMensagemErro, vbCrLf & "Vigência = ", CStr(vclsDividaFundada.FieldByName("dtVigencia").AsDate))

                                            parMensagemErro = String.Concat(parMensagemErro, vbCrLf & vbCrLf & "Acesse a funcionalidade 'CP\Cadastros\Dívida Fundada' para realizar a manutenção.")

                                            Exit Function
                                        Else
                                            ' When the record cannot be found, only a generic
                                            ' message is set and processing continues, so the text
                                            ' can be replaced later.
                                            parMensagemErro = vbCrLf & "Não foi possível localizar o cadastro da Dívida Fundada para verificar a necessidade de manutenção em seu cadastro."
                                        End If
                                        ' The container is released after use; it is loaded only
                                        ' on the -1/-1 path.
                                        vclsDividaFundada = Nothing
                                    Else

                                        'Projeto: 2196 - Orc. Impositivo (Emendas)
                                        'SIMPL-715

                                        If parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 0 Then
                                            ' Recalculating account 107 from SerieHistoricaDespesa
                                            ' accepts a zero destination silently; every other
                                            ' case goes through the test below.
                                            If Not (glfRefazMovimentoCC AndAlso parCdContaCorrenteTCE = 107 AndAlso
                                                parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.SerieHistoricaDespesa) Then

                                                ' Same possible-mapping test as the counterpart
                                                ' path. A recalculation keeps the message and
                                                ' continues, while a normal run returns False.
                                                If (glbidUtilizaAplicacao <> enuidAplicacao.Nao AndAlso (vlngCodAplic > 0)) OrElse _
                                                   (glbidUtilizaAplicacao = enuidAplicacao.Nao AndAlso (vblnSFVinculado <> False)) Then

                                                    parMensagemErro = funRetornaMensagemRelacionamentoFonteDestinacao(vlngCodFonte, vlngCodAplic, False)

                                                    If Not glfRefazMovimentoCC Then Return False

                                                End If
                                            End If
                                        End If

                                    End If


                                    ' A zero source from a lancamento contábil origin forces the
                                    ' destination to 0 when fonte zero is not registered and the
                                    ' account is not in the source group. This step comes after
                                    ' the error checks, so it can clear a value recovered above.
                                    If vlngCodFonte = 0 AndAlso
                                        funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) AndAlso
                                        Not fugExisteFonteRecursoZero() AndAlso Not CacheCadastrosMSC.ContaPertenceGrupoFonteRecurso(vlngIdFonteDestinacao) Then
                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 0
                                    End If


                                Case 137, 147

                                    ' Entries with a positive revenue code take the revenue
                                    ' complement; all others take the expense complement, which
                                    ' also reads values already written into parMovimentoCC.
                                    If parDadosLancamentoContabil.FieldByName("cdReceita").AsInteger > 0 Then

                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = funCalcularComplementoReceita(vstrComplemento, _
                                                                                                                  glfCC_MSC, _
                                                                                                                  parDadosLancamentoContabil)
                                    Else

                                        parMovimentoCC.FieldByName(vstrComplemento).AsInteger = funCalcularComplementoDespesa(parMovimentoCC, _
                                                                                                                  parDadosLancamentoContabil, _
                                                                                                                  parCdComplementoFonteDespesa)
                                    End If


                                ' Element 138 stores the counterpart account of this sequence.
                                Case 138

                                    'SIMPL-20
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = funRetornacdContraPartida(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                                                      parNrSequencia)

                                Case 139

                                    ' The stored side is the opposite of the line's side: "D"
                                    ' becomes "C", and any other value becomes "D".
                                    parMovimentoCC.FieldByName(vstrComplemento).AsString = IIf(parTipoLancamento = "D", "C", "D")


                                Case 140

                                    parMovimentoCC.FieldByName(vstrComplemento).AsDate = parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate


                                Case 141

                                    ' The agreement type is looked up by commitment number, unit
                                    ' and year.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = funRetornaTipoConvenio(parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString,
                                                                                                                    parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                                                    parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger)

                                Case 143 'simpl-1103

                                    ' The contracting type is computed from the entry's own value
                                    ' for the same field name.
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = FunCalcularTipoContratacao(parDadosLancamentoContabil.FieldByName(vstrComplemento).AsInteger)


                                Case 146

                                    ' The institution type comes from the cached managing unit
                                    ' record.
                                    Dim objUG As UnidadeGestoraViewModel = CacheCadastros.ObterUnidadeGestora(parCdUnidadeGestora)
                                    parMovimentoCC.FieldByName(vstrComplemento).AsInteger = objUG.TipoInstituicaoES

                                Case Else

                                    ' Unlisted elements copy the same-named field from the entry
                                    ' when it exists. Otherwise the field keeps its preloaded or
                                    ' blank value and the missing check below decides.
                                    If parDadosLancamentoContabil.FieldExists(vstrComplemento) Then
                                        parMovimentoCC.FieldByName(vstrComplemento).Value = parDadosLancamentoContabil.FieldByName(vstrComplemento).Value
                                    End If
                            End Select
                        End If

                    End If

                    ' Searched elements count as informed and jump to the multiples checks. The
                    ' exception is element 56 on a lancamento contábil origin, which still passes
                    ' through the zeroing and missing rules.
                    If vblnSearchMovimentoCC Then

                        If parElementosCC.FieldByName("idElementoComum").AsInteger <> 56 OrElse Not funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then
                            parElementosCC.FieldByName("NaoInformado").AsInteger = 0
                            GoTo VerificaMultiplos
                        End If

                    End If

                    ' Zeroing rules run before the missing check. An element that an MSC or TCE
                    ' rule says must be zero is stored as 0 and counts as informed, so it can
                    ' never raise a missing-element error.
                    If funZeraFonteDestinacaoMSC(parCdContaCorrenteTCE,
                                        parElementosCC.FieldByName("idElementoComum").AsInteger,
                                        parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString) Then
                        parMovimentoCC.FieldByName(vstrComplemento).Value = 0
                        parElementosCC.FieldByName("NaoInformado").AsInteger = 0

                    ElseIf funZeraFonteRecursoCodigoAplicacaoTCE(parCdContaCorrenteTCE,
                                        parElementosCC.FieldByName("idElementoComum").AsInteger,
                                        parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString) Then
                        parElementosCC.FieldByName("NaoInformado").AsInteger = 0
                        parMovimentoCC.FieldByName(vstrComplemento).Value = 0

                    ElseIf parElementosCC.FieldByName("idElementoComum").AsInteger = 20 AndAlso
                            funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) AndAlso
                            Not vblnSFVinculado Then

                        ' For element 20 on a lancamento contábil origin without a linked source,
                        ' the element is marked not informed (-1) directly, whatever value is
                        ' stored.
                        parElementosCC.FieldByName("NaoInformado").AsInteger = -1

                    Else

                        ' From 2022, element 147 on a lancamento contábil origin counts as
                        ' informed. This does not apply to movement adjustments and balance
                        ' transfers, and complementary entries accepted by
                        ' FunLCPAjusteLanctosComplementares go to the normal missing check
                        ' instead.
                        If glbExercicio >= 2022 AndAlso parElementosCC.FieldByName("idElementoComum").AsInteger = 147 _
                           AndAlso funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then

                            If (Not funLCPAjusteMovtoCC(parDadosLancamentoContabil) AndAlso Not funLCPTransferenciaSaldo(parDadosLancamentoContabil, paridLancamento)) Then

                                If parDadosLancamentoContabil.FieldByName("inLancamentoComplementar").AsBoolean Then

                                    If FunLCPAjusteLanctosComplementares(parDadosLancamentoContabil) Then
                                        GoTo NaoByFonteDeRecurso
                                    End If

                                End If

                                parElementosCC.FieldByName("NaoInformado").AsInteger = 0
                                GoTo VerificaMultiplos

                            End If

                        End If

' Normal missing check. It applies to elements without classification, and to every element of a
' lancamento contábil origin; an element with a classification from another origin keeps its
' earlier NaoInformado.
NaoByFonteDeRecurso:

                        If parElementosCC.FieldByName("idClassificacao").AsInteger = 0 _
                            OrElse funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then
                            ' CInt of a Boolean gives -1 for True and 0 for False, so a field that
                            ' funIdCampoNaoInformado reports as empty sets NaoInformado to -1.
                            parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(funIdCampoNaoInformado(parElementosCC.FieldByName("idElementoComum").AsInteger,
                                                                                                parMovimentoCC.FieldByName(vstrComplemento)))
                        End If

                    End If

' Multiples check and final validation. They run only in a recalculation, or for origins that are
' not lancamento contábil and not the "ES" account 36 Dívida Fundada case.
VerificaMultiplos:

                    'verificar se o Elemento Comum pode ficar vazio

                    If glfRefazMovimentoCC OrElse
                        (funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) = False AndAlso
                         funContaCorrenteTCE_ES_36_Divida_Fundada(vblnEstado_ES,
                                                                  parCdContaCorrenteTCE,
                                                                  parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) = False) Then


                        'verificar se são multiplos elementos
                        'SIMPL-615

                        vblnContaCorrente_03 = InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, "15,16") And
                                               glbUFPrefeitura = "SP" And
                                               parCdContaCorrenteTCE = 3 And
                                               glbExercicio >= 2014

                        ' vblnContaCorrente_03 (set just above) needs origin 15 or 16,
                        ' glbUFPrefeitura "SP", account 3 and exercise 2014 or later. The "ES"
                        ' flag for account 38 needs origin 27 to 30. Both are evaluated fresh for
                        ' each element.
                        vblnContaCorrente38 = vblnEstado_ES AndAlso
                                              parCdContaCorrenteTCE = 38 AndAlso
                                              InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, "27,28,29,30")

                        ' Account 36 in "ES" uses its own multiples lookup for the listed origins.
                        vblnContaCorrente36 = vblnEstado_ES AndAlso
                                              parCdContaCorrenteTCE = 36 AndAlso
                                              InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger,
                                                    "3,4,5,6,7,8,9,10,82,83,15,16,13,14,179,1,2")

                        ' When the 27/13 multiples apply, NaoInformado becomes 0 if candidates
                        ' were found and -1 otherwise, and their presence marks the element as
                        ' searched.
                        If ProcessarElementosMultiplos27_13(glbExercicio, parDadosLancamentoContabil, glbUFPrefeitura, parCdContaCorrenteTCE, parcdTipoMovimentoOrigem) Then
                            parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(Not funRetornaMultiplos03_27_13_104(parDadosLancamentoContabil, False, glfMovimentoMultiplos27_13CC, parMensagemErro, False))
                            vblnSearchMovimentoCC = glfMovimentoMultiplos27_13CC.Count > 0
                        End If

                        ' The 104 multiples apply only with glfCC_MSC, either because element 133
                        ' found 104 candidates or, under glbUsaAudesp, for origins 15 and 16 when
                        ' this element is still not informed.
                        Dim vblnMultiplos104 As Boolean = glfCC_MSC And
                                                          (vblnContaCorrente27e13Na104 OrElse
                                                           (glbUsaAudesp AndAlso
                                                            parElementosCC.FieldByName("NaoInformado").AsInteger <> 0 AndAlso
                                                            InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, "15,16")))

                        ' And binds tighter than Or, so this holds for every account 107, and for
                        ' account 109 only when dtAnoEmissao is 0.
                        vblnContaCorrente27e13Pagto = parCdContaCorrenteTCE = 107 Or
                                                      parCdContaCorrenteTCE = 109 And
                                                      parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger = 0

                        vblnContaCorrenteRS = parCdContaCorrenteTCE = 101

                        ' On this path vblnContaCorrente27e13Na104 is set again from the candidate
                        ' count, so it carries the latest result into the following elements.
                        If vblnMultiplos104 Then
                            parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(Not funRetornaMultiplos03_27_13_104(parDadosLancamentoContabil, False, glfMovimentoMultiplos104CC, parMensagemErro, False))
                            vblnContaCorrente27e13Na104 = glfMovimentoMultiplos104CC.Count > 0
                            vblnSearchMovimentoCC = glfMovimentoMultiplos104CC.Count > 0
                        End If

                        ' The 107/109 multiples are used only when recalculating
                        ' SerieHistoricaDespesa entries.
                        If vblnContaCorrente27e13Pagto AndAlso glfRefazMovimentoCC AndAlso parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.SerieHistoricaDespesa Then
                            parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(Not funRetornaMultiplos107e109(parContaContabil,
                                                                                                                   parDadosLancamentoContabil,
                                                                                                                   parcdTipoMovimentoOrigem,
                                                                                                                   parCdContaCorrenteTCE,
                                                                                                                   parTipoLancamento,
                                                                                                                   parNrSequencia))
                            vblnSearchMovimentoCC = glfMovimentoMultiplos107e109CC.Count > 0
                        End If


                        'PROJETO - 7011
                        If vblnContaCorrenteRS AndAlso
                            glfRefazMovimentoCC AndAlso
                            parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.SerieHistoricaDespesa Then

                            ' For account 101 in a recalculation of SerieHistoricaDespesa, only
                            ' entries whose complementary history exactly equals this text use the
                            ' 101 multiples.
                            If parDadosLancamentoContabil.FieldByName("dsComplementoHistorico").AsString.Equals("Transferência das Contas de Patrimônio Líquido do Exercício para Exercícios Anteriores") Then
                                parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(Not funRetornaMultiplos101(parDadosLancamentoContabil,
                                                                                                                       parCdContaCorrenteTCE,
                                                                                                                       parNrSequencia))
                                vblnSearchMovimentoCC = glfMovimentoMultiplos101CC.Count > 0

                            End If
                        End If


                        ' Recalculated SerieHistoricaDespesa entries whose history mentions a
                        ' balance transfer, or a due-date change outside account 109, rebuild the
                        ' MSC detail from the TCE movement of this sequence.
                        If glfRefazMovimentoCC AndAlso parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.SerieHistoricaDespesa Then
                            If parDadosLancamentoContabil.FieldByName("dsComplementoHistorico").AsString.Contains("Transferência de saldos entre contas correntes") OrElse
                                    (parDadosLancamentoContabil.FieldByName("dsComplementoHistorico").AsString.Contains("Alteração da data de vencimento de") And
                                     Not parCdContaCorrenteTCE = 109) Then
                                parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(Not refazMovimentoMSCPeloMovimentoTCE(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                                                                                                  parNrSequencia,
                                                                                                                                  parNrSequencia,
                                                                                                                                  ""))

                                vblnSearchMovimentoCC = glfRefazMovimentoMSCPeloMovimentoTCE.Count > 0
                            End If
                        End If


                        'PROJETO: 3834 - Recalculo seu MSC ao mudar o tipo de Liquidação de Despesa - LCP 14/07/2016
                        'O refaz é executado, somente através da opção da Adequação do MSC Refaz

                        'PROJETO BACKLOG 8513
                        'OU, SE A UF USA A ALTERAÇÃO DO TIPO DO EMPENHO ATRAVES DO REFAZ MSC

                        If parCC_DDR OrElse vblnContaCorrente20Rateio OrElse
                            (glfRefazMovimentoCC AndAlso funContabilizacaoNivelDDR() AndAlso Not glfCC_MSC AndAlso
                                        parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = 2) Then

                            'A 1620 E 1622 UTILIZA AS MESMAS CONTAS, ENTÃO TEMOS QUE FAZER UM TRATAMENTO MANUAL PARA VALIDAR OS MULTIPLOS
                            'HOJE SER USAO ESSE TRATAMENTO MANUAL PARA OS DEMAIS ELEMENTOS QUE UTILIZAM AS MESMAS CONTAS

                            If glfMovimentoFonteRecursoCC.Count = 0 AndAlso
                                Not funZeraFonteRecursoCodigoAplicacaoTCE(parCdContaCorrenteTCE,
                                                        parElementosCC.FieldByName("idElementoComum").AsInteger,
                                                        parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString) Then

                                ' In DDR, in RS rateio, or in a non-MSC recalculation of idEmpenho
                                ' 2 entries, a missing source or application is resolved from the
                                ' 27/13 multiples when no single source candidate exists. If that
                                ' also fails, the normal missing check decides again.
                                If parElementosCC.FieldByName("idElementoComum").AsInteger = 20 _
                                    OrElse parElementosCC.FieldByName("idElementoComum").AsInteger = 21 Then
                                    parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(Not funRetornaMultiplos03_27_13_104(parDadosLancamentoContabil, parCC_DDR, glfMovimentoMultiplos27_13CC, parMensagemErro, False))

                                    If parElementosCC.FieldByName("NaoInformado").AsInteger = -1 Then
                                        parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(funIdCampoNaoInformado(parElementosCC.FieldByName("idElementoComum").AsInteger, parMovimentoCC.FieldByName(vstrComplemento)))
                                    End If

                                Else
                                    ' Other elements consult the 27/13 multiples only when they
                                    ' are still marked -1.
                                    If parElementosCC.FieldByName("NaoInformado").AsInteger = -1 Then
                                        parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(Not funRetornaMultiplos03_27_13_104(parDadosLancamentoContabil, parCC_DDR, glfMovimentoMultiplos27_13CC, parMensagemErro, False))
                                    End If
                                End If
                            End If
                        End If

                        ' Only one candidate collection should feed the search. 27/13 multiples
                        ' take precedence over single source candidates, and between 104 and 27/13
                        ' the one matching vblnMultiples104 is kept.
                        If glfMovimentoFonteRecursoCC.Count > 0 Then
                            If glfMovimentoMultiplos27_13CC.Count > 0 Then
                                glfMovimentoFonteRecursoCC.DeleteAll()
                            End If
                        End If

                        If vblnMultiplos104 Then
                            If glfMovimentoMultiplos104CC.Count > 0 Then
                                If glfMovimentoMultiplos27_13CC.Count > 0 Then
                                    glfMovimentoMultiplos27_13CC.DeleteAll()
                                End If
                            End If
                        Else
                            If glfMovimentoMultiplos104CC.Count > 0 Then
                                If glfMovimentoMultiplos27_13CC.Count > 0 Then
                                    glfMovimentoMultiplos104CC.DeleteAll()
                                End If
                            End If
                        End If

                        ' For the account 03 case, NaoInformado is overwritten only when
                        ' candidates exist, and the search flag follows the candidate count even
                        ' if NaoInformado was left as it was.
                        If vblnContaCorrente_03 Then

                            vblnContaCorrente_03 = Not funRetornaMultiplos03_27_13_104(parDadosLancamentoContabil, False, glfMovimentoMultiplos_03CC, parMensagemErro, False)

                            If glfMovimentoMultiplos_03CC.Count > 0 Then
                                parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(vblnContaCorrente_03)
                            End If
                            vblnSearchMovimentoCC = (glfMovimentoMultiplos_03CC.Count > 0)
                        End If

                        ' The 38 multiples follow the same pattern as account 03.
                        If vblnContaCorrente38 Then

                            vblnContaCorrente38 = Not funRetornaMultiplos_38(parDadosLancamentoContabil)

                            If glfMovimentoMultiplos_38CC.Count > 0 Then
                                parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(vblnContaCorrente38)
                            End If
                            vblnSearchMovimentoCC = (glfMovimentoMultiplos_38CC.Count > 0)
                        End If

                        If vblnContaCorrente36 Then

                            ' The 36 multiples may set parMensagemErro. The later validation
                            ' checks that message before writing its own, so this text is not
                            ' overwritten.
                            vblnMultiplos36NaoInformado = Not funRetornaMultiplos_36(parContaContabil,
                                                                                     parDadosLancamentoContabil,
                                                                                     parcdTipoMovimentoOrigem,
                                                                                     parCdContaCorrenteTCE,
                                                                                     parTipoLancamento,
                                                                                     parNrSequencia,
                                                                                     parMensagemErro)
                            ' Element 127 is excluded, so its NaoInformado is never replaced by
                            ' the 36 multiples result.
                            If (glfMovimentoMultiplos_36CC.Count > 0 AndAlso parElementosCC.FieldByName("idElementoComum").AsInteger <> 127) Then
                                parElementosCC.FieldByName("NaoInformado").AsInteger = CInt(vblnMultiplos36NaoInformado)
                            End If
                            vblnSearchMovimentoCC = (glfMovimentoMultiplos_36CC.Count > 0)

                            'SIMPL-1170

                        End If

                        ' Final validation, reached only for elements still marked as missing
                        ' (non-zero).
                        If parElementosCC.FieldByName("NaoInformado").AsInteger <> 0 Then

                            ' Only elements of type 1 are validated. The empty branches below
                            ' accept without error: a 133 with a non-linked source, creditor 27 in
                            ' historical series or revenue deductions outside recalculation,
                            ' entries of idSistema 3 or 5, and source/application under DDR.
                            If parElementosCC.FieldByName("idTipo").AsInteger = 1 Then

                                'PROJETO: 3157 / SIMPL-251 - Registro de Pagamento 
                                ' A Mensagem de Atenção será incluída após a gravação do Lançamento Contábil.
                                If parElementosCC.FieldByName("idElementoComum").AsInteger = 133 _
                                    AndAlso vblnFonteRecursoNeo Then

                                ElseIf parElementosCC.FieldByName("idElementoComum").AsInteger = 27 AndAlso (parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.SerieHistoricaDespesa OrElse FunIdOrigemDeducaoReceita(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)) AndAlso Not glfRefazMovimentoCC Then

                                Else
                                    If parDadosLancamentoContabil.FieldByName("idSistema").AsInteger = 3 OrElse parDadosLancamentoContabil.FieldByName("idSistema").AsInteger = 5 Then

                                    Else

                                        If parCC_DDR AndAlso
                                            (parElementosCC.FieldByName("idElementoComum").AsInteger = 20 OrElse parElementosCC.FieldByName("idElementoComum").AsInteger = 21) Then

                                        Else

                                            'SIMPL-220
                                            If Not glfRefazMovimentoCC Then
                                                ' Outside recalculation, a missing element ends the
                                                ' call with False. The message is written unless the
                                                ' 36 multiples already supplied one, and RS rateio
                                                ' gets its dedicated text.
                                                If Not vblnContaCorrente36 OrElse String.IsNullOrEmpty(parMensagemErro) Then
                                                    If vblnContaCorrente20Rateio Then

                                                        parMensagemErro = RetornaMensagemPagtoExtraRS()

                                                    Else

                                                        'SIMPL-220
                                                        parMensagemErro = String.Concat("Não foi definido o elemento '", parElementosCC.FieldByName("dsFinalidade").AsString, "'. ")
                                                        parMensagemErro = String.Concat(parMensagemErro,
                                                                                    funVerificarMontagemMensagemComplementoMSC(CType(parElementosCC.FieldByName("idElementoComum").AsInteger,
                                                                                                                                 enumElementoComum)))
                                                    End If
                                                End If

                                                Return False

                                            End If

                                            'SGF-INSCRICAO

                                            Select Case glbUFPrefeitura

                                                ' In a recalculation for "SP", missing source,
                                                ' application and creditor get fixed defaults; the
                                                ' application default goes through
                                                ' fugRetornaidCdAplicacao.
                                                Case "SP"

                                                    Select Case parElementosCC.FieldByName("idElementoComum").AsInteger

                                                        Case 20
                                                            parMovimentoCC.FieldByName(vstrComplemento).Value = 1

                                                        Case 21
                                                            parMovimentoCC.FieldByName(vstrComplemento).Value = fugRetornaidCdAplicacao(1100000, 0)

                                                        Case 27
                                                            parMovimentoCC.FieldByName(vstrComplemento).Value = CShort(1)

                                                    End Select

                                            End Select

                                            ' If the element is still empty after the defaults,
                                            ' recalculation of these origins marks the entry for
                                            ' manual adjustment (status 2) and moves on. The other
                                            ' origins record status 5 with the message and set the
                                            ' error flag.
                                            If funIdCampoNaoInformado(parElementosCC.FieldByName("idElementoComum").AsInteger, parMovimentoCC.FieldByName(vstrComplemento)) Then

                                                If glfRefazMovimentoCC Then

                                                    If funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) OrElse
                                                        funIdOrigemAjusteMovtoCC(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) OrElse
                                                        (parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = 2 AndAlso parCdContaCorrenteTCE = 99) Then

                                                        'SGF-INSCRICAO
                                                        glfidStatus = 2
                                                        glfdsStatus = "Lançamento Contábil deve ser ajustado manualmente"
                                                        parElementosCC.FieldByName("NaoInformado").AsInteger = 0

                                                        If parElementosCC.FieldByName("idElementoComum").AsInteger = 81 _
                                                            OrElse parElementosCC.FieldByName("idElementoComum").AsInteger = 82 Then
                                                            ' Elements 81 and 82 get the placeholder 9999 so the
                                                            ' row is not left empty while it waits for manual
                                                            ' adjustment.
                                                            parMovimentoCC.FieldByName(vstrComplemento).AsInteger = 9999
                                                        End If

                                                        ' The GoTo skips the status-5 path and the
                                                        ' background check, so the entry is only flagged and
                                                        ' the loop continues with the next element.
                                                        glfRefazRequerManutencao = True

                                                        GoTo ProximoElemento

                                                    End If

                                                End If

                                                ' Elements 131 and 132 keep the message already
                                                ' built by their nature-mapping check, and an
                                                ' earlier 36 multiples message is not overwritten.
                                                If Not vblnContaCorrente36 OrElse
                                                    (vblnContaCorrente36 AndAlso String.IsNullOrEmpty(parMensagemErro)) Then

                                                    'SIMPL-669

                                                    If parElementosCC.FieldByName("idElementoComum").AsInteger <> 132 AndAlso
                                                        parElementosCC.FieldByName("idElementoComum").AsInteger <> 131 Then

                                                        'SIMPL-220
                                                        parMensagemErro = String.Concat("Não foi definido o elemento '", parElementosCC.FieldByName("dsFinalidade").AsString, "'. ")
                                                        parMensagemErro = String.Concat(parMensagemErro, funVerificarMontagemMensagemComplementoMSC(CType(parElementosCC.FieldByName("idElementoComum").AsInteger,
                                                                                                                                                          enumElementoComum)))

                                                    End If
                                                End If

                                                ' Status 5 records the missing element for this
                                                ' recalculation without ending it; NaoInformado is
                                                ' reset to 0 so the background check below does not
                                                ' also stop the call.
                                                glfidStatus = 5
                                                glfdsStatus = parMensagemErro

                                                parElementosCC.FieldByName("NaoInformado").AsInteger = 0
                                                glfRefazMovimentoCCErros = True

                                            Else
                                                ' Reached when an "SP" default filled the element:
                                                ' status 2 reports the added content and the element
                                                ' counts as informed.
                                                parMensagemErro = String.Concat("Conteúdo para o elemento '", parElementosCC.FieldByName("dsFinalidade").AsString, "' adicionado.")
                                                glfidStatus = 2
                                                glfdsStatus = parMensagemErro
                                                parElementosCC.FieldByName("NaoInformado").AsInteger = 0
                                            End If
                                        End If
                                    End If

                                End If

                            End If

                        End If

                        'ação = 8838 - verifica se o elemento é bloqueante, pois no refaz msc futuramnete sera gerado.
                        If ExecucaoSistemaSegundoPlano And parElementosCC.FieldByName("NaoInformado").AsInteger = -1 Then

                            ' In a background run, an element still marked -1 stops the call: the
                            ' message is built, idErroContabilizacaoContaSintetica is set to 1 on
                            ' the entry and the function returns False. The And evaluates both
                            ' operands.
                            parMensagemErro = String.Concat("Não foi definido o elemento '", parElementosCC.FieldByName("dsFinalidade").AsString, "'. ")
                            parMensagemErro = String.Concat(parMensagemErro,
                                                funVerificarMontagemMensagemComplementoMSC(CType(parElementosCC.FieldByName("idElementoComum").AsInteger,
                                                enumElementoComum)))

                            parDadosLancamentoContabil.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1
                            Return False

                        End If

                    End If

' Label used by the manual-adjustment path; every element, with or without the jump, advances the
' cursor here.
ProximoElemento:
                    parElementosCC.MoveNext()

                Loop

            End If

            ' Both the reversal and the recalculation paths end here, and the DDR reversal step
            ' decides the final result.
            Return funCarregaValoresEstornoDDR(parElementosCC, parMovimentoCC, parCC_DDR, paridEstorno, parCdUnidadeGestora, parnrSequenciaSistema, parTipoLancamento, parCdContaCorrenteTCE)

        Catch excecao As Exception
            ' Exceptions are passed to TratamentoExcecoes. Because funCarregaValores was set to
            ' False at the start, the function returns False unless that call does not return.
            TratamentoExcecoes.sugRepassaMensagemExcecao(excecao)
        End Try


    End Function


End Class
