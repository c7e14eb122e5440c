' Handles the print button of the payment-by-date report. It checks the period, órgão, unidade,
' departamento, fonte de recurso and tipo fields, then writes a consulta log entry. It then builds
' SQL text in the shared glbSQL string and reuses that string for up to three queries, each opened
' forward-only and read-only. The first query fills snpEmpenhoAcumulado, the second fills
' snpRelatorio and the third, built only for some filter choices, fills snpMvtoRetencao. When
' optMovimentacoes(1) is selected, SubCarregarMovtoDetalharRetencaodaLiquidacao is called in place
' of the last two queries. The same field-driven filters are appended to each query, so a change
' to one filter has to be repeated in every copy before ImprimePagamentos runs and the form is
' cleared.
#Region " Imports "

Imports SULibrary
Imports SULibrary.TipoRecordset
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports VBLibrary.VBRUN.MousePointerConstants
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

#End Region

Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

#Region " SuperBombril "

    '*------------------------------------------------------------------------*
    '* Processa Função do botão Imprimir da ButtonBar                         *
    '*------------------------------------------------------------------------*
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Stays empty unless a specific natureza is chosen. It is concatenated into SQL only
        ' inside the same funTodasNaturezaDespesa() = False checks that fill it, so the IN list is
        ' filled whenever that function answers the same way on each call.
        Dim locNatureza As String = ""

        ' Reset on every run so a true value left from an earlier print does not carry over. It
        ' becomes true again only when the first query below returns rows.
        locMovtoAcumulado = False

        ' Each check returns focus to the failing field and leaves before logging or any query
        ' work, so rejected input writes nothing to the consulta log. locdtInicial and locdtFinal,
        ' passed here, later bound the date range of every query.
        If Not supValidaData(mskdtInicial, locdtInicial) Then
            supVoltaCampo(mskdtInicial)
            Exit Sub
        End If
        If Not supValidaData(mskdtFinal, locdtFinal) Then
            supVoltaCampo(mskdtFinal)
            Exit Sub
        End If

        ' Órgão and unidade are always required; departamento is required only when
        ' glbUsaDepartamento is set.
        If Not supCampoPreenchido(mskcdOrgao) Then Exit Sub
        If Not supCampoPreenchido(mskcdUnidade) Then Exit Sub

        If glbUsaDepartamento Then
            If Not supCampoPreenchido(mskcdDepartamento) Then Exit Sub
        End If

        ' The empty Then branch means pass. A non-empty Description short-circuits the OrElse so
        ' supCampoPreenchido is not called; only when Description is empty does supCampoPreenchido
        ' decide, and a False result exits.
        If Not (mskcdFonteRecurso.Description = "") OrElse supCampoPreenchido(mskcdFonteRecurso) Then
        Else
            Exit Sub
        End If

        ' Three checkboxes give eight combinations. Rejecting the all-unchecked case here leaves
        ' seven, and each of those seven has its own cdTipoEmpenho branch further down.
        If chkOrdinario.Value = vbUnchecked And chkGlobal.Value = vbUnchecked And chkEstimativa.Value = vbUnchecked Then
            supSMsgBox("M1588 - Assinale pelo menos um dos Tipos!", vbExclamation)
            supVoltaCampo(chkOrdinario)
            Exit Sub
        End If

        ' glbFuncao and glbServico describe the request for the log entry. Dates are shown as
        ' dd/mm/yyyy, and the departamento part is appended only when glbUsaDepartamento is set.
        glbFuncao = Caption
        glbServico = "Relatório: data " & Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & "-" & Format6(locdtFinal, "dd/mm/yyyy", 0, 0) & " órgão " & mskcdOrgao.Text & " unidade " & mskcdUnidade.Text & If(Not glbUsaDepartamento, "", " Departamento " & mskcdDepartamento.Text)

        ' If the log write fails, the method leaves before the button is disabled and the pointer
        ' changed, so the form stays usable.
        If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
            Exit Sub
        End If

        ' Loads the report configuration for loccdRelatorio from the ODBC database before any data
        ' query runs.
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

        ' Disabled and set to an hourglass for the rest of the run; the pointer goes back to
        ' vbDefault only after the recordsets have been read.
        sbbButtonBar.ButtonEnabled("Imprime") = False
        Screen6.MousePointer = vbHourglass

        ' With a specific natureza, the mskCdCatEconomica text is resolved to an id by
        ' fugRetornaidNaturezaDespesa and passed to fugRetornaNaturezasFilhas. The returned text
        ' is placed verbatim inside IN (...). CShort raises OverflowException for an id above
        ' 32767.
        If Not funTodasNaturezaDespesa() Then
            Dim ginCdDespesa As String = VB6SpecialMethods.ByVal6(Of String)(mskCdCatEconomica.Text)
            Dim intFuturo As Integer = 0
            locNatureza = fugRetornaNaturezasFilhas(CShort(fugRetornaidNaturezaDespesa(ginCdDespesa, intFuturo, #12/30/1899#)), 2, True)
        End If

        ' First query: type 445/446 movements with a positive value and nrEmpenho '000000', joined
        ' to QueryDespesaDespesaSecundaria on the effective despesa code. Only the EOF of its
        ' result is checked in this method. Example: cdDespesaSecundaria 0 with cdDespesa 12 gives
        ' 12, while a cdDespesaSecundaria of 7 gives 7.
        glbSQL = "SELECT dtMovimento AS DataMovto,"
        glbSQL = glbSQL & " iif(Movimento.cdDespesaSecundaria = 0,Movimento.cdDespesa, Movimento.cdDespesaSecundaria) as cdDespesa,"
        glbSQL = glbSQL & " cdTipoMovimento, QueryDespesaDespesaSecundaria.cdFonteRecurso, cdContaContabil,"
        glbSQL = glbSQL & " Movimento.vlMovimento, cdOrgao, cdUnidade, nrComplHistorico, Movimento.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM Movimento, QueryDespesaDespesaSecundaria"
        ' SQL dates are written as mm/dd/yyyy between # delimiters, unlike the dd/mm/yyyy log
        ' text. Between includes both end days.
        glbSQL = glbSQL & " WHERE Movimento.dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (cdTipoMovimento = 445 Or cdTipoMovimento = 446)"
        glbSQL = glbSQL & " AND Movimento.vlMovimento > 0"
        glbSQL = glbSQL & " AND nrEmpenho = '000000' "
        glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDespesa ="
        glbSQL = glbSQL & " IIF(Movimento.cdDespesaSecundaria = 0, Movimento.cdDespesa, Movimento.cdDespesaSecundaria)"

        ' Each optional filter is added only when the field differs from its match-all value; here
        ' 99 adds no cdOrgao condition. Val gives 0 for empty or non-numeric text, so such a field
        ' filters on code 0.
        If Val(mskcdOrgao.Text) <> 99 Then
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
        End If

        ' Example: with glbTamMascaraUnidade = 2, text "99" adds no filter. With a mask of 3, the
        ' same "99" filters on cdUnidade = 99, because only 999 means no filter.
        If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
        End If

        If glbUsaDepartamento Then
            ' The match-all departamento value follows the mask length: 2 gives 99, 3 gives 999
            ' and any other length gives 9999.
            If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If
        End If

        If Val(mskcdDestino.Text) <> 99 Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDestino = " & Val(mskcdDestino.Text)
        End If

        If Val(mskcdProjAtividade.Text) <> 9999 Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        End If

        ' The fonte filter compares against glfTodasFonteRecurso instead of a fixed number.
        If Val(mskcdFonteRecurso.Text) <> glfTodasFonteRecurso Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
        End If

        If Val(mskcdBanco.Text) <> 99999 Then
            glbSQL = glbSQL & " AND Movimento.cdContaContabil = " & Val(mskcdBanco.Text)
        End If

        ' Keeps the despesa row on the same unidade gestora as the movement; without this, one
        ' movement could match rows of several UGs.
        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = QueryDespesaDespesaSecundaria.cdUnidadeGestora"

        ' Unless consolidated, results are limited to inGrupoUnidadeGestora. That text follows IN
        ' directly, so it must carry its own parentheses.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If Not funTodasNaturezaDespesa() Then
            glbSQL = glbSQL & " AND idNaturezaDespesa IN (" & locNatureza & ")"
        End If

        ' optQuebra(0) sorts by date, (1) by fonte then date, (3) by conta then date. Any other
        ' choice, including (2), falls to the Else and sorts by órgão then date.
        If optQuebra(0).Value Then
            glbSQL = glbSQL & " ORDER BY Movimento.dtMovimento"
        ElseIf optQuebra(1).Value Then
            glbSQL = glbSQL & " ORDER BY QueryDespesaDespesaSecundaria.cdFonteRecurso, Movimento.dtMovimento"
        ElseIf optQuebra(3).Value Then
            glbSQL = glbSQL & " ORDER BY Movimento.cdContaContabil, Movimento.dtMovimento"
        Else
            glbSQL = glbSQL & " ORDER BY cdOrgao, Movimento.dtMovimento"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                glbDatabaseMvtoODBC, tpForwardOnlyReadOnly, _
                glbPlataforma, snpEmpenhoAcumulado) Then Exit Sub

        ' Records whether the first query found any row; this flag was reset at the start of the
        ' method.
        If Not snpEmpenhoAcumulado.EOF Then
            locMovtoAcumulado = True
        End If

        ' Option 1 hands the natureza list to SubCarregarMovtoDetalharRetencaodaLiquidacao and
        ' skips both queries below. The EOF check and Close further down still use snpRelatorio.
        If optMovimentacoes(1).Value Then
            SubCarregarMovtoDetalharRetencaodaLiquidacao(locNatureza)
        Else

            '*-------------------------------------------------------------------- 
            ' Cria Query com o analítico de Empenhos e Movimentação de Pagamento
            '--------------------------------------------------------------------*    

            glbSQL = "SELECT      DtEmissaoEmpenho"						'+2008 
            glbSQL = glbSQL & " , Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " , Empenho.nrEmpenho"
            ' Aliases DataMovto and SequenciaSubempenho give these columns fixed names in the
            ' result, matching the DataMovto alias used in the first query.
            glbSQL = glbSQL & " , Movimento.dtMovimento AS DataMovto"
            glbSQL = glbSQL & " , cdTipoEmpenho,cdRetencao "			'+2008
            glbSQL = glbSQL & " , QueryDespesaDespesaSecundaria.cdFonteRecurso "
            glbSQL = glbSQL & " , Empenho.cdFornecedor"
            glbSQL = glbSQL & " , QueryFornecedor.nmFornecedor"
            ' The effective despesa is taken from the Empenho side here, while the join below also
            ' requires it to match the Movimento side.
            glbSQL = glbSQL & " , iif(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria) AS cdDespesa "

            glbSQL = glbSQL & " , dtAnoProcessoCompra"
            glbSQL = glbSQL & " , nrProcessoCompra"

            glbSQL = glbSQL & " , Movimento.nrSequenciaSubempenho AS SequenciaSubempenho"
            glbSQL = glbSQL & " , Movimento.cdTipoMovimento"

            ' Busca Retenção de Pamento Orçamentário
            glbSQL = glbSQL & " , CASE"
            ' When cdRetencao is 0, the movement's own conta is used. Otherwise the conta comes
            ' from PPARetencao in the database named glbPrefixoPPA & "PPA", for the UG given by
            ' funRetornacdUGRetencao and the same retention code. The row used is the one with the
            ' latest dtVigencia not after the movement date. Example: with rows valid from day 10
            ' and day 40, a movement on day 25 takes the day-10 row.
            glbSQL = glbSQL & "    WHEN Movimento.cdRetencao = 0 THEN Movimento.cdContaContabil"
            glbSQL = glbSQL & "    ELSE (SELECT R.cdContaContabil FROM "
            glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPARetencao R "
            glbSQL = glbSQL & "          WHERE R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(Movimento.cdUnidadeGestora," & glbExercicio & ") "
            glbSQL = glbSQL & "            AND R.cdRetencao = Movimento.cdRetencao "
            glbSQL = glbSQL & "            AND "
            glbSQL = glbSQL & "                R.dtVigencia = (SELECT MAX(PPAR.dtVigencia) FROM " & glbPrefixoPPA & "PPA.dbo.PPARetencao PPAR "
            glbSQL = glbSQL & "                                 WHERE PPAR.cdUnidadeGestora = R.cdUnidadeGestora "
            glbSQL = glbSQL & "                                   AND PPAR.cdRetencao = R.cdRetencao "
            glbSQL = glbSQL & "                                   AND PPAR.dtVigencia <= Movimento.dtMovimento"
            glbSQL = glbSQL & "                               ) "
            glbSQL = glbSQL & "         ) "
            glbSQL = glbSQL & "   END AS cdContaContabil "

            glbSQL = glbSQL & " , Movimento.vlMovimento "

            glbSQL = glbSQL & " , Movimento.nrComplHistorico "

            glbSQL = glbSQL & " , Empenho.cdObjetoDespesa "
            glbSQL = glbSQL & " , cdCatEmpenho "
            glbSQL = glbSQL & " , cdOrgao "
            glbSQL = glbSQL & " , cdUnidade "

            glbSQL = glbSQL & " , Movimento.cdReceita "
            glbSQL = glbSQL & " , Empenho.cdUnidadeGestora "

            'Alteração para Trazer a sequencia sistema.
            If Val(mskcdBanco.Text) <> 99999 Or optMovimentacoes(3).Value Then
                ' nrSequencia is added to the select list only when a banco is chosen or
                ' optMovimentacoes(3) is selected.
                glbSQL = glbSQL & ", Movimento.nrSequencia"
            End If
            'Alteração para Trazer a sequencia sistema.

            glbSQL = glbSQL & " FROM Empenho "
            glbSQL = glbSQL & "    , QueryFornecedor "
            glbSQL = glbSQL & "    , Movimento "
            glbSQL = glbSQL & "    , QueryDespesaDespesaSecundaria "

            ' A UG code of 9000 or more brings UnidadeGestora into the FROM list. The matching
            ' condition further down relies on that table being present.
            If Val(mskcdUG.Text) >= 9000 Then
                glbSQL = glbSQL & ", UnidadeGestora"
            End If

            ' Rows are limited both to emission year locAnoMvto and to the date range.
            glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & locAnoMvto

            glbSQL = glbSQL & "   AND Movimento.dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & "   AND Movimento.nrEmpenho = Empenho.nrEmpenho"
            glbSQL = glbSQL & "   AND Movimento.nrSequenciaSubempenho >= 0"
            ' Only movements with idEmpenho = 1, a subempenho sequence of zero or more, and a
            ' positive value are included.
            glbSQL = glbSQL & "   AND Movimento.idEmpenho = 1"
            glbSQL = glbSQL & "   AND Movimento.vlMovimento > 0"

            ' Option 0 keeps only types 445/446 and limits cdHistoricoSistema to the six listed
            ' codes. Other options accept types 445, 446, 472 and 473 with no history limit at
            ' this point.
            If optMovimentacoes(0).Value Then
                glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento = 445 Or Movimento.cdTipoMovimento = 446)"
                glbSQL = glbSQL & " AND (cdHistoricoSistema = 445 " & _
                                  "      OR cdHistoricoSistema = 446 " & _
                                  "      OR cdHistoricoSistema = 530 " & _
                                  "      OR cdHistoricoSistema = 531" & _
                                  "      OR cdHistoricoSistema = 512" & _
                                  "      OR cdHistoricoSistema = 513" & _
                                  "     )"
            Else
                glbSQL = glbSQL & " AND Movimento.cdTipoMovimento IN (445,446,472,473)"
            End If

            ' Fornecedor is joined on both Empenho and Movimento. The despesa query is likewise
            ' matched to both effective codes, so a row survives only when empenho and movement
            ' resolve to the same despesa code.
            glbSQL = glbSQL & "    AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"

            glbSQL = glbSQL & "    AND QueryDespesaDespesaSecundaria.cdDespesa ="
            glbSQL = glbSQL & "        IIF(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria)"

            glbSQL = glbSQL & "    AND QueryDespesaDespesaSecundaria.cdDespesa ="
            glbSQL = glbSQL & "        IIF(Movimento.cdDespesaSecundaria = 0, Movimento.cdDespesa, Movimento.cdDespesaSecundaria)"

            glbSQL = glbSQL & "    AND Movimento.cdFornecedor = QueryFornecedor.cdFornecedor"

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' Consulta do Fornecedor de acordo com o Tipo de Contabilizacao da UG do Pagamento
            If Val(mskcdUG.Text) >= 9000 Then
                ' For UG 9000 and above, the fornecedor's UG depends on idFormaContabilizacao: 2
                ' uses the movement's UG, and any other value uses locCdUG. Example: a UG of
                ' "9001" takes the join; a UG of "12" always uses locCdUG.
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
                glbSQL = glbSQL & "     IIF(UnidadeGestora.idFormaContabilizacao = 2, Movimento.cdUnidadeGestora, " & locCdUG & ")"
            Else
                glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
            End If


            ' The aplicação filter is checked only inside the fonte filter. It applies when
            ' glbidUtilizaAplicacao is not Nenhum and the unmasked aplicação differs from
            ' glfTodosCodigoAplicacao. The value used is glfIdCodigoAplicacao, not the field text.
            If Val(mskcdFonteRecurso.Text) <> glfTodasFonteRecurso Then
                glbSQL = glbSQL & " AND querydespesadespesasecundaria.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)

                If glbidUtilizaAplicacao <> enuidAplicacao.Nenhum Then
                    If supTiraMascara(mskcdAplicacao.Text, glfNivelRetorno) <> glfTodosCodigoAplicacao Then
                        glbSQL = glbSQL & " And Empenho.cdAplicacao = " & Val(glfIdCodigoAplicacao)
                    End If
                End If
            End If

            If Val(mskcdFuncao.Text) <> 99 Then
                glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdFuncao = " & Val(mskcdFuncao.Text)
            End If

            If Val(mskcdSubfuncao.Text) <> 999 Then
                ' The field value 999 adds no condition; any other value filters the cdPrograma
                ' column.
                glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdPrograma = " & Val(mskcdSubfuncao.Text)
            End If

            If Val(mskcdBanco.Text) <> 99999 Then
                glbSQL = glbSQL & " AND Movimento.cdContaContabil = " & Val(mskcdBanco.Text)
            End If

            If Val(mskcdOrgao.Text) <> 99 Then
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            End If

            If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            End If

            If glbUsaDepartamento Then
                If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                End If
            End If

            If Val(mskcdDestino.Text) <> 99 Then
                glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDestino = " & Val(mskcdDestino.Text)
            End If

            If Val(mskcdProjAtividade.Text) <> 9999 Then
                glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            End If

            ' The category filter is added only when the selection count differs from the list
            ' count, so selecting every item adds no condition.
            If lstCategoriaEmpenho.ListCount <> lstCategoriaEmpenho.SelCount Then
                glbSQL = glbSQL & " AND cdCatEmpenho in (" & funCategoriaEmpenhoSelecionada(2) & ") "
            End If

            '--------------------------------------------------------------------

            If chkOrdinario.Value = vbChecked And chkGlobal.Value = vbChecked And chkEstimativa.Value = vbChecked Then
                ' The single-box branches map Ordinário to code 1, Global to 2 and Estimativa to
                ' 3. Together with the rule that at least one box is checked, each of the seven
                ' remaining combinations adds exactly one condition.
                glbSQL = glbSQL & " AND cdTipoEmpenho < 4 "

            ElseIf chkOrdinario.Value = vbChecked And chkGlobal.Value = vbChecked And chkEstimativa.Value = vbUnchecked Then
                glbSQL = glbSQL & " AND cdTipoEmpenho < 3 "

            ElseIf chkOrdinario.Value = vbChecked And chkGlobal.Value = vbUnchecked And chkEstimativa.Value = vbUnchecked Then
                glbSQL = glbSQL & " AND cdTipoEmpenho = 1 "

            ElseIf chkOrdinario.Value = vbUnchecked And chkGlobal.Value = vbUnchecked And chkEstimativa.Value = vbChecked Then
                glbSQL = glbSQL & " AND cdTipoEmpenho = 3 "

            ElseIf chkOrdinario.Value = vbUnchecked And chkGlobal.Value = vbChecked And chkEstimativa.Value = vbChecked Then
                glbSQL = glbSQL & " AND (cdTipoEmpenho = 3 Or cdTipoEmpenho = 2) "

            ElseIf chkOrdinario.Value = vbUnchecked And chkGlobal.Value = vbChecked And chkEstimativa.Value = vbUnchecked Then
                glbSQL = glbSQL & " AND cdTipoEmpenho = 2 "

            ElseIf chkOrdinario.Value = vbChecked And chkGlobal.Value = vbUnchecked And chkEstimativa.Value = vbChecked Then
                glbSQL = glbSQL & " AND (cdTipoEmpenho = 1 Or cdTipoEmpenho = 3) "
            End If

            If Not funTodasNaturezaDespesa() Then
                glbSQL = glbSQL & " AND idNaturezaDespesa IN (" & locNatureza & ")"
            End If

            If optMovimentacoes(0).Value Then
                ' Option 0 additionally requires cdRetencao = 0 and excludes histories 455/456.
                ' Option 3 requires histories 455/456 with cdRetencao greater than 0. Other
                ' options add neither condition.
                glbSQL = glbSQL & " AND Movimento.cdHistoricoSistema NOT IN (455,456)"
                glbSQL = glbSQL & " AND Movimento.cdRetencao = 0 "
            ElseIf optMovimentacoes(3).Value Then
                glbSQL = glbSQL & " AND Movimento.cdHistoricoSistema in(455,456) And Movimento.cdRetencao > 0"
            End If


            ' This ordering has no Else branch, so if none of the four options is selected the
            ' query has no ORDER BY.
            If optQuebra(0).Value Then
                glbSQL = glbSQL & " ORDER BY Movimento.dtMovimento, nmFornecedor, Empenho.nrEmpenho, Movimento.nrSequenciaSubempenho"
            ElseIf optQuebra(1).Value Then
                glbSQL = glbSQL & " ORDER BY querydespesadespesasecundaria.cdFonteRecurso, Movimento.dtMovimento, nmFornecedor, Empenho.nrEmpenho, Movimento.nrSequenciaSubempenho"
            ElseIf optQuebra(2).Value Then
                glbSQL = glbSQL & " ORDER BY cdOrgao, Movimento.dtMovimento, nmFornecedor, Empenho.nrEmpenho, Movimento.nrSequenciaSubempenho"
            ElseIf optQuebra(3).Value Then
                glbSQL = glbSQL & " ORDER BY Movimento.cdContaContabil, Movimento.dtMovimento, nmFornecedor, Empenho.nrEmpenho, Movimento.nrSequenciaSubempenho"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                    glbDatabaseMvtoODBC, tpForwardOnlyReadOnly, _
                    glbPlataforma, snpRelatorio) Then Exit Sub

            '*-------------------------------------------------------------------- 
            ' Cria Query com o analítico de Retenção de empenhos
            '--------------------------------------------------------------------*    
            If Val(mskcdBanco.Text) <> 99999 Or optMovimentacoes(1).Value Or optMovimentacoes(3).Value Then
                ' Built only when a banco is chosen or option 1 or 3 is selected. It reads
                ' retention movements with histories 455 to 456 for types 445, 446, 472 and 473.
                ' It has no fornecedor join and no banco filter.
                glbSQL = "SELECT nrSequenciaSistema, Empenho.dtAnoEmissao, Empenho.nrEmpenho,"
                glbSQL = glbSQL & " nrSequenciaSubempenho AS SequenciaSubempenho, cdTipoMovimento,"

                glbSQL = glbSQL & "   CASE"
                glbSQL = glbSQL & "    WHEN Movimento.cdRetencao = 0 THEN Movimento.cdContaContabil"
                glbSQL = glbSQL & "    ELSE (SELECT R.cdContaContabil FROM "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPARetencao R "
                glbSQL = glbSQL & "          WHERE R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(Movimento.cdUnidadeGestora," & glbExercicio & ") "
                glbSQL = glbSQL & "            AND R.cdRetencao = Movimento.cdRetencao "
                glbSQL = glbSQL & "            AND "
                glbSQL = glbSQL & "                R.dtVigencia = (SELECT MAX(PPAR.dtVigencia) FROM " & glbPrefixoPPA & "PPA.dbo.PPARetencao PPAR "
                glbSQL = glbSQL & "                                 WHERE PPAR.cdUnidadeGestora = R.cdUnidadeGestora "
                glbSQL = glbSQL & "                                   AND PPAR.cdRetencao = R.cdRetencao "
                glbSQL = glbSQL & "                                   AND PPAR.dtVigencia <= Movimento.dtMovimento"
                glbSQL = glbSQL & "                               ) "
                glbSQL = glbSQL & "         ) "
                glbSQL = glbSQL & "   END AS cdContaContabil, "

                glbSQL = glbSQL & " vlMovimento, nrComplHistorico, cdReceita,Movimento.cdRetencao,"
                glbSQL = glbSQL & " Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & " FROM Movimento, Empenho, QueryDespesaDespesaSecundaria"
                glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & locAnoMvto
                glbSQL = glbSQL & " AND Movimento.dtMovimento Between #" & Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho"
                glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho >= 0"
                glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
                glbSQL = glbSQL & " AND Movimento.vlMovimento > 0"
                glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento = 445 Or Movimento.cdTipoMovimento = 446 or Movimento.cdTipoMovimento = 472 Or Movimento.cdTipoMovimento = 473)"
                glbSQL = glbSQL & " AND cdHistoricoSistema BETWEEN 455 AND 456"
                glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDespesa ="
                glbSQL = glbSQL & " IIF(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria)"
                ' Movement and empenho must share a unidade gestora, since the join on year and
                ' number alone does not include the UG.
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora "


                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If Val(mskcdFonteRecurso.Text) <> glfTodasFonteRecurso Then
                    glbSQL = glbSQL & " AND querydespesadespesasecundaria.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)

                    If glbidUtilizaAplicacao <> enuidAplicacao.Nenhum Then
                        If supTiraMascara(mskcdAplicacao.Text, glfNivelRetorno) <> glfTodosCodigoAplicacao Then
                            glbSQL = glbSQL & " And Empenho.cdAplicacao = " & Val(glfIdCodigoAplicacao)
                        End If
                    End If
                End If

                If Val(mskcdFuncao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdFuncao = " & Val(mskcdFuncao.Text)
                End If
                If Val(mskcdSubfuncao.Text) <> 999 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdPrograma = " & Val(mskcdSubfuncao.Text)
                End If

                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                End If

                If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                End If

                If glbUsaDepartamento Then
                    If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If

                If Val(mskcdDestino.Text) <> 99 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDestino = " & Val(mskcdDestino.Text)
                End If

                If Val(mskcdProjAtividade.Text) <> 9999 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                End If

                If lstCategoriaEmpenho.ListCount <> lstCategoriaEmpenho.SelCount Then
                    glbSQL = glbSQL & " AND cdCatEmpenho in (" & funCategoriaEmpenhoSelecionada(2) & ") "
                End If

                '--------------------------------------------------------------------

                If chkOrdinario.Value = vbChecked And chkGlobal.Value = vbChecked And chkEstimativa.Value = vbChecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho < 4 "

                ElseIf chkOrdinario.Value = vbChecked And chkGlobal.Value = vbChecked And chkEstimativa.Value = vbUnchecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho < 3 "

                ElseIf chkOrdinario.Value = vbChecked And chkGlobal.Value = vbUnchecked And chkEstimativa.Value = vbUnchecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho = 1 "

                ElseIf chkOrdinario.Value = vbUnchecked And chkGlobal.Value = vbUnchecked And chkEstimativa.Value = vbChecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho = 3 "

                ElseIf chkOrdinario.Value = vbUnchecked And chkGlobal.Value = vbChecked And chkEstimativa.Value = vbChecked Then
                    glbSQL = glbSQL & " AND (cdTipoEmpenho = 3 Or cdTipoEmpenho = 2) "

                ElseIf chkOrdinario.Value = vbUnchecked And chkGlobal.Value = vbChecked And chkEstimativa.Value = vbUnchecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho = 2 "

                ElseIf chkOrdinario.Value = vbChecked And chkGlobal.Value = vbUnchecked And chkEstimativa.Value = vbChecked Then
                    glbSQL = glbSQL & " AND (cdTipoEmpenho = 1 Or cdTipoEmpenho = 3) "
                End If

                If Not funTodasNaturezaDespesa() Then
                    glbSQL = glbSQL & " AND idNaturezaDespesa IN (" & locNatureza & ")"
                End If

                '
                'Existem 2 origens para o pagamento da retenção
                '	1) Criavanço -> que a Lei financeira não reconhece
                '	2) Pagamento da Retenção (cdTipoMovimento =445|446) ->que devia ser o que constribui para o resto a pagar
                '
                'Portanto, neste relatório (Relação de pagamento - Por Data) não utilizar os dois

                glbSQL = glbSQL & " ORDER BY Movimento.cdUnidadeGestora, Empenho.dtAnoEmissao,"
                ' Sorting by UG, year, empenho and subempenho keeps each empenho's retentions
                ' together in snpMvtoRetencao.
                glbSQL = glbSQL & " Empenho.nrEmpenho, nrSequenciaSubempenho"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                        glbDatabaseMvtoODBC, tpForwardOnlyReadOnly, _
                        glbPlataforma, snpMvtoRetencao) Then Exit Sub
            End If

        End If

        ' The no-records message appears only when both snpRelatorio and snpEmpenhoAcumulado are
        ' empty; otherwise ImprimePagamentos prints. snpEmpenhoAcumulado is closed on both paths.
        If snpRelatorio.EOF And snpEmpenhoAcumulado.EOF Then
            supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
            snpEmpenhoAcumulado.Close()
        Else
            ImprimePagamentos()
            snpEmpenhoAcumulado.Close()
        End If

        Screen6.MousePointer = vbDefault

        snpRelatorio.Close()

        ' snpMvtoRetencao is closed only when a banco is chosen and option 1, 2 or 3 is selected.
        If Not Val(mskcdBanco.Text) = 99999 Then
            If optMovimentacoes(1).Value Or optMovimentacoes(2).Value Or optMovimentacoes(3).Value Then
                snpMvtoRetencao.Close()
            End If
        End If

        ' Clears the form fields once the run ends, whether or not anything was printed.
        supLimpaForm(Me)

    End Sub

#End Region

End Class
