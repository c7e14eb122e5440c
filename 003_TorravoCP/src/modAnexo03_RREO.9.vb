' Builds the SQL text for a monthly revenue series, without running it, and returns it. The series
' covers naturezas whose first levels are 1.7.2.1.38 or 1.7.1.8.08, which RelLRFRCLDeducao stores
' as codes starting 172138 or 171808. parTipo chooses one of two layouts. Layout 1 reads the
' budget balance table, plus Receita and SaldoReceita rows when the institution is a Parlamento.
' Layout 2 first probes RelLRFRCLDeducao twice through the shared glbSnapShot recordset, then uses
' those results, the RPPS unit list and the two optional flags to decide which UNION ALL blocks to
' stack; every layout ends with ORDER BY dtAno, dtMes.
Imports CP.Geral
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Module modAnexo03_RREO

    ''' <summary>
    ''' The period runs from parMesInicial of parAnoInicial to parMes of glbExercicio. A parCdUG of
    ''' 9999 means no unit filter is applied. parUGRPPS is pasted as-is into an IN list.
    ''' parGeraRelatorio and parContainerRF only affect layout 2.
    ''' </summary>
    Function FunMontaSQLNatureza172138(parTipo As Short, parCdUG As Short, parUGRPPS As String, parMes As Short, _
    parMesInicial As Short, parAnoInicial As Short, Optional ByVal parGeraRelatorio As Boolean = True, _
    Optional ByVal parContainerRF As Boolean = True) As String

        ' Starts empty, so a parTipo other than 1 or 2 falls through the Select Case and the
        ' function returns an empty string.
        Dim mvarSQL As String = ""

        ' Cleared when the year before the year of glbDtMovimento already has account 5 rows for
        ' 172138/171808 in RelLRFRCLDeducao; while True, the period part is computed from the
        ' balance table instead.
        Dim lInclui As Boolean
        ' Same test as lInclui but for glbExercicio; it picks the source of the current-year part
        ' of layout 2.
        Dim lIncluiAux As Boolean
        ' Despite its name, this only switches on the RPPS block that opens layout 2. It turns
        ' True when funRetornaUGsRPPS returns a non-empty list.
        Dim mvarExercicioAnterior As Boolean

        ' UNION ALL matches columns by position. Layout 1 emits (cdTipo, dtAno, dtMes,
        ' vlArrecadada) and layout 2 emits (cdTipo, dtMes, dtAno, vlArrecadada), so any block
        ' added must follow the order of its own layout.
        Select Case parTipo
            Case 1 'Retorna o saldo acumulado dos meses anteriores, incluindo o mês inicial do período.

                ' This block is added only for a Parlamento. It joins the natureza view to Receita
                ' level by level, comparing eight levels through dbo.funRetornaNivel. Its trailing
                ' " UNION ALL " lets the cdTipo 2 SELECT continue the same statement; for other
                ' institutions the string starts directly with that SELECT.
                If (glbTipoInstituicao = enuTipoInstituicao.Parlamento) Then
                    ' The year column is the literal glbExercicio, so every row from this block is
                    ' reported as the current year whatever its source.
                    mvarSQL = "SELECT 1 as cdTipo, " & glbExercicio & " as dtAno, dtMesMovimento AS dtMes,"
                    ' Arrecadada and vlDedFUNDEB are summed together for each month.
                    mvarSQL = mvarSQL & " SUM(vlReceitaArrecadada + vlDedFUNDEB) AS vlArrecadada"
                    mvarSQL = mvarSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza LEFT JOIN (Receita LEFT JOIN SaldoReceita"
                    mvarSQL = mvarSQL & " ON Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora)"
                    mvarSQL = mvarSQL & "    ON dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = Receita.cdCategoriaNivel1"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = Receita.cdCategoriaNivel2"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = Receita.cdCategoriaNivel3"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = Receita.cdCategoriaNivel4"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = Receita.cdCategoriaNivel5"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,6) = Receita.cdCategoriaNivel6"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,7) = Receita.cdCategoriaNivel7"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,8) = Receita.cdCategoriaNivel8"
                    mvarSQL = mvarSQL & " WHERE ((dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 7"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 2"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 1"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 38)"
                    mvarSQL = mvarSQL & "   OR (dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 7"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 1"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 8"
                    mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 08))"
                    ' Only an upper month bound is set, so every month up to parMes is returned,
                    ' giving the accumulated balance described in the case comment.
                    mvarSQL = mvarSQL & "   AND dtMesMovimento <= " & parMes
                    ' When every deduction type is selected, only rows with idContaRedutora 1 are
                    ' kept.
                    If (glbidDeducaoReceita = enuidDeducaoReceita.Todas) Then
                        mvarSQL = mvarSQL & " AND idContaRedutora = " & 1
                    End If
                    ' 9999 stands for all units, so no unit filter is added.
                    If (parCdUG <> 9999) Then
                        mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                    End If
                    mvarSQL = mvarSQL & " GROUP BY dtMesMovimento"
                    mvarSQL = mvarSQL & " UNION ALL "

                End If

                ' cdTipo 2 lets the caller tell balance-table rows from the cdTipo 1 rows. The
                ' text from funDeducaoFundebExercicioAnterior172138 is inlined in parentheses and
                ' must be a scalar expression. It is added to each month group's sum, not once for
                ' the period. For example, if it yields 100 and three months come back, summing
                ' the rows adds 300.
                mvarSQL = mvarSQL & " SELECT 2 as cdTipo, dtAno, dtMes, SUM(vlRealizado - vlReducao) +"
                mvarSQL = mvarSQL & " (" & funDeducaoFundebExercicioAnterior172138() & ") AS vlArrecadada"

                ' For a single unit in a Parlamento, QueryEntidadeLRF is joined so the entity can
                ' be filtered by cdUnidadeGestora further down. For other institution types no
                ' unit filter is applied to this block, even when parCdUG is not 9999.
                If parCdUG <> 9999 AndAlso glbTipoInstituicao = enuTipoInstituicao.Parlamento Then
                    mvarSQL = mvarSQL & " FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO Natureza LEFT JOIN (RelLRFBalancoOrcamentario LEFT JOIN QueryEntidadeLRF"
                    mvarSQL = mvarSQL & " ON RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade)"
                Else
                    mvarSQL = mvarSQL & " FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO Natureza LEFT JOIN RelLRFBalancoOrcamentario"
                End If

                ' This is written as a LEFT JOIN, but the WHERE tests
                ' RelLRFBalancoOrcamentario.cdEntidade. NULL fails that test, so naturezas with no
                ' balance rows drop out and the join acts as an inner join.
                mvarSQL = mvarSQL & "  ON Natureza.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita"
                mvarSQL = mvarSQL & " WHERE ((dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1"
                mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 7"
                mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 2"
                mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 1"
                mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 38)"
                mvarSQL = mvarSQL & "   OR (dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) = 1"
                mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 7"
                mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 1"
                mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) = 8"
                mvarSQL = mvarSQL & "   AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) = 08))"
                ' Picks the months of the period. For example, with parMesInicial 7, parMes 6 and
                ' a start year one below glbExercicio, it returns months 7 to 12 of the start year
                ' and 1 to 6 of the current year.
                mvarSQL = mvarSQL & "   AND ((dtAno = " & parAnoInicial & " AND dtMes >= " & parMesInicial & ")"
                mvarSQL = mvarSQL & "    OR (dtAno = " & glbExercicio & " AND dtMes <= " & parMes & "))"
                ' Rows for month 0 and rows without a positive category are left out.
                mvarSQL = mvarSQL & "   AND cdCategoriaEconomica > 0 AND dtMes > 0"
                ' Only entities numbered below 100 count here. Entity 300 is read separately in
                ' layout 2.
                mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                If parCdUG <> 9999 AndAlso glbTipoInstituicao = enuTipoInstituicao.Parlamento Then
                    mvarSQL = mvarSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & parCdUG
                End If
                ' Grouping by year and month gives one row per month of the period for this block.
                mvarSQL = mvarSQL & " GROUP BY dtAno, dtMes"

                ' The ORDER BY sorts the whole union, not only the last SELECT. Rows from
                ' different blocks for the same month stay separate and are not added together
                ' here.
                mvarSQL = mvarSQL & " ORDER BY dtAno, dtMes"

            ' Layout 2 stacks between four and seven cdTipo 1 blocks. Two probes pick whether each
            ' yearly part comes straight from RelLRFRCLDeducao or is rebuilt from the balance and
            ' revenue tables.
            Case 2

                'Faz consulta para decidir se a montagem do SQL cuida do sub-ano da LRFBalancoOrcamentario e demais dados no exercício anterior
                '1) preenchido no RCLDeducao do exercício anterior
                '2) preenchido no RCLDeducao do exercício atual
                lInclui = True
                ' Both flags start True and are cleared only when a probe finds a row. True means
                ' the data for that year must be computed, because RelLRFRCLDeducao holds no
                ' account 5 entry for it.
                lIncluiAux = True
                mvarExercicioAnterior = False

                ' The previous year is taken from glbDtMovimento, not from parAnoInicial. TOP 1 is
                ' enough because only whether a row exists matters. The category test keeps only
                ' the first six characters of the code.
                mvarSQL = "SELECT TOP 1 dtAno FROM RelLRFRCLDeducao WHERE dtAno = " & Year(glbDtMovimento) - 1 & " And cdConta = 5"
                mvarSQL = mvarSQL & " AND val(Left(cdCategoriaEconomica,6)) IN (172138, 171808) "

                ' supCreateRecordset fills the global glbSnapShot. On failure control jumps to
                ' Deu_Erro and skips the final assignment, so the caller gets Nothing instead of
                ' SQL.
                If Not supCreateRecordset(mvarSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    GoTo Deu_Erro
                End If
                ' Any matching row clears lInclui, which switches the period part to
                ' RelLRFRCLDeducao values.
                If Not (glbSnapShot.EOF) Then
                    lInclui = False
                End If
                ' The recordset is closed before the next probe because both probes open the same
                ' global glbSnapShot.
                glbSnapShot.Close()

                ' This repeats the probe for glbExercicio; its result drives lIncluiAux.
                mvarSQL = "SELECT TOP 1 dtAno FROM RelLRFRCLDeducao WHERE dtAno = " & glbExercicio & " And cdConta = 5"
                mvarSQL = mvarSQL & " AND val(Left(cdCategoriaEconomica,6)) IN (172138, 171808) "

                ' Fails the same way as the first probe: the jump leaves the return value unset.
                If Not supCreateRecordset(mvarSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    GoTo Deu_Erro
                End If
                ' A row for the current year means its months can be read straight from
                ' RelLRFRCLDeducao.
                If Not (glbSnapShot.EOF) Then
                    lIncluiAux = False
                End If
                glbSnapShot.Close()

                'FIM AVALIAÇÃO PARA BUSCA NO EXERCÍCIO ANTERIOR

                'Utiliza dados dos lançamentos das URs que utilizaram a conta Regime Próprio da Previdência
                If VBLibrary.VB6Methods.Len6(funRetornaUGsRPPS()) > 0 Then
                    ' The test uses funRetornaUGsRPPS, but the IN list comes from parUGRPPS.
                    ' Whenever that function returns text, the caller must pass a non-empty
                    ' comma-separated parUGRPPS, or the query ends with an empty IN list.
                    mvarExercicioAnterior = True
                End If

                If mvarExercicioAnterior = True Then
                    ' The RPPS block sums arrecadada of the units in parUGRPPS for months up to
                    ' parMes. Each month is paired with current-year RelLRFRCLDeducao entries of
                    ' the same month.
                    mvarSQL = "SELECT 1 as cdTipo, dtMesMovimento AS dtMes, " & glbExercicio & " AS dtAno,"
                    mvarSQL = mvarSQL & " SUM(vlReceitaArrecadada) AS vlArrecadada"
                    mvarSQL = mvarSQL & " FROM Receita, SaldoReceita, RelLRFRCLDeducao"
                    mvarSQL = mvarSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    mvarSQL = mvarSQL & " AND dtMesMovimento <= " & parMes
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtMes = SaldoReceita.dtMesMovimento"
                    mvarSQL = mvarSQL & " AND RelLRFRCLDeducao.dtAno = " & glbExercicio
                    mvarSQL = mvarSQL & " AND cdCategoriaEconomica > 0"
                    ' Levels 1 to 4 are compared digit by digit with the deduction code. A code
                    ' starting 172138, for example, requires levels 1, 7, 2 and 1.
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel1 = Val(Mid(cdCategoriaEconomica, 1, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel2 = Val(Mid(cdCategoriaEconomica, 2, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel3 = Val(Mid(cdCategoriaEconomica, 3, 1))"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel4 = Val(Mid(cdCategoriaEconomica, 4, 1))"
                    ' Positions 5 and 6 of the deduction code are read as a number. If that number
                    ' is zero, level 5 is not compared; otherwise it must match. For example,
                    ' 172138 gives 38, so only cdCategoriaNivel5 38 passes, while a code with 00
                    ' there lets any level 5 through.
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                    mvarSQL = mvarSQL & "IIF(cdCategoriaNivel5 = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND ((cdCategoriaNivel1 = 1"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel2 = 7"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel3 = 2"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel4 = 1"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel5 = 38)"
                    mvarSQL = mvarSQL & " OR (cdCategoriaNivel1 = 1"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel2 = 7"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel3 = 1"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel4 = 8"
                    mvarSQL = mvarSQL & " AND cdCategoriaNivel5 = 08))"
                    ' Only accounts 2 and 4 feed the RPPS block.
                    mvarSQL = mvarSQL & " AND cdConta IN (2,4)"
                    mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora IN (" & parUGRPPS & ")"
                    mvarSQL = mvarSQL & " GROUP BY dtMesMovimento"
                    ' Both branches leave the string ending in SELECT, so the next block is
                    ' written without its own SELECT keyword. Any new branch here must keep that
                    ' ending.
                    mvarSQL = mvarSQL & " UNION ALL SELECT "
                Else
                    ' With no RPPS units, the statement opens directly with the current-year
                    ' block.
                    mvarSQL = " SELECT "
                End If

                ' For the current-year part, RelLRFRCLDeducao account 5 values are used when the
                ' probe found them. Otherwise vlDedFUNDEB is summed from SaldoReceita.
                If lIncluiAux = False Then 'Se = False, inclui os meses do exercício atual gravados no RCLDeducao
                    mvarSQL = mvarSQL & " 1 as cdTipo, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno,"
                    mvarSQL = mvarSQL & " SUM(vlRealizado) AS vlArrecadada"
                    mvarSQL = mvarSQL & "  FROM RelLRFRCLDeducao"
                    ' Covers months 1 to parMes of glbExercicio; month 0 is removed below.
                    mvarSQL = mvarSQL & " WHERE (dtAno = " & Val(glbExercicio) & " AND dtMes <= " & parMes & ")"
                    mvarSQL = mvarSQL & "   AND cdConta = 5 AND dtMes <> 0 AND val(Left(cdCategoriaEconomica,6)) IN (172138, 171808) "
                    mvarSQL = mvarSQL & " GROUP BY RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno"
                Else
                    ' The fallback builds the current-year deduction from revenue balances. Its
                    ' year column is the literal glbExercicio.
                    mvarSQL = mvarSQL & " 1 AS cdTipo, dtMesMovimento AS dtMes, " & glbExercicio & " AS dtAno,"
                    mvarSQL = mvarSQL & " SUM(vlDedFUNDEB) AS vlArrecadada"
                    mvarSQL = mvarSQL & "  FROM Receita, SaldoReceita"
                    mvarSQL = mvarSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    mvarSQL = mvarSQL & "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    mvarSQL = mvarSQL & "   AND ((Receita.cdCategoriaNivel1 = 1"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel2 = 7"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel3 = 2"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel4 = 1"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel5 = 38)"
                    mvarSQL = mvarSQL & "   OR (Receita.cdCategoriaNivel1 = 1"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel2 = 7"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel3 = 1"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel4 = 8"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel5 = 08))"
                    ' Has the same open lower bound as the RPPS block: all months up to parMes.
                    mvarSQL = mvarSQL & "   AND dtMesMovimento <= " & parMes
                    ' Only this fallback filters by unit; the RelLRFRCLDeducao branch above
                    ' ignores parCdUG.
                    If parCdUG <> 9999 Then
                        mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                    End If
                    mvarSQL = mvarSQL & " GROUP BY dtMesMovimento"
                End If

                'Arrecadação da Receita do período
                mvarSQL = mvarSQL & " UNION ALL SELECT 1 as cdTipo, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno,"
                ' This block is always added. It covers entity 300 only, with accounts 2 and 4,
                ' over the whole period.
                mvarSQL = mvarSQL & " SUM(RelLRFBalancoOrcamentario.vlRealizado - RelLRFBalancoOrcamentario.vlReducao) AS vlArrecadada "
                mvarSQL = mvarSQL & "  FROM RelLRFBalancoOrcamentario, RelLRFRCLDeducao"
                ' The balance and deduction tables are paired by month and year plus the category
                ' test. A balance row that matches two deduction rows is therefore counted twice.
                mvarSQL = mvarSQL & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes"
                mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno"
                mvarSQL = mvarSQL & "   AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial
                mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                mvarSQL = mvarSQL & "   OR (RelLRFBalancoOrcamentario.dtAno = " & Val(glbExercicio)
                mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"
                mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 AND RelLRFBalancoOrcamentario.dtMes > 0"
                mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.cdCategoriaEconomica > 0"
                ' Levels 1 to 4 must match exactly. Level 5 uses the same zero-means-skip test as
                ' the RPPS block.
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1))"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1))"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1))"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1))"
                mvarSQL = mvarSQL & "   AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                ' These fixed filters keep only the two natureza patterns, whatever the deduction
                ' code allows.
                mvarSQL = mvarSQL & "   AND ((Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = 1"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = 7"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = 2"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = 1"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = 38)"
                mvarSQL = mvarSQL & "   OR (Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = 1"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = 7"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = 1"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = 8"
                mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = 08))"
                mvarSQL = mvarSQL & "   AND cdConta IN (2,4)"
                ' Somente do Instituto
                mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.cdEntidade = 300"
                mvarSQL = mvarSQL & " GROUP BY RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno"

                ' For the period part, RelLRFRCLDeducao account 5 values are read directly when
                ' the previous-year probe found them. Otherwise they are computed from balance
                ' rows of entities below 100.
                If lInclui = False Then 'Se = False, inclui os meses do período gravados no RCLDeducao
                    mvarSQL = mvarSQL & " UNION ALL SELECT 1 as cdTipo, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, SUM(vlRealizado) AS vlArrecadada"
                    mvarSQL = mvarSQL & "  FROM RelLRFRCLDeducao"
                    mvarSQL = mvarSQL & " WHERE ((dtAno = " & parAnoInicial & " AND dtMes >= " & parMesInicial & ")"
                    mvarSQL = mvarSQL & "    OR (dtAno = " & Val(glbExercicio) & " AND dtMes <= " & parMes & "))"
                    mvarSQL = mvarSQL & "   AND cdConta = 5 AND dtMes <> 0 AND val(Left(cdCategoriaEconomica,6)) IN (172138,171808) "
                    mvarSQL = mvarSQL & " GROUP BY RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno"
                Else

                    ' This computed variant matches categories more loosely than the institute
                    ' block.
                    mvarSQL = mvarSQL & " UNION ALL SELECT 1 as cdTipo, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno,"
                    mvarSQL = mvarSQL & " SUM(RelLRFBalancoOrcamentario.vlRealizado - RelLRFBalancoOrcamentario.vlReducao) AS vlArrecadada "
                    mvarSQL = mvarSQL & "  FROM RelLRFBalancoOrcamentario, RelLRFRCLDeducao"
                    mvarSQL = mvarSQL & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes"
                    mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno"
                    mvarSQL = mvarSQL & "   AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial
                    mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                    mvarSQL = mvarSQL & "   OR (RelLRFBalancoOrcamentario.dtAno = " & Val(glbExercicio)
                    mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"
                    mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 AND RelLRFBalancoOrcamentario.dtMes > 0"
                    mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.cdCategoriaEconomica > 0"
                    ' Only levels 1 and 2 must always match.
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1))"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1))"
                    ' Levels 3, 4 and 5 are compared only where the deduction code has a non-zero
                    ' digit there. For a code 170000, for example, only 1 and 7 are checked, and
                    ' the fixed filters below still limit the result to the two patterns.
                    mvarSQL = mvarSQL & "   AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1)), 1, 2), 1) "
                    mvarSQL = mvarSQL & " AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & "   AND ((Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = 1"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = 7"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = 2"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = 1"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = 38)"
                    mvarSQL = mvarSQL & "   OR (Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = 1"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = 7"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = 1"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = 8"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = 08))"
                    ' This uses account 5 rather than the institute block's 2 and 4, and only
                    ' entities below 100.
                    mvarSQL = mvarSQL & "   AND cdConta = 5"
                    mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                    mvarSQL = mvarSQL & " GROUP BY RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno"
                End If

                'No relatório consolidado não busca das URs a Dedução, pois não rateia por UR.
                If parGeraRelatorio = True OrElse parContainerRF = True Then

                    'Arrecadação de Deduções sem considerar a Taxa do Fundeb
                    mvarSQL = mvarSQL & " UNION ALL SELECT 1 as cdTipo, dtMesMovimento AS dtMes, " & glbExercicio & " AS dtAno,"
                    ' This and the next block are added when either flag is True; when both are
                    ' False they are dropped and the final block's account filter changes. This
                    ' block sums arrecadada for accounts above 10 up to parMes, matched to
                    ' current-year deduction entries of the same month.
                    mvarSQL = mvarSQL & " SUM(vlReceitaArrecadada) AS vlArrecadada"
                    mvarSQL = mvarSQL & "  FROM Receita, SaldoReceita, RelLRFRCLDeducao"
                    mvarSQL = mvarSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                    mvarSQL = mvarSQL & "   AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                    mvarSQL = mvarSQL & "   AND dtMesMovimento <= " & parMes
                    mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.dtMes = SaldoReceita.dtMesMovimento"
                    mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.dtAno = " & Val(glbExercicio)
                    mvarSQL = mvarSQL & "   AND cdCategoriaEconomica > 0"
                    mvarSQL = mvarSQL & "   AND cdCategoriaNivel1 = Val(Mid(cdCategoriaEconomica, 1, 1))"
                    mvarSQL = mvarSQL & "   AND cdCategoriaNivel2 = Val(Mid(cdCategoriaEconomica, 2, 1))"
                    mvarSQL = mvarSQL & "   AND cdCategoriaNivel3 = Val(Mid(cdCategoriaEconomica, 3, 1))"
                    mvarSQL = mvarSQL & "   AND cdCategoriaNivel4 = Val(Mid(cdCategoriaEconomica, 4, 1))"
                    mvarSQL = mvarSQL & "   AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(cdCategoriaNivel5 = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & "   AND ((Receita.cdCategoriaNivel1 = 1"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel2 = 7"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel3 = 2"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel4 = 1"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel5 = 38)"
                    mvarSQL = mvarSQL & "   OR (Receita.cdCategoriaNivel1 = 1"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel2 = 7"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel3 = 1"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel4 = 8"
                    mvarSQL = mvarSQL & "   AND Receita.cdCategoriaNivel5 = 08))"
                    ' Accounts above 10 are kept apart from the 2/4 and 5 accounts read by the
                    ' other blocks.
                    mvarSQL = mvarSQL & "   AND cdConta > 10"
                    ' 9999 again means every unit.
                    If parCdUG <> 9999 Then
                        mvarSQL = mvarSQL & " AND Receita.cdUnidadeGestora = " & parCdUG
                    End If
                    mvarSQL = mvarSQL & " GROUP BY dtMesMovimento"

                    '***************************************************************************
                    '* RATEIO DE CONTAS REDUTORAS do MÊS
                    '***************************************************************************
                    mvarSQL = mvarSQL & " UNION ALL SELECT 1 as cdTipo, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno,"
                    ' The month's reducing accounts are apportioned here. vlReducao is used when
                    ' it is non-zero, and vlRealizado otherwise. For example, a row with reducao
                    ' -50 and realizado 200 adds -50, and a row with reducao 0 and realizado 200
                    ' adds 200.
                    mvarSQL = mvarSQL & " SUM(IIF(RelLRFBalancoOrcamentario.vlReducao <> 0, RelLRFBalancoOrcamentario.vlReducao, RelLRFBalancoOrcamentario.vlRealizado)) AS vlArrecadada "
                    mvarSQL = mvarSQL & "  FROM RelLRFBalancoOrcamentario, RelLRFRCLDeducao "
                    mvarSQL = mvarSQL & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes"
                    mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno"
                    mvarSQL = mvarSQL & "   AND ((RelLRFBalancoOrcamentario.dtAno = " & parAnoInicial
                    mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.dtMes >= " & parMesInicial & ")"
                    mvarSQL = mvarSQL & "   OR (RelLRFBalancoOrcamentario.dtAno = " & Val(glbExercicio)
                    mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.dtMes <= " & parMes & "))"
                    mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 AND RelLRFBalancoOrcamentario.dtMes > 0"
                    mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.cdCategoriaEconomica > 0"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 1, 1))"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 2, 1))"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 3, 1))"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 4, 1))"
                    mvarSQL = mvarSQL & "   AND 1 =  IIF Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)) > 0, "
                    mvarSQL = mvarSQL & " IIF(Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = Val(Mid(RelLRFRCLDeducao.cdCategoriaEconomica, 5, 2)), 1, 2), 1) "
                    mvarSQL = mvarSQL & "   AND ((Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = 1"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = 7"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = 2"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = 1"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = 38)"
                    mvarSQL = mvarSQL & "   OR (Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1, 1)) = 1"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2, 1)) = 7"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3, 1)) = 1"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4, 1)) = 8"
                    mvarSQL = mvarSQL & "   AND Val(Mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5, 2)) = 08))"
                    ' Accounts above 10 only, for entities below 100, over the whole period.
                    mvarSQL = mvarSQL & "   AND cdConta > 10"
                    mvarSQL = mvarSQL & "   AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                    mvarSQL = mvarSQL & " GROUP BY RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno"
                End If

                'Dedução da Receita gravada no RCLDeducao para o período
                mvarSQL = mvarSQL & " UNION ALL SELECT 1 as cdTipo, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, SUM(vlRealizado) AS vlArrecadada"
                ' This block is always added. It reads recorded vlRealizado from RelLRFRCLDeducao
                ' for the two codes over the whole period.
                mvarSQL = mvarSQL & "  FROM RelLRFRCLDeducao"
                mvarSQL = mvarSQL & " WHERE ((RelLRFRCLDeducao.dtAno = " & parAnoInicial
                mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.dtMes >= " & parMesInicial & ")"
                mvarSQL = mvarSQL & "   OR (RelLRFRCLDeducao.dtAno = " & Val(glbExercicio)
                mvarSQL = mvarSQL & "   AND RelLRFRCLDeducao.dtMes <= " & parMes & "))"
                mvarSQL = mvarSQL & "   AND val(Left(RelLRFRCLDeducao.cdCategoriaEconomica,6)) IN (172138,171808)"
                ' With either flag set, every account except 3 and 5 is read; with both off, only
                ' accounts 2 and 4. Account 5 is excluded either way, since the account 5 rows are
                ' read by the blocks the probes chose.
                If parGeraRelatorio = True OrElse parContainerRF = True Then
                    mvarSQL = mvarSQL & " AND cdConta NOT IN (3,5)"
                Else
                    mvarSQL = mvarSQL & " AND cdConta IN (2,4)"
                End If
                mvarSQL = mvarSQL & " GROUP BY RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno"
                ' Sorts every block of layout 2 together by year and month.
                mvarSQL = mvarSQL & " ORDER BY dtAno, dtMes"

        End Select

        ' This is the only place the return value is set. A probe failure jumps past it.
        FunMontaSQLNatureza172138 = mvarSQL

' Target for probe failures; control falls straight through to End Function.
Deu_Erro:
    End Function


End Module
