' Rebuilds SQL Server objects for the PPA database, and one view in the movement database, by
' assembling T-SQL text in the shared glbSQL variable and running it through supCreateRecordset.
' Each routine first drops the object it owns without checking whether the drop worked, then
' issues the CREATE, and reports True only when that CREATE succeeds.
' funCriaViewPPACategoriaEconomica reads level metadata to decide how many cdCategoriaNivel
' columns the economic category view gets, and unions expense and revenue natures into one column
' shape. The table functions return the rows current for a given year. FC_GrupoUnidadeGestoraMap
' reads FC_PPAGrupoUnidadeGestora, and DATAVIEW_GRUPO_UG_MAP exposes the map to the movement
' database. Because glbSQL is shared, every routine overwrites it, so after a call it holds the
' last statement issued.
Imports SULibrary
Imports VBLibrary

Partial Public Module modQuery

    ''' <summary>
    ''' Rebuilds the PPACategoriaEconomica view as a UNION ALL of expense and revenue natures, with
    ''' one cdCategoriaNivel column per level from 1 up to at least 8. Returns False when the
    ''' existence check fails, when renaming an existing physical table fails, or when the CREATE
    ''' VIEW fails. parVersao only decides whether three extra columns are added.
    ''' </summary>
    Public Function funCriaViewPPACategoriaEconomica(parVersao) As Object
        Dim tstResult As Object
        Dim rss As DAORecordset
        funCriaViewPPACategoriaEconomica = False

        ' Verifica qual o maior Nível do PPA.
        tstResult = supCreateRecordset("SELECT COALESCE(MAX(nrNivel),0) as maior FROM (" & _
                                       " SELECT nrnivel FROM PPANaturezaDespesaNivel" & _
                                       " UNION" & _
                                       " SELECT nrnivel FROM PPANaturezaReceitaNivel" & _
                                       " ) AS QueryNivel", _
                                       128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpSnapShot, glbPlataforma, rss)

        ' COALESCE makes empty level tables report 0, which the floor below lifts to 8. For
        ' example, a maximum of 6 becomes 8, while a maximum of 10 stays 10. This is the last
        ' column number that both halves of the view must reach.
        Dim maior As Short
        If Not rss.EOF Then
            maior = rss("Maior").Value
            If maior < 8 Then
                maior = 8
            End If
        Else
            maior = 8
        End If

        ' rss is closed here because the same variable is reopened later for the two level lists.
        rss.Close

        ' XTYPE 'U' matches only a user table, so an existing view with this name goes to the Else
        ' branch and is simply dropped and recreated.
        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'PPACategoriaEconomica' AND XTYPE = 'U'"
        tstResult = supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' If this check itself fails, nothing is changed and the function returns False. The
        ' check's rows are read through glbSnapShot because no recordset variable is passed to
        ' this call.
        If tstResult Then
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close

                'Renomeia tabela PPACategoriaEconomica para PPACategoriaEconomicaBKP
                glbSQL = "SP_RENAME 'PPACategoriaEconomica', 'PPACategoriaEconomicaBKP'"
                ' An existing physical table is kept under the BKP name rather than dropped, so
                ' its data survives. If the rename fails, the function stops with False before
                ' touching the view.
                tstResult = supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

                If Not tstResult Then
                    Exit Function
                End If
            Else
                glbSnapShot.Close
            End If 'se na for tabela

            ' The drop's result is not checked, so a missing view (a first run, or the state right
            ' after the rename) does not stop creation.
            tstResult = supCreateRecordset("DROP VIEW PPACategoriaEconomica", 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

            glbSQL = "CREATE VIEW PPACategoriaEconomica AS "
            glbSQL = glbSQL & " SELECT"
            ' Reads the expense levels of the vigência whose dtReferencia is the latest one on or
            ' before 1 January of glbExercicio, formatted month/day/year. Ordering by nrNivel
            ' makes nivel end on the highest level read.
            tstResult = supCreateRecordset("SELECT * FROM PPANaturezaDespesaNivel" & _
                                           " WHERE idNaturezaDespesaVigencia =" & _
                                           " (SELECT idNaturezaDespesaVigencia FROM PPANaturezaDespesaVigencia" & _
                                           " WHERE dtReferencia =" & _
                                           " ( SELECT MAX(dtReferencia) FROM PPANaturezaDespesaVigencia" & _
                                           " WHERE dtReferencia <= #" & _
                                           VB6Methods.Format6("01/01/" & glbExercicio, "mm/dd/yyyy", 0, 0) & "#)" & _
                                           " )" & _
                                           "ORDER BY idNaturezaDespesaVigencia, nrNivel", _
                                           0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpSnapShot, glbPlataforma, rss)

            'Retorna a quantidade de caracteres necessários para mascara 
            Dim CaracteresNaNatureza As Short = 1
            Dim i2 As Short
            Dim nivel As Short = 0
            ' Each level row adds a column cdCategoriaNivelN, computed by dbo.funRetornaNivel on
            ' cdNaturezaDespesa, with NULL turned into 0 and cast to smallint.
            While Not rss.EOF
                glbSQL = glbSQL & (" CAST(COALESCE(dbo.funRetornaNivel(cdNaturezaDespesa," & rss("NrNivel").Value & "),0) as smallint) as cdCategoriaNivel" & rss("NrNivel").Value & ",")
                CaracteresNaNatureza = CaracteresNaNatureza + rss("tamanhoMascara").Value
                nivel = rss("NrNivel").Value
                rss.MoveNext()
            End While
            rss.Close()

            ' Padding starts right after the last level read. With levels 1 to 5 and maior 8, the
            ' loop adds columns 6, 7 and 8. When the levels already reach maior, the loop runs
            ' zero times. If no level rows were found, nivel becomes 1 and every column from 1 to
            ' maior comes from the padding loop.
            nivel = nivel + 1

            For i2 = nivel To maior
                glbSQL = glbSQL & " CAST(COALESCE(dbo.funRetornaNivel(cdNaturezaDespesa," & i2 & "),0) as smallint) as cdCategoriaNivel" & i2 & ","
                CaracteresNaNatureza = CaracteresNaNatureza + 1
            Next

            'INSERI OS CAMPOS QUE ESTAO NA TABELA ORIGINAL 
            glbSQL = glbSQL & " dsNaturezaDespesa as dsCatEconomica,"
            ' The trailing columns must match the revenue half by position, because UNION ALL
            ' pairs columns by order. idNaturezaDespesa and idNaturezaReceita each get a literal 0
            ' on the side where they do not apply, and cdCategoriaRelacionada is a blank literal
            ' here but a real column in the revenue half.
            glbSQL = glbSQL & " LEFT(dsDetalhadaNaturezaDespesa, 250) as dsCatDetalhada,"
            glbSQL = glbSQL & " ' ' as dsLegislacaoReceita,"
            glbSQL = glbSQL & " idSituacao,"
            ' dtAlteracao is emitted twice, once aliased as dtVigencia, so the view offers both
            ' names for the same value.
            glbSQL = glbSQL & " dtAlteracao dtVigencia,"
            glbSQL = glbSQL & " dtAlteracao,"
            glbSQL = glbSQL & " OCORRENCIA.idNaturezaDespesa,"
            glbSQL = glbSQL & " 0 as idNaturezaReceita,"
            glbSQL = glbSQL & " ' ' as cdCategoriaRelacionada "

            'Versao * 1000000 + subversao * 10000 + correcao * 100       
            If parVersao >= (5 * 1000000 + 14 * 10000 + 4 * 100) Then
                ' The threshold encodes version 5.14.4 as 5140400 using the formula above. A
                ' parVersao of 5140300 (5.14.3) leaves these three columns out. The revenue half
                ' runs the same test, so both halves get or skip them together.
                glbSQL = glbSQL & " ,ND.idTipoBkp"
                glbSQL = glbSQL & " ,OCORRENCIA.idTipo"
                glbSQL = glbSQL & " ,ND.cdNaturezaDespesa as cdNaturezaFormatada"
            End If
            ' The inner join is written whether or not the extra columns are selected, so
            ' occurrences without a matching PPANaturezaDespesa row are excluded in either case.
            glbSQL = glbSQL & " FROM PPANaturezaDespesaOcorrencia OCorrencia"
            glbSQL = glbSQL & " INNER JOIN PPANaturezaDespesa ND"
            glbSQL = glbSQL & " ON ND.idNaturezaDespesa = OCORRENCIA.idNaturezaDespesa"

            ' From here glbSQL continues with the revenue SELECT, which must produce the same
            ' number of columns as the expense SELECT above.
            glbSQL = glbSQL & " UNION ALL SELECT"

            ' Applies the same vigência rule as the expense levels, but to the revenue tables.
            tstResult = supCreateRecordset("SELECT * FROM PPANaturezaReceitaNivel" & _
                                           " WHERE idNaturezaReceitaVigencia =" & _
                                           " (SELECT idNaturezaReceitaVigencia FROM PPANaturezaReceitaVigencia" & _
                                           " WHERE dtReferencia =" & _
                                           " ( SELECT MAX(dtReferencia) FROM PPANaturezaReceitaVigencia" & _
                                           " WHERE dtReferencia <= #" & _
                                           VB6Methods.Format6("01/01/" & glbExercicio, "mm/dd/yyyy", 0, 0) & "#)" & _
                                           " )" & _
                                           "ORDER BY idNaturezaReceitaVigencia, nrNivel", _
                                           0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpSnapShot, glbPlataforma, rss)

            'Retorna a quantidade de caracteres necessários para mascara 
            CaracteresNaNatureza = 1
            nivel = 0
            While Not rss.EOF
                glbSQL = glbSQL & (" cast(COALESCE(dbo.funRetornaNivel(cdNaturezaReceita," & rss("NrNivel").Value & "),0) as smallint) as cdCategoriaNivel" & rss("NrNivel").Value & ",")
                CaracteresNaNatureza = CaracteresNaNatureza + rss("tamanhoMascara").Value
                nivel = rss("NrNivel").Value
                rss.MoveNext()
            End While
            rss.Close()
            ' Padding to the shared maior keeps both halves at columns 1 to maior even when the
            ' revenue structure has fewer levels than the expense one. This is what keeps the
            ' column counts of the UNION ALL equal.
            nivel = nivel + 1
            For i2 = nivel To maior
                glbSQL = glbSQL & " cast(COALESCE(dbo.funRetornaNivel(cdNaturezaReceita," & i2 & "),0) as smallint)  as cdCategoriaNivel" & i2 & ","
                CaracteresNaNatureza = CaracteresNaNatureza + 1
            Next

            'INSERI OS CAMPOS QUE ESTAO NA TABELA ORIGINAL 
            glbSQL = glbSQL & " dsNaturezaReceita as dsCatEconomica,"
            glbSQL = glbSQL & " LEFT(dsDetalhadaNaturezaReceita, 250) as dsCatDetalhada,"
            glbSQL = glbSQL & " ' ' as dsLegislacaoReceita,"
            glbSQL = glbSQL & " idSituacao,"
            glbSQL = glbSQL & " dtAlteracao dtVigencia,"
            glbSQL = glbSQL & " dtAlteracao,"
            glbSQL = glbSQL & " 0 as idNaturezaDespesa,"
            glbSQL = glbSQL & " OCORRENCIA.idNaturezaReceita,"
            glbSQL = glbSQL & " cdCategoriaRelacionada "

            'Versao * 1000000 + subversao * 10000 + correcao * 100       
            If parVersao >= (5 * 1000000 + 14 * 10000 + 4 * 100) Then
                glbSQL = glbSQL & " ,NR.idTipoBkp "
                glbSQL = glbSQL & " ,OCORRENCIA.idTipo "
                glbSQL = glbSQL & " ,NR.cdNaturezaReceita as cdNaturezaFormatada"
            End If
            glbSQL = glbSQL & " FROM PPANaturezaReceitaOcorrencia Ocorrencia "

            glbSQL = glbSQL & " INNER JOIN PPANaturezaReceita NR"
            glbSQL = glbSQL & " ON NR.idNaturezaReceita = OCORRENCIA.idNaturezaReceita"

            ' The whole CREATE VIEW is sent in one call, and only its success sets the True
            ' result.
            tstResult = supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

            If tstResult Then
                funCriaViewPPACategoriaEconomica = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_POSICAO_DADOS as a fixed list of the position codes 1 to 5 with their
    ''' names. True means the CREATE succeeded.
    ''' </summary>
    Private Function fun_DATAVIEW_PosicaoDadosPPA() As Boolean
        fun_DATAVIEW_PosicaoDadosPPA = False

        glbSQL = "DROP VIEW DATAVIEW_POSICAO_DADOS"
        supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)
        glbSQL = "CREATE VIEW DATAVIEW_POSICAO_DADOS AS "
        glbSQL += "SELECT 1 AS cdPosicao, 'Inicial' AS dsPosicao UNION "
        glbSQL += "SELECT 2 AS cdPosicao, 'Especifica' AS dsPosicao UNION "
        glbSQL += "SELECT 3 AS cdPosicao, 'EspecificaAcumulada' AS dsPosicao UNION "
        glbSQL += "SELECT 4 AS cdPosicao, 'Atualizada' AS dsPosicao UNION "
        ' The last SELECT carries no trailing UNION, so adding a row here means moving that
        ' keyword.
        glbSQL += "SELECT 5 AS cdPosicao, 'AtualizadaEspecial' AS dsPosicao"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            fun_DATAVIEW_PosicaoDadosPPA = True
        End If
    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_TIPO_REGISTRO as a constant code table. The codes are 0, 1 and 5, not a
    ''' continuous range.
    ''' </summary>
    Private Function fun_DATAVIEW_TipoRegistroPPA() As Boolean
        fun_DATAVIEW_TipoRegistroPPA = False

        Dim tstResult As Boolean

        ' The drop outcome is stored but never tested, so creation goes ahead whether or not the
        ' view existed.
        glbSQL = "DROP VIEW DATAVIEW_TIPO_REGISTRO"
        tstResult = supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)
        glbSQL = "CREATE VIEW DATAVIEW_TIPO_REGISTRO AS "
        glbSQL += "SELECT 0 AS cdTipo, 'ENVIADO_LEGISLATIVO' AS dsTipo UNION "
        glbSQL += "SELECT 1 AS cdTipo, 'POSICAO_ESPECIFICA' AS dsTipo UNION "
        glbSQL += "SELECT 5 AS cdTipo, 'APROVADO_LEGISLATIVO' AS dsTipo"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            fun_DATAVIEW_TipoRegistroPPA = True
        End If
    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_STATUS_ALTERACAO_LEGAL as a constant code table. Per the comments below,
    ''' codes 1 and 3000 total their 2100/2200 and 3100/3200 entries, and 9999 is the overall total.
    ''' </summary>
    Private Function fun_DATAVIEW_StatusAlteracaoLegalPPA() As Boolean
        fun_DATAVIEW_StatusAlteracaoLegalPPA = False

        Dim tstResult As Boolean

        glbSQL = "DROP VIEW DATAVIEW_STATUS_ALTERACAO_LEGAL"
        tstResult = supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)
        glbSQL = "CREATE VIEW DATAVIEW_STATUS_ALTERACAO_LEGAL AS "
        'Inserindo
        glbSQL = glbSQL & "SELECT 9999 AS cdStatus, 'TOTAL' AS dsStatus UNION "                             'TOTAL (VISAO ENVIO SIGPLAN APENAS)  
        ' The rows are not listed in code order, and the view imposes no order, so readers that
        ' need one must sort by cdStatus.
        glbSQL = glbSQL & "SELECT 1000 AS cdStatus, 'EM_PROCESSO' AS dsStatus UNION "
        glbSQL = glbSQL & "SELECT    0 AS cdStatus, 'EM_PROCESSO_DE_ELABORACAO' AS dsStatus UNION "
        glbSQL = glbSQL & "SELECT 1200 AS cdStatus, 'EM_PROCESSO_DE_TRAMITACAO' AS dsStatus UNION "
        glbSQL = glbSQL & "SELECT 1300 AS cdStatus, 'EM_PROCESSO_DE_INCLUSAO_EMENDAS' AS dsStatus UNION "
        'A solução dada a esta atualização do PPA será como no último ano do PPA,
        '“EM_PROCESSO_DE_REVISAO”, pois somente com o técnico é que será possível
        'fazer este tratamento no SIGPLAN
        glbSQL = glbSQL & "SELECT    3 AS cdStatus, 'EM_PROCESSO_DE_REVISAO' AS dsStatus UNION "
        'No SIGPLAN utilizaremos o conceito idealizado no passado para totalizador de APROVADAS.
        'Este conceito foi definido pelo valor 1 é um total de seus satélites (2100,2200...).  
        glbSQL = glbSQL & "SELECT    1 AS cdStatus, 'APROVADAS' AS dsStatus UNION "
        glbSQL = glbSQL & "SELECT 2100 AS cdStatus, 'APROVADAS_NA_INTEGRA' AS dsStatus UNION "
        glbSQL = glbSQL & "SELECT 2200 AS cdStatus, 'APROVADAS_COM_EMENDAS' AS dsStatus UNION "
        'No SIGPLAN utilizaremos o conceito idealizado no passado para totalizador de ARQUIVADAS.
        'Este conceito foi definido pelo valor 3000 é um total de seus satélites (3100,3200...).  
        glbSQL = glbSQL & "SELECT 3000 AS cdStatus, 'ARQUIVADAS' AS dsStatus UNION "
        glbSQL = glbSQL & "SELECT 3100 AS cdStatus, 'ARQUIVADAS_PELO_LEGISLATIVO' AS dsStatus UNION "
        glbSQL = glbSQL & "SELECT 3200 AS cdStatus, 'ARQUIVADAS_PELO_EXECUTIVO' AS dsStatus"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            fun_DATAVIEW_StatusAlteracaoLegalPPA = True
        End If
    End Function

    ''' <summary>
    ''' Creates an inline table function that returns, for each cdFonteRecurso, the row whose
    ''' dtVigencia is the latest one in or before the given year.
    ''' </summary>
    Private Function fun_FC_PPAFonteRecurso() As Boolean
        Dim tbRetorno As Boolean

        ' **************************************
        ' * Função que retorna as Fontes de Recurso
        ' * correntes na data desejada.
        ' **************************************
        glbSQL = "DROP FUNCTION dbo.FC_PPAFonteRecurso"
        'No caso de já existir, não cria a Tabela (Cria apenas se a tabela não for criada previamente).
        supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_PPAFonteRecurso(@dtAnoReferencia SMALLINT) RETURNS TABLE AS RETURN "
        glbSQL = glbSQL & "("
        glbSQL = glbSQL & "  SELECT FR.* "
        glbSQL = glbSQL & "    FROM PPAFonteRecurso FR"
        ' The idSituacao = 0 test sits outside the subquery. If a source's latest row up to the
        ' year is not active, the source is left out entirely rather than falling back to an older
        ' active row. For example, an active row in year Y-1 and an inactive row in year Y return
        ' nothing for Y.
        glbSQL = glbSQL & "   WHERE FR.dtVigencia = (SELECT MAX(FR2.dtVigencia) "
        glbSQL = glbSQL & "                            FROM PPAFonteRecurso FR2 "
        glbSQL = glbSQL & "                           WHERE YEAR(FR2.dtVigencia) <= @dtAnoReferencia "
        glbSQL = glbSQL & "                             AND FR2.cdFonteRecurso = FR.cdFonteRecurso) "
        glbSQL = glbSQL & "     AND FR.idSituacao = 0"
        glbSQL = glbSQL & ");"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            ' The result stays at the Boolean default, False, unless the CREATE succeeds.
            fun_FC_PPAFonteRecurso = True
        End If
    End Function

    ''' <summary>
    ''' Creates FC_PPAUnidadeGestora, which returns the unit rows current for a given year.
    ''' </summary>
    Private Function fun_FC_PPAUnidadeGestora() As Boolean
        Dim tbRetorno As Boolean

        fun_FC_PPAUnidadeGestora = False

        ' **************************************
        ' * Função que retorna as Unidades Gestoras
        ' * correntes na data desejada.
        ' **************************************
        glbSQL = "DROP FUNCTION dbo.FC_PPAUnidadeGestora"
        'No caso de já existir, não cria a Tabela (Cria apenas se a tabela não for criada previamente).
        tbRetorno = supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_PPAUnidadeGestora(@dtAnoReferencia SMALLINT) RETURNS TABLE AS RETURN "
        glbSQL = glbSQL & "("
        glbSQL = glbSQL & "  SELECT * "
        glbSQL = glbSQL & "  FROM PPAUnidadeGestora "
        ' Unlike FC_PPAFonteRecurso, idSituacao = 0 is tested inside the subquery. The subquery
        ' finds each unit's latest active date in or before the year, and the outer query returns
        ' every row of that unit with that date, whatever that row's own situation. A unit with no
        ' active row in range returns nothing.
        glbSQL = glbSQL & "  WHERE PPAUnidadeGestora.dtVigencia = ("
        glbSQL = glbSQL & "     SELECT MAX(dtVigencia) "
        glbSQL = glbSQL & "     FROM PPAUnidadeGestora PPAUG "
        glbSQL = glbSQL & "     WHERE YEAR(PPAUG.dtVigencia) <= @dtAnoReferencia "
        glbSQL = glbSQL & "        AND PPAUG.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
        glbSQL = glbSQL & "        AND PPAUG.idSituacao = 0)"
        glbSQL = glbSQL & ");"

        tbRetorno = supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

        If tbRetorno Then fun_FC_PPAUnidadeGestora = True
    End Function

    ''' <summary>
    ''' Creates FC_PPAGrupoUnidadeGestora with the same latest-active-date rule as
    ''' FC_PPAUnidadeGestora, applied per cdGrupoUnidadeGestora. FC_GrupoUnidadeGestoraMap reads
    ''' from this function.
    ''' </summary>
    Private Function fun_FC_PPAGrupoUnidadeGestora() As Boolean
        Dim tbRetorno As Boolean

        fun_FC_PPAGrupoUnidadeGestora = False

        ' **************************************
        ' * Função que retorna as Grupos de UGs correntes na data desejada.
        ' **************************************
        glbSQL = "DROP FUNCTION dbo.FC_PPAGrupoUnidadeGestora"
        'No caso de já existir, não cria a Tabela (Cria apenas se a tabela não for criada previamente).
        tbRetorno = supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_PPAGrupoUnidadeGestora(@dtAnoReferencia SMALLINT) RETURNS TABLE AS RETURN "
        glbSQL = glbSQL & "("
        glbSQL = glbSQL & "  SELECT * "
        glbSQL = glbSQL & "  FROM PPAGrupoUnidadeGestora "
        glbSQL = glbSQL & "  WHERE PPAGrupoUnidadeGestora.dtVigencia = ("
        glbSQL = glbSQL & "     SELECT MAX(dtVigencia) "
        glbSQL = glbSQL & "     FROM PPAGrupoUnidadeGestora PPAGUG "
        glbSQL = glbSQL & "     WHERE YEAR(PPAGUG.dtVigencia) <= @dtAnoReferencia "
        glbSQL = glbSQL & "        AND PPAGUG.cdGrupoUnidadeGestora = PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora "
        glbSQL = glbSQL & "        AND PPAGUG.idSituacao = 0)"
        glbSQL = glbSQL & ");"

        tbRetorno = supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

        If tbRetorno Then fun_FC_PPAGrupoUnidadeGestora = True
    End Function

    ''' <summary>
    ''' Creates a multi-statement table function that expands each unit group current for a year
    ''' into member rows tagged with the group code and description, plus a consolidated group 9999.
    ''' </summary>
    Private Function fun_FC_GrupoUnidadeGestoraMap() As Boolean
        Dim tbRetorno As Boolean

        fun_FC_GrupoUnidadeGestoraMap = False

        ' **************************************
        ' * Função que retorna o mapeamento entre
        ' * os grupos de UG da DBMvto e as UGs da DBPPA original
        ' **************************************
        glbSQL = "DROP FUNCTION dbo.FC_GrupoUnidadeGestoraMap"
        'No caso de já existir, não cria a Tabela (Cria apenas se a tabela não for criada previamente).
        tbRetorno = supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

        glbSQL = "CREATE FUNCTION dbo.FC_GrupoUnidadeGestoraMap(@dtAnoReferencia SMALLINT) "
        glbSQL = glbSQL & "RETURNS @tbRetorno TABLE (cdGrupoUnidadeGestora INT, cdUnidadeGestora INT, dsGrupoUnidadeGestora VARCHAR(100)) AS "
        glbSQL = glbSQL & "BEGIN"
        glbSQL = glbSQL & "   DECLARE @inUG VARCHAR(200)"
        glbSQL = glbSQL & "   DECLARE @cdUG INTEGER"
        glbSQL = glbSQL & "   DECLARE @dsUG VARCHAR(100)"
        glbSQL = glbSQL & "   DECLARE @tbConsulta TABLE (cdUG INT, inUG VARCHAR(200), dsUG VARCHAR(100))"
        glbSQL = glbSQL & "   INSERT @tbConsulta"
        ' The parentheses are stripped from inGrupoUnidadeGestora, so a value of '(1,2)' reaches
        ' FC_SplitString as '1,2' with ',' as the separator.
        glbSQL = glbSQL & "   SELECT cdGrupoUnidadeGestora AS cdUG, REPLACE(REPLACE(inGrupoUnidadeGestora, '(', ''), ')', '') AS inUG, dsGrupoUnidadeGestora AS dsUG"
        glbSQL = glbSQL & "   FROM FC_PPAGrupoUnidadeGestora(@dtAnoReferencia)"
        ' The loop walks the groups in ascending cdUG order, one group per pass. When @tbConsulta
        ' is empty, this SELECT assigns nothing, @cdUG keeps its initial NULL, and the function
        ' returns an empty table.
        glbSQL = glbSQL & "   SELECT TOP 1 @cdUG = cdUG, @inUG = inUG, @dsUG = dsUG FROM @tbConsulta ORDER BY cdUG"
        glbSQL = glbSQL & "   WHILE @cdUG IS NOT NULL"
        glbSQL = glbSQL & "   BEGIN"
        ' Codes below 9999 are expanded through FC_SplitString. The loop then advances to the next
        ' larger code, and sets @cdUG to NULL to end when no larger code is left.
        glbSQL = glbSQL & "      IF @cdUG < 9999"
        glbSQL = glbSQL & "      BEGIN"
        glbSQL = glbSQL & "         INSERT @tbRetorno"
        glbSQL = glbSQL & "         SELECT @cdUG, Item, @dsUG FROM FC_SplitString(@inUG, ',')"
        glbSQL = glbSQL & "         IF NOT EXISTS("
        glbSQL = glbSQL & "                     SELECT TOP 1 1"
        glbSQL = glbSQL & "                     FROM   @tbConsulta"
        glbSQL = glbSQL & "                     WHERE  cdug > @CDUg"
        glbSQL = glbSQL & "                     ORDER  BY cdug  )"
        glbSQL = glbSQL & "         BEGIN"
        glbSQL = glbSQL & "           SET @CDUG = NULL"
        glbSQL = glbSQL & "         END"
        glbSQL = glbSQL & "         ELSE"
        glbSQL = glbSQL & "         BEGIN"
        glbSQL = glbSQL & "           SELECT TOP 1 @CDUG = cdug,"
        glbSQL = glbSQL & "                        @INUG = inug,"
        glbSQL = glbSQL & "                        @dsUG = dsug"
        glbSQL = glbSQL & "           FROM   @tbConsulta"
        glbSQL = glbSQL & "           WHERE  cdug > @CDUg"
        glbSQL = glbSQL & "           ORDER  BY cdug"
        glbSQL = glbSQL & "         END"
        glbSQL = glbSQL & "      END"
        ' Reaching a code of 9999 or more ends the loop and adds group 9999 'CONSOLIDADO', holding
        ' every cdUG below 9000 from @tbConsulta. These are group codes, not split members. For
        ' example, groups 10, 20 and 9999 yield the expansions of 10 and 20, then (9999,10) and
        ' (9999,20). Without such a group, no consolidated rows appear. Groups 9000 to 9998 are
        ' expanded but not consolidated.
        glbSQL = glbSQL & "      ELSE"
        glbSQL = glbSQL & "      BEGIN"
        glbSQL = glbSQL & "         SET @cdUG = NULL"
        glbSQL = glbSQL & "         INSERT @tbRetorno"
        glbSQL = glbSQL & "         SELECT 9999, cdUG, 'CONSOLIDADO' FROM @tbConsulta WHERE cdUG < 9000"
        glbSQL = glbSQL & "      END"
        glbSQL = glbSQL & "   END "
        glbSQL = glbSQL & "RETURN "
        glbSQL = glbSQL & "END"

        ' At run time this function calls FC_PPAGrupoUnidadeGestora and FC_SplitString, so both
        ' must exist in the PPA database before the map is queried.
        tbRetorno = supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExecute, glbPlataforma)

        If tbRetorno Then fun_FC_GrupoUnidadeGestoraMap = True
    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_GRUPO_UG_MAP in the movement database as a cross-database select over
    ''' FC_GrupoUnidadeGestoraMap. That function lives in the database named by glbPrefixoPPA
    ''' followed by 'PPA'.
    ''' </summary>
    Private Function fun_DATAVIEW_Grupo_UG_Map() As Boolean
        Dim tstResult As Boolean

        fun_DATAVIEW_Grupo_UG_Map = False

        ' **************************************
        ' * View que armazena o mapeamento entre
        ' * os grupos de UG da DBMvto e as UGs da DBPPA original
        ' **************************************
        glbSQL = "DROP VIEW DATAVIEW_GRUPO_UG_MAP"
        tstResult = supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, glbPlataforma)
        ' glbExercicio is written into the view text as a literal. The view therefore stays bound
        ' to the year current at creation and must be rebuilt when the exercise changes.
        glbSQL = "CREATE VIEW DATAVIEW_GRUPO_UG_MAP AS SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.FC_GrupoUnidadeGestoraMap(" & glbExercicio & ")"
        tstResult = supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, glbPlataforma)

        ' Only the CREATE's result counts, since the drop's value in tstResult was overwritten
        ' above.
        If tstResult Then fun_DATAVIEW_Grupo_UG_Map = True
    End Function

End Module
