' Installs the triggers that keep the PPAHierarquia* tables up to date for the receita, despesa
' and plano de contas tables and their level tables, in the database named by
' modConstantesGerais.glbDataBasePA. Each of those tables holds (ancestor, descendant) pairs.
' funCriaTriggersPPA writes one DROP or CREATE TRIGGER statement at a time into the shared
' SULibrary.modSULIB.glbSQL string and passes it to SULibrary.modSUSQL.supCreateRecordset, so that
' global holds only the last statement sent. Each family follows the same order: drop its old
' triggers, create the level triggers, then create the item triggers. At run time the item
' triggers read the level pairs that the level triggers write, so level rows must exist before
' items are inserted.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports System.Data.Common
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.CP
Imports GARMETIX.Financeira.Dados.Integracao
Imports GARMETIX.Financeira.Dominio.Constantes
Imports GARMETIX.Financeira.Dominio.Estados.OB
Imports GARMETIX.Financeira.FM.Dominio.Constantes
Imports GARMETIX.Financeira.Utils.Extensions
Imports GARMETIX.Financeira.CP.Dominio.EnumsConstantes


Partial Public Module modQuery
    ''' <summary>
    ''' Returns True only when every CREATE TRIGGER below succeeds. The first CREATE that fails ends
    ''' the function with the default False. Triggers created before that point stay in place, and
    ''' every later DROP and CREATE is never sent. DROP results play no part in the return value.
    ''' </summary>
    Public Function funCriaTriggersPPA() As Boolean
        Dim fErro As Boolean = False

        ' Each trigger is dropped before it is recreated, so the CREATE later in the function does
        ' not fail on a name that already exists. A DROP that fails, as on a database where the
        ' trigger was never created, does not stop the function.
        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_NATUREZARECEITA_INSERT"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_NATUREZARECEITA_DELETE"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_ppaNaturezaReceitaNivel_INSERT"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_ppaNaturezaReceitaNivel_DELETE"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        ' Level insert trigger. For each new level row RN it writes a pair (TAB, RN) for every
        ' level TAB of the same vigência whose nrNivel is less than or equal to RN's, so each
        ' level is also recorded as its own ancestor. Example: with levels of nrNivel 1 and 2 in
        ' vigência V, inserting a level with nrNivel 3 writes three rows: (level 1, new), (level
        ' 2, new) and (new, new).
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_ppaNaturezaReceitaNivel_INSERT ON ppaNaturezaReceitaNivel AFTER INSERT " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        ' SET NOCOUNT ON stops the row counts of the trigger's own statements from being returned
        ' to the client whose statement fired it.
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON"
        SULibrary.modSULIB.glbSQL += " "
        ' Only pairs in which the new level is the descendant are written. Deeper levels that
        ' already exist do not gain the new level as an ancestor, so levels have to be inserted
        ' from shallowest to deepest for the pairs to be complete.
        SULibrary.modSULIB.glbSQL += "  insert into PPAHierarquiaNaturezaReceitaNivel(idNaturezaReceitaNivelPai, idNaturezaReceitaNivel)"
        SULibrary.modSULIB.glbSQL += "  SELECT TAB.IdNaturezaREceitaNivel as IdNaturezaPai, "
        SULibrary.modSULIB.glbSQL += "     RN.IdNaturezaREceitaNivel idNaturezaFilha"
        SULibrary.modSULIB.glbSQL += "  from"
        SULibrary.modSULIB.glbSQL += "     ppaNaturezaReceitaNivel RN"
        ' The join to INSERTED handles multi-row inserts in one statement: each inserted level
        ' contributes its own set of ancestor pairs.
        SULibrary.modSULIB.glbSQL += "     INNER JOIN INSERTED ITAB ON (ITAB.idNaturezaReceitaNivel = rn.idNaturezaReceitaNivel)"
        ' Ancestry between levels is decided only by vigência and nrNivel. Because the test is <=,
        ' another level with the same nrNivel in the same vigência would also be paired as an
        ' ancestor.
        SULibrary.modSULIB.glbSQL += "     INNER JOIN ppaNaturezaReceitaNivel TAB ON (RN.idNaturezaReceitaVigencia = TAB.idNaturezaReceitaVigencia"
        SULibrary.modSULIB.glbSQL += "                      AND TAB.nrNivel <= RN.nrNivel)"
        SULibrary.modSULIB.glbSQL += "  "
        SULibrary.modSULIB.glbSQL += " END"
        ' If this CREATE fails the function returns False here, and none of the triggers below are
        ' created.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Level delete trigger, run in two passes. The first DELETE removes pairs in which a
        ' deleted level is the descendant, which includes its self pair. The second removes pairs
        ' in which it is the ancestor. Afterwards no row in PPAHierarquiaNaturezaReceitaNivel
        ' refers to a deleted level.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_ppaNaturezaReceitaNivel_DELETE ON ppaNaturezaReceitaNivel AFTER DELETE " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON"
        SULibrary.modSULIB.glbSQL += "  DELETE FROM PPAHierarquiaNaturezaReceitaNivel"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPAHierarquiaNaturezaReceitaNivel HRN"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN DELETED IDEL ON (IDEL.idNaturezaReceitaNivel = HRN.idNaturezaReceitaNivel)"
        SULibrary.modSULIB.glbSQL += " "
        SULibrary.modSULIB.glbSQL += "  DELETE FROM PPAHierarquiaNaturezaReceitaNivel"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPAHierarquiaNaturezaReceitaNivel HRN"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN DELETED IDEL ON (IDEL.idNaturezaReceitaNivel = HRN.idNaturezaReceitaNivelPai)"
        SULibrary.modSULIB.glbSQL += " "
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        '- Receita
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_NATUREZARECEITA_INSERT ON PPANaturezaReceita AFTER INSERT " & " AS"
        ' Item insert trigger. Through NV it goes from the new item's level (PNV) to each ancestor
        ' level, including the item's own level thanks to the self pair the level trigger wrote.
        ' NRP is then every receita at that ancestor level, and PNVP is that ancestor level's row.
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON;"
        SULibrary.modSULIB.glbSQL += "  INSERT INTO PPAHierarquiaNaturezaReceita"
        SULibrary.modSULIB.glbSQL += "  (idNaturezaReceitaPai, idNaturezaReceita)"
        SULibrary.modSULIB.glbSQL += "  SELECT"
        SULibrary.modSULIB.glbSQL += "  NRP.idNaturezaReceita AS NIVELPAI, NR.idNaturezaReceita"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPANaturezaReceita NR"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAHierarquiaNaturezaReceitaNivel NV ON (NR.idNaturezaReceitaNivel = NV.idNaturezaReceitaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPANaturezaReceita NRP ON (NRP.idNaturezaReceitaNivel = NV.idNaturezaReceitaNivelPAI)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPANaturezaReceitaNivel PNV ON (PNV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPANaturezaReceitaNivel PNVP ON (PNVP.idNaturezaReceitaNivel = NRP.idNaturezaReceitaNivel)"
        ' INSERTED is matched on both idNaturezaReceita and idNaturezaReceitaVigencia, so only the
        ' inserted rows in their own vigência are treated as children.
        SULibrary.modSULIB.glbSQL += "     INNER JOIN INSERTED ITAB ON (ITAB.idNaturezaReceita = NR.idNaturezaReceita AND ITAB.idNaturezaReceitaVigencia = NR.idNaturezaReceitaVigencia)"
        SULibrary.modSULIB.glbSQL += "  WHERE"
        ' A candidate parent is kept only when both codes agree on the first
        ' LEN(PNVP.MascaraAteNivel) characters, that is, the length of the parent level's mask
        ' (LEN ignores trailing spaces). Example: if the parent level's mask is 3 characters long,
        ' a new code "1.1.2" and a parent code "1.1.0" share "1.1", so the pair is written; a
        ' parent coded "1.2.0" is skipped.
        SULibrary.modSULIB.glbSQL += "     SUBSTRING (NR.cdNaturezaReceita, 1, LEN(PNVP.MascaraAteNivel)) = "
        SULibrary.modSULIB.glbSQL += "     SUBSTRING (NRP.cdNaturezaReceita, 1, LEN(PNVP.MascaraAteNivel)) "
        SULibrary.modSULIB.glbSQL += "     AND   "
        ' The strict level test drops items on the same level as the new item, so siblings are
        ' never paired. The OR branch still lets NRP = NR through, which writes the self pair (NR,
        ' NR). Only ancestors of inserted items are recorded here, so a parent item must be
        ' inserted before its children for the pairs to be complete.
        SULibrary.modSULIB.glbSQL += "     ((PNVP.nrNivel < pnv.nrNivel) "
        SULibrary.modSULIB.glbSQL += "     OR (NRP.idNaturezaReceita = NR.idNaturezaReceita))"
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Item delete trigger. It uses the same two passes as the level delete trigger: first
        ' pairs in which the deleted item is the child, including its self pair, then pairs in
        ' which it is the parent. Its former descendants therefore lose it as an ancestor but keep
        ' their other pairs.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_NATUREZARECEITA_DELETE ON PPANaturezaReceita AFTER DELETE " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON;"
        SULibrary.modSULIB.glbSQL += "  DELETE PPAHierarquiaNaturezaReceita"
        SULibrary.modSULIB.glbSQL += "  FROM PPAHierarquiaNaturezaReceita PPAH"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN DELETED DL ON (PPAH.idNaturezaReceita = DL.idNaturezaReceita)"
        SULibrary.modSULIB.glbSQL += "     "
        SULibrary.modSULIB.glbSQL += "  DELETE PPAHierarquiaNaturezaReceita"
        SULibrary.modSULIB.glbSQL += "  FROM PPAHierarquiaNaturezaReceita PPAH"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN DELETED DL ON (PPAH.idNaturezaReceitaPai = DL.idNaturezaReceita)"
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        '- Despesa
        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_NATUREZADespesa_INSERT"
        ' The despesa triggers repeat the receita ones statement for statement, with Despesa in
        ' place of Receita in every table, column and trigger name. An SQL change in one family
        ' has to be copied into the other to keep the two in step. These DROPs run only if all
        ' four receita triggers were created.
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_NATUREZADespesa_DELETE"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_ppaNaturezaDespesaNivel_INSERT"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_ppaNaturezaDespesaNivel_DELETE"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        ' Same level-pair rule as the receita level trigger: every level of the same
        ' idNaturezaDespesaVigencia with nrNivel up to the new one's, the new level included.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_ppaNaturezaDespesaNivel_INSERT ON ppaNaturezaDespesaNivel AFTER INSERT " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON"
        SULibrary.modSULIB.glbSQL += " "
        SULibrary.modSULIB.glbSQL += "  insert into PPAHierarquiaNaturezaDespesaNivel(idNaturezaDespesaNivelPai, idNaturezaDespesaNivel)"
        SULibrary.modSULIB.glbSQL += "  SELECT TAB.IdNaturezaDespesaNivel as IdNaturezaPai, "
        SULibrary.modSULIB.glbSQL += "     RN.IdNaturezaDespesaNivel idNaturezaFilha"
        SULibrary.modSULIB.glbSQL += "  from"
        SULibrary.modSULIB.glbSQL += "     ppaNaturezaDespesaNivel RN"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN INSERTED ITAB ON (ITAB.idNaturezaDespesaNivel = rn.idNaturezaDespesaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN ppaNaturezaDespesaNivel TAB ON (RN.idNaturezaDespesaVigencia = TAB.idNaturezaDespesaVigencia"
        SULibrary.modSULIB.glbSQL += "                      AND TAB.nrNivel <= RN.nrNivel)"
        SULibrary.modSULIB.glbSQL += "  "
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Two passes again: pairs in which a deleted despesa level is the child, then pairs in
        ' which it is the parent.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_ppaNaturezaDespesaNivel_DELETE ON ppaNaturezaDespesaNivel AFTER DELETE " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON"
        SULibrary.modSULIB.glbSQL += "  DELETE FROM PPAHierarquiaNaturezaDespesaNivel"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPAHierarquiaNaturezaDespesaNivel HRN"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN DELETED IDEL ON (IDEL.idNaturezaDespesaNivel = HRN.idNaturezaDespesaNivel)"
        SULibrary.modSULIB.glbSQL += " "
        SULibrary.modSULIB.glbSQL += "  DELETE FROM PPAHierarquiaNaturezaDespesaNivel"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPAHierarquiaNaturezaDespesaNivel HRN"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN DELETED IDEL ON (IDEL.idNaturezaDespesaNivel = HRN.idNaturezaDespesaNivelPai)"
        SULibrary.modSULIB.glbSQL += " "
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Same ancestor search as the receita item trigger. It uses
        ' PPAHierarquiaNaturezaDespesaNivel to reach ancestor levels and compares
        ' cdNaturezaDespesa prefixes whose length is set by the parent level's mask.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_NATUREZADespesa_INSERT ON PPANaturezaDespesa AFTER INSERT " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON;"
        SULibrary.modSULIB.glbSQL += "  INSERT INTO PPAHierarquiaNaturezaDespesa"
        SULibrary.modSULIB.glbSQL += "  (idNaturezaDespesaPai, idNaturezaDespesa)"
        SULibrary.modSULIB.glbSQL += "  SELECT"
        SULibrary.modSULIB.glbSQL += "  NRP.idNaturezaDespesa AS NIVELPAI, NR.idNaturezaDespesa"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPANaturezaDespesa NR"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAHierarquiaNaturezaDespesaNivel NV ON (NR.idNaturezaDespesaNivel = NV.idNaturezaDespesaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPANaturezaDespesa NRP ON (NRP.idNaturezaDespesaNivel = NV.idNaturezaDespesaNivelPAI)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPANaturezaDespesaNivel PNV ON (PNV.idNaturezaDespesaNivel = NR.idNaturezaDespesaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPANaturezaDespesaNivel PNVP ON (PNVP.idNaturezaDespesaNivel = NRP.idNaturezaDespesaNivel)"
        ' Matching INSERTED on id and vigência keeps the search limited to the rows this statement
        ' inserted.
        SULibrary.modSULIB.glbSQL += "     INNER JOIN INSERTED ITAB ON (ITAB.idNaturezaDespesa = NR.idNaturezaDespesa AND ITAB.idNaturezaDespesaVigencia = NR.idNaturezaDespesaVigencia)"
        SULibrary.modSULIB.glbSQL += "  WHERE"
        SULibrary.modSULIB.glbSQL += "     SUBSTRING (NR.cdNaturezaDespesa, 1, LEN(PNVP.MascaraAteNivel)) = "
        SULibrary.modSULIB.glbSQL += "     SUBSTRING (NRP.cdNaturezaDespesa, 1, LEN(PNVP.MascaraAteNivel)) "
        SULibrary.modSULIB.glbSQL += "     AND   "
        ' As with receita, parents must sit on a strictly shallower level; the OR branch only adds
        ' the self pair.
        SULibrary.modSULIB.glbSQL += "     ((PNVP.nrNivel < pnv.nrNivel) "
        SULibrary.modSULIB.glbSQL += "     OR (NRP.idNaturezaDespesa = NR.idNaturezaDespesa))"
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Removes every pair naming a deleted despesa, first as child and then as parent.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_NATUREZADespesa_DELETE ON PPANaturezaDespesa AFTER DELETE " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON;"
        SULibrary.modSULIB.glbSQL += "  DELETE PPAHierarquiaNaturezaDespesa"
        SULibrary.modSULIB.glbSQL += "  FROM PPAHierarquiaNaturezaDespesa PPAH"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN DELETED DL ON (PPAH.idNaturezaDespesa = DL.idNaturezaDespesa)"
        SULibrary.modSULIB.glbSQL += "     "
        SULibrary.modSULIB.glbSQL += "  DELETE PPAHierarquiaNaturezaDespesa"
        SULibrary.modSULIB.glbSQL += "  FROM PPAHierarquiaNaturezaDespesa PPAH"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN DELETED DL ON (PPAH.idNaturezaDespesaPai = DL.idNaturezaDespesa)"
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' The plano de contas triggers are dropped here. TR_PlanoConta_UPDATE, dropped just below,
        ' is recreated last; the receita and despesa families have no update trigger.
        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_PlanoConta_INSERT"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_PlanoConta_DELETE"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        '- PLANO DE CONTAS
        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_PlanoConta_UPDATE"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        ' The plano de contas level triggers are dropped before they are recreated. A failed DROP
        ' is ignored, as above.
        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_PPAPlanoContaNivel_INSERT"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        SULibrary.modSULIB.glbSQL = "DROP TRIGGER TR_PPAPlanoContaNivel_DELETE"
        fErro = Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 640, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma)

        ' Same level-pair rule as the other level triggers, grouped by idPlanoContaVigencia. Each
        ' new level is paired with every level of that vigência whose nrNivel is up to its own,
        ' itself included.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_PPAPlanoContaNivel_INSERT ON PPAPlanoContaNivel AFTER INSERT " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON"
        SULibrary.modSULIB.glbSQL += " "
        SULibrary.modSULIB.glbSQL += "  insert into PPAHierarquiaPlanoContaNivel(idPlanoContaNivelPai, idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "  SELECT TAB.idPlanoContaNivel as IdNaturezaPai, "
        SULibrary.modSULIB.glbSQL += "     RN.idPlanoContaNivel idNaturezaFilha"
        SULibrary.modSULIB.glbSQL += "  from"
        SULibrary.modSULIB.glbSQL += "     PPAPlanoContaNivel RN"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN INSERTED ITAB ON (ITAB.idPlanoContaNivel = rn.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAPlanoContaNivel TAB ON (RN.idPlanoContaVigencia = TAB.idPlanoContaVigencia"
        SULibrary.modSULIB.glbSQL += "                      AND TAB.nrNivel <= RN.nrNivel)"
        SULibrary.modSULIB.glbSQL += "  "
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Two passes remove every level pair naming a deleted plano de contas level, first as
        ' child and then as parent.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_PPAPlanoContaNivel_DELETE ON PPAPlanoContaNivel AFTER DELETE " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON"
        SULibrary.modSULIB.glbSQL += "  DELETE FROM PPAHierarquiaPlanoContaNivel"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPAHierarquiaPlanoContaNivel HRN"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN DELETED IDEL ON (IDEL.idPlanoContaNivel = HRN.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += " "
        SULibrary.modSULIB.glbSQL += "  DELETE FROM PPAHierarquiaPlanoContaNivel"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPAHierarquiaPlanoContaNivel HRN"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN DELETED IDEL ON (IDEL.idPlanoContaNivel = HRN.idPlanoContaNivelPai)"
        SULibrary.modSULIB.glbSQL += " "
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Account insert trigger. Pairs are keyed by cdContaContabil instead of a numeric id, and
        ' prefixes are compared on cdNivelContabil instead of the account code. Otherwise the
        ' ancestor search is the same as in the receita item trigger.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_PlanoConta_INSERT ON PPAPlanoConta AFTER INSERT " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON;"
        SULibrary.modSULIB.glbSQL += "  INSERT INTO PPAHierarquiaPlanoConta"
        SULibrary.modSULIB.glbSQL += "  (cdContaContabilPai, cdContaContabil)"
        SULibrary.modSULIB.glbSQL += "  SELECT"
        SULibrary.modSULIB.glbSQL += "  NRP.cdContaContabil AS NIVELPAI, NR.cdContaContabil"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPAPlanoConta NR"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAHierarquiaPlanoContaNivel NV ON (NR.idPlanoContaNivel = NV.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAPlanoConta NRP ON (NRP.idPlanoContaNivel = NV.idPlanoContaNivelPAI)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAPlanoContaNivel PNV ON (PNV.idPlanoContaNivel = NR.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAPlanoContaNivel PNVP ON (PNVP.idPlanoContaNivel = NRP.idPlanoContaNivel)"
        ' INSERTED is matched on cdContaContabil plus idPlanoContaVigencia, so only the accounts
        ' inserted by this statement are treated as children.
        SULibrary.modSULIB.glbSQL += "     INNER JOIN INSERTED ITAB ON (ITAB.cdContaContabil = NR.cdContaContabil AND ITAB.idPlanoContaVigencia = NR.idPlanoContaVigencia)"
        SULibrary.modSULIB.glbSQL += "  WHERE"
        SULibrary.modSULIB.glbSQL += "     SUBSTRING (NR.cdNivelContabil, 1, LEN(PNVP.MascaraAteNivel)) = "
        SULibrary.modSULIB.glbSQL += "     SUBSTRING (NRP.cdNivelContabil, 1, LEN(PNVP.MascaraAteNivel)) "
        SULibrary.modSULIB.glbSQL += "     AND   "
        ' Only accounts on strictly shallower levels, plus the account itself through the OR
        ' branch, are recorded as parents.
        SULibrary.modSULIB.glbSQL += "     ((PNVP.nrNivel < pnv.nrNivel) "
        SULibrary.modSULIB.glbSQL += "     OR (NRP.cdContaContabil = NR.cdContaContabil))"
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Removes every pair naming a deleted account, first as child and then as parent. Both
        ' passes match on cdContaContabil.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_PlanoConta_DELETE ON PPAPlanoConta AFTER DELETE " & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON;"
        SULibrary.modSULIB.glbSQL += "  DELETE PPAHierarquiaPlanoConta"
        SULibrary.modSULIB.glbSQL += "  FROM PPAHierarquiaPlanoConta PPAH"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN DELETED DL ON (PPAH.cdContaContabil = DL.cdContaContabil)"
        SULibrary.modSULIB.glbSQL += "     "
        SULibrary.modSULIB.glbSQL += "  DELETE PPAHierarquiaPlanoConta"
        SULibrary.modSULIB.glbSQL += "  FROM PPAHierarquiaPlanoConta PPAH"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN DELETED DL ON (PPAH.cdContaContabilPai = DL.cdContaContabil)"
        SULibrary.modSULIB.glbSQL += " END"
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Update trigger. For each updated account it rebuilds every pair the account takes part
        ' in. It reads only INSERTED, so the deletes and the rebuild use the account codes, levels
        ' and cdNivelContabil values as they are after the update.
        SULibrary.modSULIB.glbSQL = "CREATE TRIGGER TR_PlanoConta_UPDATE ON PPAPlanoConta AFTER UPDATE" & " AS"
        SULibrary.modSULIB.glbSQL += " BEGIN"
        SULibrary.modSULIB.glbSQL += "  SET NOCOUNT ON;"
        SULibrary.modSULIB.glbSQL += "     "
        ' First pass removes the account's ancestor pairs and its self pair. The second DELETE
        ' below removes the pairs in which it is the parent, so both sides must be rebuilt
        ' afterwards.
        SULibrary.modSULIB.glbSQL += "  DELETE PPAHierarquiaPlanoConta"
        SULibrary.modSULIB.glbSQL += "  FROM PPAHierarquiaPlanoConta PPAH"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN INSERTED DL ON (PPAH.cdContaContabil = DL.cdContaContabil)"
        SULibrary.modSULIB.glbSQL += "     "
        SULibrary.modSULIB.glbSQL += "  DELETE PPAHierarquiaPlanoConta"
        SULibrary.modSULIB.glbSQL += "  FROM PPAHierarquiaPlanoConta PPAH"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN INSERTED DL ON (PPAH.cdContaContabilPai = DL.cdContaContabil)"
        SULibrary.modSULIB.glbSQL += "     "
        ' The first half of the rebuild is the insert trigger's query unchanged. It restores the
        ' account's ancestors and its self pair from its current level and cdNivelContabil.
        SULibrary.modSULIB.glbSQL += "  INSERT INTO PPAHierarquiaPlanoConta"
        SULibrary.modSULIB.glbSQL += "  (cdContaContabilPai, cdContaContabil)"
        SULibrary.modSULIB.glbSQL += "  SELECT"
        SULibrary.modSULIB.glbSQL += "  NRP.cdContaContabil AS NIVELPAI, NR.cdContaContabil"
        SULibrary.modSULIB.glbSQL += "  FROM"
        SULibrary.modSULIB.glbSQL += "     PPAPlanoConta NR"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAHierarquiaPlanoContaNivel NV ON (NR.idPlanoContaNivel = NV.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAPlanoConta NRP ON (NRP.idPlanoContaNivel = NV.idPlanoContaNivelPAI)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAPlanoContaNivel PNV ON (PNV.idPlanoContaNivel = NR.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN PPAPlanoContaNivel PNVP ON (PNVP.idPlanoContaNivel = NRP.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "     INNER JOIN INSERTED ITAB ON (ITAB.cdContaContabil = NR.cdContaContabil AND ITAB.idPlanoContaVigencia = NR.idPlanoContaVigencia)"
        SULibrary.modSULIB.glbSQL += "  WHERE"
        SULibrary.modSULIB.glbSQL += "     SUBSTRING (NR.cdNivelContabil, 1, LEN(PNVP.MascaraAteNivel)) = "
        SULibrary.modSULIB.glbSQL += "     SUBSTRING (NRP.cdNivelContabil, 1, LEN(PNVP.MascaraAteNivel)) "
        SULibrary.modSULIB.glbSQL += "     AND   "
        SULibrary.modSULIB.glbSQL += "     ((PNVP.nrNivel < pnv.nrNivel) "
        SULibrary.modSULIB.glbSQL += "     OR (NRP.cdContaContabil = NR.cdContaContabil))"

        ' NÃO EXCLUI ESTES NÓ...
        SULibrary.modSULIB.glbSQL += "  UNION"
        ' The second half restores the descendant pairs removed by the second DELETE. Here
        ' INSERTED is matched on the parent side NRP, and NR covers accounts whose level lists
        ' NRP's level as an ancestor and whose cdNivelContabil shares the parent level's
        ' mask-length prefix. Example: if account A on level 2 is updated and accounts B and C on
        ' level 3 share A's prefix, this half writes (A, B) and (A, C), while the first half
        ' writes A's ancestors and (A, A).
        SULibrary.modSULIB.glbSQL += "  SELECT NRP.cdContaContabil AS NIVELPAI"
        SULibrary.modSULIB.glbSQL += "        ,NR.cdContaContabil"
        SULibrary.modSULIB.glbSQL += "  FROM PPAPlanoConta NRP"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN PPAHierarquiaPlanoContaNivel NV ON (NRP.idPlanoContaNivel = NV.idPlanoContaNivelPAI)"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN PPAPlanoConta NR ON (NR.idPlanoContaNivel = NV.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN PPAPlanoContaNivel PNV ON (PNV.idPlanoContaNivel = NR.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN PPAPlanoContaNivel PNVP ON (PNVP.idPlanoContaNivel = NRP.idPlanoContaNivel)"
        SULibrary.modSULIB.glbSQL += "  INNER JOIN INSERTED ITAB ON (ITab.cdContaContabil = NRP.cdContaContabil"
        SULibrary.modSULIB.glbSQL += "                               AND ITAB.idPlanoContaVigencia = NRP.idPlanoContaVigencia)"
        SULibrary.modSULIB.glbSQL += "  WHERE SUBSTRING(NR.cdNivelContabil, 1, Len(PNVP.mascaraAteNivel)) = SUBSTRING(NRP.cdNivelContabil, 1, Len(PNVP.mascaraAteNivel))"
        ' The strict level test keeps the self pair out of this half, and UNION drops any row that
        ' both halves would produce, so the INSERT receives each pair once.
        SULibrary.modSULIB.glbSQL += "    AND ((PNVP.nrNivel < pnv.nrNivel))"
        SULibrary.modSULIB.glbSQL += " END"
        ' This is the last CREATE. If it fails the function still returns False, even though every
        ' other trigger was created.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 512, modConstantesGerais.glbDataBasePA, modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.CP_ADODB_SERVER_SIDE_CURSOR, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' Reached only when every CREATE above succeeded. This is the only place the function
        ' returns True.
        funCriaTriggersPPA = True
    End Function

End Module
