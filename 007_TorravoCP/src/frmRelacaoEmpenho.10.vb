' Builds the SQL text for the form's main empenho listing from the selected optRelatorio button,
' the filter control glfFiltro and several form fields, stores it in glbSQL and returns it. The
' inner query joins movements to empenhos and suppliers. It either lists single movement rows
' (option 7) or sums movement values by type code. It is then wrapped as a derived table aliased
' EMPENHO, so the filter text and the ORDER BY work on its output column names. The SELECT list
' and the GROUP BY list are built in separate passes over the same conditions, so a column added
' to one must be added to the other.
#Region "Imports"

Imports Torravo.CP.Servicos
Imports Torravo.CP.Servicos.Interfaces
Imports Torravo.CP.Servicos.Excecoes

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Classes


Imports Microsoft.Office.Interop.Excel

Imports SULibrary.modSULIB

Imports VBLibrary.VB6
#End Region

Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

#Region " Format "


#Region " Private Function funMontaSqlPrincipal(parWhere) "
    ''' <summary>
    ''' Clears glbSQL, rebuilds it and also returns it, so any earlier text in glbSQL is lost.
    ''' parWhere is read only when optRelatorio(7) is set. The query uses locAnoMvto, locCdUG,
    ''' locdtInicial, locdtFinal and mskdtMes as they stand at the moment of the call.
    ''' </summary>
    Private Function funMontaSqlPrincipal(ByVal parWhere As String) As String
        Dim lgcFiltraPorDespesa As Boolean

        ' True when any of the nine expense-classification filter fields has a value. It decides
        ' both the join to QueryDespesaDespesaSecundaria and which of that query's columns are
        ' selected and grouped, so the outer filter can test them.
        lgcFiltraPorDespesa = glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.FonteRecurso, True) <> "" _
        OrElse glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.UnidadeOrcamentaria, True) <> "" _
        OrElse glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.DestinoRecurso, True) <> "" _
        OrElse glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.NaturezaDespesa, True) <> "" _
        OrElse glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.ProjetoAtividade, True) <> "" _
        OrElse glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.SubProjetoAtividade, True) <> "" _
        OrElse glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.Funcao, True) <> "" _
        OrElse glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.SubPrograma, True) <> "" _
        OrElse glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.Programa, True) <> ""

        glbSQL = ""

        ' The whole grouped query becomes the derived table EMPENHO, closed at the end. This lets
        ' the filter SQL appended after WHERE 1 = 1 test aliased columns such as cdDespesa or
        ' DataMovto.
        glbSQL &= " SELECT * FROM ( "

        glbSQL &= " SELECT Empenho.dtAnoEmissao"
        glbSQL &= "      ,Empenho.nrEmpenho"
        glbSQL &= "      ,Empenho.cdTipoEmpenho "
        glbSQL &= "      ,Empenho.cdFornecedor "
        glbSQL &= "      ,Empenho.cdCatEmpenho"
        ' A secondary expense code above zero takes precedence. For example, cdDespesa 120 with
        ' secondary 0 gives 120, and with secondary 135 gives 135. The same expression is repeated
        ' in both GROUP BY lists.
        glbSQL &= "      ,IIF(Empenho.cdDespesaSecundaria > 0, Empenho.cdDespesaSecundaria, Empenho.cdDespesa) AS cdDespesa"
        glbSQL &= "      ,QueryFornecedor.nmFornecedor"
        glbSQL &= "      ,Empenho.nrProcessoCompra "
        glbSQL &= "      ,Empenho.dtAnoProcessoCompra"
        glbSQL &= "      ,Empenho.cdObjetoDespesa"
        glbSQL &= "      ,Empenho.cdUnidadeGestora"
        glbSQL &= "      ,Empenho.dtEmissaoEmpenho"
        glbSQL &= "      ,Empenho.cdTipoLicitacao"
        glbSQL &= "      ,Empenho.COVID19"
        glbSQL &= "      ,Empenho.CD_TIPO_DESPESA_RPPS"
        ' Campos Reinf
        glbSQL &= "      ,BL.CODIGO AS CODIGO_BASE_LEGAL"
        glbSQL &= "      ,IDF.CODIGO AS CODIGO_IDENTIFICADOR_DESPESA"
        ' This trailing comma, and the one ending each optional block below, relies on the value
        ' columns coming next. The blocks placed after the value columns start with a comma
        ' instead.
        glbSQL &= "      ,TIC.CODIGO AS CODIGO_TIPO_INSTRUMENTAL, "

        ' Options 1, 3, 5 and 6 date each row by the empenho's issue date and all others by the
        ' movement date. The same split chooses the BETWEEN column in the WHERE clause.
        If CType(optRelatorio(1), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(3), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(5), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(6), VBLibrary.VB6OptionButton).Value Then
            glbSQL &= " Empenho.dtEmissaoEmpenho AS DataMovto,"
        Else
            glbSQL &= " Movimento.dtMovimento AS DataMovto,"
        End If

        ' Only options 2, 4 and 8 keep the movement type. Their GROUP BY also holds it together
        ' with the movement date, which gives one row per empenho, date and type.
        If CType(optRelatorio(4), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(2), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(8), VBLibrary.VB6OptionButton).Value Then
            glbSQL &= " Movimento.cdTipoMovimento,"
        End If

        ' Option 7 lists single movements, so the sequence number tells its rows apart.
        If CType(optRelatorio(7), VBLibrary.VB6OptionButton).Value Then
            glbSQL &= " Movimento.nrSequencia,"
        End If

        ' With one-to-one cost centres, each row carries its cost centre, taken from the
        ' MovimentoCentroCusto join, and the row is grouped by it.
        If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            glbSQL &= " MovimentoCentroCusto.cdCentroCusto,"
        End If

        ' dtAnoConvenio is derived here so the option 1 numeric sort can order by the convenio
        ' year.
        If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
            glbSQL &= "     Empenho.dtAnoContrato"
            glbSQL &= "    ,Empenho.nrContrato"
            glbSQL &= "    ,Empenho.nrContratoSuperior"
            glbSQL &= "    ,Empenho.dtConvenio"
            glbSQL &= "    ,Year(Empenho.dtConvenio) AS dtAnoConvenio"
            glbSQL &= "    ,Empenho.cdConvenio"
            glbSQL &= "    ,Empenho.nrConvenioSuperior,"
        End If

        If lgcFiltraPorDespesa Then
            glbSQL &= " QueryDespesaDespesaSecundaria.cdDestino, "
            glbSQL &= " QueryDespesaDespesaSecundaria.cdProjetoAtividade,"
            glbSQL &= " QueryDespesaDespesaSecundaria.cdSubprojetoSubatividade,"
            glbSQL &= " QueryDespesaDespesaSecundaria.cdFuncao,"
            glbSQL &= " QueryDespesaDespesaSecundaria.cdPrograma,"
            glbSQL &= " QueryDespesaDespesaSecundaria.cdSubPrograma,"
        End If


        ' Option 7 returns each movement's raw value under the name vlLiquidado and has no
        ' aggregates, which is why it gets no GROUP BY below.
        If CType(optRelatorio(7), VBLibrary.VB6OptionButton).Value Then
            glbSQL &= " Movimento.vlMovimento as vlLiquidado"
        Else

            ' Options 1, 2, 4 and 8 sum every movement that passes the WHERE clause. In each pair
            ' of terms, the codes in the second iif are subtracted from those in the first, such
            ' as 441, 444 and 825 from 440, 442, 443 and 828.
            If CType(optRelatorio(1), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(2), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(4), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(8), VBLibrary.VB6OptionButton).Value Then
                glbSQL &= " Sum(iif(cdTipoMovimento = 430 OR cdTipoMovimento = 431 OR cdTipoMovimento = 432, Movimento.vlMovimento, 0) ) as vlEmpenhado,"
                glbSQL &= " Sum(iif(cdTipoMovimento in (440,442,443,828), Movimento.vlMovimento, 0) - iif(cdTipoMovimento in (441,444,825), Movimento.vlMovimento, 0)) as vlLiquidado,"
                glbSQL &= " Sum(iif(cdTipoMovimento = 826 OR cdTipoMovimento = 433, Movimento.vlMovimento, 0) - iif(cdTipoMovimento IN (434,829,862), Movimento.vlMovimento, 0)) as vlAnulado,"
                glbSQL &= " Sum(iif(cdTipoMovimento = 814, Movimento.vlMovimento, 0) - iif(cdTipoMovimento = 815, Movimento.vlMovimento, 0)) as vlEmLiquidacao,"
            Else
                ' The other options add Month(dtMovimento) <= Val(mskdtMes) to every term. For
                ' month 6, only movements dated January to June count. An empty month box gives
                ' Val 0, so every term becomes zero.
                glbSQL &= " Sum(iif((cdTipoMovimento = 430 OR cdTipoMovimento = 431 OR cdTipoMovimento = 432) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) ) as vlEmpenhado,"
                glbSQL &= " Sum(iif((cdTipoMovimento in (440,442,443,828)) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento in (441,444,825)) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0)) as vlLiquidado,"
                glbSQL &= " Sum(iif((cdTipoMovimento = 826 OR cdTipoMovimento = 433) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif(cdTipoMovimento IN (434,829,862) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0)) as vlAnulado,"
                ' vlALiquidar repeats the three sums because an alias cannot be used in the same
                ' SELECT. For example, empenhado 1000, liquidated 600 less 100 on the subtracted
                ' codes, and annulled 200 give 1000 - 500 - 200 = 300.
                glbSQL &= " Sum(iif((cdTipoMovimento = 430 OR cdTipoMovimento = 431 OR cdTipoMovimento = 432) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) )"
                glbSQL &= " - Sum(iif((cdTipoMovimento in (440,442,443,828)) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento in (441,444,825)) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0))"
                glbSQL &= " - Sum(iif((cdTipoMovimento = 826 OR cdTipoMovimento = 433) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif(cdTipoMovimento IN (434,829,862) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0)) as vlALiquidar,"
            End If
            ' vlPago always carries the month cutoff, even in options 1, 2, 4 and 8. It is the
            ' last value column, so it has no trailing comma.
            glbSQL &= " Sum(iif((cdTipoMovimento = 445 or cdTipoMovimento = 453) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento = 446 or cdTipoMovimento = 454) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0)) as vlPago"
        End If

        ' Blocks from here on follow the value column, so each starts with a comma. Each has a
        ' matching entry in the second GROUP BY pass.
        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.UnidadeOrcamentaria, True) <> "" Then
            glbSQL &= "  ,cdOrgao"
            glbSQL &= "  ,cdUnidade AS cdUnidadeOrcamentaria"
            glbSQL &= "  ,cdDepartamento AS cdUnidadeExecutora"
        End If

        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.NaturezaDespesa, True) <> "" Then
            glbSQL &= "  ,cdCategoriaNivel1"
            glbSQL &= "  ,cdCategoriaNivel2"
            glbSQL &= "  ,cdCategoriaNivel3"
            glbSQL &= "  ,cdCategoriaNivel4"
            glbSQL &= "  ,cdCategoriaNivel5"
            glbSQL &= "  ,cdCategoriaNivel6"
            glbSQL &= "  ,cdCategoriaNivel7"
            glbSQL &= "  ,idNaturezaDespesa"
        End If

        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.FonteRecurso, True) <> "" Then
            glbSQL &= ", QueryDespesaDespesaSecundaria.cdFonteRecurso"
        End If

        ' cdAplicacao is selected only when its own filter field is set, independent of
        ' lgcFiltraPorDespesa.
        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.Aplicacao, True) <> "" Then
            glbSQL &= ", Empenho.cdAplicacao"
        End If

        ' A null or zero counterpart source becomes 999999. Those empenhos then form one group
        ' that sorts after every real code.
        If PorContrapartidaFonte <> 0 Then
            glbSQL &= ", IIF(COALESCE(Empenho.cdContraFonteRecurso, 0) = 0, 999999, Empenho.cdContraFonteRecurso) AS cdContraFonteRecurso "
        End If

        ' A null cdTCE becomes 0, so such empenhos still match and sort as one group.
        If PorCaracteristicaPeculiar Then
            glbSQL &= ", COALESCE(Empenho.cdTCE, 0) cdTCE "
        End If

        ' The inner joins match all four key columns, so a movement without a matching empenho and
        ' supplier row is dropped.
        glbSQL &= " FROM Movimento "
        glbSQL &= " INNER JOIN EMPENHO ON Empenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL &= "                   AND Empenho.dtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL &= "                   AND Empenho.nrEmpenho = Movimento.nrEmpenho"
        glbSQL &= "                   AND Empenho.cdFornecedor = Movimento.cdFornecedor"
        glbSQL &= " INNER JOIN QueryFornecedor ON QueryFornecedor.cdFornecedor = Empenho.cdFornecedor"
        glbSQL &= "                           AND QueryFornecedor.cdFornecedor = Movimento.cdFornecedor"

        ' Campos REINF
        glbSQL &= " LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.BASE_LEGAL_CONTRATACAO BL ON BL.ID = Empenho.ID_BASE_LEGAL_CONTRATACAO "
        ' The REINF lookups are LEFT JOINs, so empenhos whose ids are null stay with null codes.
        ' Their tables are read from the database named by glbPrefixoPPA followed by ppa.
        glbSQL &= " LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.IDENTIFICADOR_DESPESA_FUNCIONARIO IDF ON IDF.ID = Empenho.ID_IDENTIFICADOR_DESPESA_FUNCIONARIO "
        glbSQL &= " LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.TIPO_INSTRUMENTO_CONTRATUAL TIC ON TIC.ID = Empenho.ID_TIPO_INSTRUMENTO_CONTRATUAL "

        'CC
        If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            ' This join is an inner join, so only empenhos with cost-centre rows appear. The rows
            ' are narrowed further in the WHERE clause below.
            glbSQL &= " INNER JOIN MovimentoCentroCusto ON MovimentoCentroCusto.nrEmpenho = Empenho.nrEmpenho"
            glbSQL &= "                                AND MovimentoCentroCusto.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL &= "                                AND MovimentoCentroCusto.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        End If

        ' The join to UnidadeGestora is needed only for the idFormaContabilizacao test on the
        ' supplier's unit below.
        If Val(mskcdUG.Text) >= 9000 Then
            glbSQL &= " INNER JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        End If

        If lgcFiltraPorDespesa Then
            ' The join key follows the same secondary-before-primary choice as the selected
            ' cdDespesa.
            glbSQL &= " INNER JOIN QueryDespesaDespesaSecundaria ON QueryDespesaDespesaSecundaria.cdDespesa ="
            glbSQL &= "                                            IIF(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria)"
        End If


        ' Every option is limited to the movement year locAnoMvto, to movements with idEmpenho 1,
        ' and to subempenho sequences of zero or above.
        glbSQL &= " WHERE Movimento.dtAnoEmissao = " & locAnoMvto
        glbSQL &= "   AND Movimento.idEmpenho = 1 "
        glbSQL &= "   AND Movimento.nrSequenciaSubempenho >= 0"

        If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
            ' Only cost-centre rows with idEmpenho 1, subempenho 0 and TpLancamento 1 are kept.
            glbSQL &= "    AND MovimentoCentroCusto.idEmpenho = 1"
            glbSQL &= "    AND MovimentoCentroCusto.nrSequenciaSubEmpenho = 0"
            glbSQL &= "    AND MovimentoCentroCusto.TpLancamento = 1"
        End If

        'Únicas UGs Sob supervisão da SLOA, deixará de gerar a relação de empenho (As demais UGs a relação é gerada por Arquivo TXT - Agente Setorial)
        If Val(mskcdUG.Text) >= 9000 Then
            ' When the empenho's unit has idFormaContabilizacao 2, the supplier row must belong to
            ' that same unit. Otherwise it must belong to locCdUG.
            glbSQL &= " AND QueryFornecedor.cdUnidadeGestora = "
            glbSQL &= " IIF(UnidadeGestora.idFormaContabilizacao = 2, Empenho.cdUnidadeGestora, " & locCdUG & ")"
        Else
            glbSQL &= " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
        End If

        If CType(optRelatorio(1), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(3), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(5), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(6), VBLibrary.VB6OptionButton).Value Then
            ' Dates are written as #mm/dd/yyyy# literals, month first whatever the machine's
            ' locale.
            glbSQL &= " AND Empenho.dtEmissaoEmpenho Between #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL &= " AND Movimento.dtMovimento Between #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' For option 4, the insufficiency checkbox keeps only movements with conciliation month
        ' 99.
        If CType(optRelatorio(4), VBLibrary.VB6OptionButton).Value AndAlso CType(chkAnulacaoInsuficiencia, VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL &= " AND Movimento.dtMesConciliacao = 99"
        End If

        ' The movement types are narrowed per option. Option 2 takes liquidation codes plus 446
        ' with history 512 and 445 with history 513. Option 8 takes 814 and 815. Option 7 takes
        ' 440 and 443.
        If CType(optRelatorio(2), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(7), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(8), VBLibrary.VB6OptionButton).Value Then
            If CType(optRelatorio(2), VBLibrary.VB6OptionButton).Value Then

                glbSQL &= " AND (Movimento.cdTipoMovimento IN (440,441,442,443,444,825,828) OR (Movimento.cdTipoMovimento = 446 and Movimento.cdHistoricoSistema = 512) OR (Movimento.cdTipoMovimento = 445 and Movimento.cdHistoricoSistema = 513))"
            ElseIf CType(optRelatorio(8), VBLibrary.VB6OptionButton).Value Then
                glbSQL &= " AND (Movimento.cdTipoMovimento = 814 Or Movimento.cdTipoMovimento = 815)"
            Else
                glbSQL &= " AND (Movimento.cdTipoMovimento = 443 Or Movimento.cdTipoMovimento = 440)"
            End If
        ElseIf CType(optRelatorio(4), VBLibrary.VB6OptionButton).Value Then
            ' Option 4 takes annulment codes plus the same 445/446 history pairs. The year of
            ' glbDtMovimento must also equal the empenho year, on top of locAnoMvto.
            glbSQL &= " AND (Movimento.cdTipoMovimento IN (433,434,826,829,862) OR (Movimento.cdTipoMovimento = 446 and Movimento.cdHistoricoSistema = 512) OR (Movimento.cdTipoMovimento = 445 and Movimento.cdHistoricoSistema = 513))"

            glbSQL &= " AND Movimento.dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento)

        End If

        ' inGrupoUnidadeGestora is appended after IN, so it must already be parenthesised list
        ' text.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL &= " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        'Pagamento total na despesa via ValoresEmpenho.
        If CType(optRelatorio(7), VBLibrary.VB6OptionButton).Value AndAlso Val(mskdtMes.Text) = 12 Then

            ' Option 7 in month 12 keeps only empenhos whose subempenho 0 row in VALORESEMPENHO
            ' still has liquidated above paid.
            glbSQL &= " AND EXISTS (SELECT cdUnidadeGestora FROM VALORESEMPENHO"
            glbSQL &= " WHERE VALORESEMPENHO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora"
            glbSQL &= " AND VALORESEMPENHO.dtAnoEmissao = EMPENHO.dtAnoEmissao"
            glbSQL &= " AND VALORESEMPENHO.nrEmpenho = EMPENHO.nrEmpenho"
            glbSQL &= " AND VALORESEMPENHO.nrSequenciaSubempenho = 0"
            glbSQL &= " AND vlLiquidado - vlPago > 0)"
        End If

        If CType(chkContratosVinculadosAposLiquidacao, VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then

            ' When the checkbox is set, only empenhos with a contract number and no
            ' DATAVIEW_MOVIMENTO_CONTRATO row for the movement's system sequence are kept.
            glbSQL &= " AND Empenho.nrContrato <> ''"
            glbSQL &= " AND NOT EXISTS (SELECT 1"
            glbSQL &= "  FROM DATAVIEW_MOVIMENTO_CONTRATO"
            glbSQL &= " WHERE DATAVIEW_MOVIMENTO_CONTRATO.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
            glbSQL &= " And DATAVIEW_MOVIMENTO_CONTRATO.nrSequencia = Movimento.NrSequenciaSistema "
            glbSQL &= "   AND Movimento.idEmpenho = 1"
            glbSQL &= "   AND Movimento.cdTipoMovimento IN (" & 443 & "," & 440 & "))"
        End If

        If CType(optRelatorio(7), VBLibrary.VB6OptionButton).Value Then
            ' Unit and empenho number are joined as text. Unit 9001 with empenho 15 gives 900115,
            ' so parWhere must hold a list of such values that the IN clause accepts.
            glbSQL &= " AND CONVERT(VARCHAR,Empenho.cdUnidadeGestora) + CONVERT(VARCHAR,Empenho.nrEmpenho) IN ( " & parWhere & ") "
        End If

        If CType(optRelatorio(2), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(4), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(8), VBLibrary.VB6OptionButton).Value Then
            ' For options 2, 4 and 8, the movement date and type are grouped, matching the columns
            ' selected for them above.
            glbSQL &= " GROUP BY "
            glbSQL &= " Empenho.dtAnoEmissao, Empenho.nrEmpenho,"
            glbSQL &= " Empenho.dtEmissaoEmpenho, Empenho.cdTipoEmpenho,"
            glbSQL &= " Empenho.cdFornecedor, Empenho.cdCatEmpenho, Empenho.COVID19, Empenho.CD_TIPO_DESPESA_RPPS, "
            glbSQL &= " IIF(Empenho.cdDespesaSecundaria > 0, Empenho.cdDespesaSecundaria, Empenho.cdDespesa),"
            glbSQL &= " QueryFornecedor.nmFornecedor, Empenho.nrProcessoCompra, Empenho.dtAnoProcessoCompra,"
            glbSQL &= " Empenho.cdObjetoDespesa, Movimento.dtMovimento,"
            glbSQL &= " Movimento.cdTipoMovimento, Empenho.cdUnidadeGestora"

            If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                glbSQL &= ", MovimentoCentroCusto.cdCentroCusto"
            End If

        ElseIf Not CType(optRelatorio(7), VBLibrary.VB6OptionButton).Value Then
            ' The remaining aggregated options (every option except 2, 4, 7 and 8) group per
            ' empenho only, so each empenho yields one summed row.
            glbSQL &= " GROUP BY Empenho.dtAnoEmissao, Empenho.nrEmpenho,"
            glbSQL &= " Empenho.dtEmissaoEmpenho, Empenho.cdTipoEmpenho,"
            glbSQL &= " Empenho.cdFornecedor, Empenho.cdCatEmpenho, Empenho.COVID19, Empenho.CD_TIPO_DESPESA_RPPS, "
            glbSQL &= " IIF(Empenho.cdDespesaSecundaria > 0, Empenho.cdDespesaSecundaria, Empenho.cdDespesa),"
            glbSQL &= " QueryFornecedor.nmFornecedor, Empenho.nrProcessoCompra, Empenho.dtAnoProcessoCompra,"
            glbSQL &= " Empenho.cdObjetoDespesa, Empenho.cdUnidadeGestora"
            If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                glbSQL &= ", MovimentoCentroCusto.cdCentroCusto"
            End If
        End If

        ' This second pass repeats each optional SELECT block's condition. Every non-aggregated
        ' column selected above must appear here, or the grouped query fails.
        If Not CType(optRelatorio(7), VBLibrary.VB6OptionButton).Value Then
            If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.UnidadeOrcamentaria, True) <> "" Then
                glbSQL &= " ,cdOrgao"
                glbSQL &= " ,cdUnidade"
                glbSQL &= " ,cdDepartamento"
            End If

            If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.NaturezaDespesa, True) <> "" Then
                glbSQL &= " ,cdCategoriaNivel1"
                glbSQL &= " ,cdCategoriaNivel2"
                glbSQL &= " ,cdCategoriaNivel3"
                glbSQL &= " ,cdCategoriaNivel4"
                glbSQL &= " ,cdCategoriaNivel5"
                glbSQL &= " ,cdCategoriaNivel6"
                glbSQL &= " ,cdCategoriaNivel7"
                glbSQL &= " ,idNaturezaDespesa"
            End If

            If lgcFiltraPorDespesa Then
                glbSQL &= "  ,QueryDespesaDespesaSecundaria.cdFonteRecurso"
                glbSQL &= "  ,Empenho.cdAplicacao"
                glbSQL &= " ,QueryDespesaDespesaSecundaria.cdFuncao"
                glbSQL &= " ,QueryDespesaDespesaSecundaria.cdPrograma"
                glbSQL &= " ,QueryDespesaDespesaSecundaria.cdSubPrograma"
            End If

            If PorContrapartidaFonte <> 0 Then
                glbSQL &= "  ,EMPENHO.cdContraFonteRecurso "
            End If

            If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.Aplicacao, True) <> "" Then
                glbSQL &= ", Empenho.cdAplicacao"
            End If

            If PorCaracteristicaPeculiar Then
                glbSQL &= ",cdTCE "
            End If

            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
                glbSQL &= "  ,Empenho.dtAnoContrato"
                glbSQL &= "  ,Empenho.nrContrato"
                glbSQL &= "  ,Empenho.nrContratoSuperior"
                glbSQL &= "  ,Empenho.cdConvenio"
                glbSQL &= "  ,Empenho.dtConvenio"
                glbSQL &= "  ,Year(Empenho.dtConvenio)"
                glbSQL &= "  ,Empenho.nrConvenioSuperior"
            End If

            If lgcFiltraPorDespesa Then
                glbSQL &= " ,QueryDespesaDespesaSecundaria.cdDestino "
                glbSQL &= " ,QueryDespesaDespesaSecundaria.cdProjetoAtividade "
                glbSQL &= " ,QueryDespesaDespesaSecundaria.cdSubprojetoSubatividade"
            End If

            ' cdTipoLicitacao and the three REINF codes are selected without aggregation, so they
            ' must be grouped too.
            glbSQL &= "    ,Empenho.cdTipoLicitacao"

            ' Campos REINF
            glbSQL &= "    ,BL.CODIGO "
            glbSQL &= "    ,IDF.CODIGO "
            glbSQL &= "    ,TIC.CODIGO "

        End If

        ' Option 4 keeps only groups whose annulled total up to the month is nonzero. Option 5
        ' keeps groups with a positive amount still to be liquidated, computed as at 121.
        If CType(optRelatorio(4), VBLibrary.VB6OptionButton).Value Then
            glbSQL &= " HAVING Sum(iif((cdTipoMovimento = 826 OR cdTipoMovimento = 433) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif(cdTipoMovimento IN (434,829,862) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0)) <> 0 "
        ElseIf CType(optRelatorio(5), VBLibrary.VB6OptionButton).Value Then
            glbSQL &= " HAVING Sum(iif((cdTipoMovimento = 430 OR cdTipoMovimento = 431 OR cdTipoMovimento = 432) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) )"
            glbSQL &= " - Sum(iif((cdTipoMovimento in (440,442,443,828)) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif((cdTipoMovimento in (441,444,825)) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0))"
            glbSQL &= " - Sum(iif((cdTipoMovimento = 826 OR cdTipoMovimento = 433) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0) - iif(cdTipoMovimento IN (434,829,862) AND Month(dtMovimento) <= " & Val(Me.mskdtMes.Text) & ", Movimento.vlMovimento, 0)) > 0"
        End If

        ' WHERE 1 = 1 lets the filter text, which may be empty, begin with AND.
        glbSQL &= " ) EMPENHO"
        glbSQL &= " WHERE 1 = 1 "
        glbSQL &= glfFiltro.fugRetornaSQLFiltro("EMPENHO", TipoConsultaFiltro.Padrao)

        ' Option 1 with numeric order sorts by empenho number. The counterpart source, TCE and
        ' contract or convenio keys lead when active.
        If CType(optRelatorio(1), VBLibrary.VB6OptionButton).Value AndAlso CType(chkOrdemNumerica, VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL &= " ORDER BY "

            If PorContrapartidaFonte <> 0 Then
                glbSQL &= " EMPENHO.cdContraFonteRecurso, "
            End If

            If PorCaracteristicaPeculiar Then
                glbSQL &= " EMPENHO.cdTCE, "
            End If

            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then

                ' Here both contract and convenio keys can be added. The other two branches take
                ' the contract keys first and the convenio keys only otherwise.
                If FiltroPorContrato() Then
                    glbSQL &= " EMPENHO.dtAnoContrato, EMPENHO.nrContrato, EMPENHO.nrContratoSuperior, "
                End If

                If FiltroPorConvenio() Then
                    glbSQL &= " EMPENHO.dtAnoConvenio, EMPENHO.cdConvenio, EMPENHO.nrConvenioSuperior,"
                End If

            End If

            glbSQL &= " EMPENHO.nrEmpenho, EMPENHO.cdUnidadeGestora"

        ElseIf CType(optRelatorio(2), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(4), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(7), VBLibrary.VB6OptionButton).Value OrElse CType(optRelatorio(8), VBLibrary.VB6OptionButton).Value Then
            glbSQL &= " ORDER BY "

            If PorContrapartidaFonte <> 0 Then
                glbSQL &= " EMPENHO.cdContraFonteRecurso, "
            End If

            If PorCaracteristicaPeculiar Then
                glbSQL &= " EMPENHO.cdTCE, "
            End If

            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then

                If FiltroPorContrato() Then
                    glbSQL &= " EMPENHO.dtAnoContrato, EMPENHO.nrContrato, EMPENHO.nrContratoSuperior, "
                ElseIf FiltroPorConvenio() Then
                    glbSQL &= " EMPENHO.dtConvenio, EMPENHO.cdConvenio, EMPENHO.nrConvenioSuperior,"
                End If

            End If

            glbSQL &= " EMPENHO.DataMovto, EMPENHO.nmFornecedor, EMPENHO.cdUnidadeGestora, EMPENHO.nrEmpenho"
        Else

            ' This branch covers options 0, 3, 5 and 6, and option 1 without numeric order. These
            ' sort by issue date, then supplier name.
            glbSQL &= " ORDER BY "

            If PorContrapartidaFonte <> 0 Then
                glbSQL &= " EMPENHO.cdContraFonteRecurso, "
            End If

            If PorCaracteristicaPeculiar Then
                glbSQL &= " EMPENHO.cdTCE, "
            End If

            If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then

                If FiltroPorContrato() Then
                    glbSQL &= " EMPENHO.dtAnoContrato, EMPENHO.nrContrato, EMPENHO.nrContratoSuperior, "
                ElseIf FiltroPorConvenio() Then
                    glbSQL &= " EMPENHO.dtConvenio, EMPENHO.cdConvenio, EMPENHO.nrConvenioSuperior,"
                End If

            End If

            glbSQL &= " EMPENHO.dtEmissaoEmpenho, EMPENHO.nmFornecedor, EMPENHO.cdUnidadeGestora, EMPENHO.nrEmpenho"
        End If

        ' The value returned is the same text left in glbSQL.
        funMontaSqlPrincipal = glbSQL

    End Function
#End Region

#End Region

End Class
