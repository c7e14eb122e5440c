' Rebuilds a set of SQL Server views, plus one scalar function, in the movement database so that
' other code can read lookup lists and derived data through fixed names. Each builder first drops
' its object, ignoring the outcome, then issues the CREATE and reports whether it succeeded. Every
' step writes its statement into the shared glbSQL string, so a call overwrites whatever statement
' was there. Several views cross-join a Parametros table with ON (1 = 1), so their results depend
' on that table's contents.
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' All members are private, so the builders run only from inside this module; each one returns
''' False unless its CREATE statement succeeds.
''' </summary>
Public Module modQuery

#Region "DATAVIEW's"

  Private Function fun_DATAVIEW_Tipo_Licitacao() As Boolean

    Dim mvarCriouObjeto As Boolean = False

    ' The drop must come before the create because CREATE VIEW fails while a view of that name
    ' exists; its result is not checked, so a missing view on a first run does not stop creation.
    glbSQL = "DROP VIEW DATAVIEW_TIPO_LICITACAO"
    Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)
    glbSQL = "CREATE VIEW DATAVIEW_TIPO_LICITACAO AS"

    ' The source database name is glbPrefixoSql followed by CPC, so the view follows whatever
    ' prefix the installation sets.
    glbSQL = glbSQL & " SELECT * FROM " & glbPrefixoSql & "CPC.dbo.TIPOLICITACAO"

    ' The flag is set only when Not applied to the call's result equals zero, a test that a True
    ' result passes.
    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)) = 0 Then
      mvarCriouObjeto = True
    End If

    fun_DATAVIEW_Tipo_Licitacao = mvarCriouObjeto

  End Function

  Private Function fun_DATAVIEW_Tipo_Meta() As Boolean

    Dim mvarCriouObjeto As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_TIPO_META"
    Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)
    glbSQL = "CREATE VIEW DATAVIEW_TIPO_META AS"
    ' Three fixed rows tagged UF 'PR' are merged with the rows of the SC_TipoMeta table, whose UF
    ' is blank.
    glbSQL = glbSQL & " SELECT cdTipoMeta, dsTipoMeta"
    glbSQL = glbSQL & " FROM ("
    glbSQL = glbSQL & "   SELECT 1 AS cdTipoMeta, 'Compras e Serviços'             AS dsTipoMeta, 'PR' AS UF UNION"
    glbSQL = glbSQL & "   SELECT 2 AS cdTipoMeta, 'Obras e Serviços de Engenharia' AS dsTipoMeta, 'PR' AS UF UNION"
    glbSQL = glbSQL & "   SELECT 3 AS cdTipoMeta, 'Outros Encargos'                AS dsTipoMeta, 'PR' AS UF UNION"
    glbSQL = glbSQL & "   SELECT cdTipoMeta, dsTipoMeta, '  ' AS UF"
    ' The source database name ends with the year of glbDtMovimento, so a new movement year reads
    ' a different database.
    glbSQL = glbSQL & "   FROM " & glbPrefixoSql & "cpi" & CStr(Year(VariaveisGlobais.glbDtMovimento)) & ".dbo.SC_TipoMeta) TM"
    glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)"
    ' Only one group survives: if sgUFPrefeitura is 'PR' the view shows the three fixed rows,
    ' otherwise it shows the SC_TipoMeta rows. With no Parametros row the column is NULL, both
    ' tests are unknown, and the view is empty.
    glbSQL = glbSQL & " WHERE ((TM.UF =  'PR') AND (P.sgUFPrefeitura =  'PR')) OR"
    glbSQL = glbSQL & "       ((TM.UF <> 'PR') AND (P.sgUFPrefeitura <> 'PR'))"

    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)) = 0 Then
      mvarCriouObjeto = True
    End If

    fun_DATAVIEW_Tipo_Meta = mvarCriouObjeto

  End Function

  Private Function fun_DATAVIEW_Tipo_Recurso() As Boolean

    Dim mvarCriouObjeto As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_TIPO_RECURSO"
    Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)
    glbSQL = "CREATE VIEW DATAVIEW_TIPO_RECURSO AS"

    ' A fixed two-row list, so it needs no source table.
    glbSQL = glbSQL & " SELECT 1 AS cdTipoRecurso, 'Próprio'   AS dsTipoRecurso UNION"
    glbSQL = glbSQL & " SELECT 2 AS cdTipoRecurso, 'Vinculado' AS dsTipoRecurso"

    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)) = 0 Then
      mvarCriouObjeto = True
    End If

    fun_DATAVIEW_Tipo_Recurso = mvarCriouObjeto

  End Function

  Private Function fun_DATAVIEW_Tipo_Vinculo() As Boolean

    Dim mvarCriouObjeto As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_TIPO_VINCULO"
    Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)
    glbSQL = "CREATE VIEW DATAVIEW_TIPO_VINCULO AS"

    glbSQL = glbSQL & " SELECT 1 AS idTipoVinculo, 'Ordinário' AS dsTipoVinculo UNION"
    glbSQL = glbSQL & " SELECT 2 AS idTipoVinculo, 'Vinculado' AS dsTipoVinculo"

    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)) = 0 Then
      mvarCriouObjeto = True
    End If

    fun_DATAVIEW_Tipo_Vinculo = mvarCriouObjeto

  End Function
  Private Function fun_DATAVIEW_Unidade_Gestora_Padrao() As Boolean

    Dim mvarCriouObjeto As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_UNIDADE_GESTORA_PADRAO"
    Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)
    glbSQL = "CREATE VIEW DATAVIEW_UNIDADE_GESTORA_PADRAO AS"
    ' The outer TOP 1 has no ORDER BY, so which row it keeps relies on the single row the inner
    ' union is expected to yield.
    glbSQL = glbSQL & " SELECT TOP 1 UG.cdUnidadeGestora, UG.dsUnidadeGestora,"
    glbSQL = glbSQL & "              CASE"
    glbSQL = glbSQL & "                WHEN (UG.idRPPS = 'S') THEN"
    glbSQL = glbSQL & "                  CASE"
    ' The flag is 'S' only when idRPPS is 'S' and either the UF is 'PR' with a movement year after
    ' 2003, or the year is 2005 or later and the UF is neither 'RS' nor 'ES'. With idRPPS 'S', UF
    ' 'SC' and year 2004, both tests fail and the result is 'N'. With UF 'PR' and year 2004, the
    ' result is 'S'.
    glbSQL = glbSQL & "                    WHEN ((P.sgUFPrefeitura = 'PR') AND (Year(PM.dtMovimento) > 2003)) THEN"
    glbSQL = glbSQL & "                      'S'"
    glbSQL = glbSQL & "                    ELSE"
    glbSQL = glbSQL & "                      CASE"
    glbSQL = glbSQL & "                        WHEN ((Year(PM.dtMovimento) >= 2005) AND NOT (P.sgUFPrefeitura IN ('RS', 'ES'))) Then"
    glbSQL = glbSQL & "                          'S'"
    glbSQL = glbSQL & "                        ELSE"
    glbSQL = glbSQL & "                          'N'"
    glbSQL = glbSQL & "                      END"
    glbSQL = glbSQL & "                  END"
    glbSQL = glbSQL & "                ELSE"
    glbSQL = glbSQL & "                  'N'"
    glbSQL = glbSQL & "              END AS idBaseRPPS"
    glbSQL = glbSQL & " FROM ("
    ' With idTipoInstituicao = 1 the unit with the lowest code is picked, otherwise UG2 picks the
    ' highest. With a single Parametros row, only one branch returns a row.
    glbSQL = glbSQL & "       SELECT cdUnidadeGestora, dsUnidadeGestora, idRPPS"
    glbSQL = glbSQL & "       FROM (SELECT TOP 1 cdUnidadeGestora, dsUnidadeGestora, idRPPS"
    glbSQL = glbSQL & "             FROM UnidadeGestora"
    glbSQL = glbSQL & "             LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)"
    glbSQL = glbSQL & "             WHERE (P.idTipoInstituicao = 1)"
    glbSQL = glbSQL & "             ORDER BY cdUnidadeGestora) UG1"
    glbSQL = glbSQL & "       UNION"
    glbSQL = glbSQL & "       SELECT cdUnidadeGestora, dsUnidadeGestora, idRPPS"
    glbSQL = glbSQL & "       FROM (SELECT TOP 1 cdUnidadeGestora, dsUnidadeGestora, idRPPS"
    glbSQL = glbSQL & "             FROM UnidadeGestora"
    glbSQL = glbSQL & "             LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)"
    glbSQL = glbSQL & "             LEFT JOIN ParametrosMovimento PM ON (1 = 1)"
    glbSQL = glbSQL & "             WHERE (P.idTipoInstituicao <> 1)"
    ' The GROUP BY collapses the repeated rows that the ParametrosMovimento join can produce
    ' before TOP 1 applies.
    glbSQL = glbSQL & "             GROUP BY cdUnidadeGestora, dsUnidadeGestora, idRPPS"
    glbSQL = glbSQL & "             ORDER BY cdUnidadeGestora DESC"
    glbSQL = glbSQL & "             ) UG2"
    glbSQL = glbSQL & "      ) UG"
    glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoSql & "cpc.dbo.Parametros P ON (1 = 1)"
    glbSQL = glbSQL & " LEFT JOIN ParametrosMovimento PM ON (1 = 1)"

    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)) = 0 Then
      mvarCriouObjeto = True
    End If

    fun_DATAVIEW_Unidade_Gestora_Padrao = mvarCriouObjeto

  End Function

  Private Function fun_DATAVIEW_Vencimentos_Empenho() As Boolean

    Dim mvarCriouObjeto As Boolean = False

    glbSQL = "DROP VIEW DATAVIEW_VENCIMENTOS_EMPENHO"
    Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)
    glbSQL = "CREATE VIEW DATAVIEW_VENCIMENTOS_EMPENHO AS"
    ' The balance is credits minus debits per due date. For example, credits of 100 and debits of
    ' 30 on one date give a vlSaldo of 70.
    glbSQL = glbSQL & " SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaLiquidacao, dtVencimento, SUM(vlCredito - vlDebito) as vlSaldo"
    glbSQL = glbSQL & " FROM SaldoVencimentoEmpenho"
    ' Only rows with subempenho sequence 0 and inVencimento 1 count. Because the WHERE fixes both
    ' columns to one value, grouping by them splits nothing further.
    glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = 0"
    glbSQL = glbSQL & " AND inVencimento = 1"
    glbSQL = glbSQL & " GROUP BY cdUnidadeGestora , inVencimento, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, nrSequenciaLiquidacao, dtVencimento"

    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)) = 0 Then
      mvarCriouObjeto = True
    End If

    fun_DATAVIEW_Vencimentos_Empenho = mvarCriouObjeto

  End Function


