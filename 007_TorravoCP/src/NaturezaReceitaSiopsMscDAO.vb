' Loads, saves and builds SQL for the SIOPS/MSC revenue natures, implementing INaturezaReceitaDAO
' on top of a generic NaturezaDAO. Inicializar stores the vigência date and relationship type and
' fixes the origin to Siops_MSC. The other methods pass these three fields to a newly initialised
' NaturezaDAO or NaturezaReceitaSistemaDAO, so Inicializar needs to run first. The read methods
' run the NaturezaDAO query through supConsultaSQL, load the rows into a clsContainer, fill
' business objects with PreencherNaturezaUsandoContainer and attach related system natures found
' by funObterNaturezaEmListaPorId. The remaining methods build query text: natureza lists that
' leave out codes starting with 4.9, and per-code sums of forecast, realised and deduction amounts
' for a bimester.
Partial Public Class NaturezaReceitaSiopsMscDAO
    Implements INaturezaReceitaDAO


    ''' <summary>
    ''' Set only by Inicializar. Until then the date is the Date default, and every DAO built by
    ''' this class would be initialised with it.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Always Siops_MSC once Inicializar has run. Passed to each NaturezaDAO and
    ''' NaturezaReceitaSistemaDAO this class creates.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    Private glfTipoRelacionamento As enuTipoRelacionamento


    ''' <summary>
    ''' Returns the same value as glfDataVigencia. ObterNaturezas reads the date through this
    ''' property instead of the field.
    ''' </summary>
    Public ReadOnly Property DataVigencia As Date
        Get
            DataVigencia = glfDataVigencia
        End Get
    End Property
    ''' <summary>
    ''' Only stores state and has no failure path, so it returns True on every call. The origin is
    ''' not a parameter and is forced to Siops_MSC.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parTipoRelacionamento As enuTipoRelacionamento) As Boolean Implements INaturezaReceitaDAO.Inicializar

        glfDataVigencia = parDataVigencia
        glfTipoRelacionamento = parTipoRelacionamento
        glfOrigemNatureza = enuOrigemNatureza.Siops_MSC


        Inicializar = True

    End Function
    ''' <summary>
    ''' Returns False if either the system-nature list or the natureza query fails. parNatureza is
    ''' replaced with a new object before either step, so the caller's previous object is discarded
    ''' even on failure.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca, ByRef parNatureza As INaturezaNegocio, parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaReceitaDAO.ObterNaturezaPorCodigo
        Dim lclrecNatureza As DAORecordset
        Dim lclDAONatureza As New NaturezaDAO
        Dim lclnaturezaReceitaSistema As NaturezaReceitaSistema
        Dim lclColNaturezasSistema As New Collection

        Dim lclContainerNaturezaReceita As New clsContainer
        Dim lclIDNatureza As Integer
        Dim lclListaIdsExistente As String = " "
        Dim lclIdNaturezaStr As String

        parNatureza = New NaturezaReceitaSiopsMsc

        ' The DAO is initialised only so it can produce SQL text for this origin, date and
        ' relationship type. The query itself is run by supConsultaSQL below.
        lclDAONatureza.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        ' Every system nature for the same date, origin and type is loaded up front. The loop
        ' below can then resolve related ids in memory instead of querying once per row.
        If Not New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento).ObterNaturezas(enuTipoBusca.Todas, lclColNaturezasSistema) Then
            ObterNaturezaPorCodigo = False
            Exit Function
        End If

        ' The deduction filter begins with AND, so the NaturezaDAO SQL must end inside a WHERE
        ' clause with no ORDER BY after it.
        If Not supConsultaSQL(lclDAONatureza.SQLObterNaturezaPorCodigo(parCodigoNatureza, parTipoBusca) & SQLObterFiltroNaturezasDeducacao, 0, glbDataBasePAODBC, lclrecNatureza) Then
            ObterNaturezaPorCodigo = False
            Exit Function
        End If

        lclContainerNaturezaReceita.LoadFromRecordset(lclrecNatureza, False)

        ' Fields are filled from the container's current row only, which is the first row right
        ' after loading. The remaining rows are used only for their related-nature ids.
        PreencherNaturezaUsandoContainer(parNatureza, lclContainerNaturezaReceita)

        If parBuscaNaturezasRelacionadas Then

            With lclContainerNaturezaReceita

                ' The loop starts at the row already used for the fields. Each row can carry one
                ' ID_NATUREZA_RELACIONADA; zero or a negative value means no related nature on
                ' that row.
                While Not .EOF

                    lclIDNatureza = .FieldByName("ID_NATUREZA_RELACIONADA").AsInteger
                    If lclIDNatureza > 0 Then
                        lclnaturezaReceitaSistema = funObterNaturezaEmListaPorId(lclIDNatureza, lclColNaturezasSistema)

                        If lclnaturezaReceitaSistema Is Nothing Then
                            ' A related id that is missing from the system list stops the call
                            ' with error 9991. The function does not return False in this case.
                            Err.Raise(9991, "NaturezaReceitaSiopsMscDAO", "Não foi possível encontrar Natureza de Despesa com o id:" & lclIDNatureza)
                        End If

                        ' Ids are wrapped in spaces so InStr matches whole ids only. With a list
                        ' of " 5 12 ", searching for " 1 " does not match inside 12, and searching
                        ' for " 12 " does.
                        lclIdNaturezaStr = " " & lclIDNatureza & " "
                        If InStr(lclListaIdsExistente, lclIdNaturezaStr) = 0 Then
                            ' The collection key is the trimmed id. The string check keeps Add
                            ' from raising a duplicate-key error when several rows repeat the same
                            ' related id.
                            parNatureza.NaturezasRelacionadas.Add(lclnaturezaReceitaSistema, Trim$(lclIDNatureza))
                            lclListaIdsExistente = lclListaIdsExistente & lclIDNatureza & " "
                        End If
                    End If

                    .MoveNext()
                End While

            End With
        End If

        ObterNaturezaPorCodigo = True
    End Function

    ''' <summary>
    ''' Saves natures that have not been saved yet, each code once. The first object seen for a code
    ''' wins, and later objects with the same CodigoNatureza are ignored.
    ''' </summary>
    Public Function GravarListaNaturezaReceitaSiopsMsc(parNaturezas As Collection) As Boolean
        Dim lclVB6Dictionary As VB6Dictionary
        Dim lclKey, lclErroMsg
        Dim lclNaturezaDAO As NaturezaDAO, lclNatureza As INaturezaNegocio
        Dim lclNaturezaSiopsMsc As Natureza
        Dim lclColNaturezas As New Collection

        On Error GoTo L0

        lclVB6Dictionary = New VB6Dictionary
        lclNaturezaDAO = New NaturezaDAO

        ' Each item must implement INaturezaNegocio. Its inner Natureza supplies both the
        ' dictionary key and the object that is finally written.
        For Each lclNatureza In parNaturezas
            If Not lclVB6Dictionary.Exists(lclNatureza.Natureza.CodigoNatureza) Then
                Call lclVB6Dictionary.Add(lclNatureza.Natureza.CodigoNatureza, lclNatureza)
            End If
        Next

        For Each lclKey In lclVB6Dictionary
            lclNatureza = lclVB6Dictionary(lclKey)

            ' Natures whose JaFoiGravada flag is already set are skipped, so only new ones reach
            ' GravarListaNatureza.
            If Not lclNatureza.Natureza.JaFoiGravada Then
                lclColNaturezas.Add(lclNatureza.Natureza)
            End If
        Next


        ' The save DAO is initialised only here, with the same date, origin and type as the reads.
        ' A False from either call does not return False; it falls through to L0.
        If lclNaturezaDAO.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            If lclNaturezaDAO.GravarListaNatureza(lclColNaturezas) Then
                GravarListaNaturezaReceitaSiopsMsc = True
                Exit Function
            End If
        End If

' Reached both by errors and by a False from the save path, and re-raises whatever is in Err to
' the caller.
L0:
        'Trata o erro
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    Private Function SQLObterOrdenacaoNatureza() As String
        ' Kept separate so SQLObterTodasNaturezas can place it after the deduction filter, because
        ' ORDER BY must come last in the statement.
        SQLObterOrdenacaoNatureza = " ORDER BY N.CODIGO "
    End Function
    Private Function SQLObterFiltroNaturezasDeducacao() As String
        ' Removes every natureza whose code starts with 4.9. It is appended to queries that
        ' already contain a WHERE clause.
        SQLObterFiltroNaturezasDeducacao = " AND N.CODIGO NOT LIKE '4.9%' "
    End Function
    ''' <summary>
    ''' Builds the text as base query, then filter, then optional ORDER BY, joined with line breaks.
    ''' Passing False gives a statement that callers can still extend or wrap.
    ''' </summary>
    Public Function SQLObterTodasNaturezas(Optional ordenarConsulta As Boolean = True) As String
        Dim lclDAONatureza As New NaturezaDAO

        lclDAONatureza.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
        Dim lclSQL = lclDAONatureza.SQLObterTodasNaturezas() & vbCrLf & SQLObterFiltroNaturezasDeducacao()
        If ordenarConsulta Then lclSQL &= vbCrLf & SQLObterOrdenacaoNatureza()

        SQLObterTodasNaturezas = lclSQL

    End Function

    ''' <summary>
    ''' Same composition as SQLObterTodasNaturezas but starting from the analytic-only base query,
    ''' and it never adds an ORDER BY.
    ''' </summary>
    Public Function SQLObterTodasNaturezasAnaliticas() As String
        Dim lclDAONatureza As New NaturezaDAO

        lclDAONatureza.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
        SQLObterTodasNaturezasAnaliticas = lclDAONatureza.SQLObterTodasNaturezasAnaliticas & vbCrLf & SQLObterFiltroNaturezasDeducacao()
    End Function

    ''' <summary>
    ''' Reads the container's current row into the nature's inner Natureza object. On EOF it returns
    ''' without touching the object, so an empty result leaves the default values in place.
    ''' </summary>
    Private Sub PreencherNaturezaUsandoContainer(parNaturezaReceitaSiopsMsc As INaturezaNegocio, parContainerNatureza As clsContainer)
        If parContainerNatureza.EOF Then Exit Sub


        parNaturezaReceitaSiopsMsc.Natureza.idNatureza = parContainerNatureza.FieldByName("NATUREZAID").AsInteger
        parNaturezaReceitaSiopsMsc.Natureza.CodigoNatureza = parContainerNatureza.FieldByName("Codigo").AsString
        parNaturezaReceitaSiopsMsc.Natureza.Descricao = parContainerNatureza.FieldByName("Descricao").AsString
        parNaturezaReceitaSiopsMsc.Natureza.Ativada = parContainerNatureza.FieldByName("Ativada").AsString
        parNaturezaReceitaSiopsMsc.Natureza.IdNaturezaNivel = parContainerNatureza.FieldByName("NATUREZANIVELID").AsInteger
        parNaturezaReceitaSiopsMsc.Natureza.Tipo = parContainerNatureza.FieldByName("Tipo").AsString
        ' A row counts as the last level exactly when Tipo is "A". The same value is also stored
        ' as Tipo on the line above.
        parNaturezaReceitaSiopsMsc.Natureza.EhUltimoNivel = (parContainerNatureza.FieldByName("Tipo").AsString = "A")
    End Sub

    ''' <summary>
    ''' Adds one object per distinct NATUREZAID to parNaturezas, keyed by the trimmed id, and
    ''' attaches the related system natures found on that id's rows. The query is run with its third
    ''' argument set to False.
    ''' </summary>
    Public Function ObterNaturezas(parTipoBusca As enuTipoBusca,
                                    parNivelNatureza As enuNivelNatureza,
                                    parNaturezas As Collection,
                                    Optional ByRef parMensagem As String = "") As Boolean Implements INaturezaReceitaDAO.ObterNaturezas
        Dim lclrecNaturezas As DAORecordset
        Dim lclIDNatureza As String = ""
        Dim lclRSContainer As clsContainer

        Dim lclDAONatureza As NaturezaDAO
        Dim lclColNaturezasSistema As New Collection
        Dim lclNaturezaReceitaSistema As NaturezaReceitaSistema

        ' Maps each trimmed NATUREZAID to the object already created for it. Rows that repeat an
        ' id, one per related nature, then update that object instead of creating a new one.
        Dim lclContainerCustomizado As New VB6Dictionary

        Dim lclNaturezaReceitaSiopsMsc As INaturezaNegocio
        Dim lclIDNaturezaRelacionada As Integer
        Dim lclListaIdsExistente As String = " "
        Dim lclNaturezaSistemaDAO As NaturezaReceitaSistemaDAO

        On Error GoTo L1

        lclContainerCustomizado = New VB6Dictionary

        ' With NaoRelacionadas the system list is not loaded and stays empty. With any other
        ' search type it is loaded in full, for the same lookup used in ObterNaturezaPorCodigo.
        If parTipoBusca <> enuTipoBusca.NaoRelacionadas Then
            lclNaturezaSistemaDAO = New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)
            If Not lclNaturezaSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, lclColNaturezasSistema) Then
                GoTo L1
            End If
        End If

        Dim containerSql = New clsContainer
        lclDAONatureza = New NaturezaDAO

        If Not lclDAONatureza.Inicializar(enuTipoNatureza.Receita, DataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            ' Leaves with the default False result. This path does not go through the L1 handler.
            Exit Function
        End If

        If Not supConsultaSQL(lclDAONatureza.SQLObterNaturezas(parTipoBusca, parNivelNatureza, False), 0, glbDataBasePAODBC, lclrecNaturezas) Then
            GoTo L1
        End If

        containerSql.LoadFromRecordset(lclrecNaturezas, False)

        With containerSql

            While Not .EOF

                lclIDNatureza = .FieldByName("NATUREZAID").AsString

                ' The first row for an id creates and fills the object. The object is added both
                ' to the caller's collection and to the lookup dictionary under the same trimmed
                ' key.
                If Not lclContainerCustomizado.Exists(Trim$(lclIDNatureza)) Then
                    lclNaturezaReceitaSiopsMsc = New NaturezaReceitaSiops
                    lclNaturezaReceitaSiopsMsc.Natureza.Inicializar(DataVigencia)

                    Call PreencherNaturezaUsandoContainer(lclNaturezaReceitaSiopsMsc, containerSql)

                    Call parNaturezas.Add(lclNaturezaReceitaSiopsMsc, Trim$(lclIDNatureza))

                    Call lclContainerCustomizado.Add(Trim$(lclIDNatureza), lclNaturezaReceitaSiopsMsc)
                End If

                ' Re-fetches the object for the current id whether it was just created or already
                ' existed. The related-nature step below always updates the right object.
                lclNaturezaReceitaSiopsMsc = lclContainerCustomizado(lclIDNatureza)

                lclIDNaturezaRelacionada = .FieldByName("ID_NATUREZA_RELACIONADA").AsInteger

                If lclIDNaturezaRelacionada > 0 Then
                    lclNaturezaReceitaSistema = funObterNaturezaEmListaPorId(lclIDNaturezaRelacionada, lclColNaturezasSistema)
                    If lclNaturezaReceitaSistema Is Nothing Then
                        Err.Raise(9991, "NaturezaReceitaSiopsMscDAO", "Não foi possível encontrar Natureza de Despesa com o id:" & lclIDNaturezaRelacionada)
                    End If

                    ' lclListaIdsExistente is shared by all rows of the query, not reset per
                    ' natureza. A given related id is therefore attached only to the first
                    ' natureza whose row carries it.
                    If InStr(lclListaIdsExistente, " " & lclIDNaturezaRelacionada & " ") = 0 Then

                        lclNaturezaReceitaSiopsMsc.NaturezasRelacionadas.Add(lclNaturezaReceitaSistema, Trim$(lclIDNaturezaRelacionada))
                        lclListaIdsExistente = lclListaIdsExistente & lclIDNaturezaRelacionada & " "

                    End If
                End If

                .MoveNext()
            End While

        End With

        lclrecNaturezas.Close()

        ObterNaturezas = True
        Exit Function

' Shared error exit for the failed load steps and any runtime error. It closes the recordset and
' re-raises the current error to the caller.
L1:
        lclrecNaturezas.Close()
        'Trata o erro
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume
    End Function

    Public Function existeOcorrenciaCadastrada() As Boolean
        ' Returns True when at least one occurrence row exists for a revenue nature whose vigência
        ' covers glfDataVigencia. A failed query gives False, the same result as finding no rows.
        Dim lclrecNaturezas As DAORecordset
        ' Se mudar vigencia ou preencher via "gerar relacionamento pela base Origem"
        ' existira uma inconsistencia. Sempre verificará nos dados originais da Base de Origem.
        If Not supConsultaSQL(
        "  SELECT TOP 1 1                                                                " &
        "   FROM NATUREZA_OCORRENCIA ocorrencia                                         " &
        "   JOIN NATUREZA Nat ON ocorrencia.ID_NATUREZA = Nat.ID                        " &
        "   JOIN NATUREZA_NIVEL Niv ON Nat.ID_NATUREZA_NIVEL = Niv.ID                   " &
        "   JOIN NATUREZA_VIGENCIA Vig ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID             " &
        "    and " & funSQLAjustaData(glfDataVigencia) & "                              " &
        "        BETWEEN VIG.DATA_INICIO_VIGENCIA and VIG.DATA_FINAL_VIGENCIA           " &
        "   JOIN NATUREZA_TIPO_ORIGEM TpOrig ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID " &
        "   JOIN NATUREZA_ORIGEM Origem ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID        " &
        "   JOIN NATUREZA_TIPO Tipo ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID                " &
        "  WHERE Origem.ID = " & enuOrigemNatureza.EstruturaNatureza & "          " &
        "    AND Tipo.ID = " & enuTipoNatureza.Receita & "              ", enuTipoSQLOpcoes.SQL_Padrao, glbDataBasePAODBC, lclrecNaturezas) Then

            existeOcorrenciaCadastrada = False
            Exit Function
        End If

        ' TOP 1 limits the result to a single row, so only its presence matters.
        existeOcorrenciaCadastrada = Not lclrecNaturezas.EOF

    End Function

    ''' <summary>
    ''' Returns one row per SIOPS nature code with summed values. The inner queries are combined
    ''' with UNION ALL and zero-filled columns, so the outer SUM merges current-year and next-year
    ''' amounts into a single row per code.
    ''' </summary>
    Public Function obterSQLValoresNaturezaReceita(parDataInicioBimestre As Date,
                                                   parDataFimBimestre As Date,
                                                   parCdUnidadeGestora As Short,
                                                   parBuscaValoresProximoExercicio As Boolean) As String

        Dim lclSQL As String
        ' Valor Previsto = lote com as Dotações Iniciais
        ' Valor Atualizado = lote com as Dotações Atualizadas
        ' Valor realizado = lançamento da movimentação
        lclSQL = " SELECT NaturezaReceitaSIOPS                    AS NaturezaReceitaSIOPS "
        ' Each inner SELECT must expose these columns in the same order, because the outer query
        ' groups by code and description and sums the rest.
        lclSQL &= "       ,DescricaoNaturezaReceita               AS DescricaoNaturezaReceita "
        lclSQL &= "       ,SUM(vlPrevisaoReceitaBruta)            AS vlPrevisaoReceitaBruta "
        lclSQL &= "       ,SUM(vlPrevisaoAtualizadaReceitaBruta)  AS vlPrevisaoAtualizadaReceitaBruta "
        lclSQL &= "       ,SUM(vlReceitaRealizadaBruta)           AS vlReceitaRealizadaBruta "
        lclSQL &= "       ,SUM(vlDeducoesAno)                     AS vlDeducoesAno "
        lclSQL &= "       ,SUM(vlDeducaoesFUNDEB)                 AS vlDeducaoesFUNDEB "
        lclSQL &= "       ,SUM(vlPrevisaoReceitaBrutaProximoAno)  AS vlPrevisaoReceitaBrutaProximoAno "
        lclSQL &= " FROM( "
        lclSQL &= "     SELECT NaturezaReceitaSIOPS             AS NaturezaReceitaSIOPS"
        lclSQL &= "           ,DescricaoNaturezaReceitaSIOPS    AS DescricaoNaturezaReceita"
        lclSQL &= "           ,vlPrevisaoReceitaBruta           AS vlPrevisaoReceitaBruta"
        lclSQL &= "           ,vlPrevisaoAtualizadaReceitaBruta AS vlPrevisaoAtualizadaReceitaBruta"
        lclSQL &= "           ,vlReceitaRealizadaBruta          AS vlReceitaRealizadaBruta"
        lclSQL &= "           ,vlDeducoesAno                    AS vlDeducoesAno"
        lclSQL &= "           ,vlDedFUNDEB                      AS vlDeducaoesFUNDEB"
        lclSQL &= "           ,0                                AS vlPrevisaoReceitaBrutaProximoAno"
        lclSQL &= "     FROM ( "
        lclSQL &= "         SELECT EN_SIOPS_MSC.CODIGO_NATUREZA AS NaturezaReceitaSIOPS "
        lclSQL &= "               ,EN_SIOPS_MSC.DESCRICAO_NATUREZA AS DescricaoNaturezaReceitaSIOPS "
        lclSQL &= "               ,(DSR.vlOI_ReceitaMenosEstorno) AS vlPrevisaoReceitaBruta "
        ' The updated forecast is the initial forecast plus the RR component, both net of
        ' reversals. For example, 1000 and 200 give 1200.
        lclSQL &= "               ,(DSR.vlOI_ReceitaMenosEstorno + DSR.vlRR_ReceitaMenosEstorno) AS vlPrevisaoAtualizadaReceitaBruta "
        lclSQL &= "               ,(DSR.vlReceitaArrecadadaBruta) AS vlReceitaRealizadaBruta "
        ' The deductions for the year add six components. The FUNDEB deduction is kept in its own
        ' column instead.
        lclSQL &= "               ,(dsr.vlDedRenuncia + dsr.vlDedRestituicao + dsr.vlDedDescontoConcedido + dsr.vlDedCompensacao + dsr.vlDedOutrasDeducoes + dsr.vlDedRetificacao) AS vlDeducoesAno "
        lclSQL &= "               ,(dsr.vlDedFUNDEB) AS vlDedFUNDEB "

        ' Returns 1 only when the natureza's id appears as a parent in the hierarchy with exactly
        ' one matching child row. Otherwise the subquery has no rows and yields NULL, and the
        ' filter on ehUltimonivel = 1 drops the row.
        lclSQL &= "               ,( "
        lclSQL &= "                   SELECT 1 "
        lclSQL &= $"                  FROM   {glbPrefixoPPA}ppa.dbo.ppahierarquianaturezareceita HN "
        lclSQL &= "                   INNER  JOIN dataview_natureza_receita VIEW_DNR ON view_dnr.idnaturezareceita = hn.idnaturezareceita "
        lclSQL &= "                   WHERE  dnr.idNaturezaReceita = hn.idNaturezaReceitaPai "
        lclSQL &= "                   GROUP  BY hn.idnaturezareceitapai "
        lclSQL &= "                   HAVING Count(*) = 1 "
        lclSQL &= "                 ) ehUltimonivel "

        lclSQL &= "         FROM DATAVIEW_SALDO_RECEITA DSR "
        lclSQL &= "         INNER JOIN DATAVIEW_NATUREZA_RECEITA DNR ON DNR.cdNaturezaReceita = DSR.cdNaturezaReceita "
        lclSQL &= "         INNER JOIN DATAVIEW_Natureza_Receita_Relacionada NRR ON NRR.ID_NATUREZA_RECEITA_TORRAVO = DSR.idNaturezaReceita "
        lclSQL &= $"        INNER JOIN {glbPrefixoPPA}ppa.dbo.NATUREZA_HIERARQUIA NH ON NH.ID_NATUREZA_FILHO = NRR.ID_NATUREZA_RECEITA "
        lclSQL &= $"        INNER JOIN {glbPrefixoPPA}ppa.dbo.DATAVIEW_ESTRUTURA_NATUREZA EN_MSC_PAI ON EN_MSC_PAI.ID_NATUREZA = NH.ID_NATUREZA_PAI "
        lclSQL &= $"        INNER JOIN {glbPrefixoPPA}ppa.dbo.DATAVIEW_ESTRUTURA_NATUREZA EN_SIOPS_MSC ON EN_SIOPS_MSC.CODIGO_NATUREZA = EN_MSC_PAI.CODIGO_NATUREZA "
        ' Movements are taken from January 1 of the bimester start year through the bimester end.
        ' For a bimester from 01/03/2023 to 30/04/2023 this covers 01/01/2023 to 30/04/2023.
        lclSQL &= "         WHERE DSR.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao("01/01/" & Year(parDataInicioBimestre)) & " AND " & funSQLAjustaData_SQLSemConversao(parDataFimBimestre)

        ' Only a value other than 9999 restricts the rows to one management unit. With 9999 no
        ' unit filter is added.
        If parCdUnidadeGestora <> 9999 Then
            lclSQL &= "       AND DSR.cdUnidadeGestora = " & parCdUnidadeGestora
        End If

        ' The bimester start date must fall inside the relationship's validity range, the nature's
        ' validity range and, below, the target structure nature's validity range.
        lclSQL &= $"          AND {funSQLAjustaData_SQLSemConversao(parDataInicioBimestre)}" & " BETWEEN NRR.DATA_INICIO_RELACIONAMENTO AND NRR.DATA_FINAL_RELACIONAMENTO "
        lclSQL &= $"          AND {funSQLAjustaData_SQLSemConversao(parDataInicioBimestre)}" & " BETWEEN NRR.DATA_INICIO_NATUREZA AND NRR.DATA_FINAL_NATUREZA "
        lclSQL &= "           AND NRR.BASE_ORIGEM = 'N' "
        lclSQL &= $"          AND NRR.ID_NATUREZA_ORIGEM = {enuOrigemNatureza.Siops_MSC} "
        lclSQL &= "           AND NRR.ATIVADA = 'S' "
        lclSQL &= $"          AND {funSQLAjustaData_SQLSemConversao(parDataInicioBimestre)}" & " BETWEEN EN_SIOPS_MSC.DATA_INICIO_NATUREZA AND EN_SIOPS_MSC.DATA_FINAL_NATUREZA "
        lclSQL &= $"          AND EN_SIOPS_MSC.ID_NATUREZA_ORIGEM = {enuOrigemNatureza.EstruturaNatureza} "
        ' Only target natures of type A are kept, the same value that
        ' PreencherNaturezaUsandoContainer treats as the last level.
        lclSQL &= "           AND EN_SIOPS_MSC.TIPO = 'A' "
        lclSQL &= "         ) N "
        lclSQL &= "     WHERE ehUltimonivel = 1 "


        ' Regra 17 - do documento ATUALIZACAO MATRIZ SALDO NOTA EXPLICATIVA (1).docx
        ' Usar o MSC do ano atual (ano do parDataFinal), para a natureza encontrada no ano seguinte (posterior ao parDataFinal) no MSC,
        ' buscando está natureza no MSC do próximo ano, realizar a soma do movimento financeiro (DSR).
        ' vlPrevisaoReceitaBrutaProximoAno
        If parBuscaValoresProximoExercicio Then

            ' The next-year branch reads another database. Its dates come from glbExercicio + 1,
            ' not from the bimester parameters.
            Dim lclSchemaBaseProximoExercicio As String
            Dim lclDataInicioProximoExercicio As New Date(glbExercicio + 1, 1, 1)
            Dim lclDataFimProximoExercicio As New Date(glbExercicio + 1, 12, 31)

            ' Drops the last three characters of glbPrefixoSql and appends the next year's last
            ' two digits plus "_cpe" and the full year. With glbExercicio 2023 and a prefix
            ' "base23_", the result is "base24_cpe2024".
            lclSchemaBaseProximoExercicio = Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) & Right(glbExercicio + 1, 2) & "_" & "cpe" & glbExercicio + 1

            ' The current-year value columns are zeroed here, so this branch contributes only to
            ' vlPrevisaoReceitaBrutaProximoAno after grouping.
            lclSQL &= " UNION ALL "
            lclSQL &= " SELECT NaturezaReceitaSIOPS               AS NaturezaReceitaSIOPS"
            lclSQL &= "       ,M.DescricaoNaturezaReceitaSIOPS    AS DescricaoNaturezaReceita"
            lclSQL &= "       ,0                                  AS vlPrevisaoReceitaBruta"
            lclSQL &= "       ,0                                  AS vlPrevisaoAtualizadaReceitaBruta"
            lclSQL &= "       ,0                                  AS vlReceitaRealizadaBruta"
            lclSQL &= "       ,0                                  AS vlDeducoesAno"
            lclSQL &= "       ,0                                  AS vlDeducaoesFUNDEB"
            lclSQL &= "       ,M.vlPrevisaoReceitaBrutaProximoAno AS vlPrevisaoReceitaBrutaProximoAno"

            lclSQL &= " FROM ( "
            lclSQL &= "     SELECT NRR.CODIGO_NATUREZA          AS NaturezaReceitaSIOPS "
            lclSQL &= "           ,NRR.DESCRICAO_NATUREZA       AS DescricaoNaturezaReceitaSIOPS "
            lclSQL &= "           ,DSR.vlOI_ReceitaMenosEstorno AS vlPrevisaoReceitaBrutaProximoAno "

            lclSQL &= "           ,( "
            lclSQL &= "               SELECT 1 "
            lclSQL &= $"              FROM  {glbPrefixoPPA}ppa.dbo.ppahierarquianaturezareceita HN "
            lclSQL &= $"              INNER  JOIN {lclSchemaBaseProximoExercicio}.dbo.dataview_natureza_receita VIEW_DNR ON view_dnr.idnaturezareceita = hn.idnaturezareceita "
            lclSQL &= "               WHERE  dnr.idNaturezaReceita = hn.idNaturezaReceitaPai "
            lclSQL &= "               GROUP  BY hn.idnaturezareceitapai "
            lclSQL &= "               HAVING Count(*) = 1 "
            lclSQL &= "             ) ehUltimonivel "

            lclSQL &= $"    FROM {lclSchemaBaseProximoExercicio}.dbo.DATAVIEW_SALDO_RECEITA DSR "
            lclSQL &= $"    INNER JOIN {lclSchemaBaseProximoExercicio}.dbo.DATAVIEW_NATUREZA_RECEITA DNR ON DNR.cdNaturezaReceita = DSR.cdNaturezaReceita "

            lclSQL &= $"    INNER JOIN {lclSchemaBaseProximoExercicio}.dbo.DATAVIEW_Natureza_Receita_Relacionada NRR ON NRR.ID_NATUREZA_RECEITA_TORRAVO = DSR.idNaturezaReceita "
            ' From exercise 2022 on, next-year rows are mapped through the same hierarchy joins as
            ' the current year and validated against the bimester start date.
            If glbExercicio >= 2022 Then
                lclSQL &= $"  INNER JOIN {glbPrefixoPPA}ppa.dbo.NATUREZA_HIERARQUIA NH ON NH.ID_NATUREZA_FILHO = NRR.ID_NATUREZA_RECEITA "
                lclSQL &= $"  INNER JOIN {glbPrefixoPPA}ppa.dbo.DATAVIEW_ESTRUTURA_NATUREZA EN_MSC_PAI ON EN_MSC_PAI.ID_NATUREZA = NH.ID_NATUREZA_PAI "
                lclSQL &= $"  INNER JOIN {glbPrefixoPPA}ppa.dbo.DATAVIEW_ESTRUTURA_NATUREZA EN_SIOPS_MSC ON EN_SIOPS_MSC.CODIGO_NATUREZA = EN_MSC_PAI.CODIGO_NATUREZA "

                lclSQL &= "   WHERE DSR.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao(lclDataInicioProximoExercicio) & " AND " & funSQLAjustaData_SQLSemConversao(lclDataFimProximoExercicio)

                If parCdUnidadeGestora <> 9999 Then
                    lclSQL &= " AND DSR.cdUnidadeGestora = " & parCdUnidadeGestora
                End If

                lclSQL &= $"    AND {funSQLAjustaData_SQLSemConversao(parDataInicioBimestre)}" & " BETWEEN NRR.DATA_INICIO_RELACIONAMENTO AND NRR.DATA_FINAL_RELACIONAMENTO "
                lclSQL &= $"    AND {funSQLAjustaData_SQLSemConversao(parDataInicioBimestre)}" & " BETWEEN NRR.DATA_INICIO_NATUREZA AND NRR.DATA_FINAL_NATUREZA "
                lclSQL &= "     AND NRR.BASE_ORIGEM = 'N' "
                lclSQL &= $"    AND NRR.ID_NATUREZA_ORIGEM = {enuOrigemNatureza.Siops_MSC} "
                lclSQL &= "     AND NRR.ATIVADA = 'S' "
                lclSQL &= $"    AND {funSQLAjustaData_SQLSemConversao(parDataInicioBimestre)}" & " BETWEEN EN_SIOPS_MSC.DATA_INICIO_NATUREZA AND EN_SIOPS_MSC.DATA_FINAL_NATUREZA "
                lclSQL &= $"    AND EN_SIOPS_MSC.ID_NATUREZA_ORIGEM = {enuOrigemNatureza.EstruturaNatureza} "
                lclSQL &= "     AND EN_SIOPS_MSC.TIPO = 'A' "
            Else
                lclSQL &= "   WHERE DSR.dtmovimento BETWEEN " & funSQLAjustaData_SQLSemConversao(lclDataInicioProximoExercicio) & " AND " & funSQLAjustaData_SQLSemConversao(lclDataFimProximoExercicio)

                If parCdUnidadeGestora <> 9999 Then
                    lclSQL &= " AND DSR.cdUnidadeGestora = " & parCdUnidadeGestora
                End If

                lclSQL &= "     AND " & funSQLAjustaData_SQLSemConversao(lclDataInicioProximoExercicio) & " BETWEEN NRR.DATA_INICIO_RELACIONAMENTO AND NRR.DATA_FINAL_RELACIONAMENTO "
                lclSQL &= "     AND " & funSQLAjustaData_SQLSemConversao(lclDataInicioProximoExercicio) & " BETWEEN NRR.DATA_INICIO_NATUREZA AND NRR.DATA_FINAL_NATUREZA"
                lclSQL &= "     AND NRR.BASE_ORIGEM = 'N' "
                lclSQL &= "     AND NRR.ID_NATUREZA_ORIGEM = 4 "
                lclSQL &= "     AND NRR.ATIVADA = 'S'"
            End If

            lclSQL &= "     ) M "
            lclSQL &= " WHERE ehUltimonivel = 1 "
        End If

        ' Closes the derived table that holds one or both inner SELECTs. Grouping is by code and
        ' description together, so one code appearing with two descriptions gives two rows.
        lclSQL &= " ) A "
        lclSQL &= " GROUP BY A.NaturezaReceitaSIOPS "
        lclSQL &= "         ,A.DescricaoNaturezaReceita "
        lclSQL &= " ORDER BY A.NaturezaReceitaSIOPS"

        obterSQLValoresNaturezaReceita = lclSQL

        ' The result is assigned to the function name and returned as well; both give the same
        ' string.
        Return obterSQLValoresNaturezaReceita

    End Function

    ''' <summary>
    ''' Performs a linear scan that returns the first item whose inner Natureza id matches. When
    ''' nothing matches, the function result is never assigned and stays Nothing, which the callers
    ''' check for.
    ''' </summary>
    Private Function funObterNaturezaEmListaPorId(parIdNatureza As Integer, parListaNaturezas As Collection) As NaturezaReceitaSistema
        Dim lclNaturezaReceitaSistema As NaturezaReceitaSistema
        Try
            For Each lclNaturezaReceitaSistema In parListaNaturezas
                If lclNaturezaReceitaSistema.Natureza.idNatureza = parIdNatureza Then
                    funObterNaturezaEmListaPorId = lclNaturezaReceitaSistema
                    Exit Function
                End If
            Next
        Catch e As Exception
            'Trata o erro
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds a list of every natureza row with Ativada set to "N" and passes it to
    ''' funGravarListaNaturezaOcorrencia. This query does not add the 4.9 filter, so those codes are
    ''' included.
    ''' </summary>
    Public Sub DesativarNaturezaOcorrencia()
        Dim lclDAONatureza As New NaturezaDAO

        Dim lclNaturezaSistema As Natureza
        Dim lclColNaturezasSistema As New Collection
        Dim lclcontainerNaturezasSiopsMsc As New clsContainer


        lclDAONatureza.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Dim lclSQL = lclDAONatureza.SQLObterTodasNaturezas

        lclcontainerNaturezasSiopsMsc.LoadFromSQL(lclSQL, glbDataBasePAODBC, 0, False)

        With lclcontainerNaturezasSiopsMsc
            While Not .EOF
                ' Each object is filled only with id, description and type. It is not initialised
                ' with the vigência date, unlike the objects built in ObterNaturezas.
                lclNaturezaSistema = New Natureza

                lclNaturezaSistema.Ativada = "N"
                lclNaturezaSistema.Descricao = .FieldByName("DESCRICAO").AsString
                lclNaturezaSistema.idNatureza = .FieldByName("NATUREZAID").AsInteger
                lclNaturezaSistema.Tipo = .FieldByName("TIPO").AsString

                lclColNaturezasSistema.Add(lclNaturezaSistema)
                .MoveNext()
            End While
        End With

        lclDAONatureza.funGravarListaNaturezaOcorrencia(lclColNaturezasSistema)

    End Sub

End Class
