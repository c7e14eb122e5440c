' Builds a CREATE VIEW statement in the shared glbSQL string and runs it against the movement
' database or the PA database, chosen by parinBancoDados. The view returns PPAValor rows for one
' PPA plus a cdUGClassificacaoInstitucional column. Plans starting in 2009 or earlier filter
' PPAValor only by version number. Later plans use a FONTE derived table that picks one change
' date per item key, join PPAValor and PPAVersao on that date, and, outside Desktop mode, look up
' the management unit in effect at a clamped reference date. Helper functions supply the version
' and status filters as SQL text.
Imports Torravo.CP.modConstantesGerais
Imports System.Data.SqlClient
Imports SULibrary
Imports VBLibrary

Partial Module modFuncoesValidacao

    ''' <summary>
    ''' The view is named QueryPPAValor followed by parnmView. CREATE VIEW fails if a view with that
    ''' name already exists in the target database.
    ''' </summary>
    Friend Sub subCriaViewPPAValor(ByVal parcdPPA As Integer,
                            ByVal parnrVersao As Integer,
                            ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados,
                            ByVal pardtInicioPPA As Int16,
                            ByVal paridStatusPPA As Int16,
                            ByVal parnmView As String,
                            ByVal parDtReferencia As Date,
                            ByVal parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira,
                            ByVal parTodasAprovadas As Boolean)

        'SE O ANO DE INÍCIO DO PPA FOR MENOR OU IGUAL A 2009 ENTÃO EXECUTA A VIEW COMO ESTAVA SENDO FEITO 
        If pardtInicioPPA <= 2009 Then

            glbSQL = "CREATE VIEW QueryPPAValor" & parnmView & " AS "
            glbSQL &= "SELECT " & glbPrefixoPPA & "PPA.dbo.PPAValor.*, "
            ' In this branch the classification column is only a copy of
            ' PPAValor.cdUnidadeGestora.
            glbSQL &= glbPrefixoPPA & "PPA.dbo.PPAValor.cdUnidadeGestora AS cdUGClassificacaoInstitucional "
            glbSQL &= "FROM " & glbPrefixoPPA & "PPA.dbo.PPAValor "
            glbSQL &= "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdChavePrimaria = " & parcdPPA & " "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.nrVersao = "

            'SE FOI SOLICITADO PARA DESKTOP
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Desktop Then
                ' Desktop mode always reads version 1.
                glbSQL &= " 1 "
            ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimoPrgAprovado Then
                ' Latest approved program: this takes the highest version number of this PPA whose
                ' idStatusPPA is 1.
                glbSQL &= "(SELECT MAX(" & glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL &= "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
            Else
                ' Every other position uses the caller's version number, which is concatenated as
                ' its integer text.
                glbSQL &= parnrVersao
            End If

        Else

            glbSQL = "CREATE VIEW QueryPPAValor" & parnmView & " AS "
            glbSQL &= "SELECT " & glbPrefixoPPA & "PPA.dbo.PPAValor.*, "

            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Desktop Then
                ' Desktop data keeps the stored unit. The other modes replace it with the one
                ' recorded in PPAOrgaoUnidade.
                glbSQL &= glbPrefixoPPA & "PPA.dbo.PPAValor.cdUnidadeGestora AS cdUGClassificacaoInstitucional "
            Else
                ' SUBQUERY PARA BUSCAR A ESCOLA - cdUnidadeGestora DE BENEFICIARIO E CONVENIOS NO PASSADO 
                glbSQL &= "(SELECT coalesce(cdUnidadeGestora, -1) FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU1 "
                glbSQL &= "WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdOrgao "
                glbSQL &= "AND PPAOU1.cdUnidade = " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdUnidade "
                glbSQL &= "AND PPAOU1.cdDepartamento = " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdDepartamento "
                ' This picks the latest PPAOrgaoUnidade row for the same organ, unit and
                ' department, dated no later than the cutoff built below. If more than one row
                ' shares that date, the scalar subquery returns several rows and the view query
                ' fails.
                glbSQL &= "AND PPAOU1.dtAlteracao = (SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU2 "
                glbSQL &= "WHERE PPAOU2.cdChavePrimaria = 0 and PPAOU2.cdOrgao = " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdOrgao "
                glbSQL &= "AND PPAOU2.cdUnidade = " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdUnidade "
                glbSQL &= "AND PPAOU2.cdDepartamento = " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdDepartamento "
                glbSQL &= "AND PPAOU2.dtAlteracao <= "
                If parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimoPrgAprovado Then
                    ' The outer CASE keeps the later of parDtReferencia and the clamped version
                    ' date. For example, a reference of 03/15/2015 against 12/31/2014 keeps
                    ' 03/15/2015. The date is formatted month/day/year to match the other
                    ' literals.
                    glbSQL &= "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    ' This clamps the version date. A date before January 1 of the start year
                    ' becomes that January 1. For example, with start 2012, a change on 2011-06-01
                    ' becomes 01/01/2012. A date whose year is before dtAnoVigencia becomes
                    ' December 31 of dtAnoVigencia, so 2013-05-10 with dtAnoVigencia 2014 becomes
                    ' 12/31/2014.
                    glbSQL &= "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                    'SE FOR ANO DE VIGENCIA TEM QUE SER 31/12 DO ANO DE VIGENCIA
                    glbSQL &= " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                    glbSQL &= " END AS dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL &= "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = "
                    ' This selects the version whose dtAlteracao equals the newest date among this
                    ' PPA's versions with a status in the list from funRetornaInStatus. The outer
                    ' filter repeats the key and status conditions, so a version of another PPA
                    ' with the same date is not matched.
                    glbSQL &= "(SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    glbSQL &= "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    glbSQL &= "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                    glbSQL &= "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                    ' SQL Server requires an alias on a derived table, so it is named DataAlt
                    ' here.
                    glbSQL &= ") DataAlt )"
                Else
                    glbSQL &= "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                    'SE FOR ANO DE VIGENCIA TEM QUE SER 31/12 DO ANO DE VIGENCIA
                    glbSQL &= " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                    ' Outside the latest-approved mode, the cutoff is the clamped date of version
                    ' parnrVersao itself, with no comparison against the reference date.
                    glbSQL &= " END FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL &= "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & parnrVersao & ") "
                End If

                ' The unit row must also belong to a year no later than the value's exercise year.
                glbSQL &= "AND YEAR(PPAOU2.dtAlteracao) <= " & glbPrefixoPPA & "PPA.dbo.PPAValor.dtAnoExercicio)) AS cdUGClassificacaoInstitucional "

            End If

            ' FONTE yields one row per item key (organ, unit, department, program, destination,
            ' project, subproject, function, subfunction, year) together with the change date that
            ' decides which version's values are shown.
            glbSQL &= "FROM ( SELECT DPAI.cdChavePrimaria, "
            ' Caso solicitado programas aprovados, RetornaDadosPPAValor, a realização deverá ser comparada antes de decidir qual será o FONTE.dtAlteracao (de PPAValor)
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.ProgramasAprovados And
                paridStatusPPA <> Torravo.CP.enuStatusPrograma.Desenvolvimento And
                paridStatusPPA <> Torravo.CP.enuStatusPrograma.AdaptacaoPPA And
                paridStatusPPA <> Torravo.CP.enuStatusPrograma.AdaptacaoGabinete Then
                ' This applies only to approved programs outside development and adaptation
                ' statuses. The subquery is also limited to version parnrVersao, so it returns a
                ' date only when the item is recorded there as ProgramacaoAntiga. Otherwise it
                ' returns NULL, and COALESCE falls back to the newest date among the filtered
                ' versions.
                glbSQL &= "COALESCE ("
                glbSQL &= "(SELECT dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens PPADPAISS INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAVSS "
                glbSQL &= "ON PPADPAISS.cdChavePrimaria = PPAVSS.cdChavePrimaria AND PPADPAISS.nrVersao = PPAVSS.nrVersao "
                glbSQL &= "WHERE PPADPAISS.cdChavePrimaria = DPAI.cdChavePrimaria "
                glbSQL &= "AND PPADPAISS.cdOrgao = DPAI.cdOrgao "
                glbSQL &= "AND PPADPAISS.cdUnidade = DPAI.cdUnidade "
                glbSQL &= "AND PPADPAISS.cdDepartamento = DPAI.cdDepartamento "
                glbSQL &= "AND PPADPAISS.cdPrograma = DPAI.cdPrograma "
                glbSQL &= "AND PPADPAISS.cdDestino = DPAI.cdDestino "
                glbSQL &= "AND PPADPAISS.cdProjetoAtividade = DPAI.cdProjetoAtividade "
                glbSQL &= "AND PPADPAISS.cdSubProjetoSubAtividade = DPAI.cdSubProjetoSubAtividade "
                glbSQL &= "AND PPADPAISS.cdFuncao = DPAI.cdFuncao "
                glbSQL &= "AND PPADPAISS.cdSubFuncao = DPAI.cdSubFuncao "
                glbSQL &= "AND PPADPAISS.dtAnoExercicio = DPAI.dtAnoExercicio "
                ' Se existir alguma programação novo na versão em questão, com mesma chave, diferente de zeros a menor, desconsiderar.
                glbSQL &= "AND ((PPAVSS.nrVersao <> " & parnrVersao & " "
                glbSQL &= "AND PPADPAISS.idTipoRegistro = " & Torravo.CP.enuTipoRegistro.ProgramacaoNova & ")"
                glbSQL &= "OR (PPAVSS.nrVersao = " & parnrVersao & " "
                glbSQL &= "AND PPADPAISS.idTipoRegistro = " & Torravo.CP.enuTipoRegistro.ProgramacaoAntiga & ")) "
                glbSQL &= "AND PPADPAISS.cdChavePrimaria = " & parcdPPA & " "
                glbSQL &= "AND PPADPAISS.nrVersao = " & parnrVersao & ") , "
                glbSQL &= "MAX ( PPAV.dtAlteracao )) AS dtAlteracao , "
            Else
                glbSQL &= "MAX(PPAV.dtAlteracao) AS dtAlteracao, "
            End If

            glbSQL &= "DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, DPAI.cdPrograma, DPAI.cdDestino, "
            glbSQL &= "DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, DPAI.cdFuncao, DPAI.cdSubFuncao, "
            glbSQL &= "DPAI.dtAnoExercicio "
            ' Joining items to versions supplies PPAV.dtAlteracao for the MAX over the versions
            ' allowed by the filter.
            glbSQL &= "FROM " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens DPAI INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAV "
            glbSQL &= "ON DPAI.cdChavePrimaria = PPAV.cdChavePrimaria "
            glbSQL &= "AND DPAI.nrVersao = PPAV.nrVersao "
            glbSQL &= "WHERE DPAI.cdchaveprimaria = " & parcdPPA & " AND "
            ' funPosicaoDadosPPA returns the rest of this WHERE clause, based on position, version
            ' and status. It must end before GROUP BY.
            glbSQL &= funPosicaoDadosPPA(parcdPPA, parnrVersao, paridStatusPPA, parinPosicaoDados, parTodasAprovadas)
            glbSQL &= "GROUP BY DPAI.cdChavePrimaria, DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, "
            glbSQL &= "DPAI.cdPrograma, DPAI.cdDestino, "
            glbSQL &= "DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, "
            glbSQL &= "DPAI.cdFuncao, DPAI.cdSubFuncao, "
            glbSQL &= "DPAI.dtAnoExercicio) "

            ' FONTE is joined back to PPAValor on the full item key, so each value row carries its
            ' item's chosen change date.
            glbSQL &= "FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAValor "
            glbSQL &= "ON " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdChavePrimaria = FONTE.cdChavePrimaria "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdOrgao = FONTE.cdOrgao "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdUnidade = FONTE.cdUnidade "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdDepartamento = FONTE.cdDepartamento "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdPrograma = FONTE.cdPrograma "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdDestino = FONTE.cdDestino "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdProjetoAtividade = FONTE.cdProjetoAtividade "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdFuncao = FONTE.cdFuncao "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdSubFuncao = FONTE.cdSubFuncao "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.dtAnoExercicio = FONTE.dtAnoExercicio "

            glbSQL &= "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
            glbSQL &= "ON " & glbPrefixoPPA & "PPA.dbo.PPAValor.cdChavePrimaria = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria "
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAValor.nrVersao = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao "
            ' Matching PPAVersao.dtAlteracao to FONTE's date keeps only values from the version
            ' saved at that moment. If two versions share that date, both sets of rows appear.
            glbSQL &= "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAlteracao = FONTE.dtAlteracao "

            ' funPosicaoDadosCondicaoPPA appends the final condition, qualified with the full
            ' PPAValor table name.
            glbSQL &= funPosicaoDadosCondicaoPPA(parcdPPA, parnrVersao, paridStatusPPA, parinPosicaoDados, glbPrefixoPPA & "PPA.dbo.PPAValor")
        End If

        'executa comando do sql server
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = GARMETIX.Financeira.Dominio.enuBancoFinanceira.Movimento, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

End Module
