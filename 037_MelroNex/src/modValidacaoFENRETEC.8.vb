' Builds a scratch table, MovtoItemRecACP, of forecast revenue, then checks each of its rows
' against two rules and reports the rows that break them. The table holds one total row per
' combination of revenue, category levels, application, fund source and management unit, plus one
' row per nonzero deduction type. The table is dropped and recreated with SELECT INTO, filled by
' seven INSERT ... SELECT statements, and then read back in a fixed order. Each row is checked for
' a zero fund source and for a revenue code with no organ/unit mapping in the TC database.
' Problems are sent to ImprimeLinhaPrevisaoReceita, and the module flags locPrimeiraCritica and
' locImprimiuCabecalho are reset at the start.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Imports GARMETIX.Financeira.Negocio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Imports SULibrary
Imports VBLibrary
Imports Torravo.CP

Imports SUSQL = SULibrary.modSUSQL
Imports SULIB = SULibrary.modSULIB


Partial Module modValidacaoFENRETEC

    ''' <summary>
    ''' All SQL passes through the shared glbSQL string, so it is rebuilt from scratch before every
    ''' statement. Results go out only through the printing routine, the status log and the error
    ''' log.
    ''' </summary>
    Private Sub ValidaPrevisaoReceita2008()

        ' Any runtime error jumps to TrataErro. There is no Exit Sub before that label, so the
        ' normal path also falls into it and skips logging because Err.Number is 0.
        On Error GoTo TrataErro

        ' Stays open for the whole loop over the scratch table.
        Dim locRD As DAORecordset
        ' Opened and closed again once for every row of locRD.
        Dim locrdVerificaOrgaoUnidade As DAORecordset

        ' Module-level flags are reset so that a header and footer from an earlier run are not
        ' carried into this one.
        locPrimeiraCritica = True
        locImprimiuCabecalho = False

        ' The return value of this drop is not checked, so the routine goes on whether or not a
        ' scratch table was left from a previous call.
        glbSQL = "DROP TABLE MovtoItemRecACP"
        Call SUSQL.supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma)

        ' VALOR PREVISTO DE RECEITA'
        glbSQL = "SELECT SaldoReceita.cdReceita as REC,"
        ' The total row adds the forecast and all seven deduction columns, and idTipoDeducao 0
        ' marks it as the total. For example, a revenue forecast of 1000 with a renunciation of 50
        ' gives a total row of 1050 here and a separate row of 50 with type 91 below.
        glbSQL = glbSQL & " SUM(vlReceitaPrevista + vlPrevDedRenuncia + vlPrevDedRestituicao + vlPrevDedDescontoConcedido + vlPrevDedCompensacao + vlPrevDedOutrasDeducoes + vlPrevDedFUNDEB + vlPrevDedRetificacao) AS Valor, 0 as idTipoDeducao, "
        ' Reducing accounts (idContaRedutora = 2) are forced into first-level category 9, and all
        ' others keep cdCategoriaNivel1. For example, a category-1 revenue with idContaRedutora 2
        ' is stored and sorted as CAT1 9.
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1) as CAT1,"
        glbSQL = glbSQL & " cdCategoriaNivel2 as CAT2, cdCategoriaNivel3 as CAT3,"
        glbSQL = glbSQL & " cdCategoriaNivel4 as CAT4, cdCategoriaNivel5 as CAT5,"
        glbSQL = glbSQL & " cdCategoriaNivel6 as CAT6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC as FonteRecurso, "
        ' Organ and unit are not known at this stage, so both are filled with constant zeros.
        glbSQL = glbSQL & " 0 as Orgao, 0 as Unidade"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        ' SELECT INTO takes the table's column list and order from this select. Every INSERT below
        ' has no column list and matches by position, so all eight selects must keep the same
        ' columns in the same order.
        glbSQL = glbSQL & " INTO MovtoItemRecACP"
        ' These are comma joins filtered in WHERE, so they behave as inner joins. A revenue whose
        ' fund source has no row in QueryFonteRecurso does not appear in the table at all.
        glbSQL = glbSQL & " FROM UnidadeGestora, SaldoReceita, Receita, QueryFonteRecurso"
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        ' The IIF expression is repeated here rather than grouping by the CAT1 alias, and it must
        ' stay identical to the select list.
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdReceita,"
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1),"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"

        ' If the table cannot be created, the routine stops before any check, so nothing is
        ' reported.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

        ' VALOR PREVISTO REDUTORA DE RECEITA - (RENUNCIA DE RECEITA) '
        glbSQL = " INSERT INTO MovtoItemRecACP SELECT SaldoReceita.cdReceita as REC,"
        ' Renunciation rows carry deduction type 91.
        glbSQL = glbSQL & " SUM(vlPrevDedRenuncia) AS Valor, 91 as idTipoDeducao, "
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1) as CAT1,"
        glbSQL = glbSQL & " cdCategoriaNivel2 as CAT2, cdCategoriaNivel3 as CAT3,"
        glbSQL = glbSQL & " cdCategoriaNivel4 as CAT4, cdCategoriaNivel5 as CAT5,"
        glbSQL = glbSQL & " cdCategoriaNivel6 as CAT6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC as FonteRecurso, "
        glbSQL = glbSQL & " 0 as Orgao, 0 as Unidade"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM UnidadeGestora, SaldoReceita, Receita, QueryFonteRecurso"
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        ' This filter keeps only nonzero values, so a deduction row exists only when there is
        ' something to deduct, while the total row is always written.
        glbSQL = glbSQL & " AND vlPrevDedRenuncia <> 0"
        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdReceita,"
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1),"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

        ' VALOR PREVISTO REDUTORA DE RECEITA - (RESTITUICOES DE RECEITA)'
        glbSQL = " INSERT INTO MovtoItemRecACP SELECT SaldoReceita.cdReceita as REC,"
        ' Restitution rows carry deduction type 92 and, like every deduction insert, copy the
        ' total query's grouping exactly.
        glbSQL = glbSQL & " SUM(vlPrevDedRestituicao) AS Valor, 92 as idTipoDeducao, "
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1) as CAT1,"
        glbSQL = glbSQL & " cdCategoriaNivel2 as CAT2, cdCategoriaNivel3 as CAT3,"
        glbSQL = glbSQL & " cdCategoriaNivel4 as CAT4, cdCategoriaNivel5 as CAT5,"
        glbSQL = glbSQL & " cdCategoriaNivel6 as CAT6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC as FonteRecurso, "
        glbSQL = glbSQL & " 0 as Orgao, 0 as Unidade"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM UnidadeGestora, SaldoReceita, Receita, QueryFonteRecurso"
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND vlPrevDedRestituicao <> 0"
        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdReceita,"
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1),"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

        ' VALOR PREVISTO REDUTORA DE RECEITA - (DESCONTOS CONCEDIDOS)'
        glbSQL = " INSERT INTO MovtoItemRecACP SELECT SaldoReceita.cdReceita as REC,"
        ' Granted-discount rows carry deduction type 93.
        glbSQL = glbSQL & " SUM(vlPrevDedDescontoConcedido) AS Valor, 93 as idTipoDeducao, "
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1) as CAT1,"
        glbSQL = glbSQL & " cdCategoriaNivel2 as CAT2, cdCategoriaNivel3 as CAT3,"
        glbSQL = glbSQL & " cdCategoriaNivel4 as CAT4, cdCategoriaNivel5 as CAT5,"
        glbSQL = glbSQL & " cdCategoriaNivel6 as CAT6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC as FonteRecurso, "
        glbSQL = glbSQL & " 0 as Orgao, 0 as Unidade"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM UnidadeGestora, SaldoReceita, Receita, QueryFonteRecurso"
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND vlPrevDedDescontoConcedido <> 0"
        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdReceita,"
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1),"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

        ' VALOR PREVISTO REDUTORA DE RECEITA - (COMPENSACOES AO RGPS)'
        glbSQL = " INSERT INTO MovtoItemRecACP SELECT SaldoReceita.cdReceita as REC,"
        ' Compensation rows carry deduction type 96.
        glbSQL = glbSQL & " SUM(vlPrevDedCompensacao) AS Valor, 96 as idTipoDeducao, "
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1) as CAT1,"
        glbSQL = glbSQL & " cdCategoriaNivel2 as CAT2, cdCategoriaNivel3 as CAT3,"
        glbSQL = glbSQL & " cdCategoriaNivel4 as CAT4, cdCategoriaNivel5 as CAT5,"
        glbSQL = glbSQL & " cdCategoriaNivel6 as CAT6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC as FonteRecurso, "
        glbSQL = glbSQL & " 0 as Orgao, 0 as Unidade"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM UnidadeGestora, SaldoReceita, Receita, QueryFonteRecurso"
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND vlPrevDedCompensacao <> 0"
        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdReceita,"
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1),"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

        ' VALOR PREVISTO REDUTORA DE RECEITA - (OUTRAS DEDUCOES)'
        glbSQL = " INSERT INTO MovtoItemRecACP SELECT SaldoReceita.cdReceita as REC,"
        ' Other-deduction rows carry deduction type 99.
        glbSQL = glbSQL & " SUM(vlPrevDedOutrasDeducoes) AS Valor, 99 as idTipoDeducao, "
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1) as CAT1,"
        glbSQL = glbSQL & " cdCategoriaNivel2 as CAT2, cdCategoriaNivel3 as CAT3,"
        glbSQL = glbSQL & " cdCategoriaNivel4 as CAT4, cdCategoriaNivel5 as CAT5,"
        glbSQL = glbSQL & " cdCategoriaNivel6 as CAT6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC as FonteRecurso, "
        glbSQL = glbSQL & " 0 as Orgao, 0 as Unidade"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM UnidadeGestora, SaldoReceita, Receita, QueryFonteRecurso"
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND vlPrevDedOutrasDeducoes <> 0"
        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdReceita,"
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1),"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

        ' VALOR PREVISTO REDUTORA DE RECEITA - (RECEITA DE CONTRIBUICAO AO FUNDEB)'
        glbSQL = " INSERT INTO MovtoItemRecACP SELECT SaldoReceita.cdReceita as REC,"
        ' FUNDEB contribution rows carry type 95. They are inserted after type 99, but the ORDER
        ' BY on idTipoDeducao still places them before 96 when read.
        glbSQL = glbSQL & " SUM(vlPrevDedFUNDEB) AS Valor, 95 as idTipoDeducao, "
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1) as CAT1,"
        glbSQL = glbSQL & " cdCategoriaNivel2 as CAT2, cdCategoriaNivel3 as CAT3,"
        glbSQL = glbSQL & " cdCategoriaNivel4 as CAT4, cdCategoriaNivel5 as CAT5,"
        glbSQL = glbSQL & " cdCategoriaNivel6 as CAT6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC as FonteRecurso, "
        glbSQL = glbSQL & " 0 as Orgao, 0 as Unidade"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM UnidadeGestora, SaldoReceita, Receita, QueryFonteRecurso"
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND vlPrevDedFUNDEB <> 0"
        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdReceita,"
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1),"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

        ' VALOR PREVISTO REDUTORA DE RECEITA - (RETIFICACAO)'
        glbSQL = " INSERT INTO MovtoItemRecACP SELECT SaldoReceita.cdReceita as REC,"
        ' Rectification rows carry deduction type 98.
        glbSQL = glbSQL & " SUM(vlPrevDedRetificacao) AS Valor, 98 as idTipoDeducao, "
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1) as CAT1,"
        glbSQL = glbSQL & " cdCategoriaNivel2 as CAT2, cdCategoriaNivel3 as CAT3,"
        glbSQL = glbSQL & " cdCategoriaNivel4 as CAT4, cdCategoriaNivel5 as CAT5,"
        glbSQL = glbSQL & " cdCategoriaNivel6 as CAT6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC as FonteRecurso, "
        glbSQL = glbSQL & " 0 as Orgao, 0 as Unidade"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM UnidadeGestora, SaldoReceita, Receita, QueryFonteRecurso"
        glbSQL = glbSQL & " WHERE SaldoReceita.cdReceita = Receita.cdReceita"
        glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND vlPrevDedRetificacao <> 0"
        glbSQL = glbSQL & " AND Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso "
        glbSQL = glbSQL & " GROUP BY SaldoReceita.cdReceita,"
        glbSQL = glbSQL & " IIF(idContaRedutora = 2, 9, cdCategoriaNivel1),"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, Receita.cdAplicacao,"
        glbSQL = glbSQL & " QueryFonteRecurso.cdFonteRecursoTC"
        glbSQL = glbSQL & " ,UnidadeGestora.cdUnidadeGestora"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

        ' The read order does not depend on insert order. Rows are sorted by category levels, then
        ' fund source, then deduction type, so within one fund source the total row (type 0) comes
        ' before its deductions.
        glbSQL = "SELECT * FROM MovtoItemRecACP"
        glbSQL = glbSQL & " ORDER BY CAT1,CAT2,CAT3,CAT4,CAT5,CAT6,"
        glbSQL = glbSQL & " FonteRecurso, idTipoDeducao, cdAplicacao"

        ' If the ordered read cannot be opened, the recordset is closed and the scratch table is
        ' dropped before leaving.
        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  Nothing, _
                                  glbDatabaseMvtoODBC, _
                                  TipoRecordset.CursorLeituraRapida, _
                                  glbPlataforma, _
                                  locRD) Then

            locRD.Close()

            glbSQL = "DROP TABLE MovtoItemRecACP"
            ' A failed drop leaves at once; either way the next step is leaving.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SemRetorno, glbPlataforma) Then Exit Sub

            ' No check runs and no footer is written on this path.
            Exit Sub

        End If

        ' Every row is checked, including deduction rows, so one revenue can be reported several
        ' times, once per row it owns.
        Do While Not locRD.EOF

            ' A fund source of 0 raises check type 1. The row is not skipped, and it still goes
            ' through the organ/unit check below.
            If locRD("FonteRecurso").Value = 0 Then
                ' Envia Linha de Critica                           '
                Call ImprimeLinhaPrevisaoReceita(1,
                                                 Val(locRD("REC").Value),
                                                 Val(locRD("FonteRecurso").Value),
                                                 0,
                                                 0,
                                                 locRD("cdUnidadeGestora").Value)
            End If

            ' The lookup runs against the TC database connection, not the movement database that
            ' holds the scratch table.
            glbSQL = "SELECT cdOrgao, cdUnidade"
            glbSQL = glbSQL & " FROM SC_ReceitasUnidOrcam"
            ' The revenue code is concatenated directly into the SQL text, so it must be numeric
            ' for the statement to parse.
            glbSQL = glbSQL & " WHERE cdReceita = " & locRD("REC").Value

            ' A failed lookup ends the whole routine at once, with no footer.
            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      Nothing, _
                                      glbDataBaseTCODBC, _
                                      TipoRecordset.CursorLeituraRapida, _
                                      glbPlataforma, _
                                      locrdVerificaOrgaoUnidade) Then Exit Sub

            ' Only whether a mapping exists is tested. The cdOrgao and cdUnidade values are never
            ' read, and zeros are passed for organ and unit.
            If locrdVerificaOrgaoUnidade.EOF Then

                ' Envia Linha de Critica                           '
                Call ImprimeLinhaPrevisaoReceita(2,
                                                 Val(locRD("REC").Value),
                                                 Val(locRD("FonteRecurso").Value),
                                                 0,
                                                 0,
                                                 locRD("cdUnidadeGestora").Value)

            End If

            ' Closed every iteration so the next row can reuse the variable for a new lookup.
            locrdVerificaOrgaoUnidade.Close()

            ' Without this the loop would repeat the same row forever.
            locRD.MoveNext()

        Loop

        ' The scratch table is left in place after a successful run and is dropped again at the
        ' next call.
        locRD.Close()

        ' The footer is written only when locImprimiuCabecalho, reset to False at the start, has
        ' become True during the loop. A run with no problems therefore writes nothing to the
        ' status log.
        If locImprimiuCabecalho Then

            ' An empty line goes first to separate the footer from the last check line.
            Call modFuncoesValidacao.sugGravaLogStatusRel("", False)
            Call modFuncoesValidacao.sugGravaLogStatusRel("Fim: Criticando Previsao Receita ...", False)
            Call modFuncoesValidacao.sugGravaLogStatusRel("====================================================================================================================================", False)

        End If

' Reached both after an error and at the end of a normal run.
TrataErro:
        ' A nonzero number means an error was raised, and only then is anything logged.
        If VB.Err.Number <> 0 Then

            ' The routine name is passed as text so the error-log entry can be traced to this
            ' check.
            glbObjLogErros.registraLogErros(VB.Err.Number, VB.Err.Description, "ValidaPrevisaoReceita2008")
            ' The shared log object is released after one use, so any later user must find it
            ' recreated before calling it again.
            glbObjLogErros = Nothing
            ' Clearing the error keeps a handled error from being seen again by the caller's own
            ' Err checks.
            Call VB.Err.Clear()

        End If

    End Sub

End Module
