' Rebuilds three database views in the movement database by dropping each one and then issuing a
' CREATE VIEW through supCreateRecordset. The SQL text is assembled in the shared global glbSQL,
' which each function overwrites, so other users of glbSQL must not run between the build and the
' call. The expense-balance view repeats every balance row once per level of its economic
' category, adding that level's codes and descriptions. The two chart-of-accounts views read
' tables in a separate database whose name starts with glbPrefixoPPA. Each function returns True
' only when its CREATE VIEW succeeds.
Imports System.Data.OleDb
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports System.Data.SqlClient
Imports SULibrary

Partial Public Module modQuery

    ''' <summary>
    ''' Builds QuerySaldoDespesaNivel as a UNION of eight SELECTs, one per category depth k from 1
    ''' to 8. Branch k keeps Despesa's first k category codes, pads the rest with 0, and joins the
    ''' QueryCatEconomica row for exactly that prefix. The result is one row per balance row and
    ''' ancestor category, and each row carries that ancestor's descriptions. An expense is missing
    ''' from branch k when no category row exists for its k-level prefix, because the joins are
    ''' inner joins.
    ''' </summary>
    Private Function funCriaViewSaldoDespesaNivel() As Boolean

        ' Stays False unless the CREATE VIEW call below reports success.
        Dim blnRetorno As Boolean = False

        ' Exclui, caso já exista
        If Not supCreateRecordset("DROP VIEW QuerySaldoDespesaNivel", 128, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, cTipoRSSomenteLeitura) Then
        End If

        ' Level-1 branch: only cdCategoriaNivel1 comes from Despesa, and levels 2 to 8 are the
        ' literal 0, so rows group under the top-level category.
        glbSQL = "SELECT Despesa.cdCategoriaNivel1 AS cdNivel1,"
        glbSQL = glbSQL & " 0 AS cdNivel2, "
        glbSQL = glbSQL & " 0 AS cdNivel3, "
        glbSQL = glbSQL & " 0 AS cdNivel4,"
        glbSQL = glbSQL & " 0 AS cdNivel5,"
        glbSQL = glbSQL & " 0 AS cdNivel6, "
        glbSQL = glbSQL & " 0 AS cdNivel7, "
        glbSQL = glbSQL & " 0 AS cdNivel8,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatEconomica,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatDetalhada,"
        ' Every branch must produce the same number and order of columns for UNION to work. A
        ' column added to or removed from one branch has to change in all eight.
        glbSQL = glbSQL & " QuerySaldoDespesa.* "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " FROM QuerySaldoDespesa INNER JOIN Despesa"
        glbSQL = glbSQL & " ON QuerySaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QuerySaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " INNER JOIN QueryCatEconomica "
        glbSQL = glbSQL & " ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        ' Requiring the deeper levels of QueryCatEconomica to be zero picks the category row that
        ' describes exactly level 1, not one of its descendants.
        glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel2 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel5 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel7 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel8 = 0"
        glbSQL = glbSQL & " "
        ' UNION, not UNION ALL, removes identical rows. An expense coded 3,1,9 with levels 4 to 8
        ' at 0 matches the row (3,1,9,0,…) in both the level-3 and level-4 branches, and both
        ' branches output cdNivel 3,1,9,0,0,0,0,0. The duplicate is dropped here, and switching to
        ' UNION ALL would bring it back.
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " "
        ' Level-2 branch: the join adds cdCategoriaNivel2, and the zero filter starts one level
        ' deeper. Branches 3 to 7 below follow the same pattern, shifted by one level each time.
        glbSQL = glbSQL & " SELECT Despesa.cdCategoriaNivel1 AS cdNivel1,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel2 AS cdNivel2, "
        glbSQL = glbSQL & " 0 AS cdNivel3, "
        glbSQL = glbSQL & " 0 AS cdNivel4,"
        glbSQL = glbSQL & " 0 AS cdNivel5,"
        glbSQL = glbSQL & " 0 AS cdNivel6, "
        glbSQL = glbSQL & " 0 AS cdNivel7, "
        glbSQL = glbSQL & " 0 AS cdNivel8,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatEconomica,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatDetalhada,"
        glbSQL = glbSQL & " QuerySaldoDespesa.* "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " FROM QuerySaldoDespesa INNER JOIN Despesa"
        glbSQL = glbSQL & " ON QuerySaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QuerySaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " INNER JOIN QueryCatEconomica "
        glbSQL = glbSQL & " ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
        glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel3 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel5 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel7 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel8 = 0"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " SELECT Despesa.cdCategoriaNivel1 AS cdNivel1,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel2 AS cdNivel2, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel3 AS cdNivel3, "
        glbSQL = glbSQL & " 0 AS cdNivel4,"
        glbSQL = glbSQL & " 0 AS cdNivel5,"
        glbSQL = glbSQL & " 0 AS cdNivel6, "
        glbSQL = glbSQL & " 0 AS cdNivel7, "
        glbSQL = glbSQL & " 0 AS cdNivel8,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatEconomica,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatDetalhada,"
        glbSQL = glbSQL & " QuerySaldoDespesa.* "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " FROM QuerySaldoDespesa INNER JOIN Despesa"
        glbSQL = glbSQL & " ON QuerySaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QuerySaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " INNER JOIN QueryCatEconomica "
        glbSQL = glbSQL & " ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
        glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel4 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel5 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel7 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel8 = 0"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " SELECT Despesa.cdCategoriaNivel1 AS cdNivel1,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel2 AS cdNivel2, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel3 AS cdNivel3, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel4 AS cdNivel4,"
        glbSQL = glbSQL & " 0 AS cdNivel5,"
        glbSQL = glbSQL & " 0 AS cdNivel6, "
        glbSQL = glbSQL & " 0 AS cdNivel7, "
        glbSQL = glbSQL & " 0 AS cdNivel8,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatEconomica,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatDetalhada,"
        glbSQL = glbSQL & " QuerySaldoDespesa.* "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " FROM QuerySaldoDespesa INNER JOIN Despesa"
        glbSQL = glbSQL & " ON QuerySaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QuerySaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " INNER JOIN QueryCatEconomica "
        glbSQL = glbSQL & " ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
        glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel5 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel7 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel8 = 0"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " SELECT Despesa.cdCategoriaNivel1 AS cdNivel1,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel2 AS cdNivel2, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel3 AS cdNivel3, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel4 AS cdNivel4,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel5 AS cdNivel5,"
        glbSQL = glbSQL & " 0 AS cdNivel6, "
        glbSQL = glbSQL & " 0 AS cdNivel7, "
        glbSQL = glbSQL & " 0 AS cdNivel8,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatEconomica,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatDetalhada,"
        glbSQL = glbSQL & " QuerySaldoDespesa.* "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " FROM QuerySaldoDespesa INNER JOIN Despesa"
        glbSQL = glbSQL & " ON QuerySaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QuerySaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " INNER JOIN QueryCatEconomica "
        glbSQL = glbSQL & " ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
        glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel6 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel7 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel8 = 0"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " SELECT Despesa.cdCategoriaNivel1 AS cdNivel1,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel2 AS cdNivel2, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel3 AS cdNivel3, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel4 AS cdNivel4,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel5 AS cdNivel5,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel6 AS cdNivel6, "
        glbSQL = glbSQL & " 0 AS cdNivel7, "
        glbSQL = glbSQL & " 0 AS cdNivel8,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatEconomica,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatDetalhada,"
        glbSQL = glbSQL & " QuerySaldoDespesa.* "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " FROM QuerySaldoDespesa INNER JOIN Despesa"
        glbSQL = glbSQL & " ON QuerySaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QuerySaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " INNER JOIN QueryCatEconomica "
        glbSQL = glbSQL & " ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6"
        glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel7 = 0"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel8 = 0"
        glbSQL = glbSQL & "  "
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " SELECT Despesa.cdCategoriaNivel1 AS cdNivel1,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel2 AS cdNivel2, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel3 AS cdNivel3, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel4 AS cdNivel4,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel5 AS cdNivel5,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel6 AS cdNivel6, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel7 AS cdNivel7, "
        glbSQL = glbSQL & " 0 AS cdNivel8,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatEconomica,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatDetalhada,"
        glbSQL = glbSQL & " QuerySaldoDespesa.* "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " FROM QuerySaldoDespesa INNER JOIN Despesa"
        glbSQL = glbSQL & " ON QuerySaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QuerySaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " INNER JOIN QueryCatEconomica "
        glbSQL = glbSQL & " ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7"
        ' The level-7 branch needs only level 8 to be zero in the matched category row.
        glbSQL = glbSQL & " WHERE  QueryCatEconomica.cdCategoriaNivel8 = 0"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " "
        ' Level-8 branch: all eight codes must match, so no zero filter is left.
        glbSQL = glbSQL & " SELECT Despesa.cdCategoriaNivel1 AS cdNivel1,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel2 AS cdNivel2, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel3 AS cdNivel3, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel4 AS cdNivel4,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel5 AS cdNivel5,"
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel6 AS cdNivel6, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel7 AS cdNivel7, "
        glbSQL = glbSQL & " Despesa.cdCategoriaNivel8 AS cdNivel8,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatEconomica,"
        glbSQL = glbSQL & " QueryCatEconomica.dsCatDetalhada,"
        glbSQL = glbSQL & " QuerySaldoDespesa.* "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & " FROM QuerySaldoDespesa INNER JOIN Despesa"
        glbSQL = glbSQL & " ON QuerySaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QuerySaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " INNER JOIN QueryCatEconomica "
        glbSQL = glbSQL & " ON QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel5 = Despesa.cdCategoriaNivel5"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = Despesa.cdCategoriaNivel6"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel7 = Despesa.cdCategoriaNivel7"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel8 = Despesa.cdCategoriaNivel8"

        ' Not applied to a True result gives False, which compares equal to 0, so blnRetorno
        ' becomes True only when the call reports success. The DROP above may fail without effect,
        ' for example on a first run when the view does not exist yet.
        If (Not supCreateRecordset("CREATE VIEW QuerySaldoDespesaNivel AS " & glbSQL, 512,
                                  glbDatabaseMvto, glbDatabaseMvtoODBC, cTipoRSSomenteLeitura)) = 0 Then
            blnRetorno = True
        End If

        funCriaViewSaldoDespesaNivel = blnRetorno

    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_PLANO_CONTA_NIVEL as a plain pass-through of PPAPlanoContaNivel in the
    ''' external database. Code that uses the movement database can then query it without naming
    ''' that database.
    ''' </summary>
    Private Function fun_DATAVIEW_Conta_Contabil_Nivel() As Boolean

        Dim bRetorno As Boolean = False

        ' The DROP's outcome is discarded through the empty If block, so a missing view does not
        ' stop the CREATE that follows.
        glbSQL = "DROP VIEW DATAVIEW_PLANO_CONTA_NIVEL"
        If Not supCreateRecordset(glbSQL, 128,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC, cTipoRSSomenteLeitura) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_PLANO_CONTA_NIVEL"
        glbSQL = glbSQL & " AS"
        glbSQL = glbSQL & "   SELECT"
        glbSQL = glbSQL & "     *"
        glbSQL = glbSQL & "   FROM"
        ' The database part of the three-part name is glbPrefixoPPA followed by "PPA". With a
        ' prefix of "X" the view reads XPPA.DBO.PPAPlanoContaNivel, so the prefix must be set
        ' before this runs.
        glbSQL = glbSQL & "     " & glbPrefixoPPA & "PPA.DBO.PPAPlanoContaNivel "

        ' Uses the same success test as the expense view: True only when the CREATE call returns
        ' True.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                       glbDatabaseMvtoODBC, cTipoRSSomenteLeitura)) = 0 Then

            bRetorno = True

        End If

        fun_DATAVIEW_Conta_Contabil_Nivel = bRetorno

    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_CONTA_CONTABIL, which pairs each account's current occurrence row with
    ''' its plan-of-accounts row from the most recent plan version. Both are limited to the year of
    ''' glbDtMovimento and earlier.
    ''' </summary>
    Private Function fun_DATAVIEW_Conta_Contabil() As Boolean

        Dim bRetorno As Boolean = False

        ' As with the other views, a failing DROP is ignored so the CREATE is still attempted.
        glbSQL = "DROP VIEW DATAVIEW_CONTA_CONTABIL"
        If Not supCreateRecordset(glbSQL, 128,
                                  glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, cTipoRSSomenteLeitura) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_CONTA_CONTABIL AS "
        glbSQL = glbSQL & " SELECT PC.cdUnidadeGestora, "
        glbSQL = glbSQL & " PC.cdNivelContabil,"
        glbSQL = glbSQL & " PC.cdUGCriacao,"
        glbSQL = glbSQL & " PC.cdContaContabilPai,"
        glbSQL = glbSQL & " PC.cdContaContabilOriginal,"
        glbSQL = glbSQL & " PC.idPlanoContaVigencia,"
        glbSQL = glbSQL & " PC.idPlanoContaNivel,"
        glbSQL = glbSQL & " OCORRENCIA.* "
        glbSQL = glbSQL & " FROM "
        ' The OCORRENCIA derived table keeps, for each cdContaContabil, the occurrence with the
        ' greatest dtAlteracao whose year is no later than the movement year.
        glbSQL = glbSQL & " (SELECT PCO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO"
        ' The year is written into the view text as a literal when the view is created. If the
        ' movement date falls in year Y, the view filters on <= Y until it is rebuilt, so it must
        ' be recreated after the movement year changes.
        glbSQL = glbSQL & " WHERE Year(PCO.dtAlteracao) <= " & Year(VariaveisGlobais.glbDtMovimento)
        ' The correlated MAX subquery ignores idSituacao, while the outer query requires
        ' idSituacao = 0. An account whose latest occurrence in the window has a nonzero
        ' idSituacao is therefore left out instead of falling back to an older row. Occurrences
        ' that tie on the maximum dtAlteracao each yield a row.
        glbSQL = glbSQL & " AND idSituacao = 0 AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PO"
        glbSQL = glbSQL & " WHERE PO.cdContaContabil = PCO.cdContaContabil AND Year(PO.dtAlteracao) <= " & Year(VariaveisGlobais.glbDtMovimento) & ")"
        glbSQL = glbSQL & " ) OCORRENCIA"
        glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC"
        glbSQL = glbSQL & " ON PC.cdContaContabil= OCORRENCIA.cdContaContabil  "
        ' TOP 1 ordered by dtReferencia DESC picks the single latest plan version whose reference
        ' year is not after the movement year. Only accounts in that version pass the join. If no
        ' version qualifies, the view is empty.
        glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 PCV.idPlanoContaVigencia"
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia PCV"
        glbSQL = glbSQL & " WHERE Year(PCV.dtReferencia) <= " & Year(VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " ORDER BY dtReferencia DESC) VIGENCIA"
        glbSQL = glbSQL & " ON PC.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"

        ' The zero argument differs from the 128 and 512 used elsewhere. The success test is the
        ' same, and the result is True only when the CREATE call returns True.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                       glbDatabaseMvtoODBC, cTipoRSSomenteLeitura)) = 0 Then

            bRetorno = True

        End If

        fun_DATAVIEW_Conta_Contabil = bRetorno

    End Function

End Module
