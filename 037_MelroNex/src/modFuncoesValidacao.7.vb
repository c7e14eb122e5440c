' Builds and runs a CREATE VIEW statement that exposes one PPA table, either indicators or
' organ/unit rows, as it stood at a chosen version or cutoff date. The view name is the table's
' name plus parnmView. Both routines build the text in the shared global glbSQL and run it through
' supExecutaSQL on the Mvto or PA connection picked by parinBancoDados. Plans starting in 2009 or
' earlier select rows directly by cdChavePrimaria and nrVersao. Later plans read history rows,
' those with cdChavePrimaria = 0 and nrVersao = 0, and keep for each key the newest dtAlteracao
' not after a computed cutoff date. If the lookup query for the last approved version fails, the
' routine exits without creating the view.
Imports MelroNex.PentahoPublicacao
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports MelroNex.modFuncoesDataset
Imports Newtonsoft.Json
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports Torravo.CP.modConstantesGerais
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SUControls.Notificacao
Imports Torravo.CP
Imports MelroNex.PortalTransparencia
Imports MelroNex.modFuncoesConstantes
Imports MelroNex.modFuncoesDataset.FuncoesPublicacao
Imports MelroNex.modFuncoesOrcamento
Imports MelroNex.modFuncoesJSON

Partial Module modFuncoesValidacao

