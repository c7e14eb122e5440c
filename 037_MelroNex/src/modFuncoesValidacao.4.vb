' Builds and runs CREATE VIEW statements that expose PPAProjetoAtividade rows as they stood at a
' chosen version. It also builds a predicate on a PPAV alias that bounds rows by a version's
' change date within a reference year. Each public sub writes its statement into the shared
' glbSQL. In the cutoff-date path it may first run a lookup query to find the latest version whose
' status is in the funRetornaInStatus list. The statement then runs on the database selected by
' parinBancoDados. The enuPosicaoDados value decides whether version 1, the caller's version or
' that latest version sets the cutoff, and the views are created here and never dropped.
Option Explicit

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Imports SULibrary
Imports SULibrary.clsSUConexao
Imports SUControls.utlLog
Imports SUControls.utlGeral
Imports SUControls.clsMensagem
Imports Newtonsoft.Json.JsonConvert

Imports VBLibrary
Imports Torravo.CP
Imports Torravo.CP.modConstantesGerais

Imports System.Linq
Imports AutoMapper

Partial Module modFuncoesValidacao


    ''' <summary>
    ''' Returns a WHERE fragment on the alias PPAV, so the caller's FROM must define PPAV.
    ''' Ultima_Aprovada and Versao_Referencia produce an equality on dtAlteracao with the date of
    ''' version 1 or of parnrVersao in parDtAnoReferencia. The three Mais_Recente values produce an
    ''' upper bound on that date, combined with status and version filters.
    ''' </summary>
    Private Function funPosicaoDadosLDO(ByVal parDtAnoReferencia As Short, ByVal parnrVersao As Integer, ByVal paridStatusPPA As Short, ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, ByVal parTodasAprovadas As Boolean) As String

        Dim strSQL As String = ""
        ' The same IN list text serves the version lookup and the final PPAV status filter, so
        ' both agree on which statuses qualify.
        Dim strRestricaoStatus As String = funRetornaInStatus(parTodasAprovadas)

        If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Ultima_Aprovada Or _
           parinPosicaoDados = Torravo.CP.enuPosicaoDados.Versao_Referencia Then
            strSQL = strSQL & "PPAV.dtAlteracao = "

        ElseIf parinPosicaoDados = (Torravo.CP.enuPosicaoDados.Mais_Recente_com_Digitacao_ou_Aprovada_MesmaVersao) _
           Or parinPosicaoDados = Torravo.CP.enuPosicaoDados.Mais_Recente_Aprovada_ _
           Or parinPosicaoDados = (Torravo.CP.enuPosicaoDados.Mais_Recente_com_Digitacao_ou_Aprovada_MesmaVersao_Aprovada) Then
            ' Two parentheses open here, and each Mais_Recente branch at the end appends the
            ' matching closing pair, so a value added to this condition needs its own closing
            ' branch below.
            strSQL = strSQL & "((PPAV.dtAlteracao <= "
        End If

        ' This subquery returns the dtAlteracao of one version row of the reference year; its
        ' closing parenthesis is appended once the version number has been chosen.
        strSQL = strSQL & "(SELECT dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
        strSQL = strSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
        strSQL = strSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = "

        If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Ultima_Aprovada Then
            strSQL = strSQL & "1 "

        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.Versao_Referencia Then
            strSQL = strSQL & parnrVersao

        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.Mais_Recente_Aprovada_ Then

            ' Picks the version whose dtAlteracao equals the latest dtAlteracao among versions of
            ' that year with a qualifying status; year and status are repeated outside so a
            ' version of another year sharing the timestamp is not picked.
            strSQL = strSQL & "(SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
            strSQL = strSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
            strSQL = strSQL & "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & strRestricaoStatus & ") "
            strSQL = strSQL & "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & strRestricaoStatus & ") "
        ElseIf parinPosicaoDados = (Torravo.CP.enuPosicaoDados.Mais_Recente_com_Digitacao_ou_Aprovada_MesmaVersao) _
        Or parinPosicaoDados = (Torravo.CP.enuPosicaoDados.Mais_Recente_com_Digitacao_ou_Aprovada_MesmaVersao_Aprovada) Then
            strSQL = strSQL & "(SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
            strSQL = strSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
            ' The status list is fixed to 1, 1300 and 3 here instead of coming from
            ' funRetornaInStatus, so parTodasAprovadas does not change which version the two
            ' MesmaVersao cases find.
            strSQL = strSQL & "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & _
             "(" & 1 & "," & 1300 & "," & 3 & ") "
            ' When the caller's own status is one of those three codes, the search is pinned to
            ' the caller's version. For example, paridStatusPPA 3 with parnrVersao 4 yields
            ' version 4's own dtAlteracao, provided its status is in the list; otherwise the
            ' latest matching version of the year is used.
            If paridStatusPPA = 1 Or paridStatusPPA = 1300 Or _
                paridStatusPPA = 3 Then
                strSQL = strSQL & "AND nrVersao = " & parnrVersao
            End If

            strSQL = strSQL & ") "
            strSQL = strSQL & "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & _
             "(" & 1 & "," & 1300 & "," & 3 & ") "
            ' Repeats the restriction on the outer lookup so both levels of the nested query
            ' filter alike.
            If paridStatusPPA = 1 Or paridStatusPPA = 1300 Or _
                paridStatusPPA = 3 Then
                strSQL = strSQL & "AND nrVersao = " & parnrVersao
            End If

            strSQL = strSQL & ") "

        End If

        ' Closes the dtAlteracao subquery opened before the version number.
        strSQL = strSQL & ")"

        If parinPosicaoDados = (enuPosicaoDados.Mais_Recente_com_Digitacao_ou_Aprovada_MesmaVersao) _
        Then
            ' Reads as: rows of other versions dated up to the bound with a qualifying status, OR
            ' every row of parnrVersao regardless of date or status.
            strSQL = strSQL & "AND PPAV.idStatusPPA in " & strRestricaoStatus & " AND PPAV.nrVersao <> " & parnrVersao & ") OR  PPAV.nrVersao= " & parnrVersao & ")"

        ElseIf (parinPosicaoDados = (enuPosicaoDados.Mais_Recente_com_Digitacao_ou_Aprovada_MesmaVersao_Aprovada)) _
        Then
            ' Same bound, but rows of parnrVersao are excluded, leaving only qualifying rows of
            ' other versions.
            strSQL = strSQL & "AND PPAV.idStatusPPA in " & strRestricaoStatus & " AND PPAV.nrVersao <> " & parnrVersao & "))"


        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.Mais_Recente_Aprovada_ Then
            ' Rows up to the latest qualifying version's date, with no exclusion by version
            ' number.
            strSQL = strSQL & "AND PPAV.idStatusPPA in " & strRestricaoStatus & ")) "


        End If


        Return strSQL

    End Function


    'Utilizado na criacao de views que visam trazer dados das versoes anteriores
    Public Sub subCriaViewPPAProjetoAtividade(ByVal parcdPPA As Integer, _
                                    ByVal parnrVersao As Integer, _
                                    ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, _
                                    ByVal pardtInicioPPA As Short, _
                                    ByVal parnmView As String, _
                                    ByVal parDtReferencia As Date, _
                                    ByVal parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira, _
                                    ByVal parTodasAprovadas As Boolean)

        '=================================================

        Dim rsQuery As VBLibrary.DAORecordset
        ' Holds the version lookup query, built only in the Mais_Recente_Aprovada_ branch of the
        ' post-2009 path.
        Dim strSQL As String = ""

        '=================================================
        If pardtInicioPPA <= 2009 Then

            ' Plans starting in 2009 or earlier filter directly by cdChavePrimaria and nrVersao,
            ' without the date cutoff used below.
            glbSQL = "CREATE VIEW QueryPPAProjetoAtividade" & parnmView & " AS "

            glbSQL = glbSQL & "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.nrVersao = "

            If parinPosicaoDados = enuPosicaoDados.Ultima_Aprovada Then
                glbSQL = glbSQL & " 1 "

            ElseIf parinPosicaoDados = enuPosicaoDados.Mais_Recente_Aprovada_ Then
                ' For this plan, takes the highest version number with status 1, whereas the later
                ' branch picks the version with the latest dtAlteracao.
                glbSQL = glbSQL & "(SELECT MAX(" & glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"

            Else
                ' Versao_Referencia and every other position use parnrVersao as given.
                glbSQL = glbSQL & parnrVersao

            End If

            '=================================================
        Else

            glbSQL = "CREATE VIEW QueryPPAProjetoAtividade" & parnmView & " AS "

            '********************************************
            'Criação do Select
            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.* "

            ' The derived table FONTE takes the latest dtAlteracao up to the cutoff for each
            ' project, subproject and destination key among rows with cdChavePrimaria 0 and
            ' nrVersao 0. The join below then brings back the full row with that timestamp, giving
            ' the state as of the cutoff.
            glbSQL = glbSQL & "FROM ( "
            glbSQL = glbSQL & "SELECT MAX (PA.dtAlteracao) dtAlteracao, PA.cdProjetoAtividade, PA.cdSubProjetoSubAtividade, PA.cdDestino "
            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade PA "
            glbSQL = glbSQL & "WHERE PA.cdChavePrimaria = 0 AND PA.nrVersao=0 "

            glbSQL = glbSQL & "AND PA.dtAlteracao <= "
            If parinPosicaoDados = enuPosicaoDados.Mais_Recente_Aprovada_ Then

                ' Finds this plan's version whose change date is the latest among versions with a
                ' status in the funRetornaInStatus list.
                strSQL = "SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                strSQL = strSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                strSQL = strSQL & "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                strSQL = strSQL & "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas)

                ' The lookup and the CREATE VIEW both use the connection chosen by
                ' parinBancoDados, so the version found belongs to the same database as the view.
                If parinBancoDados = enuBancoFinanceira.MovimentacaoRecente_por_ODBC Then
                    ' If the recordset cannot be opened the sub returns without executing
                    ' anything, leaving a partial statement in glbSQL.
                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseMvtoODBC, glbTipoRecordset_Select, glbPlataforma, rsQuery) Then Exit Sub
                Else
                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDataBasePAODBC, glbTipoRecordset_Select, glbPlataforma, rsQuery) Then Exit Sub
                End If

                ' With no qualifying version, the cutoff is parDtReferencia as rendered by
                ' funSQLAjustaData.
                If rsQuery.EOF Then
                    glbSQL = glbSQL & funSQLAjustaData(parDtReferencia)
                Else
                    ' The cutoff is the later of parDtReferencia and the adjusted version date, so
                    ' the view never stops before the reference date.
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    ' A change dated before 1 January of the start year becomes that 1 January,
                    ' and a change in a year before dtAnoVigencia becomes 31 December of
                    ' dtAnoVigencia. For example, start year 2014, dtAlteracao 2015-03-10 and
                    ' dtAnoVigencia 2016 give 12/31/2016, which the outer CASE keeps over a
                    ' parDtReferencia of 06/30/2016.
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                    glbSQL = glbSQL & " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                    glbSQL = glbSQL & " END AS dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & rsQuery("nrVersao").Value
                    glbSQL = glbSQL & ") DataAlt )"
                End If

                'NÃO EXCLUIR O VIEW. SEU PREENCHIMENTO OCORRE EM OUTRA FUNÇÃO CHAMADA NESTA MESMA SESSÃO

                rsQuery.Close()

            Else
                ' Applies the same date adjustment without comparing against parDtReferencia,
                ' using version 1 for Ultima_Aprovada and parnrVersao otherwise.
                glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                glbSQL = glbSQL & " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                glbSQL = glbSQL & " END FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & If(parinPosicaoDados = enuPosicaoDados.Ultima_Aprovada, 1, parnrVersao) & ") "

            End If
            ' The join matches timestamp and all three key columns, and the outer WHERE keeps only
            ' joined rows from the same cdChavePrimaria 0 and nrVersao 0 set that FONTE was built
            ' from.
            glbSQL = glbSQL & "GROUP BY PA.cdProjetoAtividade, PA.cdSubProjetoSubAtividade, PA.cdDestino) FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade "
            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.dtAlteracao = FONTE.dtAlteracao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdProjetoAtividade = FONTE.cdProjetoAtividade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdDestino = FONTE.cdDestino "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdChavePrimaria = 0 AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.nrVersao=0"
        End If

        ' Executes whatever glbSQL holds on the database chosen by parinBancoDados.
        Call supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.MovimentacaoRecente_por_ODBC, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

    'Utilizado na criacao de views que visam trazer dados das versoes anteriores
    Public Sub subCriaViewLDOProjetoAtividade(ByVal parcdPPA As Integer, _
                                    ByVal parDtAnoReferencia As Short, _
                                    ByVal parnrVersao As Integer, _
                                    ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, _
                                    ByVal pardtInicioPPA As Short, _
                                    ByVal parnmView As String, _
                                    ByVal parDtReferencia As Date, _
                                    ByVal parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira, _
                                    ByVal parTodasAprovadas As Boolean)

        '=================================================

        Dim rsQuery As VBLibrary.DAORecordset
        ' Holds the version lookup, built only in the Mais_Recente_Aprovada_ branch; this sub
        ' produces a view under the same QueryPPAProjetoAtividade name as the PPA variant for a
        ' given parnmView.
        Dim strSQL As String = ""

        '=================================================
        If pardtInicioPPA <= 2009 Then

            ' For plans starting in 2009 or earlier this branch matches the PPA variant and still
            ' keys on parcdPPA, ignoring parDtAnoReferencia.
            glbSQL = "CREATE VIEW QueryPPAProjetoAtividade" & parnmView & " AS "

            glbSQL = glbSQL & "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.nrVersao = "

            If parinPosicaoDados = enuPosicaoDados.Ultima_Aprovada Then
                glbSQL = glbSQL & " 1 "

            ElseIf parinPosicaoDados = enuPosicaoDados.Mais_Recente_Aprovada_ Then
                glbSQL = glbSQL & "(SELECT MAX(" & glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"

            Else
                glbSQL = glbSQL & parnrVersao

            End If

            '=================================================
        Else

            glbSQL = "CREATE VIEW QueryPPAProjetoAtividade" & parnmView & " AS "

            '********************************************
            'Criação do Select
            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.* "

            glbSQL = glbSQL & "FROM ( "
            glbSQL = glbSQL & "SELECT MAX (PA.dtAlteracao) dtAlteracao, PA.cdProjetoAtividade, PA.cdSubProjetoSubAtividade, PA.cdDestino "
            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade PA "
            glbSQL = glbSQL & "WHERE PA.cdChavePrimaria = 0 AND PA.nrVersao=0 "

            glbSQL = glbSQL & "AND PA.dtAlteracao <= "
            If parinPosicaoDados = enuPosicaoDados.Mais_Recente_Aprovada_ Then

                ' Versions are located by dtAnoReferencia rather than by plan key, unlike the PPA
                ' variant.
                strSQL = "SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                strSQL = strSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                strSQL = strSQL & "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                strSQL = strSQL & "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas)

                If parinBancoDados = enuBancoFinanceira.MovimentacaoRecente_por_ODBC Then
                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseMvtoODBC, glbTipoRecordset_Select, glbPlataforma, rsQuery) Then Exit Sub
                Else
                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDataBasePAODBC, glbTipoRecordset_Select, glbPlataforma, rsQuery) Then Exit Sub
                End If

                If rsQuery.EOF Then
                    glbSQL = glbSQL & funSQLAjustaData(parDtReferencia)
                Else
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    ' Only the start-of-year clamp applies, using the reference year; no
                    ' dtAnoVigencia adjustment is made. A version dated 2019-11-20 with
                    ' parDtAnoReferencia 2020 becomes 01/01/2020, and the outer CASE then keeps
                    ' the later of that and parDtReferencia.
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & rsQuery("nrVersao").Value
                    glbSQL = glbSQL & ") DataAlt )"
                End If

                'NÃO EXCLUIR O VIEW. SEU PREENCHIMENTO OCORRE EM OUTRA FUNÇÃO CHAMADA NESTA MESMA SESSÃO

                rsQuery.Close()

            Else
                ' Applies the same reference-year clamp to version 1 for Ultima_Aprovada or to
                ' parnrVersao otherwise, with no comparison against parDtReferencia.
                glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END  FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & If(parinPosicaoDados = enuPosicaoDados.Ultima_Aprovada, 1, parnrVersao) & ") "

            End If
            glbSQL = glbSQL & "GROUP BY PA.cdProjetoAtividade, PA.cdSubProjetoSubAtividade, PA.cdDestino) FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade "
            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.dtAlteracao = FONTE.dtAlteracao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdProjetoAtividade = FONTE.cdProjetoAtividade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdDestino = FONTE.cdDestino "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.cdChavePrimaria = 0 AND " & glbPrefixoPPA & "PPA.dbo.PPAProjetoAtividade.nrVersao=0"
        End If

        ' Runs the statement on the same connection choice used for the lookup.
        Call supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.MovimentacaoRecente_por_ODBC, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

End Module