#End Region

#Region "FUNCTION's"
  Private Function fun_FC_Conta_Corrente_ES() As Boolean

    Dim mvarCriouObjeto As Boolean = False

    ' The TCE mapping view and function are built only when DE_PARA_NATUREZA_TCE exists in the
    ' movement database. Otherwise the code skips straight to the final drop and still returns
    ' True.
    If fugExisteTabela("DE_PARA_NATUREZA_TCE", glbDatabaseMvtoODBC) Then
      supExecutaSQL("DROP VIEW DATAVIEW_RELACIONAMENTO_NATUREZA_TCE_ES", 128, glbDatabaseMvtoODBC)
      ' The view has two parts. Mapped pairs come from DE_PARA_NATUREZA_TCE, and every nature
      ' never listed as ID_NATUREZA_DE maps to itself, so each nature resolves to a target code.
      If Not supExecutaSQL("CREATE VIEW DATAVIEW_RELACIONAMENTO_NATUREZA_TCE_ES AS " _
        & "SELECT ID_NATUREZA_PARA, cdNaturezaReceita, ID_NATUREZA_DE, cdNaturezaReceitaDE" _
        & "  FROM " _
        & "(" _
        & "  SELECT DEPARA.ID_NATUREZA_PARA, NaturezaPARA.cdNaturezaReceita, " _
        & "         DEPARA.ID_NATUREZA_DE, NaturezaDE.cdNaturezaReceita cdNaturezaReceitaDE" _
        & "    FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NaturezaPARA" _
        & "   INNER JOIN DE_PARA_NATUREZA_TCE DEPARA ON (DEPARA.ID_NATUREZA_PARA = NaturezaPARA.idNaturezaReceita)" _
        & "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NaturezaDE ON (DEPARA.ID_NATUREZA_DE = NaturezaDE.idNaturezaReceita)" _
        & "   UNION " _
        & "  SELECT Natureza.idNaturezaReceita ID_NATUREZA_PARA, Natureza.cdNaturezaReceita, " _
        & "         Natureza.idNaturezaReceita ID_NATUREZA_DE, Natureza.cdNaturezaReceita cdNaturezaReceitaDE" _
        & "    FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita Natureza" _
        & "   WHERE NOT EXISTS (SELECT 1 FROM DE_PARA_NATUREZA_TCE DEPARA " _
        & "                     WHERE DEPARA.ID_NATUREZA_DE = Natureza.idNaturezaReceita)" _
        & ") A", 512, glbDatabaseMvtoODBC) Then
        ' Leaving here returns the default False, and the dependent function is not rebuilt.
        Exit Function
      End If
      ' The function reads DATAVIEW_RELACIONAMENTO_NATUREZA_TCE_ES, so it is rebuilt only after
      ' that view was created successfully.
      supExecutaSQL("DROP FUNCTION fc_NATUREZA_RECEITA_NIVEL_TCE", 128, glbDatabaseMvtoODBC)
      ' For a given nature, the function looks at its ancestors through
      ' PPAHierarquiaNaturezaReceita. It keeps those with idOrigemNatureza 1, maps them through
      ' the relationship view, and returns the highest mapped code. If nothing matches, @NATUREZA
      ' stays NULL.
      If Not supExecutaSQL("CREATE FUNCTION fc_NATUREZA_RECEITA_NIVEL_TCE (@idNaturezaReceita INTEGER) RETURNS VARCHAR(30) AS" _
                         & " BEGIN" _
                         & "    DECLARE @NATUREZA VARCHAR(30)" _
                         & "     SET @NATUREZA = (" _
                         & "       SELECT TOP 1 Relacionamento.cdNaturezaReceita" _
                         & "         FROM DATAVIEW_NATUREZA_RECEITA Natureza" _
                         & "        INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaNaturezaReceita Hierarquia ON (Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai)" _
                         & "        INNER JOIN DATAVIEW_RELACIONAMENTO_NATUREZA_TCE_ES Relacionamento ON (Relacionamento.ID_NATUREZA_DE=Natureza.idNaturezaReceita)" _
                         & "        WHERE Natureza.idOrigemNatureza = 1" _
                         & "          AND Hierarquia.idNaturezaReceita = @idNaturezaReceita" _
                         & "        ORDER BY cdNaturezaReceita DESC)" _
                         & "     RETURN @NATUREZA" _
                         & " END", 512, glbDatabaseMvtoODBC) Then
        Exit Function
      End If
    End If

    ' This drop's result is not checked either, so reaching this point always ends with the
    ' function returning True.
    glbSQL = "DROP FUNCTION dbo.fun_FC_Conta_Corrente_ES"
    Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma)


    mvarCriouObjeto = True

    fun_FC_Conta_Corrente_ES = mvarCriouObjeto

  End Function
#End Region

End Module
