' Builds a work table in the movement database that splits each revenue's realized and reversed
' amounts by unit, month and resource source for a revenue-realization report.
' fugMontaRealizacaoReceitasPR drops and recreates the table named by its caller and sums revenue
' movements per group. For each group it writes Fundeb-transfer shares under sources 101 and 102,
' or education and health shares under 103, 104 and 303 plus a remainder in the original source,
' or else the raw amounts. Transpositions read from the TC database then move realized amounts
' between sources in rows already written. In report mode, sources with no revenue rows but with
' expense or an opening balance get a zero-valued placeholder row. Every statement is built by
' concatenation and run through modSUSQL, and the first failure ends the call with False, leaving
' the rows already inserted.
Imports SULibrary
Imports VBLibrary

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Returns True once the table is filled and any report placeholders are added, and False on
    ''' the first failed query or statement. parnmTabela is spliced into the DROP, CREATE, INSERT
    ''' and UPDATE text as the table name. parCdUG limits every query to one unit, unless the global
    ''' and parameter institution types are both 1. pardtMesInicial and pardtMesFinal are inclusive
    ''' month numbers. parTemMovimento is only ever set to True here, so the caller must reset it
    ''' before the call.
    ''' </summary>
    Function fugMontaRealizacaoReceitasPR(ByVal parOpcao As Short,
                                          ByVal parCdUG As Short, ByVal paridTipoInstituicaoUG As Short,
                                          ByVal parSnpDespesa As Boolean, ByVal parnmTabela As String,
                                          ByVal parTodasFonteRecurso As Integer, ByVal parCdFonteRecurso As Integer,
                                          ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short,
                                          ByVal parRelatorio As Boolean, ByRef parTemMovimento As Boolean) As Boolean

        Dim strSQLTabela As String
        ' Read once per call from the percentage service. vlPercentualSaude scales the source-303
        ' health row. vlPercentualEducacao scales idNivel 2 education rows and falls back to 25
        ' when it is zero or negative.
        Dim vlPercentualSaude As Double, vlPercentualEducacao As Double

        ' rcsNivel is reused for the education query and then the health query, and rcsMaster
        ' serves both transposition lookups. Each is closed before it is reopened.
        Dim rcsReceita As DAORecordset
        Dim rcsNivel As DAORecordset
        Dim rcsComplemento As DAORecordset
        Dim rcsFonte As DAORecordset
        Dim rcsDespesa As DAORecordset
        Dim rcsSaldoFonte As DAORecordset
        Dim rcsMaster As DAORecordset

        ' Remainder of one revenue row after the education and health shares are taken out; it is
        ' written under the revenue's own source.
        Dim vlRealizada As Decimal
        Dim vlEstornada As Decimal

        Dim vltotNivel1 As Decimal
        Dim vltotNivel1Estornada As Decimal

        ' For each revenue row, the sum of the idNivel 1 and 8 shares (source 103). The Nivel7
        ' pair below collects the idNivel 2 shares (source 104), and both totals are subtracted to
        ' get the remainder.
        Dim vlgerNivel1Coelba As Decimal
        Dim vlgerNivel1EstornadaCoelba As Decimal

        Dim vlgerNivel7Coelba As Decimal
        Dim vlgerNivel7EstornadaCoelba As Decimal

        Dim vlpac As Decimal
        Dim vlpacEstornada As Decimal
        ' Health share of the current revenue row. At most one health row is written per revenue
        ' row, so after that row these equal vlpac and vlpacEstornada.
        Dim vlgerPAC As Decimal
        Dim vlgerPACEstornada As Decimal

        ' Share computed for one RelGastosEducacao row; it is also the amount written by that
        ' row's insert.
        Dim vlAjuste As Decimal
        Dim vlAjusteEstornada As Decimal

        ' Fundeb share, computed first for source 101 and then recomputed for source 102. The
        ' reversed counterpart is always set to zero.
        Dim vlgerAjuste As Decimal
        Dim vlgerAjusteEstornada As Decimal

        ' Never changed after initialisation, so every placeholder row written in report mode
        ' carries 0 in both Realizada and Estornada.
        Dim vlFonteSaldoInicial As Decimal

        ' Stays 0 until a split row is written for the current revenue row, then becomes -1. While
        ' it is 0, the raw amounts are inserted once at the end of the iteration.
        Dim idTemRegistro As Short
        Dim blnTemMovimento As Boolean
        Dim rateioReceitaPRServico As GARMETIX.Financeira.CP.Aplicacao.IRateioReceitaPRServico
        Dim ipqSEDServico As GARMETIX.Financeira.CP.Aplicacao.IPercentualSaudeEducacaoServico

        ' Inicia variáveis
        vlFonteSaldoInicial = 0
        blnTemMovimento = False

        ' Both services are built with False. The rateio service supplies the Fundeb test and the
        ' 101/102 percentages; the other supplies the health and education percentages.
        rateioReceitaPRServico = New GARMETIX.Financeira.CP.Aplicacao.RateioReceitaPRServico(False)
        ipqSEDServico = New GARMETIX.Financeira.CP.Aplicacao.PercentualSaudeEducacaoServico(False)

        Dim strPrefixoInsert As String
        Dim strInsert As String

        ' Shared column list. Every INSERT below appends values in exactly this order (unit,
        ' revenue, month, source, category 1, category 2, Realizada, Estornada) and closes with
        ' ")".
        strPrefixoInsert = "INSERT INTO " & parnmTabela & " ("

        strPrefixoInsert &= "cdunidadegestora, "
        strPrefixoInsert &= "cdreceita, "
        strPrefixoInsert &= "dtMes, "
        strPrefixoInsert &= "cdFonteRecurso, "
        strPrefixoInsert &= "cdCategorianivel1, "
        strPrefixoInsert &= "cdCategorianivel2, "
        strPrefixoInsert &= "Realizada, "
        strPrefixoInsert &= "Estornada) "
        strPrefixoInsert &= "VALUES ("
        ' monta tabela pra SAÚDE NAS RECEITAS PRÓPRIAS
        If fugExisteTabela(parnmTabela, glbDatabaseMvtoODBC) Then
            strSQLTabela = "DROP TABLE " & parnmTabela
            If Not modSUSQL.supExecutaSQL(strSQLTabela, 512, glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        strSQLTabela = "CREATE TABLE " & parnmTabela
        strSQLTabela &= " (cdunidadegestora SMALLINT, cdreceita INTEGER, dtMes SMALLINT, cdfonterecurso INTEGER, cdcategorianivel1 SMALLINT, cdcategorianivel2 SMALLINT, "
        strSQLTabela &= "Realizada MONEY, Estornada MONEY)"
        If Not modSUSQL.supExecutaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC) Then
            ' Restores the default mouse pointer before returning False.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Return False
        End If
        ' The unique key is unit, revenue, source and month, without the categories. A second
        ' insert with the same four values makes supExecutaSQL return False and ends the whole
        ' call. So reducer rows shift cdReceita by 10000, and each split row of one revenue row
        ' uses a different source.
        strSQLTabela = "CREATE UNIQUE INDEX ch" & parnmTabela & " ON " & parnmTabela
        strSQLTabela &= " (cdunidadegestora, cdreceita, cdfonterecurso, DtMes)"
        If Not modSUSQL.supExecutaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Return False
        End If

        ' Both percentages are fetched once and reused for every revenue row; CDbl converts
        ' whatever the service returns.
        vlPercentualSaude = CDbl(ipqSEDServico.ObterPercentualSaude(glbDatabaseMvtoODBC))
        vlPercentualEducacao = CDbl(ipqSEDServico.ObterPercentualEducacao(glbDatabaseMvtoODBC))

        ' With revenue deduction enabled, idContaRedutora is not read from Receita. A UNION
        ' synthesises it: 1 for ordinary movement sums and 2 for the deduction movements marked by
        ' history codes 592 and 593.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then

            strSQLTabela = "SELECT Receita.CdUnidadeGestora, Receita.CdReceita, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2,"
            strSQLTabela &= "    Month(dtMovimento) as dtMes, 1 AS IdContaRedutora , "
            strSQLTabela &= "    Receita.cdFonteRecurso AS cdFonteRecurso, "

            ' RECEITA REALIZADA
            strSQLTabela &= "    SUM(IIF((cdTipoMovimento = 472 OR (cdTipoMovimento = 475 AND cdHistoricoSistema <> 593 )), vlMovimento,0)) AS ReceitaRealizada, "
            ' Ordinary rows: realized sums types 472 and 475 except history 593, and reversed sums
            ' 473 and 474 except history 592, leaving the deduction movements to the second
            ' SELECT. Example: 472 of 500, 475/593 of 80 and 473 of 30 give realized 500 and
            ' reversed 30.
            strSQLTabela &= "    SUM(IIF((cdTipoMovimento = 473 OR (cdTipoMovimento = 474 AND cdHistoricoSistema <> 592 )), vlMovimento,0)) AS ReceitaEstornada "
            strSQLTabela &= " FROM Movimento, Receita "
            ' Consolidated mode applies when both the global and the unit's institution type are
            ' 1. The join to UnidadeGestora then takes every unit with idPrestacaoContas = 1
            ' instead of parCdUG, and the same test repeats in every query below.
            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                strSQLTabela &= ", UnidadeGestora"
            End If
            strSQLTabela &= " WHERE Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            strSQLTabela &= "   AND Receita.cdReceita = Movimento.cdReceita"
            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                strSQLTabela &= " AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                strSQLTabela &= " AND idPrestacaoContas = 1"
            Else
                strSQLTabela &= " AND Movimento.cdUnidadeGestora = " & parCdUG
            End If
            ' Only the month of dtMovimento is compared, with both ends inclusive; no year is
            ' filtered here.
            strSQLTabela &= " AND month(Movimento.dtMovimento) BETWEEN " & pardtMesInicial & " AND " & pardtMesFinal
            strSQLTabela &= " GROUP BY Receita.CdUnidadeGestora, Receita.CdReceita, Receita.cdCategoriaNivel1,"
            strSQLTabela &= "    Receita.cdCategoriaNivel2, Month(dtMovimento), idContaRedutora, Receita.cdFonteRecurso"
            ' Drops groups whose 472/475 total and 473/474 total are both zero or less. This test
            ' counts those types whatever their history code.
            strSQLTabela &= " HAVING SUM(IIF((cdTipoMovimento = 472 OR cdTipoMovimento = 475), vlMovimento,0)) > 0"
            strSQLTabela &= " OR SUM(IIF((cdTipoMovimento = 473 OR cdTipoMovimento = 474) , vlMovimento, 0)) > 0"


            ' verifica se existe reduzido
            strSQLTabela &= " UNION "
            ' Deduction rows: the WHERE keeps only type 474 with history 592 and type 475 with
            ' history 593. Realized therefore sums the 475/593 movements and reversed sums the
            ' 474/592 movements.
            strSQLTabela &= " SELECT Receita.CdUnidadeGestora, Receita.CdReceita, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2,"
            strSQLTabela &= "    Month(dtMovimento) as dtMes, 2 AS IdContaRedutora , "
            strSQLTabela &= "    Receita.cdFonteRecurso AS cdFonteRecurso,"
            strSQLTabela &= "    SUM(IIF((cdTipoMovimento = 473 OR (cdTipoMovimento  =  475 AND cdHistoricoSistema = 593)), vlMovimento,0)) AS ReceitaRealizada,"
            strSQLTabela &= "    SUM(IIF((cdTipoMovimento = 472 OR (cdTipoMovimento  =  474 AND cdHistoricoSistema = 592)), vlMovimento,0)) AS ReceitaEstornada"
            strSQLTabela &= " FROM Movimento, Receita "
            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                strSQLTabela &= ", UnidadeGestora"
            End If
            strSQLTabela &= " WHERE Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            strSQLTabela &= "   AND Receita.cdReceita = Movimento.cdReceita"
            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                strSQLTabela &= " AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                strSQLTabela &= " AND idPrestacaoContas = 1"
            Else
                strSQLTabela &= " AND Movimento.cdUnidadeGestora = " & parCdUG
            End If
            strSQLTabela &= " AND month(Movimento.dtMovimento) BETWEEN " & pardtMesInicial & " And " & pardtMesFinal
            strSQLTabela &= " AND ((cdTipoMovimento = 474 And cdHistoricoSistema = 592) Or (cdTipoMovimento = 475 And cdHistoricoSistema = 593)) "
            strSQLTabela &= " GROUP BY Receita.CdUnidadeGestora, Receita.CdReceita, Receita.cdCategoriaNivel1,"
            strSQLTabela &= "    Receita.cdCategoriaNivel2, Month(dtMovimento), idContaRedutora, Receita.CdFonteRecurso"
            strSQLTabela &= " ORDER BY Receita.cdFonteRecurso, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2"

        Else

            ' Without deduction, idContaRedutora comes from the Receita row. Sums are plain
            ' (realized 472 plus 475, reversed 473 plus 474), with no history-code split and no
            ' HAVING filter.
            strSQLTabela = "SELECT Receita.CdUnidadeGestora, Receita.CdReceita, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2,  "
            strSQLTabela &= "    month(dtMovimento) as dtMes, IdContaRedutora, "
            strSQLTabela &= "    Receita.cdFonteRecurso AS cdFonteRecurso, "

            ' RECEITA REALIZADA
            strSQLTabela &= "    SUM(IIF((cdTipoMovimento = 472 OR cdTipoMovimento = 475), vlMovimento,0)) AS ReceitaRealizada, "
            strSQLTabela &= "    SUM(IIF((cdTipoMovimento = 473 OR cdTipoMovimento = 474) , vlMovimento, 0)) AS ReceitaEstornada "
            strSQLTabela &= " FROM Movimento, Receita "
            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                strSQLTabela &= ", UnidadeGestora "
            End If
            strSQLTabela &= " WHERE Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
            strSQLTabela &= "   AND Receita.cdReceita = Movimento.cdReceita "
            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                strSQLTabela &= " AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                strSQLTabela &= " AND idPrestacaoContas = 1"
            Else
                strSQLTabela &= " AND Movimento.cdUnidadeGestora = " & parCdUG
            End If
            strSQLTabela &= " AND month(Movimento.dtMovimento) BETWEEN " & pardtMesInicial & " AND " & pardtMesFinal
            strSQLTabela &= " GROUP BY Receita.CdUnidadeGestora, Receita.CdReceita, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2,"
            strSQLTabela &= "    month(dtMovimento), IdContaRedutora, Receita.cdFonteRecurso"
            strSQLTabela &= " ORDER BY Receita.cdFonteRecurso, Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2"

        End If
        ' rcsReceita holds one row per unit, revenue, month, idContaRedutora and source. An empty
        ' result goes straight to the transposition step.
        If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsReceita) Then
            Return False
        End If
        Do While Not rcsReceita.EOF

            ' Each revenue row that is not a reducer and that the rateio service reports as a
            ' Fundeb transfer is split between sources 101 and 102. Other rows go to the education
            ' and health split or, failing that, to the raw insert further down.
            idTemRegistro = 0
            'VERIFICA SE A REDUTORA É DE TRANSFERenCIA DO FUNDEB
            If rcsReceita("idContaRedutora").Value <> 2 AndAlso rateioReceitaPRServico.VerificaReceitaEhTransferenciaFundeb(CInt(rcsReceita("cdUnidadeGestora").Value), CInt(rcsReceita("cdReceita").Value), glbDatabaseMvtoODBC) Then
                'TRANSFERÊNCIA DO FUNDEB
                ' ===========================================================================
                vlgerAjuste = CType(VB6Methods.Format6(((rcsReceita("ReceitaRealizada").Value - rcsReceita("ReceitaEstornada").Value) * (rateioReceitaPRServico.ObterPercentualFonte101()) / 100), "########0.00", 0, 0), Decimal)
                ' Fundeb share = (realized − reversed) × source-101 percentage / 100, rounded to
                ' two places by Format6. Example: realized 1000, reversed 200 and a percentage of
                ' 60 give 480.00. The reversed column gets 0 because reversals are already netted
                ' into the realized figure.
                vlgerAjusteEstornada = 0

                strInsert = strPrefixoInsert
                strInsert &= rcsReceita("cdUnidadeGestora").Value
                ' Reducer rows (idContaRedutora = 2) store cdReceita + 10000, so 1120 becomes
                ' 11120. They then never clash on the unique index with the ordinary row of the
                ' same revenue, source and month.
                strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, rcsReceita("cdReceita").Value + 10000, rcsReceita("cdReceita").Value)
                strInsert &= ", " & rcsReceita("dtMes").Value
                strInsert &= ", 101"
                ' Reducer rows are filed under category-1 value 9, which the report-mode checks
                ' later exclude with cdCategoriaNivel1 <> 9.
                strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, 9, rcsReceita("cdCategoriaNivel1").Value)
                strInsert &= ", " & rcsReceita("cdCategoriaNivel2").Value

                ' Reducer rows store the two amounts in swapped columns. Every amount is written
                ' as an absolute value, so a share of −50 is stored as 50.
                If rcsReceita("idContaRedutora").Value = 2 Then
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlgerAjusteEstornada < 0, vlgerAjusteEstornada * -1, vlgerAjusteEstornada))
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlgerAjuste < 0, vlgerAjuste * -1, vlgerAjuste))
                Else
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlgerAjuste < 0, vlgerAjuste * -1, vlgerAjuste))
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlgerAjusteEstornada < 0, vlgerAjusteEstornada * -1, vlgerAjusteEstornada))
                End If
                strInsert &= ")"

                ' A failed insert, including a unique-index clash, closes the open recordset and
                ' returns False; rows already inserted stay in the table.
                If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                    rcsReceita.Close()
                    Return False
                End If


                'TRANSFERÊNCIA DO FUNDEB
                ' ===========================================================================
                vlgerAjuste = CType(VB6Methods.Format6(((rcsReceita("ReceitaRealizada").Value - rcsReceita("ReceitaEstornada").Value) * (rateioReceitaPRServico.ObterPercentualFonte102()) / 100), "########0.00", 0, 0), Decimal)
                ' Same formula with the source-102 percentage on the same net amount. The two
                ' shares are taken independently, so their sum depends only on the two percentages
                ' the service returns.
                vlgerAjusteEstornada = 0

                strInsert = strPrefixoInsert
                strInsert &= rcsReceita("cdUnidadeGestora").Value
                strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, rcsReceita("cdReceita").Value + 10000, rcsReceita("cdReceita").Value)
                strInsert &= ", " & rcsReceita("dtMes").Value
                strInsert &= ", 102"
                strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, 9, rcsReceita("cdCategoriaNivel1").Value)
                strInsert &= ", " & rcsReceita("cdCategoriaNivel2").Value
                If rcsReceita("idContaRedutora").Value = 2 Then
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlgerAjusteEstornada < 0, vlgerAjusteEstornada * -1, vlgerAjusteEstornada))
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlgerAjuste < 0, vlgerAjuste * -1, vlgerAjuste))
                Else
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlgerAjuste < 0, vlgerAjuste * -1, vlgerAjuste))
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlgerAjusteEstornada < 0, vlgerAjusteEstornada * -1, vlgerAjusteEstornada))
                End If
                strInsert &= ")"

                If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                    rcsReceita.Close()
                    Return False
                End If
                ' Marks the row as written so the raw-amount insert at the end of the iteration is
                ' skipped.
                idTemRegistro = -1
                ' ===========================================================================

            Else

                ' ===========================================================================

                If rcsReceita("idContaRedutora").Value <> 2 Then
                    ' 25% do valor da receita no PB
                    '---------------------------------------------------------------------------
                    vlAjuste = 0
                    ' Reached for every non-Fundeb ordinary row. The accumulators are reset here
                    ' so each revenue row's remainder subtracts only its own shares.
                    vlAjusteEstornada = 0

                    vlpac = 0
                    vlpacEstornada = 0

                    vlRealizada = 0
                    vlEstornada = 0

                    vltotNivel1 = 0
                    vltotNivel1Estornada = 0

                    vlgerNivel1Coelba = 0
                    vlgerNivel7Coelba = 0
                    vlgerPAC = 0

                    vlgerNivel1EstornadaCoelba = 0
                    vlgerNivel7EstornadaCoelba = 0
                    vlgerPACEstornada = 0

                    ' Education links for this revenue: type-1 rows with idnivel 1, 2 or 8,
                    ' matched by unit and by cdReduzido equal to the revenue code.
                    strSQLTabela = " SELECT VlMovimento, idnivel FROM RelGastosEducacao"
                    strSQLTabela &= " WHERE CdUnidadeGestora = " & rcsReceita("cdUnidadeGestora").Value
                    strSQLTabela &= "   AND cdReduzido = " & rcsReceita("cdReceita").Value
                    strSQLTabela &= "   AND idtipo = 1 AND (idnivel = 1 OR idnivel = 2 OR idnivel = 8)"
                    If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsNivel) Then
                        rcsReceita.Close()
                        Return False
                    End If
                    If Not rcsNivel.EOF Then
                        Do While Not rcsNivel.EOF

                            ' Share = realized × rate / 100, to two decimals. idNivel 1 or 8
                            ' always uses 25, and idNivel 2 uses vlPercentualEducacao when
                            ' positive, otherwise 25. Example: realized 1000 gives 250.00 for
                            ' idNivel 1 and, with an education percentage of 30, 300.00 for
                            ' idNivel 2.
                            vlAjuste = CType(VB6Methods.Format6(((rcsReceita("ReceitaRealizada").Value) _
                                              * If(rcsNivel("idNivel").Value = 1 OrElse rcsNivel("idNivel").Value = 8, 25, _
                                                    If(vlPercentualEducacao > 0, vlPercentualEducacao, 25))) / 100, "##########0.00", 0, 0), Decimal)

                            ' idNivel 1 and 8 add to the source-103 total, and idNivel 2 adds to
                            ' the source-104 total.
                            If rcsNivel("idNivel").Value = 1 OrElse rcsNivel("idNivel").Value = 8 Then
                                vlgerNivel1Coelba += vlAjuste
                            Else
                                vlgerNivel7Coelba += vlAjuste
                            End If

                            ' The reversed amount gets the same rate choice, so reversed 100 at
                            ' rate 25 gives 25.00.
                            vlAjusteEstornada = CType(VB6Methods.Format6(((rcsReceita("ReceitaEstornada").Value) _
                                                       * If(rcsNivel("idNivel").Value = 1 OrElse rcsNivel("idNivel").Value = 8, 25, _
                                                             If(vlPercentualEducacao > 0, vlPercentualEducacao, 25))) / 100, "##########0.00", 0, 0), Decimal)

                            If rcsNivel("idNivel").Value = 1 OrElse rcsNivel("idNivel").Value = 8 Then
                                vlgerNivel1EstornadaCoelba = vlgerNivel1EstornadaCoelba + vlAjusteEstornada
                            Else
                                vlgerNivel7EstornadaCoelba = vlgerNivel7EstornadaCoelba + vlAjusteEstornada
                            End If

                            vltotNivel1 = vltotNivel1 + vlAjuste
                            vltotNivel1Estornada = vltotNivel1Estornada + vlAjusteEstornada

                            ' One row is inserted for each RelGastosEducacao row, inside the loop.
                            strInsert = strPrefixoInsert
                            strInsert &= rcsReceita("cdUnidadeGestora").Value

                            strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, rcsReceita("cdReceita").Value + 10000, rcsReceita("cdReceita").Value)
                            strInsert &= ", " & rcsReceita("dtMes").Value

                            ' Source 103 is used for idNivel 1 or 8, and 104 for idNivel 2. If two
                            ' link rows map to the same source for one revenue row, the second
                            ' insert repeats the unique key and the call returns False.
                            strInsert &= ", " & If(rcsNivel("idNivel").Value = 1 OrElse rcsNivel("idNivel").Value = 8, 103, 104)
                            strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, 9, rcsReceita("cdCategoriaNivel1").Value)
                            strInsert &= ", " & rcsReceita("cdCategoriaNivel2").Value

                            If rcsReceita("idContaRedutora").Value = 2 Then
                                strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlAjusteEstornada < 0, vlAjusteEstornada * -1, vlAjusteEstornada))
                                strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlAjuste < 0, vlAjuste * -1, vlAjuste))
                            Else
                                strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlAjuste < 0, vlAjuste * -1, vlAjuste))
                                strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlAjusteEstornada < 0, vlAjusteEstornada * -1, vlAjusteEstornada))
                            End If

                            strInsert &= ")"

                            If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                                rcsNivel.Close()
                                rcsReceita.Close()
                                Return False
                            End If
                            rcsNivel.MoveNext()
                        Loop
                        ' Set only when at least one education row was written.
                        idTemRegistro = -1
                    End If
                    ' Closed here so the same variable can hold the health query.
                    rcsNivel.Close()

                    ' Percentual da saúde nas Despesas PAC e PT
                    '---------------------------------------------------------------------------
                    strSQLTabela = " SELECT VlMovimento FROM RelLRFGastosSaude"
                    ' For the health link, only the presence of a type-1 row for this revenue code
                    ' matters. The query does not filter by unit, and VlMovimento is not read.
                    strSQLTabela &= " WHERE cdReduzido = " & rcsReceita("cdReceita").Value
                    strSQLTabela &= "   AND idtipo = 1"
                    If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsNivel) Then
                        rcsReceita.Close()
                        Return False
                    End If
                    If Not rcsNivel.EOF Then

                        ' Health share = realized × vlPercentualSaude / 100, to two decimals;
                        ' realized 1000 at 15 gives 150.00. One source-303 row is written however
                        ' many link rows exist.
                        vlpac = CType(VB6Methods.Format6((rcsReceita("ReceitaRealizada").Value * vlPercentualSaude) / 100, "########0.00", 0, 0), Decimal)
                        vlgerPAC += vlpac

                        vlpacEstornada = CType(VB6Methods.Format6((rcsReceita("ReceitaEstornada").Value * vlPercentualSaude) / 100, "########0.00", 0, 0), Decimal)
                        vlgerPACEstornada += vlpacEstornada

                        strInsert = strPrefixoInsert
                        strInsert &= rcsReceita("cdUnidadeGestora").Value

                        strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, rcsReceita("cdReceita").Value + 10000, rcsReceita("cdReceita").Value)
                        strInsert &= ", " & rcsReceita("dtMes").Value

                        strInsert &= ", 303"
                        strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, 9, rcsReceita("cdCategoriaNivel1").Value)
                        strInsert &= ", " & rcsReceita("cdCategoriaNivel2").Value

                        If rcsReceita("idContaRedutora").Value = 2 Then
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlpacEstornada < 0, vlpacEstornada * -1, vlpacEstornada))
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlpac < 0, vlpac * -1, vlpac))
                        Else
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlpac < 0, vlpac * -1, vlpac))
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlpacEstornada < 0, vlpacEstornada * -1, vlpacEstornada))
                        End If

                        strInsert &= ")"

                        If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                            rcsNivel.Close()
                            rcsReceita.Close()
                            Return False
                        End If
                        idTemRegistro = -1

                    End If
                    rcsNivel.Close()

                    ' Runs only when some share row was written; the remainder row then carries
                    ' what the shares did not take.
                    If idTemRegistro = -1 Then

                        ' Remainder = realized − (103 + 104 + 303 shares). Continuing the
                        ' examples, 1000 − (250 + 300 + 150) = 300. It is stored as an absolute
                        ' value, so shares larger than the revenue still give a positive figure.
                        vlRealizada = CType(rcsReceita("ReceitaRealizada").Value - (vlgerNivel1Coelba + vlgerNivel7Coelba + vlgerPAC), Decimal)
                        vlEstornada = CType(rcsReceita("ReceitaEstornada").Value - (vlgerNivel1EstornadaCoelba + vlgerNivel7EstornadaCoelba + vlgerPACEstornada), Decimal)

                        strInsert = strPrefixoInsert
                        strInsert &= rcsReceita("cdUnidadeGestora").Value

                        strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, rcsReceita("cdReceita").Value + 10000, rcsReceita("cdReceita").Value)
                        strInsert &= ", " & rcsReceita("dtMes").Value
                        ' The remainder keeps the revenue's own source. If that source equals one
                        ' already used above (103, 104 or 303), the insert repeats a key and the
                        ' call returns False.
                        strInsert &= ", " & rcsReceita("cdFonteRecurso").Value
                        strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, 9, rcsReceita("cdCategoriaNivel1").Value)
                        strInsert &= ", " & rcsReceita("cdCategoriaNivel2").Value

                        If rcsReceita("idContaRedutora").Value = 2 Then
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlEstornada < 0, vlEstornada * -1, vlEstornada))
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlRealizada < 0, vlRealizada * -1, vlRealizada))
                        Else
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlRealizada < 0, vlRealizada * -1, vlRealizada))
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(If(vlEstornada < 0, vlEstornada * -1, vlEstornada))
                        End If

                        strInsert &= ")"

                        If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                            rcsReceita.Close()
                            Return False
                        End If
                    End If

                End If

            End If

            ' Raw-amount fallback for rows that produced no split. This covers rows with no
            ' Fundeb, education or health match, and reducer rows (idContaRedutora = 2), which
            ' skip the split block entirely.
            If idTemRegistro = 0 Then
                strInsert = strPrefixoInsert
                strInsert &= rcsReceita("cdUnidadeGestora").Value

                strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, rcsReceita("cdReceita").Value + 10000, rcsReceita("cdReceita").Value)
                strInsert &= ", " & rcsReceita("dtMes").Value
                ' Reducer rows go to source 103 with category 9 and the offset revenue code;
                ' ordinary rows keep their own source and categories.
                strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, 103, rcsReceita("cdFonteRecurso").Value)

                strInsert &= ", " & If(rcsReceita("idContaRedutora").Value = 2, 9, rcsReceita("cdCategoriaNivel1").Value)
                strInsert &= ", " & rcsReceita("cdCategoriaNivel2").Value

                ' Reducers swap columns: the reversed sum goes into Realizada and the realized sum
                ' into Estornada, both as absolute values.
                If rcsReceita("idContaRedutora").Value = 2 Then
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(rcsReceita("ReceitaEstornada").Value < 0, rcsReceita("ReceitaEstornada").Value * -1, rcsReceita("ReceitaEstornada").Value))
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(rcsReceita("ReceitaRealizada").Value < 0, rcsReceita("ReceitaRealizada").Value * -1, rcsReceita("ReceitaRealizada").Value))
                Else
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(rcsReceita("ReceitaRealizada").Value < 0, rcsReceita("ReceitaRealizada").Value * -1, rcsReceita("ReceitaRealizada").Value))
                    strInsert &= ", " & supConverteNumeroFormatoAmericano(If(rcsReceita("ReceitaEstornada").Value < 0, rcsReceita("ReceitaEstornada").Value * -1, rcsReceita("ReceitaEstornada").Value))
                End If

                strInsert &= ")"

                If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                    rcsReceita.Close()
                    Return False
                End If
            End If
            rcsReceita.MoveNext()
        Loop
        ' All movement-based rows are now in place. The transposition step below only updates
        ' existing rows, so it must run after this loop.
        rcsReceita.Close()


        ' Monta registros de transposição da RECEITA ORIGEM 
        strSQLTabela = "SELECT * FROM PR_TransposicaoReceitaFR"
        ' Transpositions come from PR_TransposicaoReceitaFR in the TC database, with the same
        ' months and unit scope. Consolidated mode joins QueryUnidadeGestora here instead of
        ' UnidadeGestora.
        If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
            strSQLTabela &= ", QueryUnidadeGestora "
        End If
        strSQLTabela &= " WHERE dtMes BETWEEN " & pardtMesInicial & " AND " & pardtMesFinal
        If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
            strSQLTabela &= " AND PR_TransposicaoReceitaFR.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"
            strSQLTabela &= " AND idPrestacaoContas = 1"
        Else
            strSQLTabela &= " AND PR_TransposicaoReceitaFR.cdUnidadeGestora = " & parCdUG
        End If
        strSQLTabela &= " ORDER BY PR_TransposicaoReceitaFR.cdUnidadeGestora, cdReceita, dtMes "
        If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDataBaseTCODBC, rcsReceita) Then
            Return False
        End If
        Do While Not rcsReceita.EOF
            ' busca o registro que foi gravado e subtrai
            strSQLTabela = " SELECT * FROM " & parnmTabela
            ' Looks up the work-table row for the transposition's origin source. The lookup uses
            ' the plain revenue code, so reducer rows stored as code + 10000 are never matched.
            strSQLTabela &= " WHERE cdUnidadeGestora = " & rcsReceita("cdUnidadeGestora").Value
            strSQLTabela &= "   AND cdReceita = " & rcsReceita("cdReceita").Value
            strSQLTabela &= "   AND dtMes = " & rcsReceita("dtMes").Value
            strSQLTabela &= "   AND cdFonteRecurso = " & rcsReceita("cdFonteRecursoOrigem").Value
            If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsMaster) Then
                rcsReceita.Close()
                Return False
            End If
            ' If the origin row is absent, nothing is subtracted and no row is created. The
            ' destination side below is handled on its own, so an addition can happen without a
            ' matching subtraction.
            If Not rcsMaster.EOF Then
                strSQLTabela = " UPDATE " & parnmTabela
                ' Only Realizada is reduced by vlTransposicao, and Estornada is untouched; an
                ' origin row of 800 with a transposition of 100 is left at 700. The unique key
                ' means at most one row matches.
                strSQLTabela &= "   SET Realizada = Realizada - " & supConverteNumeroFormatoAmericano(rcsReceita("vlTransposicao").Value)
                strSQLTabela &= " WHERE cdUnidadeGestora = " & rcsMaster("cdUnidadeGestora").Value
                strSQLTabela &= "   AND cdReceita = " & rcsMaster("cdReceita").Value
                strSQLTabela &= "   AND dtMes = " & rcsMaster("dtMes").Value
                strSQLTabela &= "   AND cdFonteRecurso = " & rcsMaster("cdFonteRecurso").Value
                strSQLTabela &= "   AND cdCategoriaNivel1 = " & rcsMaster("cdCategoriaNivel1").Value
                strSQLTabela &= "   AND cdCategoriaNivel2 = " & rcsMaster("cdCategoriaNivel2").Value
                If Not modSUSQL.supExecutaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC) Then
                    rcsMaster.Close()
                    rcsReceita.Close()
                    Return False
                End If
            End If
            rcsMaster.Close()
            ' Busca o registro da da FR DESTINO
            strSQLTabela = " SELECT * FROM " & parnmTabela
            ' Same lookup for the destination source. If found, vlTransposicao is added to its
            ' Realizada, so 300 becomes 400. Several transposition rows for one key are applied
            ' one after another.
            strSQLTabela &= " WHERE cdUnidadeGestora = " & rcsReceita("cdUnidadeGestora").Value
            strSQLTabela &= "   AND cdReceita = " & rcsReceita("cdReceita").Value
            strSQLTabela &= "   AND dtMes = " & rcsReceita("dtMes").Value
            strSQLTabela &= "   AND cdFonteRecurso = " & rcsReceita("cdFonteRecursoDestino").Value
            If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsMaster) Then
                rcsReceita.Close()
                Return False
            End If
            If Not rcsMaster.EOF Then
                strSQLTabela = " UPDATE " & parnmTabela
                strSQLTabela &= "   SET Realizada = Realizada + " & supConverteNumeroFormatoAmericano(rcsReceita("vlTransposicao").Value)
                strSQLTabela &= " WHERE cdUnidadeGestora = " & rcsMaster("cdUnidadeGestora").Value
                strSQLTabela &= "   AND cdReceita = " & rcsMaster("cdReceita").Value
                strSQLTabela &= "   AND dtMes = " & rcsMaster("dtMes").Value
                strSQLTabela &= "   AND cdFonteRecurso = " & rcsMaster("cdFonteRecurso").Value
                strSQLTabela &= "   AND cdCategoriaNivel1 = " & rcsMaster("cdCategoriaNivel1").Value
                strSQLTabela &= "   AND cdCategoriaNivel2 = " & rcsMaster("cdCategoriaNivel2").Value
                If Not modSUSQL.supExecutaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC) Then
                    rcsMaster.Close()
                    rcsReceita.Close()
                    Return False
                End If
            End If
            rcsMaster.Close()
            rcsReceita.MoveNext()
        Loop
        rcsReceita.Close()

        ' Report-only step: it decides whether the selected source, or each source, should appear
        ' even without revenue rows, and writes a zero placeholder for it.
        blnTemMovimento = False
        If parRelatorio Then

            ' A single source was requested, so parCdFonteRecurso differs from the "all sources"
            ' code passed in parTodasFonteRecurso.
            If parCdFonteRecurso <> parTodasFonteRecurso Then
                ' seleciona fonte de recurso que tenha despesa ou saldo inicial
                strSQLTabela = " SELECT DISTINCT cdFonteRecurso As cdFonteRecurso"
                strSQLTabela &= "  FROM " & parnmTabela
                ' Category-1 value 9 marks reducer rows, which do not count as revenue for this
                ' check.
                strSQLTabela &= " WHERE cdCategoriaNivel1 <> 9"
                strSQLTabela &= "   AND cdFonteRecurso = " & parCdFonteRecurso
                If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsComplemento) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Return False
                End If
                ' With no ordinary revenue row for the source, parSnpDespesa keeps the source
                ' without further checks; otherwise an opening balance decides.
                If rcsComplemento.EOF Then
                    rcsComplemento.Close()
                    If parSnpDespesa Then
                        blnTemMovimento = True
                    Else
                        ' For parOpcao 0, the opening balance is the debit-minus-credit total in
                        ' SaldoContaContabil for months before pardtMesInicial. It is limited to
                        ' this source and to accounts in any of the five listed grupo-assunto
                        ' codes.
                        If parOpcao = 0 Then  ' soma o saldo inicial no período anterior ao selecionado
                            strSQLTabela = "SELECT SUM(vlDebito - vlCredito) as Saldo"
                            strSQLTabela &= "  FROM SaldoContaContabil"
                            strSQLTabela &= " INNER JOIN QueryContaContabil"
                            strSQLTabela &= "    ON SaldoContaContabil.cdContaContabil = QueryContaContabil.cdContaContabil "
                            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                strSQLTabela &= "INNER JOIN UnidadeGestora "
                                strSQLTabela &= "   ON SaldoContaContabil.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                                strSQLTabela &= "  AND idPrestacaoContas = 1"
                            End If
                            strSQLTabela &= " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA"
                            strSQLTabela &= "    ON GA.cdContaContabil = QueryContaContabil.cdContaContabil"
                            strSQLTabela &= " WHERE dtMesMovimento < " & pardtMesInicial
                            strSQLTabela &= "   AND QueryContaContabil.cdContaContabil IN (SELECT DISTINCT GA.cdContaContabil"
                            strSQLTabela &= "                                               FROM DATAVIEW_GRUPO_ASSUNTO GA"
                            strSQLTabela &= "                                               WHERE GA.cdGrupoAssunto IN (" & 13 & "," & 2 & "," & 1 & "," & 17 & ", " & 14 & "))"
                            strSQLTabela &= " AND QueryContaContabil.cdFonteRecurso = " & parCdFonteRecurso
                            ' Outside consolidated mode the balance is limited to parCdUG. In
                            ' consolidated mode the UnidadeGestora join above limits it to units
                            ' with idPrestacaoContas = 1.
                            If glbTipoInstituicao <> 1 OrElse paridTipoInstituicaoUG <> 1 Then
                                strSQLTabela &= " AND SaldoContaContabil.cdUnidadeGestora = " & parCdUG
                            End If
                            If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsSaldoFonte) Then
                                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Return False
                            End If
                        Else        ' seleciona o saldo da fr informado no parExercício do meio do exercício
                            ' Other parOpcao values read the balance stored under dtMes = 0 in
                            ' PR_FonteRecursos, from the TC database.
                            strSQLTabela = "SELECT SUM(vlSaldo) as Saldo FROM PR_FonteRecursos "
                            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                strSQLTabela &= ", queryUnidadeGestora "
                            End If
                            strSQLTabela &= " WHERE cdFonteRecurso = " & parCdFonteRecurso
                            strSQLTabela &= "   AND dtMes = 0"
                            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                strSQLTabela &= " AND PR_FonteRecursos.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"
                                strSQLTabela &= " AND idPrestacaoContas = 1 "
                            Else
                                strSQLTabela &= " AND PR_FonteRecursos.cdUnidadeGestora = " & parCdUG
                            End If
                            If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDataBaseTCODBC, rcsSaldoFonte) Then
                                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Return False
                            End If
                        End If
                        ' Any nonzero total, positive or negative, counts as movement, and zero
                        ' leaves the source out.
                        If Not rcsSaldoFonte.EOF Then
                            If rcsSaldoFonte("saldo").Value <> 0 Then
                                blnTemMovimento = True
                            End If
                        End If
                        rcsSaldoFonte.Close()
                    End If
                    If blnTemMovimento Then
                        ' Set to True here and in the existing-rows branch, and never back to
                        ' False.
                        parTemMovimento = True
                        ' carrega a receita com saldo de Fonte de Recursos
                        strSQLTabela = "SELECT * FROM Receita"
                        ' Finds Receita rows with this source in the same unit scope; only the
                        ' first row returned is used for the placeholder.
                        If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                            strSQLTabela &= ", UnidadeGestora"
                        End If
                        strSQLTabela &= " WHERE Receita.cdFonteRecurso = " & parCdFonteRecurso
                        If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                            strSQLTabela &= " AND Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                            strSQLTabela &= " AND idPrestacaoContas = 1"
                        Else
                            strSQLTabela &= " AND Receita.cdUnidadeGestora = " & parCdUG
                        End If
                        If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsComplemento) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Return False
                        End If
                        If Not rcsComplemento.EOF Then
                            strInsert = strPrefixoInsert
                            strInsert &= rcsComplemento("cdUnidadeGestora").Value
                            ' The placeholder follows the main loop's reducer rules: offset code,
                            ' source 103 and category 9 when idContaRedutora is 2.
                            strInsert &= ", " & If(rcsComplemento("idContaRedutora").Value = 2, rcsComplemento("cdReceita").Value + 10000, rcsComplemento("cdReceita").Value)
                            ' The placeholder is dated at the first month of the range.
                            strInsert &= ", " & pardtMesInicial
                            strInsert &= ", " & If(rcsComplemento("idContaRedutora").Value = 2, 103, rcsComplemento("cdFonteRecurso").Value)
                            strInsert &= ", " & If(rcsComplemento("idContaRedutora").Value = 2, 9, rcsComplemento("cdCategoriaNivel1").Value)
                            strInsert &= ", " & rcsComplemento("cdCategoriaNivel2").Value
                            ' Both amounts are vlFonteSaldoInicial, which is 0, so the row makes
                            ' the source visible to the report without changing any total.
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(vlFonteSaldoInicial)
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(vlFonteSaldoInicial)
                            strInsert &= ")"
                            If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                                rcsComplemento.Close()
                                Return False
                            End If
                        Else
                            ' When no Receita row uses the source, a synthetic row is written with
                            ' revenue code 999 and categories 1/1. Its unit is 0 in consolidated
                            ' mode and parCdUG otherwise.
                            strInsert = strPrefixoInsert
                            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                strInsert &= " 0"
                            Else
                                strInsert &= parCdUG
                            End If
                            strInsert &= ", 999"
                            strInsert &= ", " & pardtMesInicial
                            strInsert &= ", " & parCdFonteRecurso
                            strInsert &= ", 1"
                            strInsert &= ", 1"
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(vlFonteSaldoInicial)
                            strInsert &= ", " & supConverteNumeroFormatoAmericano(vlFonteSaldoInicial)
                            strInsert &= ")"
                            If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                                rcsComplemento.Close()
                                Return False
                            End If
                        End If
                        rcsComplemento.Close()
                    End If
                Else
                    ' Ordinary revenue rows already exist for the selected source, so it counts as
                    ' having movement without further checks.
                    rcsComplemento.Close()
                    parTemMovimento = True
                End If
            Else
                ' All-sources mode runs only when parSnpDespesa is True; with all sources and
                ' parSnpDespesa False the report step adds nothing. This branch never sets
                ' parTemMovimento.
                If parCdFonteRecurso = parTodasFonteRecurso And parSnpDespesa = True Then
                    ' seleciona todas fonte de recurso
                    strSQLTabela = " SELECT DISTINCT cdFonteRecurso As cdFonteRecurso"
                    strSQLTabela &= "  FROM FonteRecurso"
                    strSQLTabela &= " ORDER BY cdFonteRecurso"
                    ' The source list comes from FonteRecurso in the CP database.
                    If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDataBaseCPODBC, rcsFonte) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Return False
                    End If
                    Do While Not rcsFonte.EOF
                        ' Reset for each source so one source's result does not carry over to the
                        ' next.
                        blnTemMovimento = False
                        strSQLTabela = " SELECT DISTINCT cdFonteRecurso As cdFonteRecurso"
                        strSQLTabela &= "  FROM " & parnmTabela
                        strSQLTabela &= " WHERE cdCategoriaNivel1 <> 9"
                        ' Same existence check as the single-source branch, repeated for each
                        ' source; Val turns the field into a number for the SQL text.
                        strSQLTabela &= "   AND cdFonteRecurso = " & Val(rcsFonte("cdFonteRecurso").Value)
                        If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsComplemento) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            rcsFonte.Close()
                            Return False
                        End If
                        ' A source with no ordinary revenue rows is kept if it has expense
                        ' movement in the period or, failing that, a nonzero opening balance.
                        If rcsComplemento.EOF Then
                            rcsComplemento.Close()
                            ' verifica se existe despesa para a fonte de recurso
                            strSQLTabela = " SELECT Empenho.cdFonteRecurso As cdFonteRecurso, Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2,"
                            ' vlDespesa = types 430, 431, 432 and 434 minus type 433. Only
                            ' movements with idempenho = 1 in the month range count, expense
                            ' category 9 is excluded, and results are grouped by source and
                            ' expense categories.
                            strSQLTabela &= "     Sum(iif(cdTipoMovimento = 430 OR cdTipoMovimento = 431 OR cdTipoMovimento = 432 OR cdTipoMovimento = 434,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 433, vlMovimento,0)) AS vlDespesa"
                            strSQLTabela &= "  FROM Movimento, Despesa, Empenho"
                            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                strSQLTabela &= ", UnidadeGestora "
                            End If
                            strSQLTabela &= " WHERE Movimento.cdUnidadeGestora = Despesa.CdUnidadeGestora "
                            strSQLTabela &= "   AND Movimento.cdDespesa = Despesa.cdDespesa "
                            strSQLTabela &= "   AND Movimento.cdUnidadeGestora = Empenho.CdUnidadeGestora "
                            strSQLTabela &= "   AND Movimento.cdDespesa = Empenho.cdDespesa "
                            strSQLTabela &= "   AND Movimento.nrEmpenho = Empenho.nrEmpenho "
                            strSQLTabela &= "   AND Movimento.dtAnoemissao = Empenho.dtAnoemissao "
                            strSQLTabela &= "   AND Movimento.idempenho = 1 "
                            strSQLTabela &= "   AND Despesa.cdUnidadeGestora = Empenho.CdUnidadeGestora "
                            strSQLTabela &= "   AND Despesa.cdDespesa = Empenho.cdDespesa "
                            strSQLTabela &= "   AND cdTipoMovimento BETWEEN 430 AND 434"
                            strSQLTabela &= "   AND month(dtMovimento) between " & pardtMesInicial & " AND " & pardtMesFinal
                            strSQLTabela &= "   AND Despesa.cdCategoriaNivel1 <> 9"
                            strSQLTabela &= "   AND Empenho.cdFonteRecurso = " & rcsFonte("cdFonteRecurso").Value
                            If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                strSQLTabela &= " AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                                strSQLTabela &= " AND idPrestacaoContas = 1"
                            Else
                                strSQLTabela &= " AND Movimento.cdUnidadeGestora = " & parCdUG
                            End If
                            strSQLTabela &= " GROUP BY Empenho.cdFonteRecurso, "
                            strSQLTabela &= " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2"
                            strSQLTabela &= " ORDER BY Empenho.cdFonteRecurso, "
                            strSQLTabela &= " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2"
                            If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsDespesa) Then
                                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                rcsFonte.Close()
                                Return False
                            End If
                            ' Any returned group counts, even one whose net vlDespesa is zero or
                            ' negative; the value itself is not read.
                            If Not rcsDespesa.EOF Then
                                blnTemMovimento = True
                            Else
                                ' Same two opening-balance options as the single-source branch.
                                ' Here the grupo-assunto filter applies directly to the joined
                                ' view rather than through a subquery.
                                If parOpcao = 0 Then  ' soma o saldo inicial no período anterior ao selecionado
                                    strSQLTabela = "SELECT SUM(vlDebito - vlCredito) as Saldo "
                                    strSQLTabela &= " FROM SaldoContaContabil"
                                    strSQLTabela &= " INNER JOIN QueryContaContabil"
                                    strSQLTabela &= "    ON SaldoContaContabil.cdContaContabil = QueryContaContabil.cdContaContabil "
                                    If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                        strSQLTabela &= "INNER JOIN UnidadeGestora"
                                        strSQLTabela &= "   ON SaldoContaContabil.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                                        strSQLTabela &= "  AND idPrestacaoContas = 1 "
                                    End If
                                    strSQLTabela &= " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA"
                                    strSQLTabela &= "    ON GA.cdContaContabil = QueryContaContabil.cdContaContabil "
                                    strSQLTabela &= " WHERE SaldoContaContabil.cdContaContabil = QueryContaContabil.cdContaContabil "
                                    strSQLTabela &= "   AND dtMesMovimento < " & pardtMesInicial
                                    strSQLTabela &= "   AND GA.cdGrupoAssunto IN (" & 13 & "," & 2 & "," & 1 & "," & 17 & ", " & 14 & ")"
                                    strSQLTabela &= "   AND QueryContaContabil.cdFonteRecurso = " & rcsFonte("cdFonteRecurso").Value
                                    If glbTipoInstituicao <> 1 OrElse paridTipoInstituicaoUG <> 1 Then
                                        strSQLTabela &= " AND SaldoContaContabil.cdUnidadeGestora = " & parCdUG
                                    End If
                                    If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsSaldoFonte) Then
                                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                        rcsDespesa.Close()
                                        rcsFonte.Close()
                                        Return False
                                    End If
                                Else        ' seleciona o saldo da fr informado no parExercício do meio do exercício
                                    strSQLTabela = "SELECT SUM(vlSaldo) as Saldo FROM PR_FonteRecursos "
                                    If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                        strSQLTabela &= ", queryUnidadeGestora "
                                    End If
                                    strSQLTabela &= " WHERE cdFonteRecurso = " & rcsFonte("cdFonteRecurso").Value
                                    strSQLTabela &= "   AND dtMes = 0"
                                    If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                        strSQLTabela &= " AND PR_FonteRecursos.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"
                                        strSQLTabela &= " AND idPrestacaoContas = 1"
                                    Else
                                        strSQLTabela &= " AND PR_FonteRecursos.cdUnidadeGestora = " & parCdUG
                                    End If
                                    If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDataBaseTCODBC, rcsSaldoFonte) Then
                                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                        rcsDespesa.Close()
                                        rcsFonte.Close()
                                        Return False
                                    End If
                                End If
                                If Not rcsSaldoFonte.EOF Then
                                    If rcsSaldoFonte("saldo").Value <> 0 Then
                                        blnTemMovimento = True
                                    End If
                                End If
                                rcsSaldoFonte.Close()

                            End If
                            ' Placeholder insert for this source, built the same way as in the
                            ' single-source branch.
                            If blnTemMovimento Then
                                ' carrega a receita com saldo de Fonte de Recursos
                                strSQLTabela = "SELECT * FROM Receita"
                                If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                    strSQLTabela &= ", UnidadeGestora"
                                End If
                                strSQLTabela &= "  WHERE Receita.cdFonteRecurso = " & Val(rcsFonte("cdFonteRecurso").Value)
                                If glbTipoInstituicao = 1 AndAlso paridTipoInstituicaoUG = 1 Then
                                    strSQLTabela &= " AND Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                                    strSQLTabela &= " AND idPrestacaoContas = 1"
                                Else
                                    strSQLTabela &= " AND Receita.cdUnidadeGestora = " & parCdUG
                                End If
                                If Not modSUSQL.supConsultaSQL(strSQLTabela, 0, glbDatabaseMvtoODBC, rcsComplemento) Then
                                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    rcsDespesa.Close()
                                    rcsFonte.Close()
                                    Return False
                                End If
                                If Not rcsComplemento.EOF Then
                                    strInsert = strPrefixoInsert
                                    strInsert &= rcsComplemento("cdUnidadeGestora").Value

                                    strInsert &= ", " & If(rcsComplemento("idContaRedutora").Value = 2, rcsComplemento("cdReceita").Value + 10000, rcsComplemento("cdReceita").Value)

                                    strInsert &= ", " & pardtMesInicial
                                    strInsert &= ", " & If(rcsComplemento("idContaRedutora").Value = 2, 103, rcsComplemento("cdFonteRecurso").Value)

                                    strInsert &= ", " & If(rcsComplemento("idContaRedutora").Value = 2, 9, rcsComplemento("cdCategoriaNivel1").Value)
                                    strInsert &= ", " & rcsComplemento("cdCategoriaNivel2").Value

                                    strInsert &= ", " & supConverteNumeroFormatoAmericano(vlFonteSaldoInicial)
                                    strInsert &= ", " & supConverteNumeroFormatoAmericano(vlFonteSaldoInicial)
                                    strInsert &= ")"
                                    If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                                        rcsComplemento.Close()
                                        rcsDespesa.Close()
                                        rcsFonte.Close()
                                        Return False
                                    End If
                                Else
                                    ' Synthetic row 999 for a source with no Receita row; the unit
                                    ' is 0 in consolidated mode.
                                    strInsert = strPrefixoInsert
                                    If glbTipoInstituicao = 1 And paridTipoInstituicaoUG = 1 Then
                                        strInsert &= " 0"
                                    Else
                                        strInsert &= parCdUG
                                    End If
                                    strInsert &= ", 999"

                                    strInsert &= ", " & pardtMesInicial
                                    strInsert &= ", " & rcsFonte("cdFonteRecurso").Value

                                    strInsert &= ", 1"
                                    strInsert &= ", 1"
                                    strInsert &= ", " & supConverteNumeroFormatoAmericano(vlFonteSaldoInicial)
                                    strInsert &= ", " & supConverteNumeroFormatoAmericano(vlFonteSaldoInicial)
                                    strInsert &= ")"
                                    If Not modSUSQL.supExecutaSQL(strInsert, 0, glbDatabaseMvtoODBC) Then
                                        rcsComplemento.Close()
                                        rcsDespesa.Close()
                                        rcsFonte.Close()
                                        Return False
                                    End If
                                End If
                                rcsComplemento.Close()
                            End If
                            ' rcsDespesa is opened for every source without revenue rows, so it is
                            ' closed whichever way the movement check ended.
                            rcsDespesa.Close()
                        Else
                            rcsComplemento.Close()
                        End If
                        rcsFonte.MoveNext()
                    Loop
                    rcsFonte.Close()
                End If

            End If
        End If

        ' Reached only when every statement succeeded. parTemMovimento keeps the caller's value
        ' unless a single-source check set it to True.
        fugMontaRealizacaoReceitasPR = True

    End Function

End Module
