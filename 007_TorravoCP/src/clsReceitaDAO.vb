' Builds SQL text over the Dataview_Receita view (aliased Receita) and runs it on the movement
' database, returning raw containers, recordsets or clsReceita objects. SQLBase supplies the
' shared column list that ObterReceita, ObterReceitaPorNaturezaSQL and ObterReceitas extend with
' joins and WHERE clauses. ObterReceitaPorId and ObterReceitaPorNatureza call the container-level
' queries and copy the same six fields into clsReceita objects.
' ObterReceitasdeContribuicaoparaRPPS takes natureza ids from NaturezaReceitaRegraSRV and calls
' ObterReceitaPorNatureza once per id. The queries read the glbDatabaseMvto, glbDatabaseMvtoODBC,
' glbPlataforma and glbPrefixoPPA globals, so these must be set before any call.
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Public Class clsReceitaDAO


    ''' <summary>
    ''' Returns True only when the recordset is created and loaded into parContainerDados; any
    ''' runtime error jumps to TrataErro, which just ends the function, so the result stays at the
    ''' Boolean default False. The three tree selectors each add an EXISTS clause only when they
    ''' have a selected row, and the clauses are joined with AND, so selecting several categories
    ''' narrows the result rather than widening it.
    ''' </summary>
    Public Function ObterReceitasPorFiltro(parContainerDados As clsContainer, _
                                parFiltro As clsFiltro, _
                                parCarregaEducacao As objCarregaArvore, _
                                parCarregaSaude As objCarregaArvore, _
                                parCarregaRendimento As objCarregaArvore, _
                                parTabelaEducacao As String, _
                                parTabelaSaude As String, _
                                parTabelaRendimento As String, _
                                parUnidadeGestora As objGrupoUnidadeGestora) As Boolean

        Dim SQLReceita As String = ""
        Dim SQLEducacao As String = ""
        Dim SQLSaude As String = ""
        Dim SQLRendimento As String = ""
        Dim lRs As DAORecordset

        On Error GoTo TrataErro

        ' Locate finds a row whose CampoSelecionado column holds "S"; if there is none,
        ' SQLEducacao stays empty and education adds no restriction. The subquery reads the table
        ' named by parTabelaEducacao in the database named glbPrefixoPPA & "PPA" and is correlated
        ' on cdReduzido = Receita.cdReceita, so a receita passes only if it is linked to one of
        ' that table's rows.
        If parCarregaEducacao.Registros.Locate(parCarregaEducacao.CampoSelecionado, "S") Then
            SQLEducacao &= " AND "
            SQLEducacao &= " EXISTS (SELECT 1 FROM RELGASTOSEDUCACAO"
            SQLEducacao &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo." & parTabelaEducacao & " AFS"
            SQLEducacao &= "   ON RELGASTOSEDUCACAO.idTipo = AFS.idTipo"
            SQLEducacao &= "  AND RELGASTOSEDUCACAO.idNivel = AFS.idNivel"
            SQLEducacao &= "  AND RELGASTOSEDUCACAO.idTipoEnsino = AFS.idTipoEnsino"
            SQLEducacao &= " WHERE RELGASTOSEDUCACAO.cdReduzido = Receita.cdReceita)"
        End If

        ' Same pattern for health, but the join also matches idTipoSaudeSUS alongside idTipo and
        ' idNivel.
        If parCarregaSaude.Registros.Locate(parCarregaSaude.CampoSelecionado, "S") Then
            SQLSaude &= " AND "
            SQLSaude &= " EXISTS (SELECT 1 FROM RelLRFGastosSaude"
            SQLSaude &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo." & parTabelaSaude & " AFS"
            SQLSaude &= "   ON RelLRFGastosSaude.idTipo = AFS.idTipo"
            SQLSaude &= "  AND RelLRFGastosSaude.idNivel = AFS.idNivel"
            SQLSaude &= "  AND RelLRFGastosSaude.idTipoSaudeSUS = AFS.idTipoSaudeSUS"
            SQLSaude &= " WHERE RelLRFGastosSaude.cdReduzido = Receita.cdReceita)"
        End If

        ' The rendimento join matches only idTipo and cdFuncao, with no level column, unlike the
        ' two clauses above.
        If parCarregaRendimento.Registros.Locate(parCarregaRendimento.CampoSelecionado, "S") Then
            SQLRendimento &= " AND "
            SQLRendimento &= " EXISTS (SELECT 1 FROM RelLRFAplicFinanceira"
            SQLRendimento &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo." & parTabelaRendimento & " AFS"
            SQLRendimento &= "   ON RelLRFAplicFinanceira.idTipo = AFS.idTipo"
            SQLRendimento &= "  AND RelLRFAplicFinanceira.cdFuncao = AFS.cdFuncao"
            SQLRendimento &= " WHERE RelLRFAplicFinanceira.cdReduzido = Receita.cdReceita)"
        End If

        SQLReceita = "               SELECT receita.cdreceita,"
        SQLReceita &= "             receita.cdunidadegestora,"
        SQLReceita &= "             receita.cdfonterecurso,"
        SQLReceita &= "             receita.cdAplicacao,"
        SQLReceita &= "             receita.cdNaturezaReceita,"
        SQLReceita &= "             receita.idNaturezaReceita"
        ' The alias Receita is referenced by the EXISTS subqueries, by the unit clauses and by the
        ' SQL that parFiltro returns, so it must not change.
        SQLReceita &= "        FROM Dataview_Receita Receita "

        ' UnidadeGestora is added as a comma join; its join condition is written after WHERE 1 =
        ' 1, so both If blocks have to test the same flag.
        If parUnidadeGestora.AdministracaoDireta Then
            SQLReceita &= "        , UnidadeGestora "
        End If

        ' Lets every later clause start with AND, whichever of them are present.
        SQLReceita &= "       WHERE 1 = 1 "

        ' AdministracaoDireta is tested first and wins when both flags are set. A non-consolidated
        ' group appends inGrupoUnidadeGestora directly after IN, so that text must already be a
        ' parenthesised list. A consolidated group adds no unit restriction at all.
        If parUnidadeGestora.AdministracaoDireta Then
            SQLReceita &= "      AND Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            SQLReceita &= "      AND idTipoInstituicao IN (1,2,7)"
        ElseIf Not parUnidadeGestora.Consolidado Then
            SQLReceita &= "      AND Receita.cdUnidadeGestora IN " & parUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' The filter text is appended unchanged, between the unit clause and the EXISTS clauses.
        SQLReceita &= parFiltro.fugRetornaSQLFiltro("Receita")

        ' Each EXISTS string is either empty or starts with " AND ", so this check only skips the
        ' empty ones.
        If Trim(SQLEducacao) <> "" Then
            SQLReceita &= SQLEducacao
        End If

        If Trim(SQLSaude) <> "" Then
            SQLReceita &= SQLSaude
        End If

        If Trim(SQLRendimento) <> "" Then
            SQLReceita &= SQLRendimento
        End If

        ' Orders by natureza code, then by receita code within each natureza.
        SQLReceita &= "    ORDER BY receita.cdNaturezaReceita, "
        SQLReceita &= "             receita.cdreceita"

        If supCreateRecordset(SQLReceita, _
                          0, _
                          glbDatabaseMvto, _
                          glbDatabaseMvtoODBC, _
                          TipoRecordset.Snapshot, _
                          glbPlataforma, _
                          lRs) Then

            parContainerDados.LoadFromRecordset(lRs, False)

            ObterReceitasPorFiltro = True
        End If

TrataErro:

    End Function

    ''' <summary>
    ''' parUnidadeGestora chooses among three cases: 9999 adds no unit filter; 9998 joins
    ''' UnidadeGestora and keeps idTipoInstituicao 1, 2 or 7; any other value restricts to that
    ''' unit. For example, cdReceita 15 with unit 3 gives "... WHERE cdReceita = 15 AND
    ''' Receita.cdUnidadeGestora = 3". The result is True whenever the query runs, even with zero
    ''' rows, so callers test EOF.
    ''' </summary>
    Public Function ObterReceita(ByRef parContainerDados As clsContainer, _
                                 ByVal parcdReceita As Integer, _
                                 parUnidadeGestora As Integer) As Boolean

        Dim SQL As String = ""
        Dim lRs As DAORecordset

        On Error GoTo TrataErro

        SQL = SQLBase()

        ' The JOIN has to precede WHERE, so the 9998 case is tested here and again after the WHERE
        ' clause.
        If parUnidadeGestora = 9998 Then
            SQL &= " INNER JOIN UnidadeGestora   "
            SQL &= " ON UnidadeGestora.cdUnidadeGestora = Receita.cdUnidadeGestora"
        End If

        SQL &= " WHERE cdReceita = "
        SQL &= parcdReceita

        If parUnidadeGestora <> 9999 Then

            If parUnidadeGestora = 9998 Then
                SQL &= " AND UnidadeGestora.idTipoInstituicao IN (1,2,7) "
            Else

                SQL &= " AND Receita.cdUnidadeGestora = " & parUnidadeGestora

            End If
        End If


        If supCreateRecordset(SQL, _
                          0, _
                          glbDatabaseMvto, _
                          glbDatabaseMvtoODBC, _
                          TipoRecordset.Snapshot, _
                          glbPlataforma, _
                          lRs) Then

            parContainerDados.LoadFromRecordset(lRs, False)

            ObterReceita = True

        End If

