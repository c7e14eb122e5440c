' Rebuilds three reporting views by dropping each one and running CREATE VIEW with a SELECT
' assembled as a string. Every statement goes through supCreateRecordset using the connection
' globals glbDataBasePAODBC, glbDatabaseMvtoODBC, glbDatabaseMvto and glbPlataforma. Two of the
' builders first run a TOP 1 probe on their source table and report True without touching the view
' when that probe does not succeed; the level builder has no probe. In every builder the DROP
' outcome is ignored, and only a failed CREATE makes the function return False. The level view
' reads DATAVIEW_SALDO_DESPESA, DATAVIEW_DESPESA_DESPESASECUNDARIA and QueryCatEconomica, so those
' objects must already exist when it is created.
Imports System.Data.SqlClient
Imports SULibrary.modSUExceptionHandle
Imports SULibrary.modSUMensagem
Imports SULibrary.modSUSQL
Imports SULibrary.modSUConversaoTipos
Imports SULibrary.modSUBancoDados
Imports SULibrary.modSUString
Imports VBLibrary.modVBFile
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modUtilidades
Imports Torravo.VB.modVBConversao
Imports Torravo.VB.modVBString
Imports Torravo.VB.frmPrincipal
Imports GARMETIX.Financeira.CP.Dominio
Imports AutoMapper