#Region " Query LDO Indicadores "

    ''' <summary>
    ''' The view is created with CREATE VIEW, so no object named QueryPPAIndicadores plus parnmView
    ''' may already exist in the target database.
    ''' </summary>
    Public Sub subCriaViewLDOIndicadores(ByVal parcdPPA As Integer, ByVal parDtAnoReferencia As Short, ByVal parnrVersao As Integer, ByVal parinPosicaoDados As enuPosicaoDados, ByVal pardtInicioPPA As Short, parnmView As String, parDtReferencia As Date, ByVal parinBancoDados As enuBancoFinanceira, parTodasAprovadas As Boolean)

        Dim rs As DAORecordset
        Dim vrSQLLocal As String = ""
        ' pardtInicioPPA is compared as a year: 2009 or earlier reads versioned rows, and 2010
        ' onward reads dated history rows.
        If pardtInicioPPA <= 2009 Then

            glbSQL = "CREATE VIEW QueryPPAIndicadores" & parnmView & " AS "

            glbSQL = glbSQL & "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores.nrVersao = "

            ' PosicaoInicial always uses version 1. UltimaVersaoAprovada uses the highest nrVersao
            ' of this plan with idStatusPPA = 1. Any other position uses parnrVersao as given.
            If parinPosicaoDados = enuPosicaoDados.PosicaoInicial Then
                glbSQL = glbSQL & " 1 "
            ElseIf parinPosicaoDados = enuPosicaoDados.UltimaVersaoAprovada Then
                'Apuração da última versão
                glbSQL = glbSQL & "(SELECT MAX(" & glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"

            Else
                glbSQL = glbSQL & parnrVersao
            End If
        Else
            'tratar para todas as datas acima de 2010
            glbSQL = "CREATE VIEW QueryPPAIndicadores" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores.* "
            ' FONTE keeps, for each cdPrograma, the latest dtAlteracao among history rows up to
            ' the cutoff that is appended next. Joining back on program and date then returns that
            ' whole row.
            glbSQL = glbSQL & "FROM ( SELECT MAX (PR.dtAlteracao) dtAlteracao, PR.cdPrograma "
            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores PR "
            glbSQL = glbSQL & "WHERE PR.cdChavePrimaria = 0 AND PR.nrVersao=0 "
            glbSQL = glbSQL & "AND PR.dtAlteracao <= "
            If parinPosicaoDados = enuPosicaoDados.UltimaVersaoAprovada Then
                'Apuração da última versão
                vrSQLLocal = "SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                vrSQLLocal = vrSQLLocal & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                vrSQLLocal = vrSQLLocal & "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                vrSQLLocal = vrSQLLocal & "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas)
                If parinBancoDados = enuBancoFinanceira.Mvto Then
                    If Not supCreateRecordset(vrSQLLocal, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
                Else
                    If Not supCreateRecordset(vrSQLLocal, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
                End If

                ' If no such version exists, the cutoff is simply parDtReferencia as formatted by
                ' funSQLAjustaData.
                If rs.EOF Then
                    glbSQL = glbSQL & funSQLAjustaData(parDtReferencia)
                Else
                    'Regra Vigência PPA 2010 a 2021
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END "
                    glbSQL = glbSQL & "FROM (SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL = glbSQL & ("AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & rs!nrVersao.Value)
                    glbSQL = glbSQL & ") DataAlt )"
                End If

                ' The recordset is opened only in this branch, so it is closed here.
                rs.Close()
            Else

                'Regra Vigência PPA 2010 a 2021
                glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END "
                glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & If(parinPosicaoDados = enuPosicaoDados.PosicaoInicial, 1, parnrVersao) & ") "

            End If

            ' Closes FONTE; each program contributes exactly one (program, date) pair to the join.
            glbSQL = glbSQL & "GROUP BY PR.cdPrograma) FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores "
            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores.dtAlteracao = FONTE.dtAlteracao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores.cdPrograma = FONTE.cdPrograma "

            ' Repeating the history-row condition keeps the join from matching versioned rows that
            ' share a program and a date.
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores.cdChavePrimaria = 0 AND " & glbPrefixoPPA & "PPA.dbo.PPAIndicadores.nrVersao=0 "

        End If
        ' Uses the Mvto connection only when parinBancoDados is Mvto; every other value goes to
        ' the PA connection.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.Mvto, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

#End Region

#Region " Query PPA Orgão Unidade "

    ''' <summary>
    ''' Same flow as the indicators view, keyed by organ, unit and department. The version lookup
    ''' and the clamping are scoped to plan parcdPPA and its start year rather than to a reference
    ''' year.
    ''' </summary>
    Public Sub subCriaViewPPAOrgaoUnidade(ByVal parcdPPA As Integer, ByVal parnrVersao As Integer, ByVal parinPosicaoDados As enuPosicaoDados, ByVal pardtInicioPPA As Short, parnmView As String, parDtReferencia As Date, ByVal parinBancoDados As enuBancoFinanceira, parTodasAprovadas As Boolean)

        Dim rs As DAORecordset
        Dim vrSQLLocal As String = ""
        If pardtInicioPPA <= 2009 Then

            glbSQL = "CREATE VIEW QueryPPAOrgaoUnidade" & parnmView & " AS "

            glbSQL = glbSQL & "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.nrVersao = "

            If parinPosicaoDados = enuPosicaoDados.PosicaoInicial Then
                glbSQL = glbSQL & " 1 "

            ElseIf parinPosicaoDados = enuPosicaoDados.UltimaVersaoAprovada Then
                'Apuração da última versão
                glbSQL = glbSQL & "(SELECT MAX(" & glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"

            Else
                glbSQL = glbSQL & parnrVersao
            End If
        Else
            'tratar para todas as datas acima de 2010
            glbSQL = "CREATE VIEW QueryPPAOrgaoUnidade" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.* "
            ' FONTE groups history rows by cdOrgao, cdUnidade and cdDepartamento, taking the
            ' latest change date up to the cutoff.
            glbSQL = glbSQL & "FROM ( SELECT MAX (OU.dtAlteracao) dtAlteracao, OU.cdOrgao, OU.cdUnidade, OU.cdDepartamento "
            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade OU "
            glbSQL = glbSQL & "WHERE OU.cdChavePrimaria = 0 AND OU.nrVersao=0 "
            glbSQL = glbSQL & "AND OU.dtAlteracao <= "
            If parinPosicaoDados = enuPosicaoDados.UltimaVersaoAprovada Then
                'Apuração da última versão
                vrSQLLocal = "SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                vrSQLLocal = vrSQLLocal & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                ' The most recent version is looked up within plan parcdPPA, filtered by the
                ' statuses from funRetornaInStatus.
                vrSQLLocal = vrSQLLocal & "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                vrSQLLocal = vrSQLLocal & "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas)
                If parinBancoDados = enuBancoFinanceira.Mvto Then
                    If Not supCreateRecordset(vrSQLLocal, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
                Else
                    If Not supCreateRecordset(vrSQLLocal, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
                End If

                If rs.EOF Then
                    ' Without a matching version, parDtReferencia alone is the cutoff.
                    glbSQL = glbSQL & funSQLAjustaData(parDtReferencia)
                Else
                    'Regra Vigência PPA 2010 a 2021
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END "
                    glbSQL = glbSQL & "FROM (SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                    glbSQL = glbSQL & " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                    glbSQL = glbSQL & " END AS dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    glbSQL = glbSQL & ("AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & rs!nrVersao.Value)
                    glbSQL = glbSQL & ") DataAlt )"
                End If

                ' Closed only here because the recordset exists only in this branch.
                rs.Close()
            Else

                'Regra Vigência PPA 2010 a 2021
                glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                glbSQL = glbSQL & " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                glbSQL = glbSQL & " END FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & If(parinPosicaoDados = enuPosicaoDados.PosicaoInicial, 1, parnrVersao) & ") "

            End If

            ' All three keys must match so that each organ/unit/department gets only its own
            ' latest row.
            glbSQL = glbSQL & "GROUP BY OU.cdOrgao, OU.cdUnidade, OU.cdDepartamento) FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade "
            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.dtAlteracao = FONTE.dtAlteracao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdOrgao = FONTE.cdOrgao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdUnidade = FONTE.cdUnidade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdDepartamento = FONTE.cdDepartamento "

            ' Restricts the joined rows to history rows, as in FONTE.
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.cdChavePrimaria = 0 AND " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade.nrVersao=0 "
        End If

        ' The connection is chosen the same way as for the lookup query, so the view lands in the
        ' database that was queried.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.Mvto, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

#End Region

End Module
