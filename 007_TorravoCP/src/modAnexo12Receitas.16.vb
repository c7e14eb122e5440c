' Fills the module-level container glfReceitaApuracaoSaude with a revenue statement of 21 rows,
' each with an initial forecast, an updated forecast and a realized amount. A UNION ALL query tags
' each tax total with a fixed row number, and a second query supplies the transfer totals. Rows
' are inserted in order with a running counter, so each detail row looks up the query row whose
' nrLinha equals its own position. Title rows are then filled bottom-up by summing their child
' group, and the grand total row sums the two top-level titles. The realized grand total is copied
' to glfTotalReceitasRealizadas_Quadro1 and percentages are recalculated; for XML or IA generation
' a further container is then built from this one.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary
Imports VBLibrary
Imports CP.Cripto

Partial Public Module modAnexo12Receitas

    ''' <summary>
    ''' Rows are only produced when the first query succeeds. If the second query fails, the
    ''' container keeps rows 1 to 12 with their zero titles, and no subtotals, percentages or extra
    ''' container are produced.
    ''' </summary>
    Private Sub subAlimentaContainerReceitasResultantesImpostos_Quadro1(Optional ByVal parDatabaseMvtoODBC As VBLibrary.DAODatabase = Nothing)

        Dim strSQL As String
        ' auxTabela is reused in turn for the tax query result, the transfer query result and each
        ' filtered copy used by the subtotal passes.
        Dim auxTabela As clsContainer
        ' cont1 is the running row number; at every lookup it must equal the nrLinha literal that
        ' the queries assign to that row.
        Dim cont1 As Short

        Dim strSQLSaldoReceita As String
        Dim strWHERESaldoReceita_ComDeducao As String

        Dim svcNaturezaReceitaRegra As NaturezaReceitaRegraSRV

        svcNaturezaReceitaRegra = New NaturezaReceitaRegraSRV

        ' This runs before the Try, so an exception while initializing the service is not reported
        ' by the handler at the end. The date argument is built from 1 January of the year of
        ' glbDtMovimento.
        svcNaturezaReceitaRegra.Inicializar(CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento)), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        Try

            ' A new container with nine columns replaces whatever the global held before each
            ' call. PercBA is only set explicitly on the last two rows.
            glfReceitaApuracaoSaude = New clsContainer
            With glfReceitaApuracaoSaude
                Call .AddField("Nrlinha", enuContainerDataType.ctInteger)
                Call .AddField("idGrupo", enuContainerDataType.ctInteger)
                Call .AddField("idTitulo", enuContainerDataType.ctBoolean)
                Call .AddField("idTotalGeral", enuContainerDataType.ctBoolean)
                Call .AddField("dsLinha", enuContainerDataType.ctText)
                Call .AddField("vlPrevisao", enuContainerDataType.ctCurrency)
                Call .AddField("vlPrevisaoAtualizada", enuContainerDataType.ctCurrency)
                Call .AddField("VlRealizadaAte", enuContainerDataType.ctCurrency)
                Call .AddField("PercBA", enuContainerDataType.ctCurrency)
            End With

            With glfReceitaApuracaoSaude
                Call .DeleteAll()
            End With

            'Livro 12.12 
            cont1 = 0

            ' All UNION branches share these three aggregates. Each adds a FUNDEB deduction column
            ' to the matching net amount; for example, net 800 plus 200 in the deduction column
            ' gives 1000.
            strSQLSaldoReceita = " COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlOI_ReceitaTotalLiquido + DATAVIEW_SALDO_RECEITA.vlOI_DedFUNDEBMenosEstorno),0) AS vlPrevistaInicial,"
            strSQLSaldoReceita &= " COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlReceitaPrevistaLiquida + DATAVIEW_SALDO_RECEITA.vlPrevDedFUNDEB),0)            AS vlReceitaAtualizada, "
            ' There is no GROUP BY, so each branch returns exactly one row even when nothing
            ' matches, and COALESCE turns the null sum of an empty set into 0. This keeps every
            ' expected nrLinha present in the result.
            strSQLSaldoReceita &= " COALESCE(Sum(DATAVIEW_SALDO_RECEITA.vlReceitaArrecadadaLiquida + DATAVIEW_SALDO_RECEITA.vlDedFUNDEB),0)              AS vlRealizada "
            strSQLSaldoReceita &= " FROM DATAVIEW_SALDO_RECEITA"
            ' The join matches on both revenue code and management unit so that each balance row
            ' picks up the Receita record of its own unit, which exposes IdNaturezaReceita to the
            ' branch filters.
            strSQLSaldoReceita &= "      INNER JOIN Receita ON Receita.cdReceita = DATAVIEW_SALDO_RECEITA.cdReceita "
            strSQLSaldoReceita &= "                        AND Receita.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora"

            ' Only the month is filtered, so amounts accumulate from month 1 up to glfnrMesFinal.
            ' For example, with glfnrMesFinal = 6, January through June are summed.
            strSQLSaldoReceita &= " WHERE MONTH(DATAVIEW_SALDO_RECEITA.dtMovimento) <= " & glfnrMesFinal

            ' The group text is appended directly after IN, so inGrupoUnidadeGestora must already
            ' be a parenthesized list. When the group is consolidated or the list is blank, every
            ' unit is included.
            If glfGrupoUnidadeGestora.Consolidado = False AndAlso Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                strSQLSaldoReceita &= "    AND DATAVIEW_SALDO_RECEITA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' This holds the shared SELECT list, FROM, joins and WHERE. Each branch below prefixes
            ' a literal row number and appends its own nature filter.
            strWHERESaldoReceita_ComDeducao = strSQLSaldoReceita

            ' The literals 3, 4, 6, 7, 9, 10 and 11 are the counter values the detail rows reach
            ' further down. Inserting or removing a row without changing these literals makes the
            ' lookups land on the wrong rows.
            strSQL = "SELECT 3 as NrLinha, " & strWHERESaldoReceita_ComDeducao
            strSQL &= " AND Receita.IdNaturezaReceita in ( SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                      FROM " & glbPrefixoPPA & "ppa.DBO.PPANATUREZARECEITA NR "
            strSQL &= "                                     WHERE 1 = 1 "
            ' The condition returned for IPTU is wrapped in parentheses and ANDed to the 1 = 1
            ' seed. The extra closing parenthesis ends the IN subquery.
            strSQL &= String.Format("                                      AND ({0}))", FunObterNaturezasQuadro1_IPTU)

            strSQL &= " UNION ALL "

            strSQL &= "SELECT "
            strSQL &= "4 as nrLinha, " & strWHERESaldoReceita_ComDeducao
            strSQL &= " AND Receita.IdNaturezaReceita in ( SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                      FROM " & glbPrefixoPPA & "ppa.DBO.PPANATUREZARECEITA NR "
            strSQL &= "                                     WHERE 1 = 1 "
            ' Here the opening parenthesis is left open; the tab-prefixed line that follows adds
            ' the two closing parentheses for the condition and the subquery.
            strSQL &= String.Format("                                      AND ({0}", FunObterNaturezasQuadro1_Multas_IPTU)
            strSQL &= vbTab & "                                    ))"

            strSQL &= " UNION ALL "

            strSQL &= "SELECT "
            strSQL &= "6 as nrLinha, " & strWHERESaldoReceita_ComDeducao
            strSQL &= " AND Receita.IdNaturezaReceita in ( SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                     From " & glbPrefixoPPA & "ppa.DBO.PPANATUREZARECEITA NR "
            strSQL &= "                                     WHERE 1 = 1 "
            strSQL &= String.Format("                                     And ({0}))", FunObterNaturezasQuadro1_ITBI)

            strSQL &= " UNION ALL "

            strSQL &= "SELECT "
            strSQL &= "7 as nrLinha, " & strWHERESaldoReceita_ComDeducao
            strSQL &= " AND Receita.IdNaturezaReceita in ( SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                      FROM " & glbPrefixoPPA & "ppa.DBO.PPANATUREZARECEITA NR "
            strSQL &= "                                     WHERE 1 = 1 "
            strSQL &= String.Format("                                      AND ({0}", FunObterNaturezasQuadro1_Multas_ITBI)
            strSQL &= vbTab & "                                    ))"

            strSQL &= " UNION ALL "

            strSQL &= "SELECT "
            strSQL &= "9 as nrLinha, " & strWHERESaldoReceita_ComDeducao
            strSQL &= " AND Receita.IdNaturezaReceita in ( SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                     FROM " & glbPrefixoPPA & "ppa.DBO.PPANATUREZARECEITA NR "
            strSQL &= "                                    WHERE 1 = 1 "

            ' The ISS branch closes both parentheses on the same line, like the IPTU and ITBI
            ' branches, whereas the fines branches close them on a separate line.
            strSQL &= String.Format("                                     AND ({0}))", FunObterNaturezasQuadro1_ISS)

            strSQL &= " UNION ALL "

            strSQL &= "SELECT "
            strSQL &= "10 as nrLinha, " & strWHERESaldoReceita_ComDeducao
            strSQL &= " AND Receita.IdNaturezaReceita in ( SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                      FROM " & glbPrefixoPPA & "ppa.DBO.PPANATUREZARECEITA NR "
            strSQL &= "                                     WHERE 1 = 1 "
            strSQL &= String.Format("                                      AND ({0}", FunObterNaturezasQuadro1_Multas_ISS)
            strSQL &= vbTab & "                                    ))"

            strSQL &= " UNION ALL "
            strSQL &= "SELECT "
            ' IRRF is the last branch, so nothing is appended after its closing parentheses. The
            ' full statement is a single SQL string sent in one call.
            strSQL &= "11 as nrLinha, " & strWHERESaldoReceita_ComDeducao
            strSQL &= " AND Receita.IdNaturezaReceita in ( SELECT NR.IDNATUREZARECEITA "
            strSQL &= "                                      FROM " & glbPrefixoPPA & "ppa.DBO.PPANATUREZARECEITA NR "
            strSQL &= "                                     WHERE 1 = 1 "
            strSQL &= String.Format("                                      AND ({0}", FunObterNaturezasQuadro1_IRRF)
            strSQL &= vbTab & "                                    ))"


            auxTabela = New clsContainer()
            ' The union result is loaded into auxTabela. When the call returns False, the
            ' container stays empty and nothing else in the method runs.
            If funExecRecordSetContainer(strSQL, auxTabela, parDatabaseMvtoODBC) Then

                ' The counter produces this layout: 1 taxes title; 2 IPTU title; 3–4 IPTU and its
                ' fines; 5 ITBI title; 6–7 ITBI details; 8 ISS title; 9–10 ISS details; 11 IRRF;
                ' 12 transfers title; 13–17 transfer shares; 18 compensations title; 19–20 its
                ' details; 21 grand total.
                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idTitulo").AsInteger = True
                ' idGrupo is the key the subtotal passes filter on. A title row receives the sum
                ' of the rows one group below it; for example, group 2 holds rows 2, 5, 8 and 11,
                ' all of which add into row 1.
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 1
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "RECEITA DE IMPOSTOS  (I)"

                ' Title rows start at zero, and the passes at the end of the method overwrite
                ' these zeros with sums.
                glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idTitulo").AsInteger = True
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 2
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Receita Resultante do Imposto Predial e Territorial Urbano - IPTU"

                glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 3
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "        IPTU"

                ' This finds the query row whose nrLinha equals the counter, here 3. If no row is
                ' found, the three amount fields are left as Insert created them.
                If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlReceitaAtualizada").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                End If

                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 3
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "        Multas, Juros de Mora, Divida Ativa e Outros Encargos do IPTU"

                If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlReceitaAtualizada").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                End If

                ' Title rows take counter values 2, 5 and 8, which is why the union skips those
                ' numbers.
                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idTitulo").AsInteger = True
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 2
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Receita Resultante do Imposto sobre Transmissão Inter Vivos - ITBI"

                glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 4
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "        ITBI"

                If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlReceitaAtualizada").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                End If

                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 4
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "        Multas, Juros de Mora, Dívida Ativa e Outros Encargos do ITBI"

                If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlReceitaAtualizada").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                End If

                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idTitulo").AsInteger = True
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 2
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Receita Resultante do Imposto sobre Serviços de Qualquer Natureza - ISS"

                glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

                cont1 += 1
                glfReceitaApuracaoSaude.Insert()

                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 5
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "        ISS"

                If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlReceitaAtualizada").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                End If

                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 5
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "        Multas, Juros de Mora, Dívida Ativa e Outros Encargos do ISS"

                If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlReceitaAtualizada").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                End If

                ' IRRF has no title of its own. It sits in group 2 beside the three tax titles, so
                ' its amounts go straight into the row 1 sum.
                cont1 += 1
                glfReceitaApuracaoSaude.Insert()
                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 2
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Receita Resultante do Imposto sobre a Renda e Proventos de Qualquer Natureza Retido na Fonte – IRRF"

                ' The counter is 11 here, matching the last union branch.
                If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlReceitaAtualizada").AsCurrency
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                End If

                auxTabela = Nothing

                ' Row 12 is the second top-level title. Together with row 1 it forms group 1,
                ' whose sum becomes the grand total.
                cont1 += 1
                glfReceitaApuracaoSaude.Insert()

                glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                glfReceitaApuracaoSaude.FieldByName("idTitulo").AsInteger = True
                glfReceitaApuracaoSaude.FieldByName("idgrupo").AsInteger = 1
                glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS (II)"
                glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

                'Livro 12.13
                strSQL = funRetornaSQLReceitaTransferenciasContitucionais2018()

                'Livro 12.13 - RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS Exercício de 2018
                auxTabela = New clsContainer
                ' This result must carry nrLinha values for counters 13 to 17 and 19. In this
                ' block, the updated forecast is read from the column vlPrevistaAtualizada, not
                ' vlReceitaAtualizada as in the tax block.
                If funExecRecordSetContainer(strSQL, auxTabela, parDatabaseMvtoODBC) Then


                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 6
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Cota-Parte FPM"

                    ' The counter is 13 here, so the second query's numbering has to continue from
                    ' where the tax rows ended.
                    If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevistaAtualizada").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                    End If

                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 6
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Cota-Parte ITR"

                    If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevistaAtualizada").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                    End If

                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 6
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Cota-Parte IPVA "

                    If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevistaAtualizada").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                    End If

                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 6
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Cota-Parte ICMS"

                    If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevistaAtualizada").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                    End If

                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 6
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Cota-Parte IPI-Exportação"

                    If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevistaAtualizada").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                    End If

                    ' Row 18 takes nothing from the query. As a group-6 title, it first receives
                    ' the group-7 sum and is then counted inside row 12's group-6 total.
                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idTitulo").AsInteger = True
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 6
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "    Compensações Financeiras Provenientes de Impostos e Transferências Constitucionais"
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = 0
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 7
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "        Desoneração ICMS - LC 87/1996"

                    If auxTabela.LocateWhere("nrLinha=" & cont1, True) Then
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevistaInicial").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevistaAtualizada").AsCurrency
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("vlrealizada").AsCurrency
                    End If

                    auxTabela = Nothing

                    ' Row 20 is fixed at zero and never looked up, so it adds nothing to row 18.
                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 7
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "        Outras"
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = 0
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = 0
                    glfReceitaApuracaoSaude.FieldByName("PercBA").Value = 0

                    ' The grand total uses idGrupo 0, which keeps it out of every subtotal filter.
                    ' It is filled last, from group 1.
                    cont1 += 1
                    glfReceitaApuracaoSaude.Insert()
                    glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger = cont1
                    glfReceitaApuracaoSaude.FieldByName("idGrupo").AsInteger = 0
                    glfReceitaApuracaoSaude.FieldByName("idTitulo").AsInteger = True
                    glfReceitaApuracaoSaude.FieldByName("idTotalGeral").AsInteger = True
                    glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString = "TOTAL DAS RECEITAS RESULTANTES DE IMPOSTOS E TRANFERÊNCIAS CONSTITUCIONAIS E LEGAIS - (III) = (I) + (II)"
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = 0
                    glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
                    glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = 0
                    glfReceitaApuracaoSaude.FieldByName("PercBA").Value = 0

                    Dim antesIndex(5) As Byte

                    ' Each value is the nrLinha of a title row that receives a subtotal: 18 from
                    ' group 7, 12 from group 6, 8 from group 5, 5 from group 4, 2 from group 3 and
                    ' 1 from group 2. The passes run from the deepest group upward, so rows 18, 2,
                    ' 5 and 8 already hold their sums before groups 6 and 2 are added up.
                    antesIndex = {18, 12, 8, 5, 2, 1}

                    glfReceitaApuracaoSaude.MoveFirst()

                    ' Each pass copies the whole container into a new auxTabela, filters the copy
                    ' and sums its columns. Because only the copy is filtered,
                    ' glfReceitaApuracaoSaude stays unfiltered and its cursor can be set to any
                    ' row.
                    auxTabela = New clsContainer
                    With auxTabela
                        Call .DeleteAll()
                        Call .DeleteFields()
                        Call .LoadFromContainer(glfReceitaApuracaoSaude, "", False)

                        ' Group 7 is rows 19 and 20; for example, 50 and 0 give row 18 a value of
                        ' 50.
                        Call .FilterApplyWhere("idGrupo=7")

                        'Definido pelo Cliente que o auxTabela é independente no; dessa forma, não seria necessária a condição Where do bloco abaixo.

                        glfReceitaApuracaoSaude.Index = antesIndex(0)
                        ' These writes go to the record chosen by the Index assignment above,
                        ' replacing the zeros the title row was inserted with.
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevisao").Sum
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevisaoAtualizada").Sum
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("VlRealizadaAte").Sum

                    End With
                    auxTabela = Nothing
                    'TOTAL RECEITA DE TRANSFERENCIAS
                    glfReceitaApuracaoSaude.MoveFirst()
                    auxTabela = New clsContainer
                    With auxTabela
                        Call .DeleteAll()
                        Call .DeleteFields()
                        Call .LoadFromContainer(glfReceitaApuracaoSaude, "", False)

                        ' Group 6 is rows 13 to 18. Because row 18 already carries the group-7
                        ' sum, compensations are included in the transfers total of row 12.
                        Call .FilterApplyWhere("idGrupo=6")

                        'Definido pelo cliente em reunião de 20/11 que o auxTabela é independente no; dessa forma, não seria necessária a condição Where do bloco abaixo.

                        glfReceitaApuracaoSaude.Index = antesIndex(1)
                        ' For example, shares of 200, 10, 60, 170 and 10 plus row 18 at 50 give
                        ' row 12 a value of 500.
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevisao").Sum
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevisaoAtualizada").Sum
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("VlRealizadaAte").Sum

                    End With
                    auxTabela = Nothing

                    'IMPOSTOS
                    glfReceitaApuracaoSaude.MoveFirst()
                    auxTabela = New clsContainer
                    With auxTabela
                        Call .DeleteAll()
                        Call .DeleteFields()
                        Call .LoadFromContainer(glfReceitaApuracaoSaude, "", False)

                        ' Group 5 is rows 9 and 10, summed into the ISS title, row 8.
                        Call .FilterApplyWhere("idGrupo=5")

                        'Definido pelo cliente em reunião de 20/11 que o auxTabela é independente no; dessa forma, não seria necessária a condição Where do bloco abaixo.

                        glfReceitaApuracaoSaude.Index = antesIndex(2)
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevisao").Sum
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevisaoAtualizada").Sum
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("VlRealizadaAte").Sum

                    End With
                    auxTabela = Nothing

                    glfReceitaApuracaoSaude.MoveFirst()
                    auxTabela = New clsContainer
                    With auxTabela
                        Call .DeleteAll()
                        Call .DeleteFields()
                        Call .LoadFromContainer(glfReceitaApuracaoSaude, "", False)

                        ' Group 4 is rows 6 and 7, summed into the ITBI title, row 5.
                        Call .FilterApplyWhere("idGrupo=4")

                        'Definido pelo cliente que o auxTabela é independente no; dessa forma, não seria necessária a condição Where do bloco abaixo.

                        glfReceitaApuracaoSaude.Index = antesIndex(3)
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevisao").Sum
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevisaoAtualizada").Sum
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("VlRealizadaAte").Sum
                    End With
                    auxTabela = Nothing

                    glfReceitaApuracaoSaude.MoveFirst()
                    auxTabela = New clsContainer
                    With auxTabela
                        Call .DeleteAll()
                        Call .DeleteFields()
                        Call .LoadFromContainer(glfReceitaApuracaoSaude, "", False)
                        ' Group 3 is rows 3 and 4, summed into the IPTU title, row 2; for example,
                        ' 100 plus 20 gives 120.
                        Call .FilterApplyWhere("idGrupo=3")

                        'Definido pelo cliente que o auxTabela é independente no; dessa forma, não seria necessária a condição Where do bloco abaixo.

                        glfReceitaApuracaoSaude.Index = antesIndex(4)
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevisao").Sum
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevisaoAtualizada").Sum
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("VlRealizadaAte").Sum
                    End With
                    auxTabela = Nothing

                    auxTabela = New clsContainer
                    With auxTabela
                        Call .DeleteAll()
                        Call .DeleteFields()
                        Call .LoadFromContainer(glfReceitaApuracaoSaude, "", False)
                        ' Group 2 is rows 2, 5, 8 and 11. For example, 120, 30, 70 and 10 give row
                        ' 1 a value of 230. This pass must run after the three title passes above.
                        Call .FilterApplyWhere("idGrupo=2")

                        'Definido pelo cliente que o auxTabela é independente no; dessa forma, não seria necessária a condição Where do bloco abaixo.

                        glfReceitaApuracaoSaude.Index = antesIndex(5)
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevisao").Sum
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevisaoAtualizada").Sum
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("VlRealizadaAte").Sum

                    End With
                    auxTabela = Nothing

                    auxTabela = New clsContainer
                    With auxTabela
                        Call .DeleteAll()
                        Call .DeleteFields()
                        Call .LoadFromContainer(glfReceitaApuracaoSaude, "", False)
                        ' Group 1 is rows 1 and 12; continuing the example, 230 plus 500 gives 730
                        ' for the grand total.
                        Call .FilterApplyWhere("idGrupo=1")

                        'Alterado para a linha receber o total
                        Call glfReceitaApuracaoSaude.MoveLast()
                        ' The target is reached with MoveLast rather than antesIndex because row
                        ' 21 is the last record inserted.
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency = auxTabela.FieldByName("vlPrevisao").Sum
                        glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = auxTabela.FieldByName("vlPrevisaoAtualizada").Sum
                        glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency = auxTabela.FieldByName("VlRealizadaAte").Sum

                        ' This reads back the grand total just written, so it must stay after the
                        ' three sums.
                        glfTotalReceitasRealizadas_Quadro1 = glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency

                    End With
                    auxTabela = Nothing

                    ' This is called only once every subtotal and the grand total are in place.
                    Call subRecalculaPercentuaisReceitaAplicacao()

                    ' Only XML and IA generation build the extra container; other generation types
                    ' end with glfReceitaApuracaoSaude filled.
                    If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then

                        Call subGerarContainer_Quadro1()

                    End If

                End If

            End If

        Catch ex As Exception
            ' An exception from building or running the queries or from filling rows is shown as a
            ' translated critical message and not rethrown. The caller then continues with
            ' whatever rows were already inserted.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

End Module
