' Builds the SQL and the data containers for a health-spending annex (report 531), keeping its
' state in module-level fields that its routines share. The SQL builders each return one UNION ALL
' query whose SELECTs share a column list, FROM and WHERE clause and are told apart by a literal
' nrLinha. They read glfnrMesFinal and glfGrupoUnidadeGestora, so both must be set before any
' builder runs. subMontaContainerXMLAnexo12Receitas creates empty containers for quadros 1 to 6,
' including 2020 layouts of quadros 3, 4 and 5. funRetornaContainerAnexo12 merges those
' containers, so subMontaContainerXMLAnexo12Receitas must run before it.
Imports SULibrary.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Partial Public Module modAnexo12Receitas

    ''' <summary>
    ''' Read by every SQL builder here, so it must be set before they run. When Consolidado is False
    ''' and inGrupoUnidadeGestora is not blank, that text is appended straight after "IN ", so it
    ''' must already be a parenthesised SQL list. Otherwise no unit filter is added and all units
    ''' are summed.
    ''' </summary>
    Public glfGrupoUnidadeGestora As objGrupoUnidadeGestora
    Public glfPercentualLimiteConstitucional As Decimal

    Public glfReceitaApuracaoSaude As SULibrary.clsContainer
    Public glfDespesaSubfuncao As SULibrary.clsContainer
    Public glfDespesaSubfuncaoCatEconNaoComputadasCalMinimo As SULibrary.clsContainer
    Public glfDespesaTotaisComSaudeExecutadas As SULibrary.clsContainer
    Public glfReceitaAdicionalSaude As SULibrary.clsContainer
    Public glfDespesaSaude As SULibrary.clsContainer
    Public glfDespesaSaudeNaoComp As SULibrary.clsContainer
    Public glfDespesaMinimaASPS As SULibrary.clsContainer
    Public glfDespesaSaudeNaoComp2 As SULibrary.clsContainer
    Public glfControleValorRefPercMinimoNaoCumpridoExercAnteriores As SULibrary.clsContainer
    Public glfExecucaoRestosPagar As SULibrary.clsContainer
    Public glfExecucaoRestosPagarTOTAIS As SULibrary.clsContainer
    Public glfControleRestosPagarCanceladosPrescritosDispCaixa As SULibrary.clsContainer

    Public locMascaraXLS As Short
    Public locValor As Short

    Private WithEvents glfFiltro As clsFiltro

    Public glfTotalDespesasEmpenhadas_DespesasComSaude_Quadro2 As Decimal
    Public glfTotalDespesasLiquidadas_DespesasComSaude_Quadro2 As Decimal
    Public glfTotalDespesasPagas_DespesasComSaude_Quadro2 As Decimal
    Public glfTotalVlOrcado_DespesasComSaude_Quadro2 As Decimal
    Public glfTotalvlOrcadoAtualizado_DespesasComSaude_Quadro2 As Decimal
    Public glfTotalLimiteNaoCumprido_XIX As Decimal
    Public glfTotalRestosPagarCancelados_XXIII As Decimal
    Public glfTotalReceitasRealizadas_Quadro1 As Decimal
    Public glfDespesaMinimaAplicadaASPS_XVII As Decimal
    Public glfInscritosIndevidamenteNoExercicioSemDisponibilidadeFinanceira As Decimal


    ''' <summary>
    ''' glfnrMesFinal is the only month bound used by the queries: rows pass when Month(dtMovimento)
    ''' &lt;= glfnrMesFinal, which makes the totals cumulative from January. For example, 6 takes
    ''' January to June.
    ''' </summary>
    Private glfNrMesInicial As Byte
    Private glfnrMesFinal As Byte


    Private glfControleRAPCancelados As SULibrary.clsContainer
    Public glfDifLimiteNaoCumprido As SULibrary.clsContainer
    Private glfDespesasInconsistentesConsorcio As SULibrary.clsContainer


    Private locLinhaXLS As Integer
    Private locFonteXLS As Short
    Private loccdRelatorio As Short
    Private locnrSaltoLinhas As Short
    Private locnrMargemSuperior As Short
    Private locnrMargemEsquerda As Short


    Private glfExecucaoRAP As SULibrary.clsContainer

    Private glfidTipoPlanilha As TipoPlanilhaEnu
    Private glfVlDifExecutadoLimiteMinConst As Decimal

    Private glfNrSaltoLinhas As Integer
    Private glfCdUG As Short

    ''' <summary>
    ''' Schemas for the six output quadros, created by subMontaContainerXMLAnexo12Receitas. From
    ''' exercise 2020 on, funRetornaContainerAnexo12 uses the _2020 containers in place of quadros
    ''' 3, 4 and 5.
    ''' </summary>
    Private glfQUADRO_1 As SULibrary.clsContainer
    Private glfQUADRO_2 As SULibrary.clsContainer
    Private glfQUADRO_3 As SULibrary.clsContainer
    Private glfQUADRO_3_2020 As SULibrary.clsContainer
    Private glfQUADRO_4 As SULibrary.clsContainer
    Private glfQUADRO_4_2020 As SULibrary.clsContainer
    Private glfQUADRO_5 As SULibrary.clsContainer
    Private glfQUADRO_5_2020 As SULibrary.clsContainer
    Private glfQUADRO_6 As SULibrary.clsContainer

    Private glfTipoGeracao As enuAnexosTipoGeracao

    ''' <summary>
    ''' These three values are exposed read-only through the ObterValor... properties below.
    ''' </summary>
    Private glfAplicadoAteBimestre As Decimal
    Private glfMinimoAAplicar As Decimal
    Private glfPercAplicado As Decimal
    Private glfQuadroXML As Short

    Private locdsComentario1 As String = ""
    Private locdsComentario2 As String = ""
    Private locdsComentario3 As String = ""
    Private locidImprimeRodape As String = ""
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    Private glfIdImprimeRodape As String = ""

    ''' <summary>
    ''' Public so that callers can identify this annex by the same report code.
    ''' </summary>
    Public Const RREO_ANEXO12_CD_RELATORIO As Short = 531

    ''' <summary>
    ''' Returns constitutional transfer receipts as a single query with one SELECT per transfer
    ''' type. Each SELECT adds a filter from NaturezaReceitaRegraSRV to a shared body and yields the
    ''' columns nrLinha, vlPrevistaInicial, vlPrevistaAtualizada and vlRealizada. The row numbers
    ''' depend on the exercise year.
    ''' </summary>
    Private Function funRetornaSQLReceitaTransferenciasContitucionais2018() As String
        Dim sql As String
        Dim sqlFiltro As String = ""
        Dim objNaturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV

        ' The alias "NR" passed here is the same text as the alias given to
        ' DATAVIEW_NATUREZA_RECEITA in the FROM clause below. Keep the two in step if either
        ' changes.
        objNaturezaReceitaRegraSRV.Inicializar(VBLibrary.VB6Methods.CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento)), modConstantesGerais.glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        'Receita Arrecadada Bruta - sem restituição, retificação e compensação
        sql = "    COALESCE(SUM (DATAVIEW_SALDO_RECEITA.vlOI_ReceitaTotalLiquido + DATAVIEW_SALDO_RECEITA.vlOI_DedFUNDEBMenosEstorno),0) AS vlPrevistaInicial, "
        sql += "   COALESCE(SUM (DATAVIEW_SALDO_RECEITA.vlReceitaPrevistaLiquida + DATAVIEW_SALDO_RECEITA.vlPrevDedFUNDEB),0)   AS vlPrevistaAtualizada, "
        ' Realised revenue is gross collection less restitution, rectification and compensation.
        ' For example, 1000 gross with 50, 20 and 30 deducted gives 900. COALESCE turns an empty
        ' sum into 0 instead of NULL.
        sql += "   COALESCE(SUM (DATAVIEW_SALDO_RECEITA.vlReceitaArrecadadaBruta - "
        sql += "                 DATAVIEW_SALDO_RECEITA.vlDedRestituicao - "
        sql += "                 DATAVIEW_SALDO_RECEITA.vlDedRetificacao - "
        sql += "                 DATAVIEW_SALDO_RECEITA.vlDedCompensacao), 0) AS vlRealizada "
        sql += " FROM DATAVIEW_SALDO_RECEITA INNER JOIN DATAVIEW_NATUREZA_RECEITA NR "
        sql += "      ON DATAVIEW_SALDO_RECEITA.IDNATUREZARECEITA = NR.IDNATUREZARECEITA "
        sql += "   INNER JOIN RECEITA"
        sql += "     ON RECEITA.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora"
        sql += "        And RECEITA.cdReceita = DATAVIEW_SALDO_RECEITA.cdReceita"

        ' The shared body ends inside a WHERE clause, which lets each branch below append its own
        ' " And <filter>".
        sql = sql & " WHERE Month (dtMovimento) <= " & glfnrMesFinal

        ' Consolidated reports skip this filter and sum every unit found in the view.
        If glfGrupoUnidadeGestora.Consolidado = False AndAlso Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
            sql = sql & "    AND DATAVIEW_SALDO_RECEITA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' Before 2020 the rows are numbered 11 to 15 and 17; from 2020 the same six filters are
        ' numbered 13 to 17 and 19. Consumers matching on nrLinha must use the numbering of the
        ' year.
        If modConstantesGerais.glbExercicio < 2020 Then

            ' sqlFiltro keeps the column list, FROM and WHERE without the SELECT keyword. Each
            ' branch then rebuilds "SELECT <n> as nrLinha, " + body + " And <filter>". For
            ' example, the first branch becomes SELECT 11 as nrLinha, COALESCE(...) ... WHERE
            ' Month (dtMovimento) <= 6 And <FPM filter>.
            sqlFiltro = sql
            sql = "SELECT "

            sql = sql & " 11 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteFPM

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 12 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteIPTR

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 13 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteIPVA

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 14 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteICMS

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 15 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteIPI
            'Outras Transferências da União

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 17 as nrLinha, " & sqlFiltro
            ' Row 16 is not produced in this branch; the ICMS financial transfer filter goes to
            ' 17.
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
        Else

            ' Same six filters as the branch above, each numbered two rows higher.
            sqlFiltro = sql
            sql = "SELECT "

            sql = sql & " 13 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteFPM

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 14 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteIPTR

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 15 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteIPVA

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 16 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteICMS

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 17 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaCotaParteIPI
            'Outras Transferências da União

            sql = sql & " UNION ALL "
            sql = sql & "SELECT "
            sql = sql & " 19 as nrLinha, " & sqlFiltro
            sql &= " And " & objNaturezaReceitaRegraSRV.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
        End If

        ' Each SELECT aggregates with no GROUP BY, so it returns exactly one row even when nothing
        ' matches, with zeros from COALESCE. The caller therefore always gets six rows.
        Return sql

    End Function

    ''' <summary>
    ''' Read-only accessors for the applied-to-date amount, the minimum to apply and the applied
    ''' percentage held in the fields above.
    ''' </summary>
    Public ReadOnly Property ObterValorAplicadoAteBimestre() As Decimal
        Get
            Return glfAplicadoAteBimestre
        End Get
    End Property

    Public ReadOnly Property ObterValorMinimoAAplicar() As Decimal
        Get
            Return glfMinimoAAplicar
        End Get
    End Property

    Public ReadOnly Property ObterValorPercAplicado() As Decimal
        Get
            Return glfPercAplicado
        End Get
    End Property

    ''' <summary>
    ''' Builds rows 6, 7 and 8 from receipts listed in RelLRFGastosSaude with idTipo 5 or 6.
    ''' Realised here is net collection plus the FUNDEB deduction, unlike the gross-minus-deductions
    ''' figure in the transfer query. Rows are split by idNivel and by the level 1 and 2 values that
    ''' dbo.Funretornanivel returns for the revenue nature.
    ''' </summary>
    Private Function FunSQLReceitasSaude2016() As String
        Dim sql As String = " COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlOI_ReceitaTotalLiquido +"
        Dim sqlFiltro As String = ""

        sql += " DATAVIEW_SALDO_RECEITA.vlOI_DedFUNDEBMenosEstorno),0) AS vlPrevistaInicial,"
        sql += "      COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlReceitaPrevistaLiquida +"
        sql += "          DATAVIEW_SALDO_RECEITA.vlPrevDedFUNDEB),0) AS vlReceitaAtualizada,"
        sql += "      COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlReceitaArrecadadaLiquida +"
        sql += "          DATAVIEW_SALDO_RECEITA.vlDedFUNDEB),0) AS vlRealizada"
        sql += " FROM"
        sql += "   DATAVIEW_SALDO_RECEITA"

        'obtem as receitas relacionadas na tabela RelLRFGastosSaude
        sql += "   INNER JOIN (SELECT"
        sql += "                 RelLRFGastosSaude.idNivel, cdReduzido "
        sql += "               FROM"
        sql += "                 RelLRFGastosSaude"
        sql += "               WHERE  RelLRFGastosSaude.idTipo in (5, 6)) AS RelLRFGastosSaude"
        ' The join is on cdReduzido = cdReceita. A receipt code listed more than once among the
        ' idTipo 5 or 6 rows joins once per listing, so its values are summed that many times.
        sql += "     ON RelLRFGastosSaude.cdReduzido = DATAVIEW_SALDO_RECEITA.cdReceita"


        sql = sql & " WHERE Month(dtMovimento) <= " & glfnrMesFinal

        If glfGrupoUnidadeGestora.Consolidado = False AndAlso Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
            sql = sql & " And DATAVIEW_SALDO_RECEITA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If


        ' As in the transfer query, sqlFiltro holds the body up to the WHERE clause, so each
        ' branch can append " And ..." conditions.
        sqlFiltro = sql

        sql = "SELECT "
        sql = sql & "6 as nrLinha, " & sqlFiltro
        sql += " And ("
        sql += " RelLRFGastosSaude.idNivel = 1"
        sql += ") "
        ' Natures whose level 1 is 2 and level 2 is 1 are left out of row 6 and row 8 and counted
        ' only in row 7. For example, an idNivel 1 receipt with such a nature lands in row 7, not
        ' row 6.
        sql += " And Not (dbo.Funretornanivel (DATAVIEW_SALDO_RECEITA.cdNaturezaReceita, 1) = 2 And"
        sql += "          dbo.Funretornanivel (DATAVIEW_SALDO_RECEITA.cdNaturezaReceita, 2) = 1) "
        sql += "UNION ALL "
        sql += "SELECT "
        sql = sql & "7 as nrLinha, " & sqlFiltro
        ' Row 7 has no idNivel condition, so matching receipts of either level are included.
        sql += " And (dbo.Funretornanivel (DATAVIEW_SALDO_RECEITA.cdNaturezaReceita, 1) = 2 And"
        sql += "      dbo.Funretornanivel (DATAVIEW_SALDO_RECEITA.cdNaturezaReceita, 2) = 1) "

        'Apura-se o somatório das Receitas Adicionais para o Financiamento da Saúde - Sem restituição
        sql += "UNION ALL "
        sql += "SELECT "
        sql = sql & "8 as nrLinha, " & sqlFiltro
        ' Rows 6 and 8 cannot overlap because they require idNivel 1 and idNivel 0 respectively.
        sql += " And RelLRFGastosSaude.idNivel = 0"
        sql += " And Not (dbo.Funretornanivel (DATAVIEW_SALDO_RECEITA.cdNaturezaReceita, 1) = 2 And"
        sql += "          dbo.Funretornanivel (DATAVIEW_SALDO_RECEITA.cdNaturezaReceita, 2) = 1) "


        Return sql

    End Function

    ''' <summary>
    ''' Takes the shared body from FunObterSQLReceitasSaudePadrao, which must end in a WHERE clause
    ''' because " AND ..." is appended to it. Rows are split by idTipo rather than by nature codes.
    ''' Row 6 is idTipo 6 at level 1, row 7 is every idTipo 5 receipt at any level, and row 8 is
    ''' idTipo 6 at level 0.
    ''' </summary>
    Private Function FunSQLReceitasSaude2017() As String
        Dim sql As String = ""

        sql = FunObterSQLReceitasSaudePadrao("IN (5, 6)")

        'Impostos e Transferências da Saúde não sofrem dedução.
        Return "SELECT " & " 6 as nrLinha, " & sql & " AND RelLRFGastosSaude.idNivel = 1" & " AND RelLRFGastosSaude.idTipo = 6" &
               " UNION ALL " &
               "SELECT " & " 7 as nrLinha, " & sql & " AND RelLRFGastosSaude.idTipo = 5" &
               " UNION ALL " &
               "SELECT " & " 8 as nrLinha, " & sql & " AND RelLRFGastosSaude.idNivel = 0" & " AND RelLRFGastosSaude.idTipo = 6"
    End Function

    ''' <summary>
    ''' Emits only rows 7 and 8, so no row 6 is returned. Row 8 merges both levels of idTipo 6: for
    ''' example, 500 at level 1 and 200 at level 0 give 700 in row 8, where the 2017 query split
    ''' them between rows 6 and 8.
    ''' </summary>
    Private Function FunSQLReceitasSaude2022() As String
        Dim sql As String = ""

        sql = FunObterSQLReceitasSaudePadrao("IN (5, 6)")

        Return " SELECT" & " 7 as nrLinha, " & sql & " AND RelLRFGastosSaude.idTipo = 5" & " UNION ALL" &
               " SELECT" & " 8 as nrLinha, " & sql & " AND RelLRFGastosSaude.idNivel IN (0,1)" & " AND RelLRFGastosSaude.idTipo = 6"
    End Function

    ''' <summary>
    ''' These getters return the containers themselves, not copies. Quadros 3, 4 and 5 return the
    ''' pre-2020 layouts even in years where funRetornaContainerAnexo12 uses the _2020 ones.
    ''' </summary>
    Public ReadOnly Property getAnexo12QUADRO_1() As SULibrary.clsContainer
        Get
            Return glfQUADRO_1
        End Get
    End Property

    Public ReadOnly Property getAnexo12QUADRO_2() As SULibrary.clsContainer
        Get
            Return glfQUADRO_2
        End Get
    End Property

    Public ReadOnly Property getAnexo12QUADRO_3() As SULibrary.clsContainer
        Get
            Return glfQUADRO_3
        End Get
    End Property


    Public ReadOnly Property getAnexo12QUADRO_4() As SULibrary.clsContainer
        Get
            Return glfQUADRO_4
        End Get
    End Property

    Public ReadOnly Property getAnexo12QUADRO_5() As SULibrary.clsContainer
        Get
            Return glfQUADRO_5
        End Get
    End Property

    Public ReadOnly Property getAnexo12QUADRO_6() As SULibrary.clsContainer
        Get
            Return glfQUADRO_6
        End Get
    End Property


    ''' <summary>
    ''' Sets only these three shared containers to Nothing. The QUADRO containers and the other
    ''' shared containers keep their contents.
    ''' </summary>
    Public Sub subDestroiContainersAnexo12()
        glfExecucaoRAP = Nothing
        glfControleRAPCancelados = Nothing
        glfDespesaSubfuncao = Nothing
    End Sub

    ''' <summary>
    ''' Each call replaces every quadro with a new, empty container, so rows added earlier are
    ''' dropped. Every layout begins with nrLinha and dsLinha. Each _2020 variant reuses the Name of
    ''' its pre-2020 counterpart, so the name a consumer sees does not depend on the year.
    ''' </summary>
    Public Sub subMontaContainerXMLAnexo12Receitas()


        '/////////////////////////////////////////
        glfQUADRO_1 = New SULibrary.clsContainer
        glfQUADRO_1.Name = "ReceitaApuracao"
        glfQUADRO_1.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)

        glfQUADRO_1.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_1.AddField("vlPrevInicial", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_1.AddField("vlPrevAtualizada", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_1.AddField("vlRecRealizBim", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_1.AddField("vlPer", SULibrary.enuContainerDataType.Decimal)

        '/////////////////////////////////////////
        glfQUADRO_2 = New SULibrary.clsContainer
        ' Quadro 2 and quadro 6 share the same first eleven fields; quadro 6 adds vlSaldoInicial
        ' and vlSaldoFinal at the end.
        glfQUADRO_2.Name = "DespesaSaude"
        glfQUADRO_2.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)
        glfQUADRO_2.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_2.AddField("vlDotacaoInicial", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_2.AddField("vlDotacaoAtualizada", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_2.AddField("vlDotacaoDespEmpenhadas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_2.AddField("vlDotacaoDespEmpenhadasPerc", SULibrary.enuContainerDataType.Decimal)

        glfQUADRO_2.AddField("vlDotacaoDespLiquidadas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_2.AddField("vlDotacaoDespLiquidadasPerc", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_2.AddField("vlInscricaoRP", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_2.AddField("vlDotacaoDespPagas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_2.AddField("vlDotacaoDespPagasPerc", SULibrary.enuContainerDataType.Decimal)

        '/////////////////////////////////////////
        glfQUADRO_3 = New SULibrary.clsContainer
        glfQUADRO_3.Name = "PercentualAplicacoesacoes"
        glfQUADRO_3.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)
        glfQUADRO_3.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_3.AddField("vl", SULibrary.enuContainerDataType.Decimal)

        '/////////////////////////////////////////
        glfQUADRO_3_2020 = New SULibrary.clsContainer
        glfQUADRO_3_2020.Name = "PercentualAplicacoesacoes"
        glfQUADRO_3_2020.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)
        glfQUADRO_3_2020.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_3_2020.AddField("vlDotacaoDespEmpenhadas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_3_2020.AddField("vlDotacaoDespLiquidadas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_3_2020.AddField("vlDotacaoDespPagas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_3_2020.AddField("vl", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_3_2020.AddField("vlUnicoPercentual", SULibrary.enuContainerDataType.Decimal)

        '/////////////////////////////////////////
        glfQUADRO_4 = New SULibrary.clsContainer
        glfQUADRO_4.Name = "ExecucaoRestos"
        glfQUADRO_4.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)
        glfQUADRO_4.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_4.AddField("vlInscritos", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_4.AddField("vlCanceladosPrescritos", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_4.AddField("vlPagos", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_4.AddField("vlAPagar", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_4.AddField("vlParcelanoLimite", SULibrary.enuContainerDataType.Decimal)
        '/////////////////////////////////////////
        glfQUADRO_4_2020 = New SULibrary.clsContainer
        glfQUADRO_4_2020.Name = "ExecucaoRestos"
        glfQUADRO_4_2020.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)
        glfQUADRO_4_2020.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_4_2020.AddField("vlSaldoInicialLNC", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_4_2020.AddField("vlSaldoFinalLNC", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_4_2020.AddField("vlDespesaEmpenhadaLNC", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_4_2020.AddField("vlDespesaLiquidadaLNC", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_4_2020.AddField("vlDespesaPagaLNC", SULibrary.enuContainerDataType.Decimal)
        '/////////////////////////////////////////
        glfQUADRO_5 = New SULibrary.clsContainer
        glfQUADRO_5.Name = "ControleValor"
        glfQUADRO_5.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)
        glfQUADRO_5.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_5.AddField("vlSaldoInicial", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5.AddField("vlDespesasCusteadasExercicioReferencia", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5.AddField("vlSaldoFinal", SULibrary.enuContainerDataType.Decimal)

        '/////////////////////////////////////////
        glfQUADRO_5_2020 = New SULibrary.clsContainer
        glfQUADRO_5_2020.Name = "ControleValor"
        glfQUADRO_5_2020.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)
        glfQUADRO_5_2020.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_5_2020.AddField("vlMinimoASPS_m", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlAplicadoASPSNoExercicio_n", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlAplicadoAlemLimiteMinimo", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlTotalInscritoRPNoExercicio", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlRPNPInscritosIndevidamenteNoExercicioSemDispFinanceira", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlInscritosRPNoLimite", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlTotalRPPagos", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlTotalRPAPagos", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlTotalRPCanceladosOuPrescritos", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_5_2020.AddField("vlDiferencaValorAplicadoAlemLimite_TotalRPCancelados", SULibrary.enuContainerDataType.Decimal)
        '/////////////////////////////////////////
        glfQUADRO_6 = New SULibrary.clsContainer
        glfQUADRO_6.Name = "DespesaSaudeFuncao"
        glfQUADRO_6.AddField("nrLinha", SULibrary.enuContainerDataType.Integer)
        glfQUADRO_6.AddField("dsLinha", SULibrary.enuContainerDataType.String)
        glfQUADRO_6.AddField("vlDotacaoInicial", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlDotacaoAtualizada", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlDotacaoDespEmpenhadas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlDotacaoDespEmpenhadasPerc", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlDotacaoDespLiquidadas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlDotacaoDespLiquidadasPerc", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlInscricaoRP", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlDotacaoDespPagas", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlDotacaoDespPagasPerc", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlSaldoInicial", SULibrary.enuContainerDataType.Decimal)
        glfQUADRO_6.AddField("vlSaldoFinal", SULibrary.enuContainerDataType.Decimal)

    End Sub

    ''' <summary>
    ''' Builds a new container by loading each quadro's field definitions and then its rows, in the
    ''' order 1 to 6. The exercise year is checked separately for quadros 3, 4 and 5. For example,
    ''' exercise 2021 merges 1, 2, 3_2020, 4_2020, 5_2020 and 6, while 2019 merges 1 to 6 in their
    ''' pre-2020 layouts. The quadros are read as subMontaContainerXMLAnexo12Receitas left them plus
    ''' any rows added since.
    ''' </summary>
    Public Function funRetornaContainerAnexo12() As SULibrary.clsContainer

        Dim objContainer As New SULibrary.clsContainer

        ' The field definitions are loaded before each quadro's rows, so the target has that
        ' quadro's columns by the time its rows are copied.
        objContainer.LoadFieldsFromContainer(glfQUADRO_1)
        objContainer.LoadFromContainer(glfQUADRO_1, "", True)

        objContainer.LoadFieldsFromContainer(glfQUADRO_2)
        objContainer.LoadFromContainer(glfQUADRO_2, "", True)

        If modConstantesGerais.glbExercicio >= 2020 Then
            objContainer.LoadFieldsFromContainer(glfQUADRO_3_2020)
            objContainer.LoadFromContainer(glfQUADRO_3_2020, "", True)
        Else
            objContainer.LoadFieldsFromContainer(glfQUADRO_3)
            objContainer.LoadFromContainer(glfQUADRO_3, "", True)
        End If


        If modConstantesGerais.glbExercicio >= 2020 Then
            objContainer.LoadFieldsFromContainer(glfQUADRO_4_2020)
            objContainer.LoadFromContainer(glfQUADRO_4_2020, "", True)
        Else
            objContainer.LoadFieldsFromContainer(glfQUADRO_4)
            objContainer.LoadFromContainer(glfQUADRO_4, "", True)
        End If

        If modConstantesGerais.glbExercicio >= 2020 Then
            objContainer.LoadFieldsFromContainer(glfQUADRO_5_2020)
            objContainer.LoadFromContainer(glfQUADRO_5_2020, "", True)
        Else
            objContainer.LoadFieldsFromContainer(glfQUADRO_5)
            objContainer.LoadFromContainer(glfQUADRO_5, "", True)
        End If

        ' Quadro 6 has a single layout and is merged for every exercise year.
        objContainer.LoadFieldsFromContainer(glfQUADRO_6)
        objContainer.LoadFromContainer(glfQUADRO_6, "", True)

        Return objContainer
    End Function

End Module
