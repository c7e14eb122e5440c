' Reads rows of PPACodigoAplicacao, whose database name is built from glbPrefixoPPA, into
' DetalhamentoFonteDTO objects appended to a caller's Collection, and also hands out SQL text for
' other queries. Every list query left-pads cdAplicacao with zeros to the length of
' glbMascaraAplicacao once its dots are removed, so codes compare and sort as fixed-width text.
' SQL about fontes that were moved or used comes from a new FonteRecursoDAO on each call. The
' methods that fill a Collection or DTO run through clsContainer.LoadFromSQL and return False when
' the load fails.
Imports SULibrary

Public Class DetalhamentoFonteDAO

    ''' <summary>
    ''' Appends the rows of Year(parDtVigencia) to parDetalhamentoFontesdeRecursos without clearing
    ''' it, so two calls with one collection duplicate entries. When glbidUtilizaAplicacao is Nenhum
    ''' it returns True at once and adds nothing.
    ''' </summary>
    Public Function ObterDetalhamentosFontesdeRecurso(parDtVigencia As Date, parDetalhamentoFontesdeRecursos As Collection, Optional parSomenteAtivas As Boolean = True) As Boolean

        Dim strSQL As String
        Dim Rst As New SULibrary.clsContainer

        If modConstantesGerais.glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.Nenhum Then
            ObterDetalhamentosFontesdeRecurso = True
        Else
            ' First UNION branch is a SELECT with no FROM that gives code zero, emitted only when
            ' the year has no active code-0 row; its year column comes from glbExercicio while the
            ' check uses the year of parDtVigencia.
            strSQL = "SELECT " & modConstantesGerais.glbExercicio & " as dtAnoExercicio"
            ' Padding example: mask 9.99.999 loses its dots to become 999999, length 6, so
            ' REPLICATE('0', 6 - 1) + '0' gives 000000.
            strSQL &= " ,REPLICATE('0', " & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & " - LEN('0')) + RTrim('0')  AS cdAplicacao"
            strSQL &= " ,0 as idCodigoAplicacao"
            strSQL &= " ,'Sem Detalhamento da Destinação de Recursos' as nmAplicacao"
            strSQL &= " ,1 as idAplicacao"
            strSQL &= " WHERE NOT EXISTS (SELECT 1 FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao A WHERE A.cdAplicacao = 0 "
            strSQL &= "                      AND A.dtAnoExercicio = " & Year(parDtVigencia)
            strSQL &= "                      AND A.idSituacao = " & GARMETIX.Financeira.Dominio.enuSituacao.Ativo
            strSQL &= "                  )"
            strSQL &= " UNION "
            ' Second branch returns every row of the year, or only active ones when
            ' parSomenteAtivas is True, with the code cast and padded the same way: 1234 at length
            ' 6 becomes 001234.
            strSQL &= "SELECT dtAnoExercicio, REPLICATE('0', " & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & "- LEN(cast(cdAplicacao AS VARCHAR(" & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & ")))) + RTrim(cast(cdAplicacao AS VARCHAR(" & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & "))) AS cdAplicacao, idCodigoAplicacao,nmAplicacao, idAplicacao "
            strSQL &= "  FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao"
            strSQL &= " WHERE dtAnoExercicio = " & Year(parDtVigencia)

            If parSomenteAtivas Then
                strSQL &= "   AND idSituacao = " & GARMETIX.Financeira.Dominio.enuSituacao.Ativo
            End If

            strSQL &= " UNION "

            strSQL &= " SELECT codigoAplicacao.dtAnoExercicio"
            strSQL &= "        ,REPLICATE('0', " & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & "- LEN(cast(codigoAplicacao.cdAplicacao AS VARCHAR(" & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & ")))) + RTrim(cast(codigoAplicacao.cdAplicacao AS VARCHAR(" & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & "))) AS cdAplicacao"
            strSQL &= "        ,codigoAplicacao.idCodigoAplicacao"
            strSQL &= "        ,codigoAplicacao.nmAplicacao"
            strSQL &= "        ,codigoAplicacao.idAplicacao "
            strSQL &= " FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao codigoAplicacao"
            strSQL &= " WHERE codigoAplicacao.dtAnoExercicio = " & Year(parDtVigencia)
            ' Third branch keeps active rows of the year for which the EXISTS text from
            ' FonteRecursoDAO finds a match; UNION drops rows the other branches already returned.
            strSQL &= "   AND EXISTS (" & ObterSQLExistsFonteMovimentadosOuUsados() & ") "
            strSQL &= "   And codigoAplicacao.idSituacao = " & GARMETIX.Financeira.Dominio.enuSituacao.Ativo

            ' ORDER BY covers the whole union; because every code has the same padded width, text
            ' order equals numeric order within a year.
            strSQL &= " ORDER BY dtAnoExercicio,cdAplicacao"

            If Rst.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 0, False) Then
                Dim DetalhamentosFontesdeRecurso As DetalhamentoFonteDTO

                While (Not Rst.EOF)
                    DetalhamentosFontesdeRecurso = New DetalhamentoFonteDTO
                    DetalhamentosFontesdeRecurso.dtAnoExercicio = Rst.FieldByName("dtAnoExercicio").AsInteger
                    DetalhamentosFontesdeRecurso.cdAplicacao = Rst.FieldByName("cdAplicacao").AsString
                    DetalhamentosFontesdeRecurso.nmAplicacao = Rst.FieldByName("nmAplicacao").AsString
                    DetalhamentosFontesdeRecurso.idAplicacao = Rst.FieldByName("idAplicacao").AsInteger
                    DetalhamentosFontesdeRecurso.idCodigoAplicacao = Rst.FieldByName("idCodigoAplicacao").AsInteger
                    ' The DTO keeps the padded code text, and the year and idAplicacao go into
                    ' Int16 fields.
                    parDetalhamentoFontesdeRecursos.Add(DetalhamentosFontesdeRecurso)

                    Rst.MoveNext()
                End While

                ObterDetalhamentosFontesdeRecurso = True
            Else
                Rst = Nothing
            End If
        End If

    End Function

    ''' <summary>
    ''' Looks up one active code across all years and keeps the row with the latest dtAnoExercicio.
    ''' Returns True whenever the query runs, even with no row, and then parDetalhamento keeps its
    ''' previous values.
    ''' </summary>
    Public Function ObterDetalhamento(parcdAplicacao As Integer, parDetalhamento As DetalhamentoFonteDTO) As Boolean

        Dim strSQL As String = "SELECT top 1 dtAnoExercicio, cdAplicacao,nmAplicacao, idAplicacao, idCodigoAplicacao "
        Dim Rst As New SULibrary.clsContainer

        strSQL &= "  FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao"
        strSQL &= " WHERE CdAplicacao = " & parcdAplicacao
        strSQL &= "   AND idSituacao = " & GARMETIX.Financeira.Dominio.enuSituacao.Ativo
        strSQL &= " order by dtAnoExercicio desc "
        If Rst.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 0, False) Then
            If Not Rst.EOF Then
                parDetalhamento.dtAnoExercicio = Rst.FieldByName("dtAnoExercicio").AsInteger
                ' The code is filled from its integer value, so it has no padding: 1234 stays
                ' 1234, not the 001234 the list methods give.
                parDetalhamento.cdAplicacao = (Rst.FieldByName("cdAplicacao").AsInteger)
                parDetalhamento.nmAplicacao = Rst.FieldByName("nmAplicacao").AsString
                parDetalhamento.cdAplicacao = Rst.FieldByName("CdAplicacao").AsInteger
                parDetalhamento.idAplicacao = Rst.FieldByName("idAplicacao").AsInteger
                parDetalhamento.idCodigoAplicacao = Rst.FieldByName("idCodigoAplicacao").AsInteger
            End If
            ObterDetalhamento = True
        Else
            Rst = Nothing

        End If

    End Function
    ''' <summary>
    ''' Supplies the derived table m used in ObterDetalhamentosMovimentadosOuUsadosNoPC;
    ''' parUsaDetalhamento passes through unchanged.
    ''' </summary>
    Public Function ObterSQLDetalhamentosMovimentadosOuUsados(Optional parUsaDetalhamento As Boolean = True) As String
        Dim objFonteRecursoDAO As New FonteRecursoDAO
        Return objFonteRecursoDAO.ObterSQLFonteDetalhamentosMovimentadosOuUsados(parUsaDetalhamento)
    End Function
    ''' <summary>
    ''' Supplies the subquery that ObterDetalhamentosFontesdeRecurso places inside EXISTS.
    ''' </summary>
    Public Function ObterSQLExistsFonteMovimentadosOuUsados(Optional parUsaDetalhamento As Boolean = True) As String
        Dim objFonteRecursoDAO As New FonteRecursoDAO
        Return objFonteRecursoDAO.ObterSQLExistsFonteMovimentadosOuUsados(parUsaDetalhamento)
    End Function
    ''' <summary>
    ''' Appends one FonteRecursoDetalhadaDTO per distinct pair of fonte code and padded code from
    ''' the FonteRecursoDAO query, limited to fontes found in the chosen source. Returns True after
    ''' loading, even with no rows, and False when the load fails.
    ''' </summary>
    Public Function ObterDetalhamentosMovimentadosOuUsadosNoPC(parFontesDetalhadas As Collection, parConsiderarDesativados As Boolean) As Boolean
        Dim sqlStr As String = ""
        Dim SULib_tca As New SULibrary.clsContainer
        Dim objFonteRecursoDetalhadaDTO As FonteRecursoDetalhadaDTO

        Dim queryFonteRecurso As String

        ' Picks the source a fonte code must appear in: FONTERECURSO_TODA_SITUACAO when the flag
        ' is True, QueryFonteRecurso otherwise.
        If parConsiderarDesativados Then
            queryFonteRecurso = "FONTERECURSO_TODA_SITUACAO"
        Else
            queryFonteRecurso = "QueryFonteRecurso"
        End If

        'busca das fontes detalhadas
        sqlStr &= Space(91)
        sqlStr &= " SELECT F.cdFonteRecurso, F.cdAplicacao, MAX(F.idCodigoAplicacao) AS idCodigoAplicacao     "
        sqlStr &= "   FROM  (                                                                                   "
        sqlStr &= "          SELECT M.cdFonteRecurso                                                                   "
        ' The inner query's cdAplicacao is joined to idCodigoAplicacao, and the output code is the
        ' table's cdAplicacao padded like the other methods.
        sqlStr &= Space(11) & "               ,REPLICATE('0', " & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & " - LEN(COALESCE(c.cdAplicacao,0))) + RTrim(COALESCE(c.cdAplicacao,0))  AS cdAplicacao"
        sqlStr &= Space(16) & ",COALESCE(c.idCodigoAplicacao,0) as idCodigoAplicacao                             "
        sqlStr &= Space(11) & String.Format("FROM ({0}) m                     ", ObterSQLDetalhamentosMovimentadosOuUsados())
        sqlStr &= Space(11) & String.Format("JOIN {0}ppa.dbo.ppaCodigoAplicacao c ON m.cdAplicacao = c.idCodigoAplicacao                                         ", modConstantesGerais.glbPrefixoPPA)
        ' The scalar subquery is NOT NULL only when TOP 1 finds a row, so it works as an existence
        ' test on the fonte code.
        sqlStr &= Space(11) & "WHERE (SELECT TOP 1 1                                                                 "
        sqlStr &= Space(19) & String.Format("FROM {0} FR                                                      ", queryFonteRecurso)
        sqlStr &= Space(19) & "WHERE FR.cdfonterecurso = m.cdfonterecurso) IS NOT NULL ) F         "
        ' Grouping removes duplicate pairs; MAX keeps one idCodigoAplicacao per pair.
        sqlStr &= Space(2) & "GROUP BY F.cdFonteRecurso                                                            "
        sqlStr &= Space(10) & ",F.cdAplicacao                                                               "
        sqlStr &= Space(2) & "ORDER BY cdFonteRecurso                                                              "
        sqlStr &= Space(10) & ",cdAplicacao                                                                 "

        ' Runs on glbDatabaseMvtoODBC, not the PPA connection, and reaches the PPA table through
        ' its database-qualified name.
        If SULib_tca.LoadFromSQL(sqlStr, modConstantesGerais.glbDatabaseMvtoODBC, 0, False) Then
            While Not SULib_tca.EOF

                objFonteRecursoDetalhadaDTO = New FonteRecursoDetalhadaDTO
                objFonteRecursoDetalhadaDTO.cdFonteRecurso = (SULib_tca.FieldByName("cdFonteRecurso").AsInteger)
                objFonteRecursoDetalhadaDTO.cdAplicacao = SULib_tca.FieldByName("cdAplicacao").AsString
                parFontesDetalhadas.Add(objFonteRecursoDetalhadaDTO)

                SULib_tca.MoveNext()
            End While
            Return True
        Else
            SULib_tca = Nothing
            Return False
        End If
    End Function
    ''' <summary>
    ''' Takes the row for the code whose year is the latest one not after parAnoExercicio and
    ''' compares the idSituacao supValorSQL returns with Ativo. Example: rows for 2019 inactive and
    ''' 2021 active give False for 2020 and True for 2022.
    ''' </summary>
    Public Function funDetalhamentoFonteAtiva(parDetalhamentoFonte As Long, parAnoExercicio As Integer) As Boolean

        Return modSUSQL.supValorSQL("SELECT detalhamento.idSituacao" _
        & " FROM " & modConstantesGerais.glbPrefixoPPA & "PPAalog_PROD.dbo.PPACODIGOAPLICACAO detalhamento" _
        & " WHERE detalhamento.cdAplicacao = " & modFuncoesString.funSQLAjustaNumerico(parDetalhamentoFonte) _
        & " AND detalhamento.dtAnoExercicio = (SELECT max(vigencia2.dtAnoExercicio) " _
        & "                                    FROM " & modConstantesGerais.glbPrefixoPPA & "PPAalog_PROD.dbo.PPACODIGOAPLICACAO vigencia2 " _
        & "                                    WHERE vigencia2.cdAplicacao = detalhamento.cdAplicacao " _
        & "                                     AND vigencia2.dtAnoExercicio <= " & parAnoExercicio & ")",
            enuSQLTipo.sqlInteiro, modConstantesGerais.glbDataBasePAODBC, "idSituacao", GARMETIX.Financeira.Dominio.enuSituacao.Ativo) = GARMETIX.Financeira.Dominio.enuSituacao.Ativo

    End Function
    ''' <summary>
    ''' Returns SQL without running it: the code-0 row, checked here against glbExercicio, unioned
    ''' with every padded row of DATAVIEW_CODIGO_APLICACAO. It has no year filter, situation filter
    ''' or ORDER BY, and the unqualified view name resolves in the database of the connection that
    ''' runs it.
    ''' </summary>
    Public Function ObterSQLDetalhamentosFontesdeRecurso() As String

        Dim strSQL As String = ""

        strSQL = "SELECT " & modConstantesGerais.glbExercicio & " as dtAnoExercicio"
        strSQL &= " ,REPLICATE('0', " & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & " - LEN('0')) + RTrim('0')  AS cdAplicacao"
        strSQL &= " ,0 as idCodigoAplicacao"
        strSQL &= " ,'Sem Detalhamento da Destinação de Recursos' as nmAplicacao"
        strSQL &= " ,1 as idAplicacao"
        strSQL &= " WHERE NOT EXISTS (SELECT 1 FROM " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.PPACodigoAplicacao A WHERE A.cdAplicacao = 0 "
        strSQL &= "                      AND A.dtAnoExercicio = " & modConstantesGerais.glbExercicio
        strSQL &= "                      AND A.idSituacao = " & GARMETIX.Financeira.Dominio.enuSituacao.Ativo
        strSQL &= "                  )"
        strSQL &= " UNION "
        strSQL &= "SELECT dtAnoExercicio, REPLICATE('0', " & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & "- LEN(cast(cdAplicacao AS VARCHAR(" & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & ")))) + RTrim(cast(cdAplicacao AS VARCHAR(" & VBLibrary.VB6Methods.Len6(Replace(modConstantesGerais.glbMascaraAplicacao, ".", "")) & "))) AS cdAplicacao, idCodigoAplicacao,nmAplicacao, idAplicacao "
        strSQL &= "  FROM DATAVIEW_CODIGO_APLICACAO"

        Return strSQL
    End Function

End Class
