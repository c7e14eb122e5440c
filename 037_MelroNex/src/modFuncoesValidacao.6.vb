' Builds and runs CREATE VIEW statements that expose one PPA's indicator rows, or one reference
' year's program rows, as a named view, so later queries can read a fixed version or a point in
' time. Both routines assemble the statement in the shared global glbSQL, which each overwrites
' from scratch. Each sends the statement through supExecutaSQL to the movement or the PA ODBC
' database, chosen by parinBancoDados. Plans starting in 2009 or earlier filter by a stored
' version number. Later plans pick, per program, the latest change row dated on or before a
' cutoff, which may first be read from PPAVersao through supCreateRecordset.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports CP.Geral
Imports Torravo.CP
Imports System.Dynamic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Module modFuncoesValidacao

    ''' <summary>
    ''' Creates view QueryPPAIndicadores followed by parnmView; CREATE VIEW succeeds only if that
    ''' name is still free in the target database. parinPosicaoDados picks the version rule:
    ''' enuVersaoVigenteUltima means version 1, enuVersaoPosicao means the latest approved version
    ''' or change, and any other value uses parnrVersao.
    ''' </summary>
    Public Sub subCriaViewPPAIndicadores(ByVal parcdPPA As Integer,
                                              ByVal parnrVersao As Integer,
                                              ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados,
                                              ByVal pardtInicioPPA As Short,
                                              ByVal parnmView As String,
                                              ByVal parDtReferencia As Date,
                                              ByVal parinBancoDados As enuBancoFinanceira,
                                              ByVal parTodasAprovadas As Boolean)

        ' Used only in the enuVersaoPosicao path of newer plans, and closed there once its version
        ' number has been copied into glbSQL.
        Dim RsPPA As DAORecordset
        Dim strSQL As String = ""

        ' For start years up to 2009, each version has its own rows keyed by cdChavePrimaria and
        ' nrVersao, so a plain filter is enough.
        If pardtInicioPPA <= 2009 Then
            glbSQL = "CREATE VIEW QueryPPAIndicadores" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT * FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores "
            glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores.nrVersao = "
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuVersaoVigenteUltima Then
                glbSQL += " 1 "
            ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuVersaoPosicao Then
                ' The subquery takes the highest version number among PPAVersao rows of this PPA
                ' with idStatusPPA 1, and it is evaluated each time the view is read rather than
                ' when it is created.
                glbSQL = glbSQL & "(SELECT MAX(" & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
            Else
                ' parnrVersao goes into the text as a bare number, so version 3 yields "nrVersao =
                ' 3".
                glbSQL &= parnrVersao
            End If
        Else
            ' Newer plans keep change history in rows with cdChavePrimaria 0 and nrVersao 0; the
            ' view rebuilds the state at a cutoff date by taking, per program, the most recent
            ' change not after that date.
            glbSQL = "CREATE VIEW QueryPPAIndicadores" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores.* "
            glbSQL += "FROM ( SELECT MAX (PR.dtAlteracao) dtAlteracao, PR.cdPrograma "
            glbSQL = glbSQL & "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores PR "
            glbSQL += "WHERE PR.cdChavePrimaria = 0 AND PR.nrVersao=0 "
            glbSQL += "AND PR.dtAlteracao <= "
            ' The text after "dtAlteracao <= " must be one date expression, and each branch below
            ' supplies exactly one literal or closed subquery.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuVersaoPosicao Then
                ' Finds the version whose dtAlteracao equals the latest dtAlteracao of this PPA
                ' among the statuses listed by funRetornaInStatus(parTodasAprovadas). The status
                ' list is repeated in the outer filter so that the matched row itself also has an
                ' accepted status.
                strSQL = "SELECT nrVersao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                strSQL = strSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                strSQL = strSQL & "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                strSQL = strSQL & "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas)
                ' The lookup runs on the same database that will receive the view; if opening the
                ' recordset fails, the routine returns without creating the view.
                If parinBancoDados = enuBancoFinanceira.financeiraMovimentacao Then
                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.enuSomenteLeitura, glbPlataforma, RsPPA) Then Exit Sub
                Else
                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.enuSomenteLeitura, glbPlataforma, RsPPA) Then Exit Sub
                End If

                ' With no matching version, the cutoff is just the reference date, converted by
                ' funSQLAjustaData.
                If RsPPA.EOF Then
                    glbSQL += funSQLAjustaData(parDtReferencia)
                Else
                    ' The outer CASE returns the later of parDtReferencia and the adjusted version
                    ' date. A reference of 06/30/2013 against an adjusted 12/31/2012 gives
                    ' 06/30/2013, while a reference of 03/01/2012 gives 12/31/2012.
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    ' The inner CASE clamps the version date: with pardtInicioPPA 2010, a change
                    ' on 11/05/2009 becomes 01/01/2010. The alias dtAlteracao lets the outer CASE
                    ' read the result.
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                    ' A change dated in a year before dtAnoVigencia moves to December 31 of
                    ' dtAnoVigencia, so a 2011 change with dtAnoVigencia 2012 becomes 12/31/2012.
                    glbSQL += " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                    glbSQL = glbSQL & " END AS dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & RsPPA("nrVersao").Value
                    glbSQL += ") DataAlt )"
                End If
                RsPPA.Close()
            Else
                ' Without enuVersaoPosicao, the cutoff comes only from the clamped date of a fixed
                ' version, with no comparison against parDtReferencia.
                glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                glbSQL += " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                glbSQL = glbSQL & " END FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                ' enuVersaoVigenteUltima maps to version 1; any other value outside the position
                ' mode uses parnrVersao.
                glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & If(parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuVersaoVigenteUltima, 1, parnrVersao) & ") "
            End If

            ' FONTE holds one row per program with its latest qualifying change date. Joining back
            ' on date and program returns the full rows, and two rows of one program sharing that
            ' date would both appear.
            glbSQL = glbSQL & "GROUP BY PR.cdPrograma) FONTE INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores "
            glbSQL = glbSQL & "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores.dtAlteracao = FONTE.dtAlteracao "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores.cdPrograma = FONTE.cdPrograma "
            glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores.cdChavePrimaria = 0 AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAIndicadores.nrVersao=0 "

        End If

        ' The same database choice as the recordset lookup decides where the view is created.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.financeiraMovimentacao, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

    ''' <summary>
    ''' Same construction as subCriaViewPPAIndicadores, but over PPAPrograma, creating
    ''' QueryPPAPrograma followed by parnmView. For start years after 2009, the version lookup and
    ''' date clamp use parDtAnoReferencia instead of parcdPPA and pardtInicioPPA, and no
    ''' dtAnoVigencia adjustment is applied.
    ''' </summary>
    Public Sub subCriaViewLDOPrograma(ByVal parcdPPA As Integer,
                                              ByVal parDtAnoReferencia As Short,
                                              ByVal parnrVersao As Integer,
                                              ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados,
                                              ByVal pardtInicioPPA As Short,
                                              ByVal parnmView As String,
                                              ByVal parDtReferencia As Date,
                                              ByVal parinBancoDados As enuBancoFinanceira,
                                              ByVal parTodasAprovadas As Boolean)

        Dim RsPPA As DAORecordset
        Dim strSQL As String = ""

        ' pardtInicioPPA only chooses between the two query shapes here; the older shape still
        ' filters by parcdPPA.
        If pardtInicioPPA <= 2009 Then
            glbSQL = "CREATE VIEW QueryPPAPrograma" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT * FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma "
            glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.nrVersao = "
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuVersaoVigenteUltima Then
                glbSQL += " 1 "
            ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuVersaoPosicao Then
                glbSQL = glbSQL & "(SELECT MAX(" & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
            Else
                glbSQL &= parnrVersao
            End If
        Else
            glbSQL = "CREATE VIEW QueryPPAPrograma" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.* "
            glbSQL += "FROM ( SELECT MAX (PR.dtAlteracao) dtAlteracao, PR.cdPrograma "
            glbSQL = glbSQL & "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma PR "
            glbSQL += "WHERE PR.cdChavePrimaria = 0 AND PR.nrVersao=0 "
            glbSQL += "AND PR.dtAlteracao <= "
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuVersaoPosicao Then
                strSQL = "SELECT nrVersao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                strSQL = strSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                ' The latest version is sought among PPAVersao rows of reference year
                ' parDtAnoReferencia, not among the rows of one PPA key.
                strSQL = strSQL & "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                strSQL = strSQL & "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas)
                If parinBancoDados = enuBancoFinanceira.financeiraMovimentacao Then
                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.enuSomenteLeitura, glbPlataforma, RsPPA) Then Exit Sub
                Else
                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.enuSomenteLeitura, glbPlataforma, RsPPA) Then Exit Sub
                End If

                If RsPPA.EOF Then
                    glbSQL += funSQLAjustaData(parDtReferencia)
                Else
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    ' Clamps to January 1 of the reference year: with parDtAnoReferencia 2014, a
                    ' change on 09/10/2013 becomes 01/01/2014, and later dates pass unchanged.
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & RsPPA("nrVersao").Value
                    glbSQL += ") DataAlt )"
                End If
                RsPPA.Close()
            Else
                ' Fixed-version path: version 1 or parnrVersao within the reference year, clamped
                ' the same way, with parDtReferencia not taken into account.
                glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END  FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & If(parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuVersaoVigenteUltima, 1, parnrVersao) & ") "
            End If

            ' Same regrouping as the indicator view: one latest change per cdPrograma, joined back
            ' to the full PPAPrograma rows.
            glbSQL = glbSQL & "GROUP BY PR.cdPrograma) FONTE INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma "
            glbSQL = glbSQL & "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.dtAlteracao = FONTE.dtAlteracao "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.cdPrograma = FONTE.cdPrograma "
            glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.cdChavePrimaria = 0 AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.nrVersao=0 "
        End If

        ' Runs on the movement or the PA database according to parinBancoDados, matching the
        ' database used for the version lookup.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.financeiraMovimentacao, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

End Module
