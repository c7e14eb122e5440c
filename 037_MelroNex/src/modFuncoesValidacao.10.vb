' Builds and runs one CREATE VIEW statement over the PPADefinicaoProjAtividadeItens table of the
' database named by glbPrefixoPPA followed by "PPA", for one PPA. The whole statement is
' accumulated in the module-level glbSQL and handed to supExecutaSQL at the end. The view joins
' each item row to a derived table FONTE, which picks one dtAlteracao per item key, and keeps only
' rows whose version carries that date. The data position decides how
' cdUGClassificacaoInstitucional is obtained and which version date FONTE picks, and
' parinBancoDados chooses the connection the view is created on.
Imports SULibrary
Imports VBLibrary
Imports Torravo.CP

Partial Module modFuncoesValidacao

    ''' <summary>
    ''' The view is named QueryPPADefinicaoProjAtividadeItens followed by parnmView. pardtInicioPPA
    ''' is used as a year inside '01/01/yyyy' literals. parDtReferencia is read only for the
    ''' Executada position. parTodasAprovadas is passed on to funRetornaInStatus and
    ''' funPosicaoDadosPPA.
    ''' </summary>
    Private Sub subCriaViewPPADefinicaoProjAtividadeItens(ByVal parcdPPA As Integer, _
                                                            ByVal parnrVersao As Integer, _
                                                            ByVal parinPosicaoDados As enuPosicaoDados, _
                                                            ByVal pardtInicioPPA As Short, _
                                                            ByVal paridStatusPPA As Short, _
                                                            ByVal parnmView As String, _
                                                            ByVal parDtReferencia As Date, _
                                                          ByVal parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira, _
                                                          ByVal parTodasAprovadas As Boolean, _
                                                          ByVal parIDOperacao As String)

        'Fase II: Cria View com todos os dados da tabela PPADefinicaoProjAtividadeItens de determinada PPA e versao
        glbSQL = "CREATE VIEW QueryPPADefinicaoProjAtividadeItens" & parnmView & " AS "

        'Select na View
        glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.*, "
        ' For Encerrada, the item's own cdUnidadeGestora is exposed as
        ' cdUGClassificacaoInstitucional. Every other position looks the value up in
        ' PPAOrgaoUnidade through a correlated subquery.
        If parinPosicaoDados = enuPosicaoDados.Encerrada Then
            glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdUnidadeGestora AS cdUGClassificacaoInstitucional "
        Else
            ' COALESCE turns a null cdUnidadeGestora into -1, but when no PPAOrgaoUnidade row
            ' matches, the subquery itself yields null. Only rows with cdChavePrimaria 0 and the
            ' item's orgao, unidade and departamento are considered, and the one with the latest
            ' dtAlteracao up to the cutoff built below is taken.
            glbSQL = glbSQL & "(SELECT COALESCE(cdUnidadeGestora, -1) FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU1 "
            glbSQL = glbSQL & "WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdOrgao "
            glbSQL = glbSQL & "AND PPAOU1.cdUnidade = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdUnidade "
            glbSQL = glbSQL & "AND PPAOU1.cdDepartamento = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdDepartamento "
            glbSQL = glbSQL & "AND PPAOU1.dtAlteracao = (SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU2 "
            glbSQL = glbSQL & "WHERE PPAOU2.cdChavePrimaria = 0 and PPAOU2.cdOrgao = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdOrgao "
            glbSQL = glbSQL & "AND PPAOU2.cdUnidade = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdUnidade "
            glbSQL = glbSQL & "AND PPAOU2.cdDepartamento = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdDepartamento "
            ' Both branches below clamp a version date before it is used as the cutoff. A date
            ' earlier than Jan 1 of pardtInicioPPA becomes that day, and a date whose year is
            ' before dtAnoVigencia becomes Dec 31 of dtAnoVigencia. For example, with start 2022,
            ' a date of 2021-06-10 gives '01/01/2022'. With vigencia 2023, a date of 2022-03-05
            ' gives '12/31/2023'.
            glbSQL = glbSQL & "AND PPAOU2.dtAlteracao <= "
            If parinPosicaoDados = enuPosicaoDados.Executada Then
                ' Executada takes the later of parDtReferencia and the clamped date of the newest
                ' qualifying version. For example, a reference of 03/15/2024 against a clamped
                ' 12/31/2023 yields 03/15/2024. Both literals are written month/day/year.
                glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                glbSQL = glbSQL & " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                glbSQL = glbSQL & " END AS dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = "
                ' The version is found through its dtAlteracao, which must equal the latest
                ' dtAlteracao among this PPA's versions whose status is in the funRetornaInStatus
                ' list. The PPA and status filters are repeated at the outer level, so a
                ' same-timestamp version of another PPA or status cannot match.
                glbSQL = glbSQL & "(SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                glbSQL = glbSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                ' Demanda: 2021/35579
                glbSQL = glbSQL & "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                glbSQL = glbSQL & "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                ' Closes the inner CASE query and the CASE comparing with the reference date. The
                ' DataAlt alias is required because SQL Server needs a name for a derived table in
                ' FROM.
                glbSQL = glbSQL & ") DataAlt )"
            Else
                ' All positions other than Executada and Encerrada use the clamped date of version
                ' parnrVersao directly as the cutoff.
                glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                glbSQL = glbSQL & " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                glbSQL = glbSQL & " END FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & parnrVersao & ") "
            End If
            ' Closes the MAX subquery and the lookup. Org-unit changes dated in a year after the
            ' item's dtAnoExercicio are never picked.
            glbSQL = glbSQL & "AND YEAR(PPAOU2.dtAlteracao) <= " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.dtAnoExercicio)) AS cdUGClassificacaoInstitucional "
        End If

        'From na View
        glbSQL = glbSQL & "FROM ( SELECT DPAI.cdChavePrimaria, "
        ' FONTE yields one row per item key with a chosen dtAlteracao. For Aprovada, when the
        ' status is not Incorporada, Incluida or SolicitadoInclusao, a specific date is tried
        ' first and the MAX below is the fallback.
        If parinPosicaoDados = enuPosicaoDados.Aprovada And (paridStatusPPA <> enuStatusPPA.Incorporada And paridStatusPPA <> enuStatusPPA.Incluida And paridStatusPPA <> enuStatusPPA.SolicitadoInclusao) Then
            ' 2) Se posição de dados for "Proposta Aprovada" e status da PPA <> (enuStatusPPA.Incorporada, enuStatusPPA.Incluida  enuStatusPPA.SolicitadoInclusao), 
            '    deve ser utilizada a data de alteração da primeira versão da PPA "PROPOSTA APROVADA" ou última proposta de versão aprovada.
            'Demanda: 2021/35579
            glbSQL = glbSQL & "COALESCE ("
            ' With the trailing nrVersao = parnrVersao filter, only rows of version parnrVersao
            ' with idTipoRegistro Inclusao can satisfy the OR. The item key must match DPAI on
            ' every grouped column.
            glbSQL = glbSQL & "(SELECT dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens PPADPAISS INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAVSS "
            glbSQL = glbSQL & "ON PPADPAISS.cdChavePrimaria = PPAVSS.cdChavePrimaria AND PPADPAISS.nrVersao = PPAVSS.nrVersao "
            glbSQL = glbSQL & "WHERE PPADPAISS.cdChavePrimaria = DPAI.cdChavePrimaria "
            glbSQL = glbSQL & "AND PPADPAISS.cdOrgao = DPAI.cdOrgao "
            glbSQL = glbSQL & "AND PPADPAISS.cdUnidade = DPAI.cdUnidade "
            glbSQL = glbSQL & "AND PPADPAISS.cdDepartamento = DPAI.cdDepartamento "
            glbSQL = glbSQL & "AND PPADPAISS.cdPrograma = DPAI.cdPrograma "
            glbSQL = glbSQL & "AND PPADPAISS.cdDestino = DPAI.cdDestino "
            glbSQL = glbSQL & "AND PPADPAISS.cdProjetoAtividade = DPAI.cdProjetoAtividade "
            glbSQL = glbSQL & "AND PPADPAISS.cdSubProjetoSubAtividade = DPAI.cdSubProjetoSubAtividade "
            glbSQL = glbSQL & "AND PPADPAISS.cdFuncao = DPAI.cdFuncao "
            glbSQL = glbSQL & "AND PPADPAISS.cdSubFuncao = DPAI.cdSubFuncao "
            glbSQL = glbSQL & "AND PPADPAISS.dtAnoExercicio = DPAI.dtAnoExercicio "
            glbSQL = glbSQL & "AND ((PPAVSS.nrVersao <> " & parnrVersao & " "
            glbSQL = glbSQL & "AND PPADPAISS.idTipoRegistro = " & CInt(enuDefinicaoProjetoAtividade.PPAInicial) & ")"
            glbSQL = glbSQL & "OR (PPAVSS.nrVersao = " & parnrVersao & " "
            glbSQL = glbSQL & "AND PPADPAISS.idTipoRegistro = " & CInt(enuDefinicaoProjetoAtividade.Inclusao) & ")) "
            glbSQL = glbSQL & "AND PPADPAISS.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND PPADPAISS.nrVersao = " & parnrVersao & ") , "

            ' COALESCE falls back to the latest version date when the subquery finds no row.
            glbSQL = glbSQL & "MAX ( PPAV.dtAlteracao )) AS dtAlteracao , "
        Else
            ' All other cases take the latest dtAlteracao among versions that pass the
            ' funPosicaoDadosPPA filter.
            glbSQL = glbSQL & "MAX(PPAV.dtAlteracao) AS dtAlteracao, "
        End If
        glbSQL = glbSQL & "DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, DPAI.cdPrograma, DPAI.cdDestino, "
        glbSQL = glbSQL & "DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, DPAI.cdFuncao, DPAI.cdSubFuncao, "
        glbSQL = glbSQL & "DPAI.dtAnoExercicio "
        glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens DPAI INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAV "
        glbSQL = glbSQL & "ON DPAI.cdChavePrimaria = PPAV.cdChavePrimaria "
        glbSQL = glbSQL & "AND DPAI.nrVersao = PPAV.nrVersao "
        glbSQL = glbSQL & "WHERE DPAI.cdchaveprimaria = " & parcdPPA
        ' A blank or whitespace-only parIDOperacao means no operation filter. Otherwise
        ' funSQLAjustaString formats the value before it is appended.
        If Trim(parIDOperacao) <> "" Then
            glbSQL = glbSQL & " AND DPAI.idOperacao = " & funSQLAjustaString(parIDOperacao)
        End If
        ' Serão sempre consideradas versões aprovadas.
        glbSQL = glbSQL & " AND "
        ' funPosicaoDadosPPA supplies the condition that follows AND. It decides which versions
        ' feed the MAX.
        glbSQL = glbSQL & funPosicaoDadosPPA(parcdPPA, parnrVersao, paridStatusPPA, parinPosicaoDados, parTodasAprovadas)
        ' Grouping by the full item key makes MAX produce exactly one date per key.
        glbSQL = glbSQL & "GROUP BY DPAI.cdChavePrimaria, DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, "
        glbSQL = glbSQL & "DPAI.cdPrograma, DPAI.cdDestino, "
        glbSQL = glbSQL & "DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, "
        glbSQL = glbSQL & "DPAI.cdFuncao, DPAI.cdSubFuncao, "
        glbSQL = glbSQL & "DPAI.dtAnoExercicio) "
        ' Joins back to the item table on the same key, so every version's rows for that key are
        ' candidates until the date join below narrows them.
        glbSQL = glbSQL & "FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens "
        'Select
        glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdChavePrimaria = FONTE.cdChavePrimaria "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdOrgao = FONTE.cdOrgao "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdUnidade = FONTE.cdUnidade "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdDepartamento = FONTE.cdDepartamento "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdPrograma = FONTE.cdPrograma "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdDestino = FONTE.cdDestino "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdProjetoAtividade = FONTE.cdProjetoAtividade "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdFuncao = FONTE.cdFuncao "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdSubFuncao = FONTE.cdSubFuncao "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.dtAnoExercicio = FONTE.dtAnoExercicio "
        glbSQL = glbSQL & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
        glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdChavePrimaria = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria "
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.nrVersao = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao "
        ' Only rows from a version whose dtAlteracao equals FONTE's chosen date survive. If two
        ' versions share that date, rows of both appear.
        glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAlteracao = FONTE.dtAlteracao "
        ' funPosicaoDadosCondicaoPPA appends a further condition on the item table directly after
        ' this last ON term.
        glbSQL = glbSQL & funPosicaoDadosCondicaoPPA(parcdPPA, parnrVersao, paridStatusPPA, parinPosicaoDados, glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens")
        ' The Movimentação database uses glbDatabaseMvtoODBC. Any other value uses
        ' glbDataBasePAODBC.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = GARMETIX.Financeira.Dominio.enuBancoFinanceira.Movimentação, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

End Module
