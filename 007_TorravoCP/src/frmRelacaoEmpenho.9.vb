' Builds and returns the SQL text for the Empenho report. The inner query joins Movimento,
' Empenho, QueryFornecedor and three legal/contract lookup tables from the PPA database, and
' optionally UnidadeGestora, MovimentoCentroCusto and DespesaSecundaria. It either sums movement
' values per Empenho or lists single movements. The selected optRelatorio index decides the date
' column, the movement types, the grouping and the ordering. The inner query is wrapped as a
' derived table aliased EMPENHO so the filter text from glfFiltro can be applied to its projected
' columns. The method reads form controls and the fields locAnoMvto, locdtInicial, locdtFinal and
' locCdUG, and writes the result into the shared glbSQL as well as returning it.
Option Strict Off
Option Explicit On

Imports FwAdmPessoal
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio.Servicos
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacaoEmpenho
	Inherits SUControls.SUForm


    ''' <summary>
    ''' Clears glbSQL and rebuilds it from scratch, so anything left in glbSQL by an earlier call is
    ''' discarded; the finished text stays in glbSQL after the return.
    ''' </summary>
    Private Function funMontaSqlSecundario() As String

        ' True when any of the nine listed filter fields has a value. In that case
        ' DespesaSecundaria is added to SELECT, FROM, WHERE and GROUP BY, and those four places
        ' must stay consistent when a column is added or removed.
        Dim SecundarioFiltrar As Boolean = glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdFonteRecurso, True) <> "" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdOrgao, True) <> "" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdDestino, True) <> "" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdCategoriaNivel1, True) <> "" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdProjetoAtividade, True) <> "" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdSubprojetoSubatividade, True) <> "" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdFuncao, True) <> "" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdSubPrograma, True) <> "" Or glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdPrograma, True) <> ""

        glbSQL = ""
        ' The outer SELECT * lets the appended filter and ORDER BY refer to computed aliases such
        ' as DataMovto, vlEmpenhado and cdContraFonteRecurso as plain columns of EMPENHO.
        glbSQL = glbSQL & " SELECT * FROM ( "
        glbSQL = glbSQL & " SELECT Empenho.dtAnoEmissao, Empenho.nrEmpenho,"

        ' Options 1, 3, 5 and 6 date rows by the Empenho emission date, and the others by the
        ' movement date. The same option set picks the date range condition in WHERE, so both
        ' checks must change together.
        If (optRelatorio(1).Value = True) Or (optRelatorio(3).Value = True) Or (optRelatorio(5).Value = True) Or (optRelatorio(6).Value = True) Then
            glbSQL = glbSQL & " Empenho.dtEmissaoEmpenho AS DataMovto,"
        Else
            glbSQL = glbSQL & " Movimento.dtMovimento AS DataMovto,"
        End If

        ' Reports 2, 4 and 8 expose the movement type and also group by it, so one Empenho can
        ' give one row per movement type and date.
        If (optRelatorio(4).Value = True) Or (optRelatorio(2).Value = True) Or (optRelatorio(8).Value = True) Then
            glbSQL = glbSQL & " Movimento.cdTipoMovimento,"
        End If

        ' Report 7 is not grouped, so each movement row keeps its own sequence number.
        If (optRelatorio(7).Value = True) Then
            glbSQL = glbSQL & " Movimento.nrSequencia,"
        End If

        glbSQL = glbSQL & " Empenho.cdTipoEmpenho, Empenho.cdFornecedor, Empenho.cdCatEmpenho,"
        glbSQL = glbSQL & " Empenho.cdDespesaSecundaria AS cdDespesa,"
        glbSQL = glbSQL & " QueryFornecedor.nmFornecedor, Empenho.nrProcessoCompra, Empenho.dtAnoProcessoCompra,"
        glbSQL = glbSQL & " Empenho.cdObjetoDespesa, Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " ,Empenho.cdTipoLicitacao"
        glbSQL = glbSQL & " ,Empenho.COVID19"
        glbSQL = glbSQL & " ,Empenho.CD_TIPO_DESPESA_RPPS"
        glbSQL = glbSQL & " ,BL.CODIGO AS CODIGO_BASE_LEGAL"
        glbSQL = glbSQL & " ,IDF.CODIGO AS CODIGO_IDENTIFICADOR_DESPESA"
        ' This fragment ends with a comma, so each optional block that follows must start a new
        ' column, and every one except the last aggregate ends with its own trailing comma.
        glbSQL = glbSQL & " ,TIC.CODIGO AS CODIGO_TIPO_INSTRUMENTAL, "

        ' These contract and convenio columns are repeated in the GROUP BY list further down;
        ' dtAnoConvenio is derived with Year so the ORDER BY can sort on it.
        If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
            glbSQL = glbSQL & "     Empenho.dtAnoContrato"
            glbSQL = glbSQL & "    ,Empenho.nrContrato"
            glbSQL = glbSQL & "    ,Empenho.nrContratoSuperior"
            glbSQL = glbSQL & "    ,Empenho.dtConvenio"
            glbSQL = glbSQL & "    ,Year(Empenho.dtConvenio) AS dtAnoConvenio"
            glbSQL = glbSQL & "    ,Empenho.cdConvenio"
            glbSQL = glbSQL & "    ,Empenho.nrConvenioSuperior,"
        End If

        If SecundarioFiltrar Then
            glbSQL = glbSQL & " DespesaSecundaria.cdDestino, "
            glbSQL = glbSQL & " DespesaSecundaria.cdProjetoAtividade,"
            glbSQL = glbSQL & " DespesaSecundaria.cdSubprojetoSubatividade,"
            glbSQL = glbSQL & " DespesaSecundaria.cdFuncao,"
            glbSQL = glbSQL & " DespesaSecundaria.cdPrograma,"
            glbSQL = glbSQL & " DespesaSecundaria.cdSubPrograma,"
        End If

        ' Only in this cost-center mode is MovimentoCentroCusto added to FROM, joined in WHERE and
        ' included in GROUP BY.
        If (glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM) Then
            glbSQL = glbSQL & " MovimentoCentroCusto.cdCentroCusto,"
        End If

        ' For report 7 the raw movement value is returned under the vlLiquidado name without any
        ' Sum, and no vlPago column follows.
        If optRelatorio(7).Value Then 'Recordatório
            glbSQL = glbSQL & " Movimento.vlMovimento as vlLiquidado"
        Else
            ' Reports 1, 2, 4 and 8 sum every movement that passed the WHERE date range, with no
            ' cut by month.
            If (optRelatorio(1).Value = True) Or (optRelatorio(2).Value = True) Or (optRelatorio(4).Value = True) Or (optRelatorio(8).Value = True) Then
                glbSQL = glbSQL & " Sum(iif(cdTipoMovimento = 430 OR cdTipoMovimento = 431 OR cdTipoMovimento = 432, Movimento.vlMovimento, 0) ) as vlEmpenhado,"
                glbSQL = glbSQL & " Sum(iif(cdTipoMovimento in (440,442,443,828), Movimento.vlMovimento, 0) - iif(cdTipoMovimento in (441,444,825), Movimento.vlMovimento, 0)) as vlLiquidado,"
                glbSQL = glbSQL & " Sum(iif(cdTipoMovimento = 826 OR cdTipoMovimento = 433, Movimento.vlMovimento, 0) - iif(cdTipoMovimento IN (434,829,862), Movimento.vlMovimento, 0)) as vlAnulado,"
            Else
                ' The other reports count only movements whose month is at most
                ' Val(mskdtMes.Text). For example, text "06" gives 6, so a July movement adds 0.
                ' Empty text gives Val 0, and because Month never returns 0, every one of these
                ' sums becomes 0.
                glbSQL = glbSQL & " Sum(iif((cdTipoMovimento = 430 OR cdTipoMovimento = 431 OR cdTipoMovimento = 432) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) ) as vlEmpenhado,"

                glbSQL = glbSQL & " Sum(iif((cdTipoMovimento in (440,442,443,828)) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento in (441,444,825)) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0)) as vlLiquidado,"

                glbSQL = glbSQL & " Sum(iif((cdTipoMovimento = 826 OR cdTipoMovimento = 433) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif(cdTipoMovimento IN (434,829,862) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0)) as vlAnulado,"

                ' vlALiquidar repeats the three expressions above instead of referring to their
                ' aliases: empenhado minus liquidado minus anulado. For example, 1000 - 400 - 100
                ' gives 500.
                glbSQL = glbSQL & " Sum(iif((cdTipoMovimento = 430 OR cdTipoMovimento = 431 OR cdTipoMovimento = 432) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) )"
                glbSQL = glbSQL & " - Sum(iif((cdTipoMovimento in (440,442,443,828)) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento in (441,444,825)) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0))"
                glbSQL = glbSQL & " - Sum(iif((cdTipoMovimento = 826 OR cdTipoMovimento = 433) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif(cdTipoMovimento IN (434,829,862) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0)) as vlALiquidar,"
            End If

            ' vlPago always applies the month cut, even for reports 1, 2, 4 and 8: types 445 and
            ' 453 add and 446 and 454 subtract. It is the last aggregate and has no trailing
            ' comma, so every optional column after it starts with a comma.
            glbSQL = glbSQL & " Sum(iif((cdTipoMovimento = 445 or cdTipoMovimento = 453) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento = 446 or cdTipoMovimento = 454) AND Month(dtMovimento) <= " & Val(mskdtMes.Text) & ", Movimento.vlMovimento, 0)) as vlPago"
        End If

        ' These columns are projected only when the matching filter is set, so the outer filter
        ' finds them in EMPENHO. cdUnidade and cdDepartamento are renamed here but grouped under
        ' their own names.
        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdOrgao, True) <> "" Then
            glbSQL = glbSQL & "  ,cdOrgao"
            glbSQL = glbSQL & "  ,cdUnidade AS cdUnidadeOrcamentaria"
            glbSQL = glbSQL & "  ,cdDepartamento AS cdUnidadeExecutora"
        End If
        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdCategoriaNivel1, True) <> "" Then
            glbSQL = glbSQL & "  ,cdCategoriaNivel1"
            glbSQL = glbSQL & "  ,cdCategoriaNivel2"
            glbSQL = glbSQL & "  ,cdCategoriaNivel3"
            glbSQL = glbSQL & "  ,cdCategoriaNivel4"
            glbSQL = glbSQL & "  ,cdCategoriaNivel5"
            glbSQL = glbSQL & "  ,cdCategoriaNivel6"
            glbSQL = glbSQL & "  ,cdCategoriaNivel7"
            glbSQL = glbSQL & "  ,idNaturezaDespesa"
        End If
        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdFonteRecurso, True) <> "" Then
            glbSQL = glbSQL & ", DespesaSecundaria.cdFonteRecurso"
        End If

        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdAplicacao, True) <> "" Then
            glbSQL = glbSQL & ", Empenho.cdAplicacao"
        End If

        If PorContrapartidaFonte <> 0 Then
            ' A null or zero counterpart source becomes 999999, so such rows form one group that
            ' sorts after real codes. For example, null becomes 0 through COALESCE and then
            ' 999999, while 12 stays 12.
            glbSQL = glbSQL & ", IIF(COALESCE(Empenho.cdContraFonteRecurso, 0) = 0, 999999, Empenho.cdContraFonteRecurso) AS cdContraFonteRecurso "
        End If
        If (PorCaracteristicaPeculiar) Then
            ' A null cdTCE is reported as 0.
            glbSQL = glbSQL & ", COALESCE(Empenho.cdTCE, 0) cdTCE "
        End If
        ' Tables are listed with commas, and every join condition lives in the WHERE clause, so a
        ' table added here needs its link conditions added below or it multiplies the rows.
        glbSQL = glbSQL & " FROM Movimento, Empenho, QueryFornecedor, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.BASE_LEGAL_CONTRATACAO BL, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.IDENTIFICADOR_DESPESA_FUNCIONARIO IDF, "
        glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.TIPO_INSTRUMENTO_CONTRATUAL TIC "

        ' A UG code typed as 9000 or above, for example "9001", brings in UnidadeGestora so the
        ' supplier's UG can be chosen per Empenho further down.
        If Val(mskcdUG.Text) >= 9000 Then
            glbSQL = glbSQL & ", UnidadeGestora"
        End If

        If (glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM) Then
            glbSQL = glbSQL & ", MovimentoCentroCusto"
        End If

        If SecundarioFiltrar Then
            glbSQL = glbSQL & ", DespesaSecundaria"
        End If
        ' Restricts movements to the year held in locAnoMvto before any date range is applied.
        glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & locAnoMvto
        glbSQL = glbSQL & " AND BL.ID = Empenho.ID_BASE_LEGAL_CONTRATACAO "
        glbSQL = glbSQL & " AND IDF.ID = Empenho.ID_IDENTIFICADOR_DESPESA_FUNCIONARIO "
        glbSQL = glbSQL & " AND TIC.ID = Empenho.ID_TIPO_INSTRUMENTO_CONTRATUAL "

        If (optRelatorio(1).Value = True) Or (optRelatorio(3).Value = True) Or (optRelatorio(5).Value = True) Or (optRelatorio(6).Value = True) Then
            ' Dates are written as #mm/dd/yyyy# literals between locdtInicial and locdtFinal, so
            ' the query text does not depend on the regional date format.
            glbSQL = glbSQL & " AND Empenho.dtEmissaoEmpenho Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# "
        Else
            glbSQL = glbSQL & " AND Movimento.dtMovimento Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# "
            ' Movement-date reports add the Empenho link here as well; the general link conditions
            ' added later repeat it.
            glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho And Movimento.idEmpenho = 1"
        End If

        If (glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM) Then
            ' Links the cost-center row by Empenho number, year and UG, and keeps only rows with
            ' idEmpenho 1 and TpLancamento 1.
            glbSQL = glbSQL & " AND MovimentoCentroCusto.nrEmpenho = Empenho.nrEmpenho"
            glbSQL = glbSQL & " AND MovimentoCentroCusto.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND MovimentoCentroCusto.idEmpenho = 1 AND MovimentoCentroCusto.TpLancamento = 1"
            glbSQL = glbSQL & " AND MovimentoCentroCusto.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        End If


        ' Reports 2, 7 and 8 restrict movement types here, and report 4 does so in the Else
        ' branch; every other report keeps all movement types.
        If (optRelatorio(2).Value = True) OrElse (optRelatorio(7).Value = True) OrElse (optRelatorio(8).Value = True) Then
            If (optRelatorio(2).Value = True) Then
                ' With glbUsaVencimento set, report 2 also takes type 446 with system history 512
                ' and type 445 with system history 513.
                If glbUsaVencimento Then
                    glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento BETWEEN 443 AND 444 Or Movimento.cdTipoMovimento BETWEEN 440 AND 442 OR (Movimento.cdTipoMovimento = 446 and Movimento.cdHistoricoSistema = 512) OR (Movimento.cdTipoMovimento = 445 and Movimento.cdHistoricoSistema = 513))"
                Else
                    glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento BETWEEN 443 AND 444 Or Movimento.cdTipoMovimento BETWEEN 440 AND 442)"
                End If
            Else
                If (optRelatorio(8).Value = True) Then
                    ' Apenas Liquidados a Pagar
                    glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento = 814 Or Movimento.cdTipoMovimento = 815)"
                Else
                    'RECORDATÓRIO
                    glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento = 443 Or Movimento.cdTipoMovimento = 440)"
                End If
            End If
        Else
            If (optRelatorio(4).Value = True) Then
                If glbUsaVencimento Then
                    glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento IN (433,434,826,829,862) OR (Movimento.cdTipoMovimento = 446 and Movimento.cdHistoricoSistema = 512) OR (Movimento.cdTipoMovimento = 445 and Movimento.cdHistoricoSistema = 513))"
                Else
                    glbSQL = glbSQL & " AND  Movimento.cdTipoMovimento IN (433,434,826,829,862)"
                End If
                ' Report 4 also limits movements to the year of VariaveisGlobais.glbDtMovimento.
                glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento)
            End If
        End If

        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        ' When the UG group is not consolidated, inGrupoUnidadeGestora supplies the ready-made
        ' list that follows IN.
        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If Val(mskcdUG.Text) >= 9000 Then
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
            ' When the UG's idFormaContabilizacao is 2, the supplier is looked up under the
            ' Empenho's own UG; otherwise it is looked up under locCdUG.
            glbSQL = glbSQL & " IIF(UnidadeGestora.idFormaContabilizacao = 2, Empenho.cdUnidadeGestora, " & locCdUG & ")"
        Else
            glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
        End If

        glbSQL = glbSQL & " AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"
        ' Ties every movement to its Empenho by year, number and UG, and keeps only movements with
        ' idEmpenho 1.
        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao AND Movimento.idEmpenho = 1 AND Empenho.nrEmpenho = Movimento.nrEmpenho"
        glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho >= 0"

        If SecundarioFiltrar Then
            ' Links the Empenho to its DespesaSecundaria row only when that table was added to
            ' FROM.
            glbSQL = glbSQL & " AND Empenho.cdDespesaSecundaria = DespesaSecundaria.cdDespesaSecundaria "
        End If

        glbSQL = glbSQL & " AND Movimento.cdFornecedor = QueryFornecedor.cdFornecedor"

        'ADequação Não gerar contrato 
        If chkContratosVinculadosAposLiquidacao.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' When the box is checked, only Empenhos with a non-empty contract number are kept,
            ' and only if no DATAVIEW_MOVIMENTO_CONTRATO row shares the movement's UG and system
            ' sequence for types 443 or 440.
            glbSQL = glbSQL & " AND Empenho.nrContrato <> ''"
            glbSQL = glbSQL & " AND NOT EXISTS (SELECT 1"
            glbSQL = glbSQL & "  FROM DATAVIEW_MOVIMENTO_CONTRATO"
            glbSQL = glbSQL & " WHERE DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
            glbSQL = glbSQL & " And DATAVIEW_MOVIMENTO_CONTRATO.nrSequencia = Movimento.NrSequenciaSistema "
            glbSQL = glbSQL & "   AND Movimento.idEmpenho = 1"
            glbSQL = glbSQL & "   AND Movimento.cdTipoMovimento IN (443,440))"
        End If


        ' Reports 2, 4 and 8 group by movement date and type as well, which matches the extra
        ' columns they select.
        If (optRelatorio(2).Value = True) Or (optRelatorio(4).Value = True) Or (optRelatorio(8).Value = True) Then
            glbSQL = glbSQL & " GROUP BY Empenho.dtAnoEmissao, Empenho.nrEmpenho,"
            glbSQL = glbSQL & " Empenho.dtEmissaoEmpenho, Empenho.cdTipoEmpenho,"
            glbSQL = glbSQL & " Empenho.cdFornecedor, Empenho.cdCatEmpenho,"
            glbSQL = glbSQL & " Empenho.cdDespesaSecundaria, QueryFornecedor.nmFornecedor,"
            glbSQL = glbSQL & " Empenho.nrProcessoCompra, Empenho.dtAnoProcessoCompra, Empenho.cdObjetoDespesa,"
            glbSQL = glbSQL & " Movimento.dtMovimento, Movimento.cdTipoMovimento, Empenho.cdUnidadeGestora"
            If (glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM) Then
                glbSQL = glbSQL & ", MovimentoCentroCusto.cdCentroCusto"
            End If
        Else
            ' Report 7 skips GROUP BY because it selects no aggregates.
            If optRelatorio(7).Value = False Then
                glbSQL = glbSQL & " GROUP BY Empenho.dtAnoEmissao, Empenho.nrEmpenho,"
                glbSQL = glbSQL & " Empenho.dtEmissaoEmpenho, Empenho.cdTipoEmpenho,"
                glbSQL = glbSQL & " Empenho.cdFornecedor, Empenho.cdCatEmpenho,"
                glbSQL = glbSQL & " Empenho.cdDespesaSecundaria, QueryFornecedor.nmFornecedor,"
                glbSQL = glbSQL & " Empenho.nrProcessoCompra, Empenho.dtAnoProcessoCompra, Empenho.cdObjetoDespesa,"
                glbSQL = glbSQL & " Empenho.cdUnidadeGestora"
                If (glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM) Then
                    glbSQL = glbSQL & ", MovimentoCentroCusto.cdCentroCusto"
                End If
            End If
        End If
        ' The grouping list continues with the same optional columns the SELECT added, under the
        ' same conditions; a column added to one list needs the same condition in the other.
        If optRelatorio(7).Value = False Then
            If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdOrgao, True) <> "" Then
                glbSQL = glbSQL & " ,cdOrgao"
                glbSQL = glbSQL & " ,cdUnidade"
                glbSQL = glbSQL & " ,cdDepartamento"
            End If
            If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdCategoriaNivel1, True) <> "" Then
                glbSQL = glbSQL & " ,DespesaSecundaria.cdCategoriaNivel1"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdCategoriaNivel2"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdCategoriaNivel3"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdCategoriaNivel4"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdCategoriaNivel5"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdCategoriaNivel6"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdCategoriaNivel7"
                glbSQL = glbSQL & " ,DespesaSecundaria.idNaturezaDespesa"
            End If
            If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.cdAplicacao, True) <> "" Then
                glbSQL = glbSQL & ", Empenho.cdAplicacao"
            End If
            If SecundarioFiltrar Then
                glbSQL = glbSQL & "  ,DespesaSecundaria.cdFonteRecurso"
                glbSQL = glbSQL & "  ,Empenho.cdAplicacao"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdDestino "
                glbSQL = glbSQL & " ,DespesaSecundaria.cdProjetoAtividade "
                glbSQL = glbSQL & " ,DespesaSecundaria.cdSubprojetoSubatividade"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdFuncao"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdPrograma"
                glbSQL = glbSQL & " ,DespesaSecundaria.cdSubPrograma"
            End If
            If PorContrapartidaFonte <> 0 Then
                glbSQL = glbSQL & "  ,EMPENHO.cdContraFonteRecurso "
            End If
            If (PorCaracteristicaPeculiar) Then
                glbSQL = glbSQL & "  ,cdTCE "
            End If

            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
                glbSQL = glbSQL & "  ,Empenho.dtAnoContrato"
                glbSQL = glbSQL & "  ,Empenho.nrContrato"
                glbSQL = glbSQL & "  ,Empenho.nrContratoSuperior"
                glbSQL = glbSQL & "  ,Empenho.cdConvenio"
                glbSQL = glbSQL & "  ,Empenho.dtConvenio"
                glbSQL = glbSQL & "  ,Year(Empenho.dtConvenio)"
                glbSQL = glbSQL & "  ,Empenho.nrConvenioSuperior"
            End If

            ' These lookup columns are always selected, so they are always grouped; the leading
            ' comma assumes a grouping list was already opened above.
            glbSQL = glbSQL & "    ,Empenho.cdTipoLicitacao"
            glbSQL = glbSQL & "    ,Empenho.COVID19"
            glbSQL = glbSQL & "    ,Empenho.CD_TIPO_DESPESA_RPPS"
            glbSQL = glbSQL & "    ,BL.CODIGO "
            glbSQL = glbSQL & "    ,IDF.CODIGO "
            glbSQL = glbSQL & "    ,TIC.CODIGO "

        End If

        ' The derived table is aliased EMPENHO, the name passed to fugRetornaSQLFiltro.
        glbSQL = glbSQL & " ) EMPENHO"
        glbSQL = glbSQL & " WHERE 1 = 1 "

        ' Appends the user's filter conditions against EMPENHO columns, after the always-true
        ' WHERE 1 = 1 they are attached to.
        glbSQL = glbSQL & glfFiltro.fugRetornaSQLFiltro("EMPENHO", tpPPA)

        ' Report 1 with numeric order sorts by Empenho number and UG, after any counterpart
        ' source, cdTCE and contract or convenio keys; here contract and convenio keys can both
        ' apply.
        If (optRelatorio(1).Value = True And chkOrdemNumerica.Value = VBRUN.CheckBoxConstants.vbChecked) Then
            glbSQL = glbSQL & " ORDER BY "
            If PorContrapartidaFonte <> 0 Then
                glbSQL = glbSQL & " cdContraFonteRecurso, "
            End If
            If PorCaracteristicaPeculiar Then
                glbSQL = glbSQL & " cdTCE, "
            End If
            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
                If FiltroPorContrato() Then
                    glbSQL = glbSQL & " EMPENHO.dtAnoContrato, EMPENHO.nrContrato, EMPENHO.nrContratoSuperior, "
                End If
                If FiltroPorConvenio() Then
                    glbSQL = glbSQL & " EMPENHO.dtAnoConvenio, EMPENHO.cdConvenio, EMPENHO.nrConvenioSuperior,"
                End If
            End If
            glbSQL = glbSQL & " Empenho.nrEmpenho, Empenho.cdUnidadeGestora"
        ElseIf (optRelatorio(2).Value = True Or optRelatorio(4).Value = True Or optRelatorio(7).Value = True Or optRelatorio(8).Value = True) Then
            ' Reports 2, 4, 7 and 8 sort by DataMovto, supplier name, UG and number. With ElseIf,
            ' a contract filter takes precedence and convenio keys are used only without it.
            glbSQL = glbSQL & " ORDER BY "
            If PorContrapartidaFonte <> 0 Then
                glbSQL = glbSQL & " cdContraFonteRecurso, "
            End If
            If PorCaracteristicaPeculiar Then
                glbSQL = glbSQL & " cdTCE, "
            End If
            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
                If FiltroPorContrato() Then
                    glbSQL = glbSQL & " EMPENHO.dtAnoContrato, EMPENHO.nrContrato, EMPENHO.nrContratoSuperior, "
                ElseIf FiltroPorConvenio() Then
                    glbSQL = glbSQL & " EMPENHO.dtConvenio, EMPENHO.cdConvenio, EMPENHO.nrConvenioSuperior,"
                End If
            End If
            glbSQL = glbSQL & " EMPENHO.DataMovto, EMPENHO.nmFornecedor, EMPENHO.cdUnidadeGestora, EMPENHO.nrEmpenho"
        Else
            ' The remaining reports use the same date-based keys, with the counterpart source
            ' qualified by the EMPENHO alias.
            glbSQL = glbSQL & " ORDER BY "
            If PorContrapartidaFonte <> 0 Then
                glbSQL = glbSQL & " EMPENHO.cdContraFonteRecurso, "
            End If
            If PorCaracteristicaPeculiar Then
                glbSQL = glbSQL & " cdTCE, "
            End If
            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
                If FiltroPorContrato() Then
                    glbSQL = glbSQL & " EMPENHO.dtAnoContrato, EMPENHO.nrContrato, EMPENHO.nrContratoSuperior, "
                ElseIf FiltroPorConvenio() Then
                    glbSQL = glbSQL & " EMPENHO.dtConvenio, EMPENHO.cdConvenio, EMPENHO.nrConvenioSuperior,"
                End If
            End If
            glbSQL = glbSQL & " EMPENHO.DataMovto, EMPENHO.nmFornecedor, EMPENHO.cdUnidadeGestora, EMPENHO.nrEmpenho"
        End If
        ' The caller receives the same text that stays in glbSQL.
        Return glbSQL
    End Function

End Class