TrataErro:

    End Function

    ''' <summary>
    ''' Mirrors ObterReceita, but filters on idNaturezaReceita, so it can return several receitas,
    ''' one per row.
    ''' </summary>
    Public Function ObterReceitaPorNaturezaSQL(ByVal parContainerDados As clsContainer, _
                                                ByVal parNaturezaReceitaId As Integer, _
                                                parUnidadeGestora As Integer) As Boolean

        Dim SQL As String = ""
        Dim lRs As DAORecordset

        On Error GoTo TrataErro

        SQL = SQLBase()

        If parUnidadeGestora = 9998 Then
            SQL &= " INNER JOIN UnidadeGestora   "
            SQL &= " ON UnidadeGestora.cdUnidadeGestora = Receita.cdUnidadeGestora"
        End If

        SQL &= " WHERE idNaturezaReceita = "
        SQL &= parNaturezaReceitaId

        If parUnidadeGestora <> 9999 Then

            If parUnidadeGestora = 9998 Then
                SQL &= " AND UnidadeGestora.idTipoInstituicao IN (1,2,7) "
            Else

                SQL &= " AND Receita.cdUnidadeGestora = " & parUnidadeGestora

            End If
        End If


        If supCreateRecordset(SQL, _
                          0, _
                          glbDatabaseMvto, _
                          glbDatabaseMvtoODBC, _
                          TipoRecordset.Snapshot, _
                          glbPlataforma, _
                          lRs) Then

            parContainerDados.LoadFromRecordset(lRs, False)

            ObterReceitaPorNaturezaSQL = True

        End If

