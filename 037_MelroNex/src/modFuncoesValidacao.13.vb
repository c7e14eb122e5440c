' Builds a SQL Server CREATE VIEW statement in the shared glbSQL string and runs it with
' supExecutaSQL, against the Movimento ODBC database or otherwise the PA one, depending on
' parinBancoDados. The view exposes definition rows for projects and activities, plus a
' cdUGClassificacaoInstitucional column. Plans starting in 2009 or earlier read
' PPADefinicaoProjAtividade filtered by one version number. Later plans read
' LDODefinicaoProjAtividade and pick, for each item key, the row whose version change date matches
' a chosen date. Two helpers supply parts of the WHERE text: funPosicaoDadosLDO and
' funPosicaoDadosCondicaoLDO. Because glbSQL is overwritten at the start of either branch, any SQL
' already in it is discarded.
Imports GARMETIX.Financeira.Utils
Imports System.Text.RegularExpressions
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SULibrary.modSUControl
Imports VBLibrary

Partial Module modFuncoesValidacao

    ''' <summary>
    ''' Each database reference is built as glbPrefixoPPA followed by "PPA.dbo.", so the database
    ''' name depends on that global prefix. In the 2009-or-earlier branch, only parcdPPA,
    ''' parnrVersao and parinPosicaoDados affect the SQL.
    ''' </summary>
    Public Sub subCriaViewLDODefinicaoProjAtividade(ByVal parcdPPA As Integer, ByVal parDtAnoReferencia As Short, ByVal parnrVersao As Integer, ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, ByVal pardtInicioPPA As Short, ByVal paridStatusPPA As Short, ByVal parnmView As String, ByVal parDtReferencia As DateTime, ByVal parinBancoDados As enuBancoFinanceira, ByVal parTodasAprovadas As Boolean)

        ' A start year of 2009 selects the PPA table keyed by cdChavePrimaria; 2010 or later
        ' switches to the LDO table keyed by reference year and version.
        If pardtInicioPPA <= 2009 Then

            ' SQL Server rejects CREATE VIEW when the name already exists, so parnmView must make
            ' the name unique, or the old view must be dropped before this runs.
            glbSQL = "CREATE VIEW QueryLDODefinicaoProjAtividade" & parnmView & " AS "

            glbSQL &= "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.*, "
            glbSQL &= Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdUnidadeGestora AS cdUGClassificacaoInstitucional "
            glbSQL &= "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade "

            ' The old table is filtered by the PPA key, and the version condition follows, chosen
            ' by parinPosicaoDados.
            glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdChavePrimaria = " & parcdPPA & " "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.nrVersao = "

            ' The Meio position always reads version 1, no matter what parnrVersao holds.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Meio Then

                glbSQL &= " 1 "

            ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.dataAlteracao Then

                ' In dataAlteracao mode the SQL uses the highest version number of this PPA whose
                ' idStatusPPA is 1, computed when the view is queried.
                glbSQL &= "(SELECT MAX(" & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"

            Else

                ' Any other position uses the caller's version number, which VB converts to text
                ' during the concatenation.
                glbSQL &= parnrVersao

            End If
        Else

            glbSQL = "CREATE VIEW QueryLDODefinicaoProjAtividade" & parnmView & " AS "

            glbSQL &= "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.*, "

            ' In Meio mode the column comes straight from the row. In every other mode it is
            ' looked up from the organisational unit history as of a cutoff date.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Meio Then
                glbSQL &= Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdUnidadeGestora AS cdUGClassificacaoInstitucional "
            Else
                ' The correlated subquery matches cdChavePrimaria 0 on the row's orgao, unidade
                ' and departamento. COALESCE only turns a stored NULL into -1; if no history row
                ' matches, the column is still NULL.
                glbSQL &= "(SELECT coalesce(cdUnidadeGestora, -1) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU1 "
                glbSQL &= "WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdOrgao "
                glbSQL &= "AND PPAOU1.cdUnidade = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdUnidade "
                glbSQL &= "AND PPAOU1.cdDepartamento = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdDepartamento "
                ' Of the matching history rows, the one with the latest dtAlteracao that is not
                ' after the cutoff is used.
                glbSQL &= "AND PPAOU1.dtAlteracao = (SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU2 "
                glbSQL &= "WHERE PPAOU2.cdChavePrimaria = 0 and PPAOU2.cdOrgao = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdOrgao "
                glbSQL &= "AND PPAOU2.cdUnidade = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdUnidade "
                glbSQL &= "AND PPAOU2.cdDepartamento = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdDepartamento "
                ' The cutoff text built below must stay one scalar subquery, because a comparison
                ' operator comes right before it.
                glbSQL &= "AND PPAOU2.dtAlteracao <= "
                ' In dataAlteracao mode the cutoff is the later of parDtReferencia and the change
                ' date of the year's most recent version with an accepted status. That change date
                ' is raised to at least January 1 of the reference year. Example: year 2015,
                ' version changed 03/10/2014, reference 06/30/2015; the date is raised to
                ' 01/01/2015, and the cutoff becomes 06/30/2015.
                If parinPosicaoDados = Torravo.CP.enuPosicaoDados.dataAlteracao Then
                    glbSQL &= "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    ' funRetornaInStatus(parTodasAprovadas) supplies the IN list used twice below,
                    ' so the latest-date lookup and the version lookup accept the same statuses.
                    glbSQL &= "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = "
                    glbSQL &= "(SELECT nrVersao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    glbSQL &= "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    glbSQL &= "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                    glbSQL &= "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                    glbSQL &= ") DataAlt )"
                Else
                    ' Other non-Meio modes use the change date of version parnrVersao, raised to
                    ' January 1 of the reference year when it is earlier.
                    glbSQL &= "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END  FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & parnrVersao & ") "
                End If
                ' History rows are also limited to years up to the row's dtExercicio, so a later
                ' change never applies to an earlier exercise year.
                glbSQL &= "AND YEAR(PPAOU2.dtAlteracao) <= " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.dtExercicio)) AS cdUGClassificacaoInstitucional "
            End If

            ' The FONTE derived table yields one row per eleven-column item key, together with the
            ' version change date chosen for that item.
            glbSQL &= " FROM ( SELECT DPA.dtAnoReferencia, "

            ' Only the versao position with a status other than 1, 3 or 1300 prefers the requested
            ' version's own date. Every other case takes the latest change date among the item's
            ' versions.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.versao And paridStatusPPA <> 1 And paridStatusPPA <> 3 And paridStatusPPA <> 1300 Then
                glbSQL &= "COALESCE ("
                glbSQL &= "(SELECT dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade LDODPASS INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao PPAVSS "
                glbSQL &= "ON LDODPASS.dtAnoReferencia = PPAVSS.dtAnoReferencia AND LDODPASS.nrVersao = PPAVSS.nrVersao "
                glbSQL &= "WHERE LDODPASS.dtAnoReferencia = DPA.dtAnoReferencia "
                glbSQL &= "AND LDODPASS.cdOrgao = DPA.cdOrgao "
                glbSQL &= "AND LDODPASS.cdUnidade = DPA.cdUnidade "
                glbSQL &= "AND LDODPASS.cdDepartamento = DPA.cdDepartamento "
                glbSQL &= "AND LDODPASS.cdPrograma = DPA.cdPrograma "
                glbSQL &= "AND LDODPASS.cdDestino = DPA.cdDestino "
                glbSQL &= "AND LDODPASS.cdProjetoAtividade = DPA.cdProjetoAtividade "
                glbSQL &= "AND LDODPASS.cdSubProjetoSubAtividade = DPA.cdSubProjetoSubAtividade "
                glbSQL &= "AND LDODPASS.cdFuncao = DPA.cdFuncao "
                glbSQL &= "AND LDODPASS.cdSubFuncao = DPA.cdSubFuncao "
                glbSQL &= "AND LDODPASS.dtExercicio = DPA.dtExercicio "
                ' The inner query is also pinned to parnrVersao and the reference year by the
                ' conditions below.
                glbSQL &= "AND ((PPAVSS.nrVersao <> " & parnrVersao & " "
                glbSQL &= "AND LDODPASS.idTipoRegistro = " & enuTipoRegistro.Passivo & ")"
                glbSQL &= "OR (PPAVSS.nrVersao = " & parnrVersao & " "
                glbSQL &= "AND LDODPASS.idTipoRegistro = " & enuTipoRegistro.Ativo & ")) "
                glbSQL &= "AND LDODPASS.dtAnoReferencia = " & parDtAnoReferencia & " "
                glbSQL &= "AND LDODPASS.nrVersao = " & parnrVersao & ") , "
                ' When the requested version has no matching row, the subquery returns NULL and
                ' COALESCE falls back to the item's latest change date.
                glbSQL &= "MAX ( PPAV.dtAlteracao )) AS dtAlteracao , "
            Else
                glbSQL &= "MAX(PPAV.dtAlteracao) AS dtAlteracao, "
            End If

            glbSQL &= "DPA.cdOrgao, DPA.cdUnidade, DPA.cdDepartamento, DPA.cdPrograma, DPA.cdDestino, "
            glbSQL &= "DPA.cdProjetoAtividade, DPA.cdSubProjetoSubAtividade, DPA.cdFuncao, DPA.cdSubFuncao, "
            glbSQL &= "DPA.dtExercicio "
            glbSQL &= "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade DPA INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao PPAV "
            glbSQL &= "ON DPA.dtAnoReferencia = PPAV.dtAnoReferencia "
            glbSQL &= "AND DPA.nrVersao = PPAV.nrVersao "
            ' The clause ends with AND, so funPosicaoDadosLDO must return a bare condition. That
            ' condition must also end in a space, because GROUP BY is appended directly after it.
            glbSQL &= "WHERE DPA.dtAnoReferencia = " & parDtAnoReferencia & " AND "

            ' This condition limits which versions take part in the grouping for the chosen
            ' position and status.
            glbSQL &= funPosicaoDadosLDO(parDtAnoReferencia, parnrVersao, paridStatusPPA, parinPosicaoDados, parTodasAprovadas)

            glbSQL &= "GROUP BY DPA.dtAnoReferencia, DPA.cdOrgao, DPA.cdUnidade, DPA.cdDepartamento, "
            glbSQL &= "DPA.cdPrograma, DPA.cdDestino, "
            glbSQL &= "DPA.cdProjetoAtividade, DPA.cdSubProjetoSubAtividade, "
            glbSQL &= "DPA.cdFuncao, DPA.cdSubFuncao, "
            glbSQL &= "DPA.dtExercicio) "

            ' Joining FONTE back on all eleven key columns recovers full LDO rows, but only
            ' through the version join below.
            glbSQL &= "FONTE INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade "
            glbSQL &= "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.dtAnoReferencia = FONTE.dtAnoReferencia "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdOrgao = FONTE.cdOrgao "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdUnidade = FONTE.cdUnidade "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdDepartamento = FONTE.cdDepartamento "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdPrograma = FONTE.cdPrograma "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdDestino = FONTE.cdDestino "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdProjetoAtividade = FONTE.cdProjetoAtividade "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdFuncao = FONTE.cdFuncao "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.cdSubFuncao = FONTE.cdSubFuncao "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.dtExercicio = FONTE.dtExercicio "

            ' A row is kept only when its version's dtAlteracao equals the date chosen in FONTE.
            ' If two versions share that date, the item appears once per version.
            glbSQL &= "INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
            glbSQL &= "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.dtAnoReferencia = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade.nrVersao = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAlteracao = FONTE.dtAlteracao "

            ' The reference year is passed through DoubleToDate6, along with the fully qualified
            ' table name, because the outer query refers to the LDO table without an alias. The
            ' finished statement is then run on the selected database.
            glbSQL &= funPosicaoDadosCondicaoLDO(VB6Support.DoubleToDate6(CDbl(parDtAnoReferencia)), parnrVersao, paridStatusPPA, parinPosicaoDados, Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividade")

        End If

        'Cria View para relacionamento com LDODefinicao
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.Movimento, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, Torravo.CP.modConstantesGerais.glbDataBasePAODBC))

    End Sub
End Module