Partial Public Module modQuery
    ''' <summary>
    ''' Recreates DATAVIEW_SALDO_OBRIGACAO on glbDataBasePAODBC, exposing every column of
    ''' PPALancamentoObrigacao plus a signed vlSaldo. Returns True when the view was created or when
    ''' the probe query fails, and False when CREATE VIEW fails.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_Obrigacao() As Boolean
        Dim strSQL As String = ""

        ' The probe reads one cdTipoMovimento value. If supCreateRecordset reports failure for
        ' this read, the function returns True, so callers see no error and the existing view is
        ' left as it is.
        If Not supCreateRecordset("SELECT TOP 1 cdTipoMovimento FROM PPALancamentoObrigacao", _
                              128, Nothing, glbDataBasePAODBC, TipoRecordset.dynasetRs, 2) Then
            Return True
        End If

        ' The DROP result is not checked, so a database where the view does not exist yet still
        ' reaches the CREATE below. The DROP has to come first because CREATE VIEW fails when the
        ' name is already taken.
        supCreateRecordset("DROP VIEW DATAVIEW_SALDO_OBRIGACAO", _
                           128, Nothing, _
                           glbDataBasePAODBC, TipoRecordset.snapshotRs, glbPlataforma)

        ' vlSaldo signs each movement by its type code: 433 and 465 keep vlMovimento, while 430,
        ' 431, 432 and 464 negate it. Any other code yields 0, and so does a NULL code, since IN
        ' is not true for NULL. For example, vlMovimento 250 gives 250 with code 465, -250 with
        ' code 431 and 0 with code 500.
        strSQL = "SELECT *,"
        strSQL = strSQL & "    CASE WHEN cdTipoMovimento IN (433,465) THEN vlMovimento"
        strSQL = strSQL & "    ELSE CASE WHEN cdTipoMovimento IN (430,431,432,464) then vlMovimento * -1"
        strSQL = strSQL & "    ELSE 0 END END vlSaldo"
        strSQL = strSQL & " FROM PPALancamentoObrigacao"

        ' A failed CREATE leaves through Exit Function, so the Boolean result keeps its default of
        ' False. The old view has already been dropped by then, so no view exists until a later
        ' rebuild succeeds.
        If Not supCreateRecordset("CREATE VIEW DATAVIEW_SALDO_OBRIGACAO AS " & strSQL, 0, Nothing, _
                              glbDataBasePAODBC, TipoRecordset.snapshotRs, glbPlataforma) Then
            Exit Function
        End If

        Return True
    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_SALDO_DESPESA_DESPESASECUNDARIA_NIVEL on glbDatabaseMvtoODBC, attaching
    ''' balance rows to each level of the category hierarchy of cdNaturezaDespesa. It runs no probe,
    ''' so it returns True only when CREATE VIEW succeeds and False otherwise.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_Despesa_DespesaSecundaria_Nivel() As Boolean
        ' The SELECT text starts here, before the DROP, and is finished after it. The order does
        ' not matter, because the string is only sent with the CREATE VIEW at the end.
        Dim strSQL As String = "SELECT dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1) AS cdNivel1,     "

        ' The DROP runs on glbDatabaseMvtoODBC, the same connection the CREATE below uses, and its
        ' result is ignored like the other drops.
        supCreateRecordset("DROP VIEW DATAVIEW_SALDO_DESPESA_DESPESASECUNDARIA_NIVEL", _
                           128, Nothing, _
                           glbDatabaseMvtoODBC, TipoRecordset.snapshotRs, glbPlataforma)

        ' The view is a UNION of eight branches, and this first one is branch 1. Branch k fills
        ' cdNivel1 to cdNivelk with funRetornaNivel(cdNaturezaDespesa, 1..k) and sets the
        ' remaining level columns to 0. Every branch therefore keeps the same column list in the
        ' same order, as UNION requires. A column added to one branch must be added to all eight
        ' in the same position.
        strSQL = strSQL & "        0 AS cdNivel2,     "
        strSQL = strSQL & "        0 AS cdNivel3,     "
        strSQL = strSQL & "        0 AS cdNivel4,     "
        strSQL = strSQL & "        0 AS cdNivel5,     "
        strSQL = strSQL & "        0 AS cdNivel6,     "
        strSQL = strSQL & "        0 AS cdNivel7,     "
        strSQL = strSQL & "        0 AS cdNivel8,     "
        ' The descriptions come from the QueryCatEconomica row matched at this branch's depth, so
        ' the same expense row carries a different description in each branch.
        strSQL = strSQL & "        QueryCatEconomica.dsCatEconomica AS dsNaturezaDespesa,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatDetalhada AS dsDetalhadaNaturezaDespesa,     "
        ' DATAVIEW_SALDO_DESPESA.* places all balance columns after the fixed ones. Because of the
        ' RIGHT JOIN, these columns are NULL for rows of DATAVIEW_DESPESA_DESPESASECUNDARIA that
        ' have no matching balance.
        strSQL = strSQL & "        DATAVIEW_SALDO_DESPESA.*      "
        strSQL = strSQL & "             "
        ' Each fragment here relies on leading or trailing spaces to separate it from its
        ' neighbour, since the pieces are concatenated with no separator. Keep that spacing when
        ' editing, or adjacent keywords and names fuse into invalid SQL.
        strSQL = strSQL & "        FROM DATAVIEW_SALDO_DESPESA RIGHT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA      "
        strSQL = strSQL & "        ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora     "
        ' The balance row is matched on cdDespesaSecundaria when it is greater than 0, otherwise
        ' on cdDespesa. For example, cdDespesaSecundaria 12 with cdDespesa 5 joins to cdDespesa
        ' 12. A cdDespesaSecundaria of 0 or NULL falls to the ELSE and joins to 5.
        strSQL = strSQL & "        AND CASE WHEN DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria > 0 "
        strSQL = strSQL & "                 THEN  DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria"
        strSQL = strSQL & "                 ELSE  DATAVIEW_SALDO_DESPESA.cdDespesa"
        strSQL = strSQL & "                 END = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa      "
        ' The INNER JOIN can still discard rows the RIGHT JOIN kept, namely any nature whose
        ' level-1 code has no category row. With the WHERE pinning levels 2 to 8 to 0, this branch
        ' picks the level-1 category row itself.
        strSQL = strSQL & "        INNER JOIN QueryCatEconomica      "
        strSQL = strSQL & "        ON QueryCatEconomica.cdCategoriaNivel1 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1)     "
        strSQL = strSQL & "        WHERE QueryCatEconomica.cdCategoriaNivel2 = 0   "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel3 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel4 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel5 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel6 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel7 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel8 = 0     "
        strSQL = strSQL & "             "
        ' UNION, not UNION ALL, removes rows that are identical in every column. For example, if
        ' funRetornaNivel(...,2) returns 0 for a nature, branch 2 matches the same category row as
        ' branch 1 with the same level values. It then yields a duplicate row, which is collapsed.
        strSQL = strSQL & "        UNION     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        SELECT dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1) AS cdNivel1,  "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2) AS cdNivel2,              "
        strSQL = strSQL & "        0 AS cdNivel3,     "
        strSQL = strSQL & "        0 AS cdNivel4,     "
        strSQL = strSQL & "        0 AS cdNivel5,     "
        strSQL = strSQL & "        0 AS cdNivel6,     "
        strSQL = strSQL & "        0 AS cdNivel7,     "
        strSQL = strSQL & "        0 AS cdNivel8,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatEconomica AS dsNaturezaDespesa,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatDetalhada AS dsDetalhadaNaturezaDespesa,     "
        strSQL = strSQL & "        DATAVIEW_SALDO_DESPESA.*      "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        FROM DATAVIEW_SALDO_DESPESA RIGHT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA      "
        strSQL = strSQL & "        ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora     "
        strSQL = strSQL & "        AND CASE WHEN DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria > 0 "
        strSQL = strSQL & "                 THEN  DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria"
        strSQL = strSQL & "                 ELSE  DATAVIEW_SALDO_DESPESA.cdDespesa"
        strSQL = strSQL & "                 END = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa      "
        strSQL = strSQL & "        INNER JOIN QueryCatEconomica      "
        strSQL = strSQL & "        ON QueryCatEconomica.cdCategoriaNivel1 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1)     "
        ' From branch 2 on, the ON clause matches the first k category levels against
        ' funRetornaNivel and the WHERE pins the deeper levels to 0. Each branch therefore joins
        ' only category rows at depth k.
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel2 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2)     "
        strSQL = strSQL & "        WHERE QueryCatEconomica.cdCategoriaNivel3 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel4 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel5 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel6 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel7 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel8 = 0     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        UNION     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        SELECT dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1) AS cdNivel1,  "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2) AS cdNivel2,             "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3) AS cdNivel3,      "
        strSQL = strSQL & "        0 AS cdNivel4,     "
        strSQL = strSQL & "        0 AS cdNivel5,     "
        strSQL = strSQL & "        0 AS cdNivel6,     "
        strSQL = strSQL & "        0 AS cdNivel7,     "
        strSQL = strSQL & "        0 AS cdNivel8,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatEconomica AS dsNaturezaDespesa,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatDetalhada AS dsDetalhadaNaturezaDespesa,     "
        strSQL = strSQL & "        DATAVIEW_SALDO_DESPESA.*      "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        FROM DATAVIEW_SALDO_DESPESA RIGHT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA      "
        strSQL = strSQL & "        ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora     "
        strSQL = strSQL & "        AND CASE WHEN DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria > 0 "
        strSQL = strSQL & "                 THEN  DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria"
        strSQL = strSQL & "                 ELSE  DATAVIEW_SALDO_DESPESA.cdDespesa"
        strSQL = strSQL & "                 END = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa      "
        strSQL = strSQL & "        INNER JOIN QueryCatEconomica      "
        strSQL = strSQL & "        ON QueryCatEconomica.cdCategoriaNivel1 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel2 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel3 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3)     "
        strSQL = strSQL & "        WHERE QueryCatEconomica.cdCategoriaNivel4 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel5 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel6 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel7 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel8 = 0     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        UNION     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        SELECT dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1) AS cdNivel1,      "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2) AS cdNivel2,              "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3) AS cdNivel3,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4) AS cdNivel4,     "
        strSQL = strSQL & "        0 AS cdNivel5,     "
        strSQL = strSQL & "        0 AS cdNivel6,     "
        strSQL = strSQL & "        0 AS cdNivel7,     "
        strSQL = strSQL & "        0 AS cdNivel8,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatEconomica AS dsNaturezaDespesa,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatDetalhada AS dsDetalhadaNaturezaDespesa,     "
        strSQL = strSQL & "        DATAVIEW_SALDO_DESPESA.*      "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        FROM DATAVIEW_SALDO_DESPESA RIGHT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA      "
        strSQL = strSQL & "        ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora     "
        strSQL = strSQL & "        AND CASE WHEN DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria > 0 "
        strSQL = strSQL & "                 THEN  DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria"
        strSQL = strSQL & "                 ELSE  DATAVIEW_SALDO_DESPESA.cdDespesa"
        strSQL = strSQL & "                 END = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa      "
        strSQL = strSQL & "        INNER JOIN QueryCatEconomica      "
        strSQL = strSQL & "        ON QueryCatEconomica.cdCategoriaNivel1 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel2 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel3 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3)    "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel4 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4)     "
        strSQL = strSQL & "        WHERE QueryCatEconomica.cdCategoriaNivel5 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel6 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel7 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel8 = 0     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        UNION     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        SELECT dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1) AS cdNivel1,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2) AS cdNivel2,              "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3) AS cdNivel3,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4) AS cdNivel4,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,5) AS cdNivel5,     "
        strSQL = strSQL & "        0 AS cdNivel6,     "
        strSQL = strSQL & "        0 AS cdNivel7,     "
        strSQL = strSQL & "        0 AS cdNivel8,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatEconomica AS dsNaturezaDespesa,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatDetalhada AS dsDetalhadaNaturezaDespesa,     "
        strSQL = strSQL & "        DATAVIEW_SALDO_DESPESA.*      "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        FROM DATAVIEW_SALDO_DESPESA RIGHT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA      "
        strSQL = strSQL & "        ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora     "
        strSQL = strSQL & "        AND CASE WHEN DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria > 0 "
        strSQL = strSQL & "                 THEN  DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria"
        strSQL = strSQL & "                 ELSE  DATAVIEW_SALDO_DESPESA.cdDespesa"
        strSQL = strSQL & "                 END = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa      "
        strSQL = strSQL & "        INNER JOIN QueryCatEconomica      "
        strSQL = strSQL & "        ON QueryCatEconomica.cdCategoriaNivel1 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel2 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel3 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel4 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4)    "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel5 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,5)     "
        strSQL = strSQL & "        WHERE QueryCatEconomica.cdCategoriaNivel6 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel7 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel8 = 0     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        UNION     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        SELECT dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1) AS cdNivel1,      "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2) AS cdNivel2,              "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3) AS cdNivel3,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4) AS cdNivel4,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,5) AS cdNivel5,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,6) AS cdNivel6,     "
        strSQL = strSQL & "        0 AS cdNivel7,     "
        strSQL = strSQL & "        0 AS cdNivel8,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatEconomica AS dsNaturezaDespesa,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatDetalhada AS dsDetalhadaNaturezaDespesa,     "
        strSQL = strSQL & "        DATAVIEW_SALDO_DESPESA.*      "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        FROM DATAVIEW_SALDO_DESPESA RIGHT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA      "
        strSQL = strSQL & "        ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora     "
        strSQL = strSQL & "        AND CASE WHEN DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria > 0 "
        strSQL = strSQL & "                 THEN  DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria"
        strSQL = strSQL & "                 ELSE  DATAVIEW_SALDO_DESPESA.cdDespesa"
        strSQL = strSQL & "                 END = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa      "
        strSQL = strSQL & "        INNER JOIN QueryCatEconomica      "
        strSQL = strSQL & "        ON QueryCatEconomica.cdCategoriaNivel1 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel2 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel3 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel4 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel5 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,5)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel6 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,6)    "
        strSQL = strSQL & "        WHERE QueryCatEconomica.cdCategoriaNivel7 = 0     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel8 = 0     "
        strSQL = strSQL & "              "
        strSQL = strSQL & "        UNION     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        SELECT dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1) AS cdNivel1,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2) AS cdNivel2,              "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3) AS cdNivel3,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4) AS cdNivel4,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,5) AS cdNivel5,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,6) AS cdNivel6,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,7) AS cdNivel7,     "
        strSQL = strSQL & "        0 AS cdNivel8,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatEconomica AS dsNaturezaDespesa,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatDetalhada AS dsDetalhadaNaturezaDespesa,     "
        strSQL = strSQL & "        DATAVIEW_SALDO_DESPESA.*      "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        FROM DATAVIEW_SALDO_DESPESA RIGHT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA      "
        strSQL = strSQL & "        ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora     "
        strSQL = strSQL & "        AND CASE WHEN DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria > 0 "
        strSQL = strSQL & "                 THEN  DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria"
        strSQL = strSQL & "                 ELSE  DATAVIEW_SALDO_DESPESA.cdDespesa"
        strSQL = strSQL & "                 END = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa      "
        strSQL = strSQL & "        INNER JOIN QueryCatEconomica      "
        strSQL = strSQL & "        ON QueryCatEconomica.cdCategoriaNivel1 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel2 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2)"
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel3 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel4 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel5 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,5)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel6 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,6)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel7 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,7)     "
        ' In the seventh branch only cdCategoriaNivel8 is left to pin to 0. The eighth branch
        ' below needs no WHERE, because its ON clause matches all eight levels.
        strSQL = strSQL & "        WHERE  QueryCatEconomica.cdCategoriaNivel8 = 0     "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        UNION     "
        strSQL = strSQL & "             "
        ' The last branch fills all eight level columns from funRetornaNivel and matches the
        ' category row on every level.
        strSQL = strSQL & "        SELECT dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1) AS cdNivel1,      "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2) AS cdNivel2,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3) AS cdNivel3,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4) AS cdNivel4,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,5) AS cdNivel5,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,6) AS cdNivel6,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,7) AS cdNivel7,     "
        strSQL = strSQL & "        dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,8) AS cdNivel8,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatEconomica AS dsNaturezaDespesa,     "
        strSQL = strSQL & "        QueryCatEconomica.dsCatDetalhada AS dsDetalhadaNaturezaDespesa,     "
        strSQL = strSQL & "        DATAVIEW_SALDO_DESPESA.*      "
        strSQL = strSQL & "             "
        strSQL = strSQL & "        FROM DATAVIEW_SALDO_DESPESA RIGHT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA      "
        strSQL = strSQL & "        ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora     "
        strSQL = strSQL & "        AND CASE WHEN DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria > 0 "
        strSQL = strSQL & "                 THEN  DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria"
        strSQL = strSQL & "                 ELSE  DATAVIEW_SALDO_DESPESA.cdDespesa"
        strSQL = strSQL & "                 END = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa      "
        strSQL = strSQL & "        INNER JOIN QueryCatEconomica      "
        strSQL = strSQL & "        ON QueryCatEconomica.cdCategoriaNivel1 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,1)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel2 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,2)"
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel3 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,3)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel4 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,4)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel5 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,5)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel6 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,6)     "
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel7 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,7)     "
        ' This fragment has no trailing space, which works only because it is the last one.
        ' Anything appended after it must begin with a space.
        strSQL = strSQL & "        AND QueryCatEconomica.cdCategoriaNivel8 = dbo.funRetornaNivel(DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa,8)"
        ' Besides the three source objects, dbo.funRetornaNivel must exist in this database for
        ' CREATE VIEW to succeed. On failure, Exit Function leaves the default False.
        If Not supCreateRecordset("CREATE VIEW DATAVIEW_SALDO_DESPESA_DESPESASECUNDARIA_NIVEL AS " & strSQL, _
                              0, Nothing, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.snapshotRs, glbPlataforma) Then
            Exit Function
        End If

        Return True
    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_SALDO_VPD on glbDatabaseMvtoODBC. Each MovimentoVPD row of type 440 or
    ''' 443 appears with its value net of the matching rows of type 441 or 444. Returns True when
    ''' the view was created or the probe fails, and False when CREATE VIEW fails.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_VPD() As Boolean
        Dim strSQL As String = ""

        ' Sets the result to False explicitly, the same value a Boolean function starts with, so
        ' the Exit Function path below returns False.
        fun_DATAVIEW_Saldo_VPD = False

        ' SELECT TOP 1 1 only checks that MovimentoVPD can be read. Unlike the other builders,
        ' every call in this function also passes glbDatabaseMvto as the third argument.
        If Not supCreateRecordset("SELECT TOP 1 1 FROM MovimentoVPD", _
                                128, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                TipoRecordset.dynasetRs, 2) Then
            Return True
        End If

        supCreateRecordset("DROP VIEW DATAVIEW_SALDO_VPD", 128, glbDatabaseMvto, _
                            glbDatabaseMvtoODBC, TipoRecordset.snapshotRs, glbPlataforma)

        ' Only the key columns and vlSaldo are exposed. The correlated subquery aliased Estorno
        ' sums vlMovimento over rows of type 441 or 444 that share cdContaContabil and
        ' cdUnidadeGestora and whose nrSequenciaSistema equals the outer row's nrSequencia.
        strSQL = "SELECT cdUnidadeGestora, dtVigencia, idVPD, nrSequencia, cdContaContabil, nrSequenciaMovimentoVPD, "
        ' COALESCE turns the NULL sum of an unmatched row into 0, so vlSaldo equals vlMovimento
        ' instead of becoming NULL. For example, a 440 row of 1000 with matching 441 rows of 200
        ' and 300 gives 500, and with no matches it gives 1000.
        strSQL = strSQL & "      vlMovimento - COALESCE((SELECT SUM(vlMovimento) FROM MovimentoVPD Estorno"
        strSQL = strSQL & "                               WHERE Estorno.cdContaContabil = MovimentoVPD.cdContaContabil"
        strSQL = strSQL & "                                 AND Estorno.cdTipoMovimento in (441,444)"
        strSQL = strSQL & "                                 AND Estorno.cdUnidadeGestora = MovimentoVPD.cdUnidadeGestora"
        strSQL = strSQL & "                                 AND Estorno.nrSequenciaSistema = MovimentoVPD.nrSequencia),0) vlSaldo"
        strSQL = strSQL & "  FROM MovimentoVPD"
        ' This filter applies only to the outer MovimentoVPD. Rows of type 441 or 444 never become
        ' view rows; they only reduce the rows they reference.
        strSQL = strSQL & " WHERE cdTipoMovimento in (440,443)"

        ' On failure, Exit Function returns the False set at the start, and the dropped view stays
        ' absent until a later rebuild succeeds.
        If Not supCreateRecordset("CREATE VIEW DATAVIEW_SALDO_VPD AS " & strSQL, _
                               0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                               TipoRecordset.snapshotRs, glbPlataforma) Then
            Exit Function
        End If

        Return True
    End Function

End Module