TrataErro:

    End Function




    ''' <summary>
    ''' Returns only SELECT and FROM, with no WHERE clause, so callers append joins and conditions
    ''' after the Receita alias. The wrappers below map cdUnidadeGestora, idNaturezaReceita,
    ''' cdNaturezaReceita, dsNaturezaReceita, cdFonteRecurso and cdAplicacao from these columns.
    ''' </summary>
    Private Function SQLBase() As String

        SQLBase = "         SELECT cdUnidadeGestora, " _
                & "       cdReceita, " _
                & "       idDividaAtiva, " _
                & "       pcSegExercicio, " _
                & "       pcTerExercicio, " _
                & "       pcQuaExercicio, " _
                & "       pcQuiExercicio, " _
                & "       idRendaLocal, " _
                & "       idOrigemTributaria, " _
                & "       cdElencoPadraoTC, " _
                & "       idContaRedutora, " _
                & "       cdFonteRecurso, " _
                & "       idVinculoContrato, " _
                & "       idNaturezaReceita, " _
                & "       cdNaturezaReceita, " _
                & "       dsNaturezaReceita, " _
                & "       dsDetalhadaNaturezaReceita, " _
                & "       dsFonteRecurso, " _
                & "       cdAplicacao, " _
                & "       cdAplicacaoTC, " _
                & "       nmAplicacao, " _
                & "       ID" _
                & " FROM  Dataview_Receita Receita"

    End Function

    ''' <summary>
    ''' Returns Nothing when the query fails or finds no row. With 9998 or 9999 several rows can
    ''' match, and only the first is used. The unit is read from that row rather than from the
    ''' parameter, so the object carries the receita's actual unit.
    ''' </summary>
    Public Function ObterReceitaPorId(ByVal parcdReceita As Integer, _
                                       ByVal parCdUnidadeGestora As Integer) As clsReceita

        Dim cRegistros As New SULibrary.clsContainer

        If ObterReceita(cRegistros, parcdReceita, parCdUnidadeGestora) Then
            If Not cRegistros.EOF Then

                Dim novaReceita As clsReceita
                novaReceita = New clsReceita

                novaReceita.Inicializar(parcdReceita, cRegistros.FieldByName("cdUnidadeGestora").AsInteger)
                novaReceita.NaturezaReceitaId = cRegistros.FieldByName("idNaturezaReceita").AsString
                novaReceita.NaturezaReceita = cRegistros.FieldByName("cdNaturezaReceita").AsString
                novaReceita.NaturezaReceiraDescricao = cRegistros.FieldByName("dsNaturezaReceita").AsString
                novaReceita.FonteRecurso = cRegistros.FieldByName("cdFonteRecurso").AsInteger
                novaReceita.CodigoAplicacao = cRegistros.FieldByName("cdAplicacao").AsInteger

                ObterReceitaPorId = novaReceita

            End If
        End If
    End Function

    ''' <summary>
    ''' Adds one clsReceita per row to the caller's Collection, keyed by cdReceita as a string.
    ''' Collection.Add raises an error on a key already present, and there is no handler here, so
    ''' that error reaches the caller. Unlike ObterReceitaPorId, each object gets
    ''' parCdUnidadeGestora as its unit, so with 9998 or 9999 it carries that code.
    ''' </summary>
    Public Function ObterReceitaPorNatureza(ByVal parNaturezaReceitaId As Integer, _
                                            ByVal parCdUnidadeGestora As Integer, _
                                            ByVal parListaNaturezasReceitas As Collection) As Boolean

        Dim cRegistros As New SULibrary.clsContainer
        Dim novaReceita As clsReceita

        If ObterReceitaPorNaturezaSQL(cRegistros, parNaturezaReceitaId, parCdUnidadeGestora) Then
            ' Query failure and an empty result both give False and leave the list untouched.
            If cRegistros.EOF Then
                ObterReceitaPorNatureza = False
                Exit Function
            End If
        Else
            ObterReceitaPorNatureza = False
            Exit Function
        End If


        Do While Not cRegistros.EOF
            novaReceita = New clsReceita

            novaReceita.Inicializar(cRegistros.FieldByName("cdReceita").AsString, parCdUnidadeGestora)
            novaReceita.NaturezaReceitaId = cRegistros.FieldByName("idNaturezaReceita").AsString
            novaReceita.NaturezaReceita = cRegistros.FieldByName("cdNaturezaReceita").AsString
            novaReceita.NaturezaReceiraDescricao = cRegistros.FieldByName("dsNaturezaReceita").AsString
            novaReceita.FonteRecurso = cRegistros.FieldByName("cdFonteRecurso").AsInteger
            novaReceita.CodigoAplicacao = cRegistros.FieldByName("cdAplicacao").AsInteger

            parListaNaturezasReceitas.Add(novaReceita, cRegistros.FieldByName("cdReceita").AsString)

            cRegistros.MoveNext()

        Loop

        ObterReceitaPorNatureza = True

    End Function


    ''' <summary>
    ''' Builds the rule service for 1 January of the movement year, obtains the SQL listing the
    ''' contribution naturezas, and gathers the receitas of each into lListacompleta before copying
    ''' them to parListaReceitas. The result is True once the naturezas query succeeds, even with no
    ''' rows. The result of each ObterReceitaPorNatureza call is ignored, so a natureza with no
    ''' receitas is skipped.
    ''' </summary>
    Public Function ObterReceitasdeContribuicaoparaRPPS(ByVal parCdUnidadeGestora As Integer, _
                                                        ByVal parListaReceitas As Collection) As Boolean

        Dim lListacompleta As New Collection
        Dim lRs As DAORecordset
        Dim novaReceita As clsReceita
        Dim lNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV

        lNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV
        ' The date is built as the text "01/01/" plus the year of glbDtMovimento and converted
        ' with CDate6; the other arguments name the PPA database prefix and the NaturezaReceita
        ' table.
        lNaturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento)), _
                                             glbPrefixoPPA & "PPA.dbo.", "NaturezaReceita", TipoExercicio.ExercicioAtual)

        If supConsultaSQL(lNaturezaReceitaRegraSRV.ObterSQLNaturezasdeContribuicaoparaRPPS, _
                              0, _
                              glbDatabaseMvtoODBC, _
                              lRs) Then

            If Not lRs.EOF Then

                Do While Not lRs.EOF

                    ' Every natureza writes into the same lListacompleta, so a cdReceita returned
                    ' under two naturezas raises on the duplicate Collection key. That error is
                    ' not caught in this method.
                    Call ObterReceitaPorNatureza(lRs.Item("idNaturezaReceita").Value, _
                                                         parCdUnidadeGestora, _
                                                         lListacompleta)
                    lRs.MoveNext()

                Loop

                If lListacompleta IsNot Nothing Then
                    For Each novaReceita In lListacompleta

                        ' The key is ReceitaId as a string, so parListaReceitas must not already
                        ' hold any of these receitas.
                        parListaReceitas.Add(novaReceita, CStr(novaReceita.ReceitaId))

                    Next

                End If

                lListacompleta = Nothing

            End If

            ObterReceitasdeContribuicaoparaRPPS = True

        End If


    End Function


    ''' <summary>
    ''' Loads every row of SQLBase with no WHERE clause, so receitas of all units go into the
    ''' dictionary, keyed by ReceitaId. The result is False when the dictionary is Nothing or the
    ''' load fails. Dictionary.Add throws on a key already present, whether it came from an earlier
    ''' call or from a second row with the same cdReceita.
    ''' </summary>
    Public Function ObterReceitas(ByVal parcdUnidadeGestora As Short, _
                                  ByVal parDicionariodeReceitas As System.Collections.Generic.Dictionary(Of Integer, clsReceita)) As Boolean

        Dim cRegistros As New SULibrary.clsContainer
        Dim novaReceita As clsReceita

        If parDicionariodeReceitas Is Nothing Then
            ObterReceitas = False
            Exit Function
        End If

        If Not cRegistros.LoadFromSQL(SQLBase(), glbDatabaseMvtoODBC, 0, False) Then
            ObterReceitas = False
            Exit Function
        End If

        Do While Not cRegistros.EOF

            novaReceita = New clsReceita
            novaReceita.Inicializar(cRegistros.FieldByName("cdReceita").AsString, cRegistros.FieldByName("cdUnidadeGestora").AsShort)
            novaReceita.NaturezaReceitaId = cRegistros.FieldByName("idNaturezaReceita").AsString
            novaReceita.NaturezaReceita = cRegistros.FieldByName("cdNaturezaReceita").AsString
            novaReceita.NaturezaReceiraDescricao = cRegistros.FieldByName("dsNaturezaReceita").AsString
            novaReceita.FonteRecurso = cRegistros.FieldByName("cdFonteRecurso").AsInteger
            novaReceita.CodigoAplicacao = cRegistros.FieldByName("cdAplicacao").AsInteger

            parDicionariodeReceitas.Add(novaReceita.ReceitaId, novaReceita)

            cRegistros.MoveNext()

        Loop

        ObterReceitas = True

    End Function

    'INC000004300 - Montar Rotina De Envio De Balancete E Ajustes - Inicio
    Public Function ObterReceitasDuplicadas() As DAORecordset
        ' The subquery groups by unit, natureza id, natureza code and fonte and keeps groups with
        ' more than one row. The join back matches unit, natureza id and fonte, so every row of
        ' such a group is returned; for example, two rows with unit 1, natureza id 10 and fonte 5
        ' both appear. On failure the message is passed to sugRepassaMensagemExcecao, and lRs is
        ' still returned as the call left it.
        Dim lRs As DAORecordset

        ' Obtém as receitas duplicadas
        If Not supConsultaSQL(" SELECT dataview_receita.cdUnidadeGestora, dataview_receita.cdReceita, dataview_receita.cdNaturezaReceita,  " & _
                              " " & vbTab & "dataview_receita.dsNaturezaReceita, dataview_receita.cdFonteRecurso, cdAplicacao, idContaRedutora " & _
                              " FROM ( " & _
                              "         SELECT cdUnidadeGestora, idNaturezaReceita, cdNaturezaReceita, cdFonteRecurso " & _
                              "         FROM dataview_receita " & _
                              "         GROUP BY cdUnidadeGestora, idNaturezaReceita, cdNaturezaReceita, cdFonteRecurso " & _
                              "         HAVING COUNT(*)>1  " & _
                              "     ) receita_duplicada " & _
                              " INNER JOIN dataview_receita  " & _
                              " " & vbTab & "ON dataview_receita.cdUnidadeGestora = receita_duplicada.cdUnidadeGestora AND " & _
                              " " & vbTab & vbTab & "dataview_receita.idNaturezaReceita = receita_duplicada.idNaturezaReceita AND " & _
                              " " & vbTab & vbTab & "dataview_receita.cdFonteRecurso = receita_duplicada.cdFonteRecurso " _
                            , 512 Or 0, glbDatabaseMvtoODBC, lRs) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível consultar as informações da receita.")
        End If
        'INC000004300 - Montar Rotina De Envio De Balancete E Ajustes - Fim
        Return lRs
    End Function
End Class
