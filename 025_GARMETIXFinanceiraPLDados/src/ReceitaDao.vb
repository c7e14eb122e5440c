' Reads revenue records and movement-based revenue balances by building SQL text at runtime and
' running it on the database the caller supplies. SQLBase supplies the shared column list and FROM
' clause, which ObterReceita and ObterPorNatureza extend with joins and filters. Single-row
' lookups run through supConsultaSQL into a recordset that is mapped and then closed, while list
' lookups go through supEnumeraSQL and are materialized with ToList. The balance methods return a
' Receita that carries only the computed value. ObterSqlConsultaPrevisaoReceita turns a list of
' Receita objects, such as the rows ObterPrevisaoReceita yields, back into a UNION of literal
' SELECTs.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

Public Class ReceitaDao
    Implements IReceitaDao

    ''' <summary>
    ''' SQL Base
    ''' </summary>
    ''' <returns>SQL Base</returns>
    Private Function SQLBase() As String
        ' This returns only SELECT and FROM, with the view aliased as Receita and no WHERE, so
        ' callers append their joins before their WHERE clause. MapToModel reads exactly these
        ' columns by name, so the two must change together.
        Dim sqlBaseDaoReceita = New VBLibrary.AutoStringBuilder
        sqlBaseDaoReceita = " SELECT "
        sqlBaseDaoReceita &= "  cdUnidadeGestora, "
        sqlBaseDaoReceita &= "  cdReceita, "
        sqlBaseDaoReceita &= "  idDividaAtiva, "
        sqlBaseDaoReceita &= "  pcSegExercicio, "
        sqlBaseDaoReceita &= "  pcTerExercicio, "
        sqlBaseDaoReceita &= "  pcQuaExercicio, "
        sqlBaseDaoReceita &= "  pcQuiExercicio, "
        sqlBaseDaoReceita &= "  idRendaLocal, "
        sqlBaseDaoReceita &= "  idOrigemTributaria, "
        sqlBaseDaoReceita &= "  cdElencoPadraoTC, "
        sqlBaseDaoReceita &= "  idContaRedutora, "
        sqlBaseDaoReceita &= "  cdFonteRecurso, "
        sqlBaseDaoReceita &= "  idVinculoContrato, "
        sqlBaseDaoReceita &= "  idNaturezaReceita, "
        sqlBaseDaoReceita &= "  cdNaturezaReceita, "
        sqlBaseDaoReceita &= "  dsNaturezaReceita, "
        sqlBaseDaoReceita &= "  dsDetalhadaNaturezaReceita, "
        sqlBaseDaoReceita &= "  dsFonteRecurso, "
        sqlBaseDaoReceita &= "  cdAplicacao, "
        sqlBaseDaoReceita &= "  cdAplicacaoTC, "
        sqlBaseDaoReceita &= "  nmAplicacao, "
        sqlBaseDaoReceita &= "  ID"
        sqlBaseDaoReceita &= "  FROM  Dataview_Receita Receita"
        Return sqlBaseDaoReceita
    End Function

    ''' <summary>
    ''' Retorna uma receita
    ''' </summary>
    ''' <param name="cdReceita">Código da Receita</param>
    ''' <param name="cdUnidadeGestora">Unidade Gestora</param>
    ''' <param name="db">Banco de dados</param>
    ''' <returns>Receita</returns>
    Public Function ObterReceita(ByVal cdReceita As Integer, ByVal cdUnidadeGestora As Integer, ByVal db As VBLibrary.DAODatabase) As Receita Implements IReceitaDao.ObterReceita
        ' The recordset starts as Nothing and is handed to supConsultaSQL to be filled. MapToModel
        ' copes with it still being Nothing.
        Dim db_recordSet As VBLibrary.DAORecordset = Nothing
        Dim consultaReceita = New VBLibrary.AutoStringBuilder
        consultaReceita = SQLBase()
        ' The 9998 case needs the UnidadeGestora join, and that join must be appended before the
        ' WHERE clause that is built next.
        If (cdUnidadeGestora = 9998) Then
            consultaReceita &= " INNER JOIN UnidadeGestora   "
            consultaReceita &= " ON UnidadeGestora.cdUnidadeGestora = Receita.cdUnidadeGestora"
        End If
        consultaReceita &= " WHERE cdReceita = " & cdReceita
        ' 9999 adds no unit filter, and 9998 keeps units whose idTipoInstituicao is 1, 2 or 7. Any
        ' other value is matched exactly: cdReceita 10 with unit 5 gives WHERE cdReceita = 10 AND
        ' Receita.cdUnidadeGestora = 5.
        If cdUnidadeGestora <> 9999 Then
            If (cdUnidadeGestora = 9998) Then
                consultaReceita &= " AND UnidadeGestora.idTipoInstituicao IN (1,2,7) "
            Else
                consultaReceita &= " AND Receita.cdUnidadeGestora = " & cdUnidadeGestora
            End If
        End If

        supConsultaSQL(consultaReceita, 512, db, db_recordSet)
        Return MapToModel(db_recordSet)
    End Function

    ''' <summary>
    ''' Faz o mapeamento entre o recordSet e o Model
    ''' </summary>
    ''' <param name="recordSet">Registro retornado do banco</param>
    ''' <returns>Receita</returns>
    Private Function MapToModel(ByVal recordSet As VBLibrary.DAORecordset) As Receita
        ' Only the first row is mapped. With no recordset or no rows the method returns Nothing,
        ' and the recordset is closed only when a row was read.
        If Not recordSet Is Nothing AndAlso Not recordSet.EOF Then
            ' Arguments are positional and follow the Receita constructor, not the SELECT order,
            ' which is why ID comes first here although SQLBase lists it last.
            Dim receita As New Receita(recordSet("ID").Value,
                                       recordSet("cdUnidadeGestora").Value,
                                       recordSet("cdReceita").Value,
                                       recordSet("idDividaAtiva").Value,
                                       recordSet("pcSegExercicio").Value,
                                       recordSet("pcTerExercicio").Value,
                                       recordSet("pcQuaExercicio").Value,
                                       recordSet("pcQuiExercicio").Value,
                                       recordSet("idRendaLocal").Value,
                                       recordSet("idOrigemTributaria").Value,
                                       recordSet("cdElencoPadraoTC").Value,
                                       recordSet("idContaRedutora").Value,
                                       recordSet("cdFonteRecurso").Value,
                                       recordSet("idVinculoContrato").Value,
                                       recordSet("idNaturezaReceita").Value,
                                       recordSet("cdNaturezaReceita").Value,
                                       recordSet("dsNaturezaReceita").Value,
                                       recordSet("dsDetalhadaNaturezaReceita").Value,
                                       recordSet("dsFonteRecurso").Value,
                                       recordSet("cdAplicacao").Value,
                                       recordSet("cdAplicacaoTC").Value,
                                       recordSet("nmAplicacao").Value)
            ' The recordset is closed before returning, so the caller receives a plain object and
            ' has nothing to close.
            recordSet.Close()
            Return receita
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Retorna a lista das natureza de receitas que possuem movimentação
    ''' no arquivo MOVTO.
    '''     470 Previsão da receita.
    '''     471 Arrecadação da receita.
    ''' </summary>
    ''' <returns>Lista de Receitas</returns>
    Public Function ObterPrevisaoReceita(ByVal parcdReceita As Integer, ByVal parcdUnidadeGestora As Integer, ByVal pardtMovimento As Date, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As ICollection(Of Receita) Implements IReceitaDao.ObterPrevisaoReceita
        ' The subquery keeps only type 470 and 471 movements of one revenue and unit, and it
        ' collapses related history codes into one group code. Codes 552, 470, 471 and 553 become
        ' 470, and 762 becomes 598. Any other code that passes the range filter, such as 609 or
        ' 770, falls through to 608. The outer query joins the revenue view and the
        ' history-pattern query on that group code. It sums movements dated up to pardtMovimento
        ' per group and source complement. HAVING repeats the same signed SUM to drop groups that
        ' total zero, and ORDER BY puts group 470 first.
        Return supEnumeraSQL(Of Receita)(" SELECT Rec.cdReceita, rec.cdNaturezaReceita, rec.cdFonteRecurso, rec.cdAplicacao " +
                                            " , Mov.CdHistoricoSistema, Mov.ID_COMPLEMENTO_FONTE" +
                                            " , QHist.dsHistoricoRelato DescricaoHistoricoRelato" +
                                            " , SUM(VlMovimento * IIF((cdTipoMovimento = 471 AND NOT cdHistoricoSistema IN (553, 761, 763, 765, 767, 769, 771, 773)), -1 , 1 )) AS VlMovimento " +
                                            " FROM " +
                                            " (SELECT cdReceita, CASE WHEN idEstorno = 0 THEN nrSequencia ELSE nrSequenciaSistema END nrSequencia," +
                                            " cdUnidadeGestora, cdTipoMovimento, dtMovimento, " +
                                            "   IIF(cdHistoricoSistema IN (552, 470, 471, 553), 470, " +
                                            "       IIF(cdHistoricoSistema IN (596, 597, 760, 761), 596, " +
                                            "       IIF(cdHistoricoSistema IN (598, 599, 762, 763), 598, " +
                                            "       IIF(cdHistoricoSistema IN (600, 601, 764, 765), 600, " +
                                            "       IIF(cdHistoricoSistema IN (602, 603, 768, 769), 602, " +
                                            "       IIF(cdHistoricoSistema IN (604, 605, 772, 773), 604, " +
                                            "       IIF(cdHistoricoSistema IN (606, 607, 766, 767), 606,  " +
                                            "       608 ))))))) AS CdHistoricoSistema,  " +
                                            " VlMovimento, ID_COMPLEMENTO_FONTE " +
                                            " FROM Movimento " +
                                            " WHERE  cdTipoMovimento IN (470, 471)  " +
                                            " AND ( " +
                                            "       (cdHistoricoSistema >= 596 AND cdHistoricoSistema <= 609) OR  " +
                                            "       (cdHistoricoSistema >= 760 AND cdHistoricoSistema <= 773) OR  " +
                                            "       (cdHistoricoSistema IN (470, 471, 552, 553) ) " +
                                            "      ) " +
                                            " AND cdReceita = " & parcdReceita &
                                            " AND cdUnidadeGestora = " & parcdUnidadeGestora & " ) AS Mov " +
                                            "  INNER JOIN DATAVIEW_Receita AS Rec ON (Rec.cdUnidadeGestora = Mov.cdUnidadeGestora" +
                                            " AND Rec.cdReceita = Mov.cdReceita) " +
                                            "  INNER JOIN QueryHistoricoPadrao AS Qhist ON (Qhist.cdHistoricoPadrao = Mov.CdHistoricoSistema)" +
                                            " WHERE Mov.dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtMovimento) +
                                            " GROUP BY Rec.cdReceita, rec.cdNaturezaReceita, rec.cdFonteRecurso, rec.cdAplicacao, " +
                                            " Mov.CdHistoricoSistema, QHist.dsHistoricoRelato, " +
                                            "          MOV.ID_COMPLEMENTO_FONTE" +
                                            " HAVING SUM(VlMovimento * IIF((cdTipoMovimento = 471 AND NOT cdHistoricoSistema IN (553, 761, 763, 765, 767, 769, 771, 773)), -1 , 1 )) <> 0 " +
                                            " ORDER BY CASE WHEN cdHistoricoSistema IN (470, 471) THEN 1 ELSE 2 END ", 512, parDatabaseMovto).ToList
    End Function

    ''' <summary>
    ''' Retorna o valor do Saldo da Receita.
    ''' </summary>
    ''' <param name="cdReceita">Código da Receita</param>
    ''' <param name="cdUnidadeGestora">Unidade Gestora</param>
    ''' <param name="nrSequencia">Sequência</param>
    ''' <param name="db">Datababase</param>
    ''' <returns>Receita</returns>
    Function ObterSaldoReceita(ByVal cdReceita As Integer, ByVal cdUnidadeGestora As Integer, ByVal nrSequencia As Integer, ByVal db As VBLibrary.DAODatabase) As Receita Implements IReceitaDao.ObterSaldoReceita
        Dim db_recordset As VBLibrary.DAORecordset = Nothing

        Dim sqlWhere = New VBLibrary.AutoStringBuilder
        ' Each month's vlSaldo is debit minus credit when idReceitaDedutora is 0 and credit minus
        ' debit otherwise. A debit of 100 with a credit of 30 gives 70, or -70 for a deductive
        ' revenue.
        sqlWhere = "SELECT dtMesProgramacao, SUM(CASE WHEN idReceitaDedutora = 0 THEN vlDebito - vlCredito ELSE vlCredito - vlDebito END) vlSaldo"
        sqlWhere &= " FROM DATAVIEW_PROGRAMACAO_FINANCEIRA"
        sqlWhere &= " Where cdUnidadeGestora = " & nrSequencia
        sqlWhere &= "   and nrSequencia = " & cdUnidadeGestora
        sqlWhere &= "   and cdReceita = " & cdReceita
        sqlWhere &= " GROUP BY dtMesProgramacao"

        supConsultaSQL(sqlWhere, 512, db, db_recordset)

        ' Only the first month row returned is copied into a new Receita. When nothing comes back,
        ' the method returns Nothing.
        If Not db_recordset Is Nothing AndAlso Not db_recordset.EOF Then
            Dim receita As New Receita()
            receita.DtMesProgramacao = db_recordset("dtMesProgramacao").Value
            receita.VlSaldo = db_recordset("vlSaldo").Value
            db_recordset.Close()
            Return receita
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Obtém o saldo acumulado da receita até a data passada
    ''' </summary>
    ''' <param name="cdReceita">Código da receita</param>
    ''' <param name="dtMovimento">Data do movimento</param>
    ''' <param name="db">Banco de dados</param>
    ''' <returns>Objeto Receita, com a propriedade VlSaldoAcumulado preenchida</returns>
    Function ObterSaldoAcumuladoReceita(ByVal cdReceita As Integer, ByVal dtMovimento As Date, ByVal db As VBLibrary.DAODatabase) As Receita Implements IReceitaDao.ObterSaldoAcumuladoReceita
        Dim db_recordset As VBLibrary.DAORecordset = Nothing
        Dim sqlWhere = New VBLibrary.AutoStringBuilder
        Dim receitaSaldo As New Receita

        ' SALDO adds type 470 rows with history 470 or 552 and type 471 rows with codes in the
        ' first list. It subtracts type 470 rows with codes in the second list and type 471 rows
        ' with 471 or 553, and every other row counts as 0. A 1000 movement of type 470 with
        ' history 470 and a 300 movement of type 471 with history 471 give 700.
        sqlWhere = "SELECT SUM( (CASE WHEN (cdTipoMOvimento IN (470) AND cdHistoricoSistema IN (470, 552)) OR "
        sqlWhere &= "        (cdTipoMOvimento IN (471) AND cdHistoricoSistema IN (597,599,601,603,605,607,609,761,763,765,767,769,771,773) ) THEN VLMOVIMENTO ELSE 0 END)"
        sqlWhere &= "        -"
        sqlWhere &= "        (CASE WHEN (cdTipoMOvimento IN (470) AND cdHistoricoSistema IN (596,598,600,602,604,606,608,760,762,764,766,768, 770,772)) OR "
        sqlWhere &= "         (cdTipoMOvimento IN (471) AND cdHistoricoSistema IN (471,553) )THEN VLMOVIMENTO ELSE 0 END)     ) AS SALDO"
        sqlWhere &= " FROM Movimento "
        sqlWhere &= " WHERE cdReceita = " & cdReceita
        ' The date literal is assembled from year, month and day with no zero padding, so month 3,
        ' day 5 ends in -3-5. The bound is inclusive.
        sqlWhere &= " AND dtMovimento <= '" & Year(dtMovimento) & "-" & Month(dtMovimento) & "-" & Day(dtMovimento) & "'"
        sqlWhere &= " AND cdTipoMOvimento in (470, 471)"

        supConsultaSQL(sqlWhere, 512, db, db_recordset)

        ' Zero is returned when the query yields no recordset or no row.
        receitaSaldo.VlSaldoAcumulado = 0

        If Not db_recordset Is Nothing AndAlso Not db_recordset.EOF Then
            receitaSaldo.VlSaldoAcumulado = db_recordset("saldo").Value
            db_recordset.Close()
        End If

        Return receitaSaldo
    End Function

    ''' <summary>
    ''' Obtém o saldo acumulado da receita pois as programações foram migradas da DataView para Contorle com data futura
    ''' </summary>
    ''' <param name="cdReceita">Código da receita</param>
    ''' <param name="db">Banco de dados</param>
    ''' <returns>Objeto Receita, com a propriedade VlSaldoAcumulado preenchida</returns>
    Function ObterSaldoAcumuladoPosReceita(ByVal cdReceita As Integer, ByVal db As VBLibrary.DAODatabase) As Receita Implements IReceitaDao.ObterSaldoAcumuladoPosReceita
        Dim db_recordset As VBLibrary.DAORecordset = Nothing
        Dim sqlWhere = New VBLibrary.AutoStringBuilder
        Dim receitaSaldo As New Receita

        ' This is the same signed sum as ObterSaldoAcumuladoReceita but with no date bound, so
        ' movements dated at any time, future ones included, are counted.
        sqlWhere = "SELECT SUM( (CASE WHEN (cdTipoMOvimento IN (470) AND cdHistoricoSistema IN (470, 552)) OR "
        sqlWhere &= "        (cdTipoMOvimento IN (471) AND cdHistoricoSistema IN (597,599,601,603,605,607,609,761,763,765,767,769,771,773) ) THEN VLMOVIMENTO ELSE 0 END)"
        sqlWhere &= "        -"
        sqlWhere &= "        (CASE WHEN (cdTipoMOvimento IN (470) AND cdHistoricoSistema IN (596,598,600,602,604,606,608,760,762,764,766,768, 770,772)) OR "
        sqlWhere &= "         (cdTipoMOvimento IN (471) AND cdHistoricoSistema IN (471,553) )THEN VLMOVIMENTO ELSE 0 END)     ) AS SALDO"
        sqlWhere &= " FROM Movimento "
        sqlWhere &= " WHERE cdReceita = " & cdReceita
        sqlWhere &= " AND cdTipoMOvimento in (470, 471)"

        supConsultaSQL(sqlWhere, 512, db, db_recordset)

        ' The value stays 0 when nothing is returned, and VlSaldoAcumuladoPos is the only balance
        ' set.
        receitaSaldo.VlSaldoAcumuladoPos = 0

        If Not db_recordset Is Nothing AndAlso Not db_recordset.EOF Then
            receitaSaldo.VlSaldoAcumuladoPos = db_recordset("saldo").Value
            db_recordset.Close()
        End If

        Return receitaSaldo
    End Function

    ''' <summary>
    ''' Libera os recursos alocados.
    ''' </summary>
    Public Sub Dispose() Implements IReceitaDao.Dispose
        ' Nothing is held between calls, so disposal only suppresses finalization.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns SQL text instead of running it: one literal SELECT per item, joined by UNION, so the
    ''' list can act as an inline table. An empty list yields an empty string, and because UNION
    ''' removes duplicate rows, two items with identical values become one row.
    ''' </summary>
    Function ObterSqlConsultaPrevisaoReceita(parLista As ICollection(Of Receita)) As String Implements IReceitaDao.ObterSqlConsultaPrevisaoReceita
        Dim sql As String = ""

        For Each r In parLista

            ' The separator goes before every item except the first, so two items give SELECT ...
            ' UNION SELECT ....
            If sql.Length > 0 Then
                sql &= " UNION "
            End If

            sql &= "SELECT " & r.CdHistoricoSistema & " CdHistoricoSistema, "
            sql &= r.CdReceita & " cdReceita, "
            ' Text values pass through fugAjustaConsultaSQLComString, and the amount through
            ' fugAjustaConsultaSQLComNumericoDecimal, to become SQL literals. The aliases name the
            ' columns of the combined result.
            sql &= FormatacaoStrings.fugAjustaConsultaSQLComString(r.CdNaturezaReceita) & " cdNaturezaReceita, "
            sql &= FormatacaoStrings.fugAjustaConsultaSQLComString(r.DescricaoHistoricoRelato) & " Descricao, "
            sql &= " cast(" + FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(r.VlMovimento) & " as decimal) vlMovimento"
        Next

        Return sql

    End Function

    Function ObterPorNatureza(parIdNaturezaReceita As Integer, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As ICollection(Of Receita) Implements IReceitaDao.ObterPorNatureza
        ' SQLBase is declared as String, so its result is converted to AutoStringBuilder before
        ' the filter is appended. supEnumeraSQL maps the rows to Receita, and ToList materializes
        ' them.
        Return supEnumeraSQL(Of Receita)(CType(SQLBase(), VBLibrary.AutoStringBuilder) & (" WHERE idNaturezaReceita = " & parIdNaturezaReceita), 512, parDatabaseMovto).ToList
    End Function
End Class
