' Builds and runs CREATE VIEW statements that give a chosen snapshot of PPA organ/unit rows and
' PPA revenue-estimate rows, each view named by a suffix from the caller. Both procedures assemble
' the SQL text in the shared glbSQL string. PPAs starting in 2009 or earlier get a plain version
' filter, and later ones get "latest row by dtAlteracao" queries. The text then goes to
' supExecutaSQL on one of two ODBC databases, picked by the bank enum. funRetornaInStatus,
' funPosicaoDadosPPA and funPosicaoDadosCondicaoPPA return SQL fragments that are spliced into the
' text as it is built.
Imports SULibrary

Partial Module modFuncoesValidacao

    ''' <summary>
    ''' Creates view QueryPPAOrgaoUnidade plus parnmView, so parnmView must form a valid identifier
    ''' together with that prefix. Which rows the view holds depends first on the PPA start year,
    ''' then on parinPosicaoDados. Only the approved-LDO case reads the database before the view is
    ''' created.
    ''' </summary>
    Public Sub subCriaViewLDOOrgaoUnidade(parcdPPA As Integer, _
                                          ByVal parDtAnoReferencia As Short, _
                                          ByVal parnrVersao As Integer, _
                                          ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, _
                                          ByVal pardtInicioPPA As Short, _
                                          ByVal parnmView As String, _
                                          parDtReferencia As Date, _
                                          parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira, _
                                          parTodasAprovadas As Boolean)

        ' Keeps the version lookup query apart from glbSQL, because glbSQL already holds the
        ' half-built view text while the lookup runs.
        Dim prSQL As String = ""

        ' Example: a start year of 2009 takes this direct cdChavePrimaria/nrVersao filter, and
        ' 2010 takes the date-based query in the Else branch.
        If pardtInicioPPA <= 2009 Then
            ' Assigning rather than appending discards whatever glbSQL held from an earlier
            ' statement.
            glbSQL = "CREATE VIEW QueryPPAOrgaoUnidade" & parnmView & " AS "

            glbSQL = glbSQL & "SELECT * FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade "
            glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.nrVersao = "
            ' The version compared with nrVersao is 1 for an approved PPA, the highest version
            ' with idStatusPPA 1 for an approved LDO, and otherwise the caller's parnrVersao.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.PPAAprovado Then
                glbSQL = glbSQL & " 1 "
            ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.PPALDOAprovado Then
                ' If this PPA has no version with idStatusPPA 1, MAX returns NULL, nrVersao = NULL
                ' is never true, and the view comes out empty.
                glbSQL = glbSQL & "(SELECT MAX(" & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
            Else
                ' parnrVersao is concatenated as a number literal straight after the "nrVersao = "
                ' text above.
                glbSQL = glbSQL & parnrVersao
            End If
        Else

            glbSQL = "CREATE VIEW QueryPPAOrgaoUnidade" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.* "
            ' FONTE finds, for each cdOrgao/cdUnidade/cdDepartamento, the latest dtAlteracao that
            ' is not after the cutoff date built below.
            glbSQL = glbSQL & "FROM ( SELECT MAX (OU.dtAlteracao) dtAlteracao, OU.cdOrgao, OU.cdUnidade, OU.cdDepartamento "
            glbSQL = glbSQL & "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade OU "
            ' Here rows are taken from the set with cdChavePrimaria 0 and nrVersao 0, not filtered
            ' by parcdPPA, so the cutoff date alone decides which row of each
            ' organ/unit/department is current.
            glbSQL = glbSQL & "WHERE OU.cdChavePrimaria = 0 AND OU.nrVersao=0 "

            ' Each of the branches below must append exactly one date expression right after this
            ' "<=", or the statement will not parse.
            glbSQL = glbSQL & "AND OU.dtAlteracao <= "


            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.PPALDOAprovado Then

                '***************************************************************************************************'
                '* 07/07/2015 - Depois da última versão LDO Aprovada, pode ter uma não aprovada que               */'
                '*              Deve ser desconsiderada e a LDO não deve ficar em branco                          */' 
                '***************************************************************************************************'

                prSQL = "SELECT nrVersao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                ' The inner MAX finds the latest alteration date among versions of
                ' parDtAnoReferencia whose status is in the list from funRetornaInStatus. The
                ' outer query returns the nrVersao at that date. If several versions tie, only the
                ' first row returned is read below.
                prSQL = prSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                prSQL = prSQL & "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                prSQL = prSQL & "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas)

                Dim rsVersao As VBLibrary.DAORecordset
                ' The lookup runs on the same database that later executes the view, so the
                ' version found belongs to the same data the view reads.
                If parinBancoDados = GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA Then
                    ' If the recordset cannot be opened, the procedure returns with glbSQL holding
                    ' half-built text and no view is created; the other database path below does
                    ' the same.
                    If Not SULibrary.modSUSQL.supCreateRecordset(prSQL, 0, Nothing, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsVersao) Then
                        Exit Sub
                    End If
                Else
                    If Not SULibrary.modSUSQL.supCreateRecordset(prSQL, 0, Nothing, Torravo.CP.modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsVersao) Then
                        Exit Sub
                    End If
                End If

                ' With no matching version, the cutoff is simply parDtReferencia, formatted by
                ' funSQLAjustaData.
                If rsVersao.EOF Then

                    glbSQL = glbSQL & Torravo.CP.modFuncoesString.funSQLAjustaData(parDtReferencia)
                Else
                    ' The version date is first raised to 1 January of the year, then the later of
                    ' it and parDtReferencia is taken. Example: year 2016, version dated 20 Nov
                    ' 2015 and reference 15 Mar 2016 gives 01/01/2016 against 03/15/2016, so
                    ' 03/15/2016 is used. A version dated 10 May 2016 would win instead.
                    glbSQL = glbSQL & "(" &
                           "SELECT CASE WHEN '" & VBLibrary.VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao" &
                                       " THEN dtAlteracao" &
                                       " ELSE '" & VBLibrary.VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END" &
                            " FROM " &
                            "(" &
                            "SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "'" &
                              " THEN '01/01/" & parDtAnoReferencia & "'" &
                              " ELSE dtAlteracao" &
                              " END dtAlteracao" &
                              " FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    ' nrVersao is read from the current row of rsVersao, which the EOF test above
                    ' guarantees exists.
                    glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & rsVersao("nrVersao").Value & "" &
                                        ") DataAlt" &
             " )"

                End If

                ' Closed only after the nrVersao value has been copied into the view text, on both
                ' the EOF and non-EOF paths.
                rsVersao.Close()

            Else

                ' Without the approved-LDO lookup, the cutoff is the version date raised to 1
                ' January of parDtAnoReferencia, and parDtReferencia plays no part. If no such
                ' version row exists, the subquery yields NULL, no dtAlteracao is <= NULL, and the
                ' view is empty.
                glbSQL = glbSQL & "(" &
                           "SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "'" &
                             " THEN '01/01/" & parDtAnoReferencia & "'" &
                             " ELSE dtAlteracao" &
                             " END " &
                             " FROM " &
                            Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                ' An approved PPA always uses version 1. Every other position uses parnrVersao.
                glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & If(parinPosicaoDados = Torravo.CP.enuPosicaoDados.PPAAprovado, 1, parnrVersao) & ") "

            End If

            ' Grouping by the three codes gives one maximum date per organ/unit/department, and
            ' this is the key for the join back below.
            glbSQL = glbSQL & "GROUP BY OU.cdOrgao, OU.cdUnidade, OU.cdDepartamento"
            glbSQL = glbSQL & ") FONTE INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade "
            ' Joining back on both the maximum date and the three codes recovers the full rows.
            ' Two rows with the same codes and the same date would both appear.
            glbSQL = glbSQL & "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.dtAlteracao = FONTE.dtAlteracao "

            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdOrgao = FONTE.cdOrgao "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdUnidade = FONTE.cdUnidade "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdDepartamento = FONTE.cdDepartamento "
            ' The join does not carry cdChavePrimaria or nrVersao, so the 0/0 filter is repeated
            ' here to keep rows from other keys that share a date.
            glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdChavePrimaria = 0 AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.nrVersao=0 "


        End If

        ' Bank PPA runs on glbDatabaseMvtoODBC and any other bank on glbDataBasePAODBC, the same
        ' choice made for the version lookup.
        Call supExecutaSQL(glbSQL, False, If(parinBancoDados = GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, Torravo.CP.modConstantesGerais.glbDataBasePAODBC))

    End Sub


    ''' <summary>
    ''' Creates view QueryPPAEstimativaReceita plus parnmView. For start years after 2009, each
    ''' revenue key (exercise year, managing unit, eight category levels, funding source) resolves
    ''' to the row of the version whose alteration date is chosen in FONTE.
    ''' </summary>
    Public Sub subCriaViewPPAEstimativaReceita(parcdPPA As Integer, _
                                               parnrVersao As Integer, _
                                               ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, _
                                               ByVal pardtInicioPPA As Short, _
                                               ByVal paridStatusPPA As Short, _
                                               ByVal parnmView As String, _
                                               parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira, _
                                               parTodasAprovadas As Boolean)

        ' Same year split as the organ/unit view. The simple branch filters directly by parcdPPA
        ' and a version number.
        If pardtInicioPPA <= 2009 Then
            glbSQL = "CREATE VIEW QueryPPAEstimativaReceita" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT * FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita "
            glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.nrVersao = "
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.PPAAprovado Then
                glbSQL = glbSQL & " 1 "
            ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.PPALDOAprovado Then
                ' When this PPA has no version with idStatusPPA 1, the MAX is NULL and the view
                ' has no rows.
                glbSQL = glbSQL & "(SELECT MAX(" & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
            Else
                ' As in the organ/unit view, parnrVersao is placed directly after the "nrVersao =
                ' " text.
                glbSQL = glbSQL & parnrVersao
            End If
        Else
            ' The outer select returns Origem rows matched against the inner Consulta result. The
            ' join on nrVersao and idTipoRegistro brings back every Origem row of the chosen
            ' version for each key.
            glbSQL = "CREATE VIEW QueryPPAEstimativaReceita" & parnmView & " AS "
            glbSQL = glbSQL & " SELECT Origem.* "

            glbSQL = glbSQL & " FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita Origem INNER JOIN ("


            '******************************************************************
            '* 18/02/04 - ver. 1.6.21                                         *
            '*                           Inclusão de Véio no Select nos outros*
            '*                           programas, depois essa mudança aqui  *
            '*                           para usar a view sem os subqueries   *
            '*                           que foram substituídos pelo Link de  *
            '*                           tabelas                              *
            '******************************************************************

            glbSQL = glbSQL & "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.* "
            ' FONTE groups by the PPA key plus every revenue key column, and gives each group one
            ' dtAlteracao.
            glbSQL = glbSQL & "FROM ( SELECT ER.cdChavePrimaria, "

            '******************************************************************
            '* 18/06/2013                                                     *
            '*                           Para a view, assim ela vai buscar os *
            '*                           dados Versão se for Publicada        *
            '*                           Aprovada ou Retificando              *
            '*                           O Distinct é válido porque só pode   *
            '*                           Haver outra Alterada ou Cadastda com *
            '*                           RET. PARCIAL OU NOVA Categ./Exerc.   *
            '******************************************************************
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Todas _
               And paridStatusPPA <> Torravo.CP.enuStatusPPA.Aberta _
               And paridStatusPPA <> Torravo.CP.enuStatusPPA.Cadastrada _
               And paridStatusPPA <> Torravo.CP.enuStatusPPA.AbertaAguardandoAprovação _
               Then
                ' Only when every position is requested and the status is not open, registered or
                ' open awaiting approval does the date prefer the one found in version
                ' parnrVersao. The COALESCE falls back to the plain maximum.
                glbSQL = glbSQL & "COALESCE ( "
                glbSQL = glbSQL & "(SELECT dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita PPAERSS INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao PPAVSS "
                glbSQL = glbSQL & "ON PPAERSS.cdChavePrimaria = PPAVSS.cdChavePrimaria AND PPAERSS.nrVersao = PPAVSS.nrVersao "
                glbSQL = glbSQL & "WHERE PPAERSS.cdChavePrimaria = ER.cdChavePrimaria "
                glbSQL = glbSQL & "AND PPAERSS.dtAnoExercicio = ER.dtAnoExercicio "
                glbSQL = glbSQL & "AND PPAERSS.cdUnidadeGestora = ER.cdUnidadeGestora "
                glbSQL = glbSQL & "AND PPAERSS.cdCategoriaNivel1 = ER.cdCategoriaNivel1 "
                glbSQL = glbSQL & "AND PPAERSS.cdCategoriaNivel2 = ER.cdCategoriaNivel2 "
                glbSQL = glbSQL & "AND PPAERSS.cdCategoriaNivel3 = ER.cdCategoriaNivel3 "
                glbSQL = glbSQL & "AND PPAERSS.cdCategoriaNivel4 = ER.cdCategoriaNivel4 "
                glbSQL = glbSQL & "AND PPAERSS.cdCategoriaNivel5 = ER.cdCategoriaNivel5 "
                glbSQL = glbSQL & "AND PPAERSS.cdCategoriaNivel6 = ER.cdCategoriaNivel6 "
                glbSQL = glbSQL & "AND PPAERSS.cdCategoriaNivel7 = ER.cdCategoriaNivel7 "
                glbSQL = glbSQL & "AND PPAERSS.cdCategoriaNivel8 = ER.cdCategoriaNivel8 "
                glbSQL = glbSQL & "AND PPAERSS.cdFonteRecurso = ER.cdFonteRecurso "
                glbSQL = glbSQL & "AND PPAERSS.idTipoDeducao = 0 "
                ' The subquery matches the same revenue key in version parnrVersao of parcdPPA,
                ' restricted by idTipoRegistro and with idTipoDeducao 0. It must return at most
                ' one row, or the server rejects the scalar subquery.
                glbSQL = glbSQL & "AND ((PPAVSS.nrVersao <> " & parnrVersao & " "
                glbSQL = glbSQL & "AND PPAERSS.idTipoRegistro = " & 5 & ")"
                glbSQL = glbSQL & "OR (PPAVSS.nrVersao = " & parnrVersao & " "
                glbSQL = glbSQL & "AND PPAERSS.idTipoRegistro = " & 0 & ")) "
                glbSQL = glbSQL & "AND PPAERSS.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND PPAERSS.nrVersao = " & parnrVersao & ") , "

                ' If the subquery finds no row, COALESCE yields MAX(PPAV.dtAlteracao), the same
                ' value the Else branch computes.
                glbSQL = glbSQL & "MAX ( PPAV.dtAlteracao )) AS dtAlteracao , "
            Else
                glbSQL = glbSQL & "MAX(PPAV.dtAlteracao) AS dtAlteracao, "
            End If
            glbSQL = glbSQL & "ER.dtAnoExercicio, ER.cdUnidadeGestora, ER.cdCategoriaNivel1, ER.cdCategoriaNivel2, ER.cdCategoriaNivel3, "
            '       *&*&*&*&*&*&*   FIM DA ALTERAÇÃO de 30/11/2004
            glbSQL = glbSQL & "ER.cdCategoriaNivel4, ER.cdCategoriaNivel5, ER.cdCategoriaNivel6, ER.cdCategoriaNivel7, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel8, ER.cdFonteRecurso, ER.idTipoDeducao "
            ' Joining versions on both cdChavePrimaria and nrVersao lets each estimate row
            ' contribute its version's dtAlteracao to the group maximum.
            glbSQL = glbSQL & "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita ER INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao PPAV "
            glbSQL = glbSQL & "ON ER.cdChavePrimaria = PPAV.cdChavePrimaria "
            glbSQL = glbSQL & "AND ER.nrVersao = PPAV.nrVersao "
            glbSQL = glbSQL & "WHERE ER.cdChavePrimaria = " & parcdPPA & " AND "
            ' The returned fragment follows "AND" inside the WHERE, so it must be a complete
            ' condition. It decides which versions count toward the maximum date.
            glbSQL = glbSQL & funPosicaoDadosPPA(parcdPPA, _
                                                 parnrVersao, _
                                                 paridStatusPPA, _
                                                 parinPosicaoDados, _
                                                 parTodasAprovadas)
            ' Deductions are excluded here and again in the join back, so only idTipoDeducao 0
            ' rows reach the view.
            glbSQL = glbSQL & " AND ER.idTipoDeducao = 0 "

            ' The GROUP BY list must match the non-aggregated columns in the select above, column
            ' for column, or the statement fails.
            glbSQL = glbSQL & "GROUP BY ER.cdChavePrimaria, ER.dtAnoExercicio, ER.cdUnidadeGestora, ER.cdCategoriaNivel1, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel2, ER.cdCategoriaNivel3, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel4, ER.cdCategoriaNivel5, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel6, ER.cdCategoriaNivel7, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel8, ER.cdFonteRecurso, ER.idTipoDeducao) "
            ' Joining FONTE back to PPAEstimativaReceita on every key column finds all rows for
            ' that key. This join has no version column, so the version is narrowed by the
            ' PPAVersao join that follows.
            glbSQL = glbSQL & "FONTE INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita "
            glbSQL = glbSQL & "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdChavePrimaria = FONTE.cdChavePrimaria "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.dtAnoExercicio = FONTE.dtAnoExercicio "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdUnidadeGestora = FONTE.cdUnidadeGestora "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdCategoriaNivel1 = FONTE.cdCategoriaNivel1 "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdCategoriaNivel2 = FONTE.cdCategoriaNivel2 "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdCategoriaNivel3 = FONTE.cdCategoriaNivel3 "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdCategoriaNivel4 = FONTE.cdCategoriaNivel4 "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdCategoriaNivel5 = FONTE.cdCategoriaNivel5 "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdCategoriaNivel6 = FONTE.cdCategoriaNivel6 "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdCategoriaNivel7 = FONTE.cdCategoriaNivel7 "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdCategoriaNivel8 = FONTE.cdCategoriaNivel8 "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdFonteRecurso = FONTE.cdFonteRecurso "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.idTipoDeducao = 0 "
            '18/02/2004 - ver. 1.6.21 - Acrescenta Véio como tem no select
            glbSQL = glbSQL & "INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
            ' Requiring PPAVersao.dtAlteracao to equal FONTE.dtAlteracao keeps only rows whose
            ' version carries the chosen date. Two versions with the same date would both pass.
            glbSQL = glbSQL & "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdChavePrimaria = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.nrVersao = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAlteracao = FONTE.dtAlteracao "
            ' This fragment is appended right after the ON condition with no connector, so its
            ' text has to start with its own operator or be empty.
            glbSQL = glbSQL & funPosicaoDadosCondicaoPPA(parcdPPA, _
                                                     parnrVersao, _
                                                     paridStatusPPA, _
                                                     parinPosicaoDados, _
                                                     Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita")
            ' The inner query closes here as Consulta, and the key list below ties it back to
            ' Origem.
            glbSQL = glbSQL & ") Consulta ON "

            glbSQL = glbSQL & "Consulta.cdChavePrimaria = Origem.cdChavePrimaria "
            glbSQL = glbSQL & " AND Consulta.nrVersao = Origem.nrVersao "
            glbSQL = glbSQL & " AND Consulta.dtAnoExercicio = Origem.dtAnoExercicio "
            glbSQL = glbSQL & " AND Consulta.cdUnidadeGestora = Origem.cdUnidadeGestora "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel1 = Origem.cdCategoriaNivel1 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel2 = Origem.cdCategoriaNivel2 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel3 = Origem.cdCategoriaNivel3 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel4 = Origem.cdCategoriaNivel4 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel5 = Origem.cdCategoriaNivel5 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel6 = Origem.cdCategoriaNivel6 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel7 = Origem.cdCategoriaNivel7 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel8 = Origem.cdCategoriaNivel8 "
            glbSQL = glbSQL & " AND Consulta.cdFonteRecurso = Origem.cdFonteRecurso "
            ' Matching idTipoRegistro as well keeps each Origem row paired with a Consulta row of
            ' the same record type.
            glbSQL = glbSQL & " AND Consulta.idTipoRegistro = Origem.idTipoRegistro "

        End If

        ' Bank PPA runs on glbDatabaseMvtoODBC and any other bank on glbDataBasePAODBC, as in the
        ' organ/unit view.
        Call supExecutaSQL(glbSQL, False, If(parinBancoDados = GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, Torravo.CP.modConstantesGerais.glbDataBasePAODBC))

    End Sub

End Module
