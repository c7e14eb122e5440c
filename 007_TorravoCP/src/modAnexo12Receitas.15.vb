' Builds the revenue side of the health-spending calculation as rows in the global container
' glfReceitaApuracaoSaude, which subRecalculaPercentuaisReceitaAplicacao then completes with
' percentages. Two queries run in sequence: the first covers tax revenues and the second
' constitutional transfers. Each query returns one aggregate row per report line, tagged with that
' line's number. Report rows are inserted in a fixed order while a running line counter advances,
' and each detail row copies its three amounts from the query row whose tag equals the counter.
' Subtotals are filled afterwards by summing the rows of each idGrupo into title rows, from the
' deepest level upward. The fiscal year in glbExercicio decides which rows exist and which SQL
' variants are used.
Option Strict Off
Option Explicit On

Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports SULibrary.modSULIB
Imports SUPluginsLibrary
Imports VBLibrary
Imports SUEntitysLibrary
Imports GARMETIX.Financeira.Dados

Imports CP.Geral.Anexo12
Imports GARMETIX.Financeira.CP.Aplicacao

Imports System.Linq

Partial Public Module modAnexo12Receitas

    ''' <summary>
    ''' Rebuilds glfReceitaApuracaoSaude from scratch on every call, replacing whatever it held
    ''' before. The optional database is only passed through to funExecRecordSetContainer for both
    ''' queries. If the tax query fails, only the empty structure is left. If the transfer query
    ''' fails, only the rows up to title II exist, with no totals or percentages.
    ''' </summary>
    Private Sub subAlimentaContainerReceitasAplicacao(Optional ByVal parDatabaseMvtoODBC As DAODatabase = Nothing)
        Dim objContainerContasAplicacao As clsContainer
        ' Running report line number. It must equal the constant tag that each SELECT gives its
        ' row, because detail rows find their amounts with LocateWhere on this value. It also
        ' advances past a row that is skipped, so later numbers never shift.
        Dim nrLinha As Short
        Dim sql As String
        ' Holds a copy of the shared SELECT tail, which every UNION branch repeats with its own
        ' nature filter appended.
        Dim strCondicoes As String = ""
        Dim sqlReceita As String = ""

        ' Supplies, for each tax line, the SQL list of revenue-nature ids that goes inside IN
        ' (...).
        Dim regras As New NaturezaReceitaRegraSRV
        ' Initialised for the first day of the movement date's year. For example, a movement date
        ' in 2020 gives 01/01/2020, so the id lists follow that year's classification.
        regras.Inicializar(VB6Methods.CDate6("01/01/" & Year(glbDtMovimento)), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        Try
            'inicializa container de calculo da apuração de saúde
            glfReceitaApuracaoSaude = New clsContainer
            ' The container has no rows after DeleteAll, only these fields. idTitulo and
            ' idTotalGeral are Boolean fields, but they are later set to -1 through AsInteger,
            ' which is the value of True in VB.
            With glfReceitaApuracaoSaude
                .AddField("Nrlinha", enuContainerDataType.ctInteger)
                .AddField("idGrupo", enuContainerDataType.ctInteger)
                .AddField("idTitulo", enuContainerDataType.ctBoolean)
                .AddField("idTotalGeral", enuContainerDataType.ctBoolean)
                .AddField("dsLinha", enuContainerDataType.ctString)
                .AddField("vlPrevisao", enuContainerDataType.ctDecimal)
                .AddField("vlPrevisaoAtualizada", enuContainerDataType.ctDecimal)
                .AddField("VlRealizadaAte", enuContainerDataType.ctDecimal)
                .AddField("PercBA", enuContainerDataType.ctDecimal)
                .DeleteAll()
            End With

            'popula container
            nrLinha = 0

            ' Each of the three sums adds a FUNDEB deduction column to the matching net revenue
            ' column. Each sum is wrapped in COALESCE, so a line with no matching movements yields
            ' 0 rather than NULL. There is no GROUP BY, so every SELECT built on this tail returns
            ' exactly one row, and each tag appears once in the result.
            sqlReceita = " COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlOI_ReceitaTotalLiquido + DATAVIEW_SALDO_RECEITA.vlOI_DedFUNDEBMenosEstorno),0) AS vlPrevistaInicial,"
            sqlReceita += " COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlReceitaPrevistaLiquida + DATAVIEW_SALDO_RECEITA.vlPrevDedFUNDEB),0)            AS vlReceitaAtualizada, "
            sqlReceita += " COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlReceitaArrecadadaLiquida + DATAVIEW_SALDO_RECEITA.vlDedFUNDEB),0)              AS vlRealizada "
            sqlReceita += " FROM DATAVIEW_SALDO_RECEITA"

            ' Up to fiscal year 2017, only revenue codes listed in RelLRFGastosSaude with idTipo 1
            ' are counted, through an inner join on cdReduzido. From 2018 on, the only restriction
            ' is the nature-id list each line adds.
            If (glbExercicio <= 2017) Then
                sqlReceita += "      INNER JOIN (SELECT"
                sqlReceita += "                    *"
                sqlReceita += "                  FROM"
                sqlReceita += "                    RelLRFGastosSaude"
                sqlReceita += "                  WHERE  RelLRFGastosSaude.idTipo = 1) AS RelLRFGastosSaude"
                sqlReceita += "        ON RelLRFGastosSaude.cdReduzido = DATAVIEW_SALDO_RECEITA.cdReceita "
            End If

            ' Joining on both the revenue code and the management unit ties each saldo row to the
            ' same unit's Receita record, whose IdNaturezaReceita the per-line filters test.
            sqlReceita += "      INNER JOIN Receita ON Receita.cdReceita = DATAVIEW_SALDO_RECEITA.cdReceita "
            sqlReceita += "                        AND Receita.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora"

            ' The amounts are cumulative up to the closing month. Every movement whose month is 1
            ' through glfnrMesFinal is summed; for example, 6 covers January to June.
            sqlReceita += " WHERE MONTH(DATAVIEW_SALDO_RECEITA.dtMovimento) <= " & glfnrMesFinal

            ' Restricts the query to the group's units only when the group is not consolidated and
            ' actually has a list. The list text is appended directly after IN, so it must already
            ' be a parenthesised SQL list.
            If (Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "") Then
                sqlReceita += "    AND DATAVIEW_SALDO_RECEITA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            strCondicoes = sqlReceita

            '===================================================================
            'RECEITAS COM IMPOSTOS
            sql = "SELECT 2 as NrLinha, " & strCondicoes
            sql &= " AND Receita.IdNaturezaReceita in ( " & regras.ObterSQLBaseReceitaImpostoPropriedadePredialTerritorialUrbana & ")"
            sql += " UNION ALL "
            sql += "SELECT "
            sql &= "3 as nrLinha, " & strCondicoes
            sql &= " AND Receita.IdNaturezaReceita in ( " & regras.ObterSQLBaseReceitaImpostoTransmissaoInterVivos & ")"
            sql += " UNION ALL "
            sql += "SELECT "
            sql &= "4 as nrLinha, " & strCondicoes
            sql &= " AND Receita.IdNaturezaReceita in ( " & regras.ObterSQLBaseReceitaImpostoSobreServicosQualquerNaturezaSemAdicional & ")"
            sql += " UNION ALL "
            sql += "SELECT "
            sql &= "5 as nrLinha, " & strCondicoes
            sql &= " AND Receita.IdNaturezaReceita in ( " & regras.ObterSQLBaseReceitaImpostoSobreRendaRetidoNaFonte & ")"
            ' Before 2019, an ITR branch tagged 6 is included. From 2019 it is left out, but the
            ' following tags stay 7, 8 and 9, matching the counter, which still steps past the
            ' missing row.
            If (glbExercicio < 2019) Then
                sql += " UNION ALL "
                sql += "SELECT "
                sql &= "6 as nrLinha, " & strCondicoes
                sql &= " AND Receita.IdNaturezaReceita in ( " & regras.ObterSQLBaseReceitaImpostoProprTerrRuralMunConv & ")"
            End If
            sql += " UNION ALL "
            sql += "SELECT "
            sql &= "7 as nrLinha, " & strCondicoes
            sql &= " AND Receita.IdNaturezaReceita in ( " & regras.ObterSQLBaseReceitaMultaJuroMoraImposto & ")"
            sql += " UNION ALL "
            sql += "SELECT "
            sql &= "8 as nrLinha, " & strCondicoes
            sql &= " AND Receita.IdNaturezaReceita in ( " & regras.ObterSQLBaseReceitaDividaAtivaImposto & ")"
            sql += " UNION ALL "
            sql += "SELECT "
            sql &= "9 as nrLinha, " & strCondicoes
            sql &= " AND Receita.IdNaturezaReceita in ( " & regras.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaImposto & ")"

            ' A fresh result container for the tax query, which LocateWhere searches by tag below.
            objContainerContasAplicacao = New clsContainer

            ' Detail rows are built only when the tax query succeeds; otherwise the routine ends
            ' with the empty structure.
            If funExecRecordSetContainer(sql,
                                         objContainerContasAplicacao,
                                         parDatabaseMvtoODBC,
                                         enuBancoFinanceira.Contabilidade) Then

                'RECEITA DE IMPOSTOS LÍQUIDA (I)
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idTitulo").AsInteger = -1
                    .FieldByName("idGrupo").AsInteger = 1
                    .FieldByName("dsLinha").AsString = "RECEITA DE IMPOSTOS LÍQUIDA (I)"
                    .FieldByName("vlPrevisao").AsCurrency = 0
                    .FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                    .FieldByName("VlRealizadaAte").AsCurrency = 0
                End With

                'Imposto Predial e Territorial Urbano - IPTU 
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idGrupo").AsInteger = 2
                    .FieldByName("dsLinha").AsString = "  Imposto Predial e Territorial Urbano - IPTU"

                    ' Reads the three amounts from the query row tagged 2, the current line
                    ' number. If no such row is found, this row's amount fields are not assigned
                    ' at all.
                    If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                        .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlReceitaAtualizada").AsCurrency
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                    End If
                End With

                'Imposto sobre Transmissão de Bens Intervivos - ITBI
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idGrupo").AsInteger = 2
                    .FieldByName("dsLinha").AsString = "  Imposto sobre Transmissão de Bens Intervivos - ITBI"

                    ' Same lookup for tag 3. Because every branch aggregates without grouping, a
                    ' match is expected even when the sums are zero.
                    If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                        .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlReceitaAtualizada").AsCurrency
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                    End If
                End With

                'Imposto sobre Serviços de Qualquer Natureza - ISS
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idGrupo").AsInteger = 2
                    .FieldByName("dsLinha").AsString = "  Imposto sobre Serviços de Qualquer Natureza - ISS"

                    If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                        .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlReceitaAtualizada").AsCurrency
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                    End If
                End With

                'Imposto de Renda Retido na Fonte - IRRF
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idGrupo").AsInteger = 2
                    .FieldByName("dsLinha").AsString = "  Imposto de Renda Retido na Fonte - IRRF"

                    If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                        .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlReceitaAtualizada").AsCurrency
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                    End If
                End With

                'Imposto Territorial Rural - ITR
                nrLinha += 1
                If (glbExercicio < 2019) Then
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 2
                        .FieldByName("dsLinha").AsString = "  Imposto Territorial Rural - ITR"

                        If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                            .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                            .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlReceitaAtualizada").AsCurrency
                            .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                        End If
                    End With
                End If

                'Multas, Juros de Mora e Outros Encargos dos Impostos 
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idGrupo").AsInteger = 2
                    .FieldByName("dsLinha").AsString = "  Multas, Juros de Mora e Outros Encargos dos Impostos"

                    If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                        .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlReceitaAtualizada").AsCurrency
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                    End If
                End With

                'Dívida Ativa dos Impostos 
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idGrupo").AsInteger = 2
                    .FieldByName("dsLinha").AsString = "  Dívida Ativa dos Impostos"

                    If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                        .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlReceitaAtualizada").AsCurrency
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                    End If
                End With

                'Multas, Juros de Mora e Outros Encargos da Dívida Ativa
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idGrupo").AsInteger = 2
                    .FieldByName("dsLinha").AsString = "  Multas, Juros de Mora e Outros Encargos da Dívida Ativa"

                    If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                        .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlReceitaAtualizada").AsCurrency
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                    End If
                End With


                'RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS
                objContainerContasAplicacao = Nothing
                ' Title II takes nrLinha 10 in every year, because the counter also passed 6 from
                ' 2019 onward.
                nrLinha += 1
                With glfReceitaApuracaoSaude
                    .Insert()
                    .FieldByName("nrLinha").AsInteger = nrLinha
                    .FieldByName("idTitulo").AsInteger = -1
                    ' Gives title II idGrupo 1, like title I, so that both are picked up by the
                    ' final sum into the total row.
                    .FieldByName("idgrupo").AsInteger = 1
                    .FieldByName("dsLinha").AsString = "RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS (II)"
                    .FieldByName("vlPrevisao").AsCurrency = 0
                    .FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                    .FieldByName("VlRealizadaAte").AsCurrency = 0
                End With

                'Cota-Parte FPM
                If (glbExercicio >= 2018) Then
                    sql = funRetornaSQLReceitaTransferenciasContitucionais2018()
                Else
                    sql = funRetornaSQLReceitaTransferenciasContitucionais()
                End If

                objContainerContasAplicacao = New clsContainer()

                ' Transfer rows read vlPrevistaAtualizada, not vlReceitaAtualizada as in the tax
                ' query, so the transfer SQL must expose that alias.
                If funExecRecordSetContainer(sql, objContainerContasAplicacao, parDatabaseMvtoODBC, enuBancoFinanceira.Contabilidade) Then
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 3
                        .FieldByName("dsLinha").AsString = "  Cota-Parte FPM"

                        If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                            .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                            .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaAtualizada").AsCurrency
                            .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                        End If
                    End With

                    'Cota-Parte ITR
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 3
                        .FieldByName("dsLinha").AsString = "  Cota-Parte ITR"

                        If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                            .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                            .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaAtualizada").AsCurrency
                            .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                        End If
                    End With

                    'Cota-Parte IPVA
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 3
                        .FieldByName("dsLinha").AsString = "  Cota-Parte IPVA"

                        If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                            .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                            .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaAtualizada").AsCurrency
                            .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                        End If
                    End With

                    'Cota-Parte ICMS
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 3
                        .FieldByName("dsLinha").AsString = "  Cota-Parte ICMS"

                        If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                            .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                            .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaAtualizada").AsCurrency
                            .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                        End If
                    End With

                    'Cota-Parte IPI-Exportação
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 3
                        .FieldByName("dsLinha").AsString = "  Cota-Parte IPI-Exportação"

                        If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                            .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                            .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaAtualizada").AsCurrency
                            .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                        End If
                    End With

                    'Compensações Financeiras Provenientes de Impostos e Transferências Constitucionais
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        ' A title row that belongs to idGrupo 3, not 1. It will receive the sum of
                        ' the idGrupo 4 rows, and through its group it then feeds the total of
                        ' title II.
                        .FieldByName("idTitulo").AsInteger = -1
                        .FieldByName("idGrupo").AsInteger = 3
                        .FieldByName("dsLinha").AsString = "  Compensações Financeiras Provenientes de Impostos e Transferências Constitucionais"
                        .FieldByName("vlPrevisao").AsCurrency = 0
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                        .FieldByName("VlRealizadaAte").AsCurrency = 0
                    End With

                    'Desoneração ICMS (LC 87/96)
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 4
                        .FieldByName("dsLinha").AsString = "    Desoneração ICMS (LC 87/96)"

                        If (objContainerContasAplicacao.LocateWhere("nrLinha=" & nrLinha, True)) Then
                            .FieldByName("vlPrevisao").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaInicial").AsCurrency
                            .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainerContasAplicacao.FieldByName("vlPrevistaAtualizada").AsCurrency
                            .FieldByName("VlRealizadaAte").AsCurrency = objContainerContasAplicacao.FieldByName("vlrealizada").AsCurrency
                        End If
                    End With
                    ' The transfer result is no longer needed; the remaining rows and totals use
                    ' only glfReceitaApuracaoSaude.
                    objContainerContasAplicacao = Nothing

                    'Outras
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 4
                        .FieldByName("dsLinha").AsString = "    Outras"
                        .FieldByName("vlPrevisao").AsCurrency = 0
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                        .FieldByName("VlRealizadaAte").AsCurrency = 0
                        .FieldByName("PercBA").Value = 0
                    End With

                    'TOTAL DAS RECEITAS PARA APURAÇÃO DA APLICAÇÃO EM 
                    'AÇÕES E SERVIÇOS PÚBLICOS DE SAÚDE (III) = I + II
                    nrLinha += 1
                    With glfReceitaApuracaoSaude
                        .Insert()
                        .FieldByName("nrLinha").AsInteger = nrLinha
                        .FieldByName("idGrupo").AsInteger = 0
                        .FieldByName("idTitulo").AsInteger = -1
                        .FieldByName("idTotalGeral").AsInteger = -1
                        .FieldByName("dsLinha").AsString = "TOTAL DAS RECEITAS PARA APURAÇÃO DA APLICAÇÃO EM AÇÕES E SERVIÇOS PÚBLICOS DE SAÚDE (III) = I + II"
                        .FieldByName("vlPrevisao").AsCurrency = 0
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                        .FieldByName("VlRealizadaAte").AsCurrency = 0
                        .FieldByName("PercBA").Value = 0
                    End With

                    Dim Ind(2) As Byte

                    If glbExercicio >= 2019 Then
                        Ind = {15, 9, 1}
                    Else
                        Ind = {16, 10, 1}
                    End If

                    ' Totals go from the deepest group upward. Group 4 goes into the compensações
                    ' row, which belongs to group 3. Group 3 goes into title II, group 2 into
                    ' title I, and finally group 1, meaning both titles, into the last row. Any
                    ' other order would sum title rows that still hold zero.
                    With glfReceitaApuracaoSaude
                        'total de Outras
                        .MoveFirst()
                        ' Each subtotal uses a fresh container loaded from the current rows,
                        ' filtered to one idGrupo, and reads each column's Sum. Each load happens
                        ' after the previous subtotal has been written, which is how that subtotal
                        ' reaches the next level.
                        Dim objContainer As New clsContainer
                        objContainer.DeleteAll()
                        objContainer.DeleteFields()
                        objContainer.LoadFromContainer(glfReceitaApuracaoSaude, "", False)
                        objContainer.FilterApplyWhere("idGrupo=" & 4)

                        ' Before 2019, position 16 is the compensações row. With desoneração 100
                        ' and outras 0, it receives 100 in each of the three amount columns.
                        .Index = Ind(0)
                        .FieldByName("vlPrevisao").AsCurrency = objContainer.FieldByName("vlPrevisao").Sum
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainer.FieldByName("vlPrevisaoAtualizada").Sum
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainer.FieldByName("VlRealizadaAte").Sum
                        objContainer = Nothing

                        'total de transf constitucionais
                        .MoveFirst()
                        objContainer = New clsContainer
                        objContainer.DeleteAll()
                        objContainer.DeleteFields()
                        objContainer.LoadFromContainer(glfReceitaApuracaoSaude, "", False)
                        objContainer.FilterApplyWhere("idGrupo=" & 3)

                        ' Title II, at position 10 or 9, receives the cotas plus the compensações
                        ' row just filled. For example, FPM 500, ICMS 300 and compensações 100
                        ' give 900.
                        .Index = Ind(1)
                        .FieldByName("vlPrevisao").AsCurrency = objContainer.FieldByName("vlPrevisao").Sum
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainer.FieldByName("vlPrevisaoAtualizada").Sum
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainer.FieldByName("VlRealizadaAte").Sum
                        objContainer = Nothing

                        'total de impostos
                        objContainer = New clsContainer
                        objContainer.DeleteAll()
                        objContainer.DeleteFields()
                        objContainer.LoadFromContainer(glfReceitaApuracaoSaude, "", False)
                        objContainer.FilterApplyWhere("idGrupo=" & 2)

                        .Index = Ind(2)
                        .FieldByName("vlPrevisao").AsCurrency = objContainer.FieldByName("vlPrevisao").Sum
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainer.FieldByName("vlPrevisaoAtualizada").Sum
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainer.FieldByName("VlRealizadaAte").Sum
                        objContainer = Nothing

                        'total de receita de impostos líquidas
                        objContainer = New clsContainer
                        objContainer.DeleteAll()
                        objContainer.DeleteFields()
                        objContainer.LoadFromContainer(glfReceitaApuracaoSaude, "", False)
                        objContainer.FilterApplyWhere("idGrupo=" & 1)

                        .MoveLast()
                        .FieldByName("vlPrevisao").AsCurrency = objContainer.FieldByName("vlPrevisao").Sum
                        .FieldByName("vlPrevisaoAtualizada").AsCurrency = objContainer.FieldByName("vlPrevisaoAtualizada").Sum
                        .FieldByName("VlRealizadaAte").AsCurrency = objContainer.FieldByName("VlRealizadaAte").Sum
                        objContainer = Nothing
                    End With

                    ' Percentages are recomputed only now, after every amount and total is in
                    ' place, because they are derived from these filled rows.
                    subRecalculaPercentuaisReceitaAplicacao()

                End If ' Fim do if de transferencias constitucionais

            End If ' Fim do if das receitas de impostos

        Catch ex As Exception
            ' Any exception shows a translated error message and ends the routine, leaving
            ' glfReceitaApuracaoSaude in whatever state it had reached.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
