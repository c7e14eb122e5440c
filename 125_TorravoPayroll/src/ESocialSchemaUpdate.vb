' Applies one release's eSocial changes by sending fixed SQL to two connections: glbDataBaseODBC,
' which holds the eSocial lookup tables, and glbDatabaseEmpresaODBC, which holds company tables
' such as VERBA. The two overrides of clsVersaoBase are the entry points, and each runs its
' private steps in a fixed order. Each step builds SQL text and passes it to funExecutaSQLEx with
' the connection it must run on. Most lookup changes delete fixed IDs and then insert them again,
' so a step can run twice without adding duplicate rows. Company and process rows store
' eSocial_CampoItem IDs rather than codes, so when items are retired those rows are reset,
' reaching the lookup table through a database name read from the glbDataBaseODBC connection.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Both overrides take no arguments and return nothing. Their whole effect is in the databases
''' behind glbDataBaseODBC and glbDatabaseEmpresaODBC, which this class uses but never assigns.
''' </summary>
Public Class ESocialSchemaUpdate
    Inherits clsVersaoBase
    '---------------------------------------------------------------------------------------
    ' Método : AtualizarGPG
    ' Objetivo: Atualiza alterações dos dados na Base Master do Módulo GP apartir da Release informada.
    '---------------------------------------------------------------------------------------   
    Public Overrides Sub AtualizarGPG()
        ' The sequence check runs first and is guarded, so running AtualizarGPG again leaves an
        ' existing Sequence_IdEventoESocial and its current value untouched.
        Call CriaSequence_IdEventoEsocial()
        ' Rebuilds the whole natureza-rubrica table on each run. No other step in this class reads
        ' that table, so its place in this list does not affect the steps after it.
        Call AtualizaTabelaEsocialNaturezaRubrica()
        ' Deletes eight items from fields 8000 and 141000 and renames one. The next call resets
        ' ProcessoAdmJud rows that stored the deleted IDs. That reset matches literal IDs rather
        ' than using a subquery, so it would still find those rows if the two calls swapped
        ' places.
        Call AjustaCampoItemEsocial()
        ' Runs on glbDataBaseODBC, the same connection as the item deletes just before it.
        Call AjustaRegistrosTabelaProcessoAdmJud()
        ' Removes three diagnostic entries and their per-user rows. It shares no tables with the
        ' field steps around it.
        Call DeletaCampoDiagnostico()
        ' The four calls from here rewrite the item lists of fields 22000, 18000, 20000 and 19000.
        ' The CP and IRRF steps also update VERBA through glbDatabaseEmpresaODBC, so this override
        ' writes to the company database as well as to glbDataBaseODBC.
        Call AtualizacoesCampo_CodIncCPRP()
        ' Touches only field 18000 and VERBA.codIncCP, so it does not interact with the CPRP step
        ' before it or the FGTS step after it.
        Call AtualizacoesCampo_CodIncCP()
        ' Adds two items to field 20000 and changes no VERBA rows.
        Call AtualizacoesCampo_CodIncFGTS()
        ' Runs last. Its updates and deletes involve only field 19000 and VERBA.codIncIRRF.
        Call AtualizacoesCampo_CodIncIRRF()
    End Sub 'Fim - AtualizarGPG

    '---------------------------------------------------------------------------------------
    ' Método : AtualizarBaseEmpresa
    ' Objetivo: Atualiza alterações bases da EMPRESA apartir da Release informada.
    '---------------------------------------------------------------------------------------
    Public Overrides Sub AtualizarBaseEmpresa()

        ' Runs before the column checks but does not depend on them. It only removes rows for five
        ' layouts from the company's initial-load event table.
        Call SimplificaCargaInicial()

        ' AuditaBaseDados_AuditaDB decides whether the column is added: any result other than -1
        ' leads to the ALTER, and -1 skips it. The column name matches the eSocial_Campo row
        ' 22000, named codIncCPRP, that AtualizacoesCampo_CodIncCPRP creates on glbDataBaseODBC.
        If AuditaBaseDados_AuditaDB("GP", "VERBA", "codIncCPRP", "N") <> -1 Then
            ' On SQL Server, adding a NOT NULL column that has a DEFAULT fills every existing
            ' VERBA row with 0, so the ALTER works on a table that already has rows. Without the
            ' DEFAULT, SQL Server would reject it once the table is not empty.
            Call funExecutaSQLEx(" ALTER TABLE VERBA ADD codIncCPRP INTEGER NOT NULL DEFAULT 0 ",, glbDatabaseEmpresaODBC)
        End If

        ' Same guard as above for a second integer column. The two checks are independent, so one
        ' column can be added on a run that skips the other.
        If AuditaBaseDados_AuditaDB("GP", "VERBA", "compoeTetoRemun", "N") <> -1 Then
            ' The DEFAULT gives existing rows 0 here as well, which keeps the NOT NULL constraint
            ' satisfied.
            Call funExecutaSQLEx(" ALTER TABLE VERBA ADD compoeTetoRemun INTEGER NOT NULL DEFAULT 0 ",, glbDatabaseEmpresaODBC)
        End If

        ' Deletes the S-2200 and S-2300 rows from the company's initial-load event table. It runs
        ' after the column changes but does not depend on them.
        Call RemoveEventoCargaIncialEsocialPrimeiraEntrega()

    End Sub
    ''' <summary>
    ''' Creates Sequence_IdEventoESocial on glbDataBaseODBC only when no sequence object of that
    ''' name exists, so the step can be rerun. Once created, the sequence keeps its own counter from
    ''' one run to the next.
    ''' </summary>
    Private Sub CriaSequence_IdEventoEsocial()

        ' rs receives the result of the existence query and is closed after the If, whichever
        ' branch ran.
        Dim rs As DAORecordset
        ' OBJECT_ID resolves the name in the connection's current database, and type 'SO' limits
        ' the match to sequence objects. A row comes back only when the sequence already exists
        ' there.
        Call supConsultaSQL("SELECT * From sys.objects WHERE object_id = OBJECT_ID('Sequence_IdEventoESocial') AND type = 'SO'",, glbDataBaseODBC, rs)

        ' EOF on the new recordset means the query found no row, so the sequence is missing and is
        ' created.
        If rs.EOF Then

            ' Values run 1, 2, … up to 99999. Because of CYCLE, the call after 99999 returns
            ' MINVALUE 1 again instead of raising an error, so numbers drawn from it repeat after
            ' 99999 draws. CACHE 3 lets SQL Server hand out three values from memory between
            ' writes, so an unexpected shutdown can skip the cached values not yet used.
            Dim sqlComplemento As String = String.Concat("      CREATE SEQUENCE Sequence_IdEventoESocial ",
                                                         "     AS [bigint] ",
                                                         "     START WITH 1 ",
                                                         "     INCREMENT BY 1 ",
                                                         "     MINVALUE 1 ",
                                                         "     MAXVALUE 99999 ",
                                                         "     CYCLE ",
                                                         "     CACHE  3 ")
            ' Runs on glbDataBaseODBC, the same connection the existence check used, so the check
            ' and the creation act on the same database.
            Call funExecutaSQLEx(sqlComplemento,, glbDataBaseODBC)

        End If
        ' Closing after the If releases the recordset on both paths, whether the sequence was
        ' created or already existed.
        rs.Close()

    End Sub

    ''' <summary>
    ''' Adds four employer-only items, codes 95 to 98, to field 18000 and removes items 23, 24 and
    ''' 61 from it. It then sets VERBA.codIncCP to 0 where it holds the ID of a field-18000 item
    ''' with one of those three codes.
    ''' </summary>
    Private Sub AtualizacoesCampo_CodIncCP()
        ' Sql is reused for two separate batches: first the item changes on glbDataBaseODBC, then
        ' the VERBA update on the company connection.
        Dim Sql As String


        ' The two deletes and four inserts go out as one batch. Each fragment starts with a space
        ' so the statements stay apart once concatenated.
        Sql = ""
        ' Deleting IDs 18095 to 18098 before inserting them means a rerun replaces these rows
        ' instead of adding a second copy of each.
        Sql = Sql & " delete from eSocial_CampoItem where ID_CAMPO IN (18000) and ID IN (18095, 18096, 18097, 18098 ) "
        ' Removes the retired codes by their value rather than by ID, so those rows are deleted
        ' whatever IDs they carry.
        Sql = Sql & " DELETE FROM eSocial_CampoItem where ID_CAMPO IN (18000) and CD_ITEM IN ('23', '24', '61') "
        ' VALUES has no column list, so the six values depend on the column order of
        ' eSocial_CampoItem: the ID and field as read by the deletes, the code text, the
        ' description, an empty text and a number. Here the ID is the field plus the code (18000 +
        ' 95 = 18095), and the last value is the code as a number.
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(18095, 18000, '95', 'Exclusiva do empregador - Mensal', '', 95) "
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(18096, 18000, '96', 'Exclusiva do empregador - 13º salário', '', 96) "
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(18097, 18000, '97', 'Exclusiva do empregador - Salário-maternidade', '', 97) "
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(18098, 18000, '98', 'Exclusiva do empregador - Salário-maternidade 13º salário', '', 98) "
        ' Runs on glbDataBaseODBC. The VERBA update below needs the company connection, so it is
        ' sent as a separate call.
        Call funExecutaSQLEx(Sql,, glbDataBaseODBC)

        ' Clearing Sql keeps the already-executed item batch from being sent again on the company
        ' connection.
        Sql = ""
        Dim NomeBanco As String
        ' supRetornaParametro reads the DATABASE value from the glbDataBaseODBC connect string,
        ' and ".dbo." is appended to make a three-part name prefix. With a database named
        ' MasterDb, the subquery reads MasterDb.dbo.eSocial_CampoItem. This lets a statement sent
        ' on the company connection read that lookup table, as long as both databases are on the
        ' same SQL Server instance.
        NomeBanco = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE") & ".dbo."

        ' codIncCP holds an eSocial_CampoItem ID, not a code, so the subquery turns the codes into
        ' IDs. Matching verbas get 0. The subquery sees the lookup table as it is at the moment
        ' this statement runs.
        Sql = Sql & " update VERBA set codIncCP = 0 WHERE codIncCP IN "
        Sql = Sql & " ( "
        Sql = Sql & "     SELECT ID FROM " & NomeBanco & "eSocial_CampoItem "
        Sql = Sql & "     WHERE ID_CAMPO = 18000 And CD_ITEM In ('23', '24', '61') "
        Sql = Sql & " ) "
        ' Runs on glbDatabaseEmpresaODBC because VERBA is in the company database.
        Call funExecutaSQLEx(Sql,, glbDatabaseEmpresaODBC)


    End Sub


    ''' <summary>
    ''' Recreates field 22000 (codIncCPRP) and its six incidence items from scratch. Unlike the
    ''' other field steps, it also rewrites the eSocial_Campo row itself.
    ''' </summary>
    Private Sub AtualizacoesCampo_CodIncCPRP()
        Dim Sql As String

        Sql = ""
        ' Items are deleted before their field row, so no item of 22000 is left when the field row
        ' goes. The inserts below put the field row back before its items, the same order in
        ' reverse.
        Sql = Sql & " delete from eSocial_CampoItem where ID_CAMPO IN (22000) and ID IN (22001, 22002, 22003, 22004, 22005, 22006) "
        ' Removing field row 22000 as well means the whole field, not only its items, is rebuilt
        ' on each run.
        Sql = Sql & " delete from eSocial_Campo where ID IN (22000) "

        ' eSocial_Campo takes four positional values: the ID 22000 that every item below repeats
        ' as its field, the name, a description and an empty text.
        Sql = Sql & " INSERT INTO eSocial_Campo VALUES(22000, 'codIncCPRP', 'Código de incidência tributária da rubrica para Regime Próprio de Previdencia Social - RPPS', '')"

        ' These item IDs run from 22001 to 22006 in sequence rather than following field plus
        ' code: code '11' gets 22002, not 22011. CD_ITEM keeps the two-digit text '00', while the
        ' trailing number drops the leading zero and becomes 0.
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(22001, 22000, '00', 'Não é base de cálculo de contribuições devidas ao RPPS/regime militar', '', 0)"
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(22002, 22000, '11', 'Base de cálculo de contribuições devidas ao RPPS/regime militar', '', 11)"
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(22003, 22000, '12', 'Base de cálculo de contribuições devidas ao RPPS/regime militar - 13º salário', '', 12)"
        ' Codes 31 and 32 follow the same sequential rule: IDs 22004 and 22005, with trailing
        ' numbers 31 and 32.
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(22004, 22000, '31', 'Contribuição descontada do segurado e beneficiário', '', 31)"
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(22005, 22000, '32', 'Contribuição descontada do segurado e beneficiário - 13º salário', '', 32)"
        ' Code 91 takes the last ID, 22006. A new item here would need the next free ID, and that
        ' ID would also have to be added to the delete list above so reruns stay clean.
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(22006, 22000, '91', 'Suspensão de incidência em decorrência de decisão judicial', '', 91)"

        ' All nine statements go as one batch on glbDataBaseODBC. No VERBA rows are changed in
        ' this step.
        Call funExecutaSQLEx(Sql,, glbDataBaseODBC)


    End Sub

    ''' <summary>
    ''' Adds two FGTS suspension items, codes 92 and 93, to field 20000. Existing VERBA rows are not
    ''' changed.
    ''' </summary>
    Private Sub AtualizacoesCampo_CodIncFGTS()
        Dim Sql As String

        Sql = ""

        ' Clearing 20092 and 20093 first lets the step run again without duplicates. These IDs
        ' follow field plus code: 20000 + 92 = 20092.
        Sql = Sql & " DELETE FROM eSocial_CampoItem where ID_CAMPO IN (20000) and ID IN (20092, 20093) "
        ' Same six positional values as the other item inserts: ID, field, code text, description,
        ' empty text, and the code as a number.
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(20092, 20000, '92', 'Incidência suspensa em decorrência de decisão judicial - FGTS 13º salário', '', 92) "
        Sql = Sql & " INSERT INTO eSocial_CampoItem VALUES(20093, 20000, '93', 'Incidência suspensa em decorrência de decisão judicial - FGTS aviso prévio indenizado', '', 93) "

        ' Sent as one batch on glbDataBaseODBC.
        Call funExecutaSQLEx(Sql,, glbDataBaseODBC)


    End Sub

    ''' <summary>
    ''' Reworks field 19000 in three passes. First it moves verbas on code 0 or 00 to ID 19037, then
    ''' it resets verbas on every retired code to 0, and finally it deletes the retired items and
    ''' inserts the new ones. The two updates find item IDs through subqueries, so they must run
    ''' before the deletes remove the rows they look up.
    ''' </summary>
    Private Sub AtualizacoesCampo_CodIncIRRF()
        ' Sql collects only the final delete-and-insert batch. The two company-side updates are
        ' passed directly to funExecutaSQLEx.
        Dim Sql As String
        Dim NomeBanco As String
        ' Same three-part prefix as in AtualizacoesCampo_CodIncCP, so the updates sent on the
        ' company connection can read the lookup table on glbDataBaseODBC.
        NomeBanco = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE") & ".dbo."

        ' Runs before the broader reset so that verbas on code '0' or '00' are moved to 19037
        ' rather than cleared. 19037 is a literal ID, not looked up by code. CD_ITEM is text, so
        ' '0' and '00' are different values and both must be listed.
        Call funExecutaSQLEx("" &
                    " UPDATE Verba SET codIncIRRF = 19037 WHERE codIncIRRF In " &
                    " ( " &
                    "     SELECT ID FROM " & NomeBanco & "eSocial_CampoItem " &
                    "    WHERE ID_CAMPO = 19000 AND CD_ITEM IN ('0', '00')  " &
                    " ) ",, glbDatabaseEmpresaODBC)

        ' Sets codIncIRRF to 0 for verbas still pointing at any of the 17 listed codes. These are
        ' the same codes the first delete below removes, so verbas are reset before their item
        ' rows disappear. '1' and '01' appear twice for the same text reason as '0' and '00'.
        ' Verbas moved to 19037 above are reset here only if 19037 is itself the ID of a listed
        ' item.
        Call funExecutaSQLEx("" &
                    " UPDATE Verba SET codIncIRRF = 0 WHERE codIncIRRF In " &
                    " ( " &
                    "     SELECT ID FROM " & NomeBanco & "eSocial_CampoItem " &
                    "    WHERE ID_CAMPO = 19000 AND CD_ITEM IN ('0', '00', '1', '01','15', '35', '44', '55', '78', '81', '82', '83', '91', '92', '93', '94', '95')  " &
                    " ) ",, glbDatabaseEmpresaODBC)

        ' Two deletes and 38 inserts go in one batch. Each fragment ends with a space, so the
        ' statements stay apart even where the next fragment starts without one.
        Sql = ""

        ' Removes the retired codes by value, using the same 17-code list as the reset above. The
        ' two lists must be edited together, or verbas could keep IDs of deleted items.
        Sql = Sql & " delete from eSocial_CampoItem where ID_CAMPO = 19000 AND CD_ITEM IN('0', '00', '1', '01','15', '35', '44', '55', '78', '81', '82', '83', '91', '92', '93', '94', '95') "
        ' The 38 IDs deleted here are exactly the IDs the inserts below add, so a rerun replaces
        ' rows instead of duplicating them. A new insert needs its ID added to this list as well.
        Sql = Sql & " delete from eSocial_CampoItem where ID_CAMPO = 19000 AND ID IN( 19046, 19048, 19065, 19066, 19067, 19700, 19701, 199011, 199012, 199013, 199014, 199031, 199032, 199033, 199034, 199831, 199832, 199833, 199834, 199041, 199042, 199043, 199046, 199047, 199048, 199051, 199052, 199053, 199054, 199061, 199062, 199063, 199064, 199065, 199066 ,199067, 199082,199083) "
        ' Two- and three-digit codes use field plus code as their ID (48 gives 19048). Code '9' is
        ' the exception and takes 19046. The trailing number repeats the code as a number.
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(19046, 19000, '9', 'Verba transitada pela folha de pagamento de natureza diversa de rendimento ou retenção/isenção/dedução de IR (exemplo: desconto de convênio farmácia, desconto de consignações, etc.)', '', 9) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(19048, 19000, '48', 'Previdência privada - Férias', '', 48) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(19065, 19000, '65', 'Fundação de previdência complementar do servidor público - Férias', '', 65) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(19066, 19000, '66', 'Fundo de Aposentadoria Programada Individual - FAPI - Férias', '', 66) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(19067, 19000, '67', 'Plano privado coletivo de assistência à saúde', '', 67) "
        ' Three-digit codes follow the same rule: 19000 + 700 = 19700, and 701 gives 19701.
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(19700, 19000, '700', 'Auxílio moradia', '', 700) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(19701, 19000, '701', 'Parte não tributável do valor de serviço de transporte de passageiros ou cargas', '', 701) "
        ' Four-digit codes put 19 in front of the code instead of adding it to 19000: code 9011
        ' gives ID 199011, not 28011. Each group uses consecutive IDs, for example 199011 to
        ' 199014.
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199011, 19000, '9011', 'Remuneração mensal', '', 9011) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199012, 19000, '9012', '13º salário', '', 9012) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199013, 19000, '9013', 'Férias', '', 9013) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199014, 19000, '9014', 'PLR', '', 9014) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199031, 19000, '9031', 'Remuneração mensal', '', 9031) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199032, 19000, '9032', '13º salário', '', 9032) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199033, 19000, '9033', 'Férias', '', 9033) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199034, 19000, '9034', 'PLR', '', 9034) "
        ' The 9831 to 9834 group sits between 9034 and 9041 in this list. Insert order has no
        ' effect, because every row states its own ID and number.
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199831, 19000, '9831', 'Depósito judicial - Mensal', '', 9831) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199832, 19000, '9832', 'Depósito judicial - 13º salário', '', 9832) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199833, 19000, '9833', 'Depósito judicial - Férias', '', 9833) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199834, 19000, '9834', 'Depósito judicial - PLR', '', 9834) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199041, 19000, '9041', 'Previdência Social Oficial - PSO - Remuneração mensal', '', 9041) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199042, 19000, '9042', 'PSO - 13º salário', '', 9042) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199043, 19000, '9043', 'PSO - Férias', '', 9043) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199046, 19000, '9046', 'Previdência privada - Salário mensal', '', 9046) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199047, 19000, '9047', 'Previdência privada - 13º salário', '', 9047) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199048, 19000, '9048', 'Previdência privada - Férias', '', 9048) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199051, 19000, '9051', 'Pensão alimentícia - Remuneração mensal', '', 9051) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199052, 19000, '9052', 'Pensão alimentícia - 13º salário', '', 9052) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199053, 19000, '9053', 'Pensão alimentícia - Férias', '', 9053) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199054, 19000, '9054', 'Pensão alimentícia - PLR', '', 9054) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199061, 19000, '9061', 'Fundo de Aposentadoria Programada Individual - FAPI - Remuneração mensal', '', 9061) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199062, 19000, '9062', 'Fundo de Aposentadoria Programada Individual - FAPI - 13º salário', '', 9062) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199063, 19000, '9063', 'Fundação de previdência complementar do servidor público - Remuneração mensal', '', 9063) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199064, 19000, '9064', 'Fundação de previdência complementar do servidor público - 13º salário', '', 9064) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199065, 19000, '9065', 'Fundação de previdência complementar do servidor público - Férias', '', 9065) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199066, 19000, '9066', 'Fundo de Aposentadoria Programada Individual - FAPI - Férias', '', 9066) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199067, 19000, '9067', 'Plano privado coletivo de assistência à saúde', '', 9067) "
        ' Codes 9082 and 9083 close the list. Like every row above, their IDs are also in the
        ' delete list.
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199082, 19000, '9082', 'Compensação judicial do ano-calendário', '', 9082) "
        Sql = Sql & "INSERT INTO eSocial_CampoItem VALUES(199083, 19000, '9083', 'Compensação judicial de anos anteriores', '', 9083) "

        ' Runs on glbDataBaseODBC after the two company-side updates have finished reading the
        ' rows this batch deletes.
        Call funExecutaSQLEx(Sql,, glbDataBaseODBC)

    End Sub

    ''' <summary>
    ''' Removes the diagnostics named Cargo/Função, Escala de Horário and Horário, together with
    ''' their per-user rows, from glbDataBaseODBC.
    ''' </summary>
    Private Sub DeletaCampoDiagnostico()
        Dim Sql As String
        Sql = ""
        ' Per-user rows are deleted first and found through a subquery on ESOCIAL_DIAGNOSTICO, so
        ' the diagnostic rows must still exist when this runs. If the two deletes were swapped,
        ' the subquery would find nothing and these user rows would stay behind.
        Sql = Sql & " delete from eSocial_Diagnostico_Usuario where ID_DIAGNOSTICO IN (select ID from [ESOCIAL_DIAGNOSTICO] where NM_CAMPO IN('Cargo/Função','Escala de Horário','Horário')) "
        ' Matches on NM_CAMPO text, so each name must equal the stored value under the column's
        ' collation, accents included, or that diagnostic is not removed.
        Sql = Sql & " delete from [ESOCIAL_DIAGNOSTICO] where NM_CAMPO IN('Cargo/Função','Escala de Horário','Horário')"

        Call funExecutaSQLEx(Sql,, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Deletes eight eSocial_CampoItem rows, one from field 8000 and seven from field 141000, and
    ''' rewrites the description of item 141008, code 7. Each WHERE needs ID, field and code to
    ''' match together, so a row whose code has since changed is left alone.
    ''' </summary>
    Private Sub AjustaCampoItemEsocial()
        ' Statements are separated by semicolons and sent as one batch. IDs and codes do not
        ' always follow the same pattern here: 141009 carries code 8 and 141007 carries 99, so
        ' both values must be copied exactly.
        Call funExecutaSQLEx(" DELETE From eSocial_CampoItem " &
                " Where ID_CAMPO = 8000 And ID = 8003 And CD_ITEM = 3;" &
                "DELETE From eSocial_CampoItem Where ID_CAMPO = 141000 And ID = 141002 And CD_ITEM = 2;" &
                "DELETE From eSocial_CampoItem Where ID_CAMPO = 141000 And ID = 141003 And CD_ITEM = 3;" &
                "DELETE From eSocial_CampoItem Where ID_CAMPO = 141000 And ID = 141004 And CD_ITEM = 4;" &
                "DELETE From eSocial_CampoItem Where ID_CAMPO = 141000 And ID = 141005 And CD_ITEM = 5;" &
                "DELETE From eSocial_CampoItem Where ID_CAMPO = 141000 And ID = 141006 And CD_ITEM = 6;" &
                "DELETE From eSocial_CampoItem Where ID_CAMPO = 141000 And ID = 141009 And CD_ITEM = 8;" &
                "DELETE From eSocial_CampoItem Where ID_CAMPO = 141000 And ID = 141007 And CD_ITEM = 99;" &
                "UPDATE eSocial_CampoItem SET DS_ITEM  = 'Exclusivamente FGTS e/ou Contribuição Social Rescisória (Lei Complementar 110/2001)' WHERE ID_CAMPO = 141000 AND ID = 141008 AND CD_ITEM = 7;",, glbDataBaseODBC)
    End Sub


    ''' <summary>
    ''' tpProcesso and indMatProc hold eSocial_CampoItem IDs. Rows pointing at 8003 or at the seven
    ''' 141000-field IDs removed by AjustaCampoItemEsocial are set to 0. 141008 is left out of the
    ''' list because that item is kept and only renamed.
    ''' </summary>
    Private Sub AjustaRegistrosTabelaProcessoAdmJud()
        ' Uses literal IDs, so it does not need the deleted item rows to still exist. Runs as one
        ' batch on glbDataBaseODBC.
        Call funExecutaSQLEx(" UPDATE ProcessoAdmJud Set tpProcesso = 0 WHERE tpProcesso = 8003; " &
                " UPDATE ProcessoAdmJud Set indMatProc = 0 WHERE indMatProc In(141002, 141003, 141004, 141005, 141006, 141009, 141007);",, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Deletes the initial-load rows for the five listed layouts from the company database. Rows
    ''' for any other layout stay.
    ''' </summary>
    Private Sub SimplificaCargaInicial()
        Dim Sql As String

        Sql = ""
        ' Matches DS_SIGLALAYOUT exactly, so each layout name must match the stored text.
        Sql = Sql & " delete from ESOCIAL_EVENTOCARGAINICIAL where DS_SIGLALAYOUT IN ('S-1030','S-1035','S-1040','S-1050','S-1060')"

        ' Runs on glbDatabaseEmpresaODBC and is called only from AtualizarBaseEmpresa.
        Call funExecutaSQLEx(Sql,, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Replaces everything in eSocial_NATUREZARUBRICA with a fixed list. One DELETE empties the
    ''' table and one INSERT with a multi-row VALUES list refills it, so after a run the table holds
    ''' exactly these rows, whatever it held before.
    ''' </summary>
    Private Sub AtualizaTabelaEsocialNaturezaRubrica()
        ' The INSERT names its five columns, so unlike the eSocial_CampoItem inserts it does not
        ' depend on column order. SQL Server allows at most 1000 row constructors in one INSERT …
        ' VALUES, so the list must stay under that or be split. Text is delimited by single
        ' quotes, so any description containing one must double it. DT_FIM is NULL for rows that
        ' have no end.
        Call funExecutaSQLEx(" DELETE FROM eSocial_NATUREZARUBRICA;" &
        "" &
        "INSERT INTO eSocial_NATUREZARUBRICA(cdNaturezaRubrica, NM_CAMPO, DS_CAMPO, DT_INICIO, DT_FIM) VALUES" &
                            "(1000,'Salário, vencimento, soldo', 'Corresponde ao salário básico contratual do empregado contratado de acordo com a CLT e o vencimento mensal do servidor público e do militar', '2014-01-01', NULL)," &
                            "(1001,'Subsídio', 'Corresponde à remuneração paga na forma de subsídio', '2021-05-01', NULL)," &
                            "(1002,'Descanso semanal remunerado - DSR', 'Valor correspondente a um dia de trabalho incidente sobre as verbas de natureza variável, tais como: horas extras, adicional noturno, produção, comissão, etc.', '2014-01-01', NULL)," &
                            "(1003,'Horas extraordinárias', 'Valor correspondente à hora extraordinária de trabalho, acrescido de percentual de no mínimo 50%', '2014-01-01', NULL)," &
                            "(1004,'Horas extraordinárias - Indenização de banco de horas', 'Valor correspondente a pagamento das horas extraordinárias, inicialmente destinadas para o banco de horas e que não foram compensadas', '2014-01-01', NULL)," &
                            "(1005,'Direito de arena', 'Valores relativos a direito de arena decorrente do espetáculo, devidos ao atleta', '2014-01-01', NULL)," &
                            "(1006,'Intervalos intra e inter jornadas não concedidos', 'Valores relativos a intervalos não concedidos de intrajornada ou interjornada', '2014-01-01', NULL)," &
                            "(1007,'Luvas e premiações', 'Valores correspondentes a prêmios e luvas, devidos ao atleta', '2014-01-01', NULL)," &
                            "(1009,'Salário-família - Complemento', 'Valor excedente ao do fixado pela previdência social para o salário-família', '2014-01-01', NULL)," &
                            "(1010,'Salário in natura - Pagos em bens ou serviços', 'Salário in natura, também conhecido por salário utilidade, correspondente a remunerações pagas em bens ou serviços', '2014-01-01', NULL)," &
                            "(1011,'Sobreaviso e prontidão', 'Valor correspondente a um percentual da hora normal de trabalho', '2014-01-01', NULL)," &
                            "(1020,'Férias', 'Valor correspondente à remuneração a que faz jus na época da concessão das férias e o adicional constitucional a que o trabalhador adquiriu direito, inclusive o adiantamento de férias, quando pagas antecipadamente – nessa opção deve ser classificado também o valor pago mensalmente ao trabalhador avulso e ao empregado com contrato de trabalho intermitente, a título de férias', '2014-01-01', NULL)," &
                            "(1021,'Férias - Abono ou gratificação de férias superior a 20 dias', 'Remuneração a título de abono de férias, desde que excedente a 20 (vinte) dias do salário e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo, como por exemplo, o art. 144 da CLT', '2014-01-01', NULL)," &
                            "(1022,'Férias - Abono ou gratificação de férias não excedente a 20 dias', 'Remuneração a título de abono de férias, desde que não excedente a 20 (vinte) dias do salário e concedido em virtude de cláusula contratual, do regulamento da empresa, de convenção ou acordo coletivo, como por exemplo o art. 144 da CLT', '2014-01-01', NULL)," &
                            "(1023,'Férias - Abono pecuniário', 'Valor correspondente a conversão em dinheiro de parte dos dias de férias a que o trabalhador adquiriu direito, inclusive o adicional constitucional', '2014-01-01', NULL)," &
                            "(1024,'Férias - Dobro na vigência do contrato', 'Valor correspondente a remuneração a que faz jus na época da concessão das férias, concedidas após o prazo de concessão, inclusive o adicional constitucional', '2014-01-01', NULL)," &
                            "(1040,'Licença-prêmio', 'Valor relativo a licença-prêmio, em decorrência de afastamento do trabalho', '2014-01-01', NULL)," &
                            "(1041,'Licença-prêmio indenizada', 'Valor correspondente à conversão em dinheiro da licença-prêmio', '2014-01-01', NULL)," &
                            "(1050,'Remuneração de dias de afastamento', 'Remuneração de dias nos quais o trabalhador esteja afastado do trabalho sem prejuízo de sua remuneração', '2014-01-01', NULL)," &
                            "(1080,'Stock option', 'Remuneração pelo exercício de opção de compra de ações da empresa', '2014-01-01', NULL)," &
                            "(1099,'Outras verbas salariais', 'Outras verbas salariais não previstas nos demais itens', '2014-01-01', NULL)," &
                            "(1201,'Adicional de função / cargo confiança', 'Adicional ou gratificação concedida em virtude de cargo ou função de confiança', '2014-01-01', NULL)," &
                            "(1202,'Adicional de insalubridade', 'Adicional por serviços em condições de insalubridade', '2014-01-01', NULL)," &
                            "(1203,'Adicional de periculosidade', 'Adicional por serviços em condições perigosas', '2014-01-01', NULL)," &
                            "(1204,'Adicional de transferência', 'Adicional em razão de transferência de trabalhador, enquanto durar a transferência', '2014-01-01', NULL)," &
                            "(1205,'Adicional noturno', 'Adicional por trabalho em horário noturno', '2014-01-01', NULL)," &
                            "(1206,'Adicional por tempo de serviço', 'Adicional em virtude do tempo de serviço (anuênio, quinquênio, etc.)', '2014-01-01', NULL)," &
                            "(1207,'Comissões, porcentagens, produção', 'Valor correspondente a contraprestação de serviço, normalmente baseada em um percentual sobre as vendas totais desse trabalhador', '2014-01-01', NULL)," &
                            "(1208,'Gueltas ou gorjetas - Repassadas por fornecedores ou clientes', 'Valores pagos diretamente por fornecedores a trabalhador a título de incentivos de vendas (gueltas) ou por clientes a título de recompensa por bons serviços prestados (gorjetas)', '2014-01-01', NULL)," &
                            "(1209,'Gueltas ou gorjetas - Repassadas pelo empregador', 'Valores pagos relativos a gueltas ou gorjetas, por meio de repasse ao empregador', '2014-01-01', NULL)," &
                            "(1210,'Gratificação por acordo ou convenção coletiva', 'Verba estabelecida em acordo ou convenção coletiva de trabalho', '2014-01-01', NULL)," &
                            "(1211,'Gratificações', 'Verba não estabelecida em acordo ou convenção coletiva, mas paga para o empregado em decorrência de ajuste entre as partes ou por liberalidade do empregador, como por exemplo produtividade, assiduidade, etc.', '2014-01-01', NULL)," &
                            "(1212,'Gratificações ou outras verbas de natureza permanente', 'Órgão público - Parcelas remuneratórias reconhecidamente inerentes às funções do cargo efetivo, cujo valor integra a remuneração do cargo efetivo', '2014-01-01', NULL)," &
                            "(1213,'Gratificações ou outras verbas de natureza transitória', 'Órgão público - Parcelas remuneratórias vinculadas à atividade cujo recebimento dependa de avaliação de desempenho ou determinadas condições', '2014-01-01', NULL)," &
                            "(1214,'Adicional de penosidade', 'Adicional pela realização de atividade árdua que exija do trabalhador esforço, atenção ou vigilância acima do comum', '2014-01-01', NULL)," &
                            "(1215,'Adicional de unidocência', 'Adicional de unidocência para professores de 1ª a 4ª série', '2014-01-01', NULL)," &
                            "(1216,'Adicional de localidade', 'Adicional pela realização de atividade em localidade transfronteiriços', '2021-05-01', NULL)," &
                            "(1217,'Gratificação de curso/concurso', 'Verba de natureza remuneratória por atividade exercida em curso/concurso', '2021-05-01', NULL)," &
                            "(1225,'Quebra de caixa', 'Valor destinado a cobrir os riscos assumidos por quem trabalha com manuseio de valores, para compensar eventuais descontos ou diferenças de numerários', '2014-01-01', NULL)," &
                            "(1230,'Remuneração do dirigente sindical', 'Remuneração paga ao trabalhador afastado, durante o exercício da atividade sindical', '2014-01-01', NULL)," &
                            "(1299,'Outros adicionais', 'Valores relativos a outros adicionais não previstos nos demais itens', '2014-01-01', NULL)," &
                            "(1300,'PLR - Participação em Lucros ou Resultados', 'Valor correspondente a participação em lucros ou resultados da empresa, de acordo com lei específica', '2014-01-01', NULL)," &
                            "(1350,'Bolsa de estudo - Estagiário', 'Valor devido ao estagiário em atividades práticas de complementação do currículo escolar, inclusive os valores pagos a título de recesso remunerado - Lei 11.788/2008', '2014-01-01', NULL)," &
                            "(1351,'Bolsa de estudo - Médico residente', 'Bolsa de estudo ao médico residente', '2014-01-01', NULL)," &
                            "(1352,'Bolsa de estudo ou pesquisa', 'Remuneração a professores, pesquisadores e demais profissionais com a finalidade de estudos ou pesquisa, exceto pagamentos a estagiário e médico-residente', '2014-01-01', NULL)," &
                            "(1401,'Abono', 'Qualquer abono concedido de forma espontânea ou em virtude de acordo ou convenção coletiva, norma, etc.', '2014-01-01', NULL)," &
                            "(1402,'Abono PIS/PASEP', 'Abono e/ou rendimento do PIS/PASEP repassado pelo empregador ou órgão público', '2014-01-01', NULL)," &
                            "(1403,'Abono legal', 'As importâncias recebidas a título de ganhos eventuais e os abonos expressamente desvinculados do salário, por força da lei', '2014-01-01', NULL)," &
                            "(1404,'Auxílio babá', 'Valor relativo a reembolso de despesas com babá, limitado ao menor salário de contribuição mensal e condicionado à comprovação do registro na carteira de trabalho e previdência social da empregada, do pagamento da remuneração e do recolhimento da contribuição previdenciária, pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança (caso haja previsão em acordo coletivo da categoria, este limite de idade poderá ser maior)', '2014-01-01', NULL)," &
                            "(1405,'Assistência médica', 'Valor pago diretamente ao trabalhador a título de assistência médica ou odontológica, inclusive o reembolso de despesas com medicamentos, óculos, aparelhos ortopédicos, despesas médico-hospitalares e outras similares', '2014-01-01', NULL)," &
                            "(1406,'Auxílio-creche', 'O reembolso creche pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança, quando devidamente comprovadas as despesas realizadas. Caso haja previsão em acordo coletivo da categoria, este limite de idade poderá ser maior.', '2014-01-01', NULL)," &
                            "(1407,'Auxílio-educação', 'Valor relativo a plano educacional, ou bolsa de estudo, que vise à educação básica de trabalhadores e seus dependentes e, desde que vinculada às atividades desenvolvidas pela empresa, à educação profissional e tecnológica de trabalhadores, nos termos da Lei 9.394/1996, e: 1) não seja utilizado em substituição de parcela salarial; 2) o valor mensal do plano educacional ou bolsa de estudo, considerado individualmente, não ultrapasse 5% (cinco por cento) da remuneração do segurado a que se destina ou o valor correspondente a uma vez e meia o valor do limite mínimo mensal do salário de contribuição, o que for maior', '2014-01-01', NULL)," &
                            "(1409,'Salário-família', 'Valor do salário-família, conforme limite legal, em virtude do número de filhos menores de 14 anos, ou inválidos de qualquer idade', '2014-01-01', NULL)," &
                            "(1410,'Auxílio - Locais de difícil acesso', 'Valor correspondente a transporte, habitação e alimentação fornecido ao trabalhador contratado para prestar serviço em localidade distante da sua residência, em canteiro de obras ou local que, por força da atividade, exija deslocamento e estada', '2014-01-01', NULL)," &
                            "(1411,'Auxílio-natalidade', 'Valor relativo ao nascimento do filho de servidor público, previsto em lei', '2021-05-01', NULL)," &
                            "(1412,'Abono permanência', 'Valor relativo ao abono de permanência, de acordo com a CF/1988', '2021-05-01', NULL)," &
                            "(1601,'Ajuda de custo - Aeronauta', 'Adicional mensal recebidos pelo aeronauta, nos termos da Lei 5.929/1973', '2014-01-01', NULL)," &
                            "(1602,'Ajuda de custo de transferência', 'Ajuda de custo em parcela única, em razão de transferência de local de trabalho', '2014-01-01', NULL)," &
                            "(1603,'Ajuda de custo', 'Ajuda de custo paga ao trabalhador', '2018-05-01', NULL)," &
                            "(1604,'Ajuda de custo - Acima de 50% da remuneração mensal', 'Ajuda de custo paga ao trabalhador, superior a 50% da sua remuneração mensal', '2018-05-01', '2008-03-31')," &
                            "(1619,'Ajuda compensatória - Lei 14.020/2020', 'Ajuda compensatória paga pelo empregador ao empregado durante período de suspensão do contrato de trabalho ou redução proporcional de salário e jornada, nos termos da Lei 14.020/2020 (conversão da MP 936/2020)', '2020-04-01', NULL)," &
                            "(1620,'Ressarcimento de despesas pelo uso de veículo próprio', 'Ressarcimento de despesas ao trabalhador, pela utilização de veículo de sua propriedade', '2014-01-01', NULL)," &
                            "(1621,'Ressarcimento de despesas de viagem, exceto despesas com veículos', 'Ressarcimento de despesas pagas com recursos do trabalhador em viagens a trabalho', '2014-01-01', NULL)," &
                            "(1623,'Ressarcimento de provisão', 'Ressarcimento de desconto efetuado em recibos de férias relativo a provisão de contribuição previdenciária', '2014-01-01', NULL)," &
                            "(1629,'Ressarcimento de outras despesas', 'Ressarcimento de outras despesas pagas pelo trabalhador, não previstas nos demais itens', '2014-01-01', NULL)," &
                            "(1650,'Diárias de viagem', 'Diárias de viagem ao trabalhador', '2018-05-01', NULL)," &
                            "(1651,'Diárias de viagem - Até 50% do salário', 'Diárias de viagem ao trabalhador, desde que não exceda a 50% do seu salário-base mensal', '2014-01-01', '2018-04-30')," &
                            "(1652,'Diárias de viagem - Acima de 50% do salário', 'Diárias de viagem superior a 50% do salário-base mensal', '2014-01-01', '2018-04-30')," &
                            "(1800,'Alimentação concedida em pecúnia', 'Alimentação concedida sob a forma de pecúnia', '2014-01-01', NULL)," &
                            "(1801,'Alimentação', 'Auxílio-alimentação', '2014-01-01', '2021-04-30')," &
                            "(1802,'Etapas (marítimos)', 'Auxílio-alimentação ao trabalhador marítimo', '2014-01-01', NULL)," &
                            "(1805,'Moradia', 'Auxílio-moradia', '2014-01-01', NULL)," &
                            "(1806,'Alimentação em ticket ou cartão, vinculada ao PAT', 'Alimentação concedida sob a forma de ticket ou cartão, por empresa vinculada ao Programa de Alimentação do Trabalhador - PAT', '2014-01-01', NULL)," &
                            "(1807,'Alimentação em ticket ou cartão, não vinculada ao PAT', 'Alimentação concedida sob a forma de ticket ou cartão, por empresa não vinculada ao PAT', '2014-01-01', NULL)," &
                            "(1808,'Cesta básica ou refeição, vinculada ao PAT', 'Alimentação concedida sob a forma de cesta básica ou refeição, por empresa vinculada ao PAT', '2014-01-01', NULL)," &
                            "(1809,'Cesta básica ou refeição, não vinculada ao PAT', 'Alimentação concedida sob a forma de cesta básica ou refeição, por empresa não vinculada ao PAT', '2014-01-01', NULL)," &
                            "(1810,'Transporte', 'Auxílio-transporte', '2014-01-01', NULL)," &
                            "(1899,'Outros auxílios', 'Valores relativos a outros auxílios não previstos nos demais itens', '2021-05-01', NULL)," &
                            "(2501,'Prêmios', 'Liberalidades concedidas pelo empregador em forma de bens, serviços ou valor em dinheiro a empregado ou a grupo de empregados, em razão de desempenho superior ao ordinariamente esperado no exercício de suas atividades', '2014-01-01', NULL)," &
                            "(2502,'Liberalidades concedidas em mais de duas parcelas anuais', 'Liberalidades concedidas pelo empregador em forma de bens, serviços ou valor em dinheiro a empregado ou a grupo de empregados, em razão de desempenho superior ao ordinariamente esperado no exercício de suas atividades, em mais de duas parcelas anuais', '2018-05-01', '2008-03-31')," &
                            "(2510,'Direitos autorais e intelectuais', 'Valor correspondente a participação em produção científica, intelectual ou artística', '2014-01-01', NULL)," &
                            "(2801,'Quarentena remunerada', 'Valor equivalente a remuneração se em exercício estivesse, devida ao trabalhador desligado, em período de quarentena', '2014-01-01', NULL)," &
                            "(2901,'Empréstimos', 'Empréstimos ao trabalhador para posterior desconto', '2014-01-01', NULL)," &
                            "(2902,'Vestuário e equipamentos', 'Valor correspondente a vestuários, equipamentos e outros acessórios fornecidos ao trabalhador e utilizados no local de trabalho para prestação dos respectivos serviços', '2014-01-01', NULL)," &
                            "(2920,'Reembolsos diversos', 'Valor relativo a reembolsos diversos referentes a descontos indevidos efetuados em competências anteriores', '2014-01-01', '2021-04-30')," &
                            "(2930,'Insuficiência de saldo', 'Valor lançado em folha de pagamento para cobertura de excesso de descontos em relação a vencimentos, tanto o valor do vencimento no mês em que houver a insuficiência de saldo, como o respectivo desconto no(s) mês(es) posteriores', '2014-01-01', NULL)," &
                            "(2999,'Arredondamentos', 'Valor lançado em folha de pagamento, não superior a 99 centavos, relativo a arrendamentos', '2014-01-01', NULL)," &
                            "(3501,'Remuneração por prestação de serviços', 'Remuneração (inclusive adiantamentos) a contribuintes individuais, inclusive honorários, em trabalhos de natureza eventual e sem vínculo trabalhista', '2014-01-01', NULL)," &
                            "(3505,'Retiradas (pró-labore) de diretores empregados', 'Pró-labore ou retirada (remuneração) a diretores empregados (CLT)', '2014-01-01', NULL)," &
                            "(3506,'Retiradas (pró-labore) de diretores não empregados', 'Pró-labore ou retirada (remuneração) a diretores não empregados', '2014-01-01', NULL)," &
                            "(3508,'Retiradas (pró-labore) de proprietários ou sócios', 'Pró-labore ou retirada (remuneração) a proprietários ou sócios da empresa', '2014-01-01', NULL)," &
                            "(3509,'Honorários a conselheiros', 'Valor correspondente a honorários pagos a membros de conselho', '2014-01-01', NULL)," &
                            "(3510,'Gratificação (jeton)', 'Valor correspondente a gratificação (jeton) por comparecimento a sessões ou reuniões', '2021-05-01', NULL)," &
                            "(3511,'Gratificação eleitoral', 'Valor correspondente ao exercício da atividade pelo juiz eleitoral', '2021-05-01', NULL)," &
                            "(3520,'Remuneração de cooperado', 'Remuneração a cooperado vinculado a cooperativa de trabalho', '2014-01-01', NULL)," &
                            "(3525,'Côngruas, prebendas e afins', 'Valores pagos a ministros de confissão religiosa e que independem de natureza e da quantidade do trabalho executado', '2018-05-01', NULL)," &
                            "(4010,'Complementação salarial de auxílio-doença', 'Complementação salarial de auxílio-doença ao trabalhador afastado por acidente de trabalho ou por doença', '2014-01-01', NULL)," &
                            "(4011,'Complemento de salário-mínimo - RPPS', 'Valor correspondente à diferença entre o salário-mínimo e o valor do vencimento do cargo efetivo pago a servidor público vinculado a Regime Próprio de Previdência Social - RPPS', '2021-05-01', NULL)," &
                            "(4050,'Salário-maternidade', 'Remuneração mensal da trabalhadora empregada durante a licença maternidade, quando paga pelo contratante ou órgão público', '2014-01-01', NULL)," &
                            "(4051,'Salário-maternidade - 13° salário', 'Valor correspondente ao 13° salário pago pelo contratante ou órgão público, no período de licença maternidade', '2014-01-01', NULL)," &
                            "(5001,'13º salário', 'Valor relativo ao 13° salário de trabalhador, inclusive as médias de 13° salário (horas extras, adicional noturno, etc.), exceto se relativo à primeira parcela ou se pago em rescisão contratual – nessa opção deve ser classificado também o valor pago mensalmente ao trabalhador avulso e ao empregado com contrato de trabalho intermitente, a título de 13° salário', '2014-01-01', NULL)," &
                            "(5005,'13° salário complementar', 'Valor do 13° salário complementar relativo a diferenças apuradas não consideradas na folha de fechamento do 13° salário', '2014-01-01', NULL)," &
                            "(5501,'Adiantamento de salário', 'Valor relativo a adiantamento, antecipação ou pagamento parcial de folha de salários', '2014-01-01', NULL)," &
                            "(5504,'13º salário - Adiantamento', 'Valor relativo a adiantamento do 13° salário', '2014-01-01', NULL)," &
                            "(5510,'Adiantamento de benefícios previdenciários', 'Valor relativo a adiantamento de benefícios a serem pagos pela Previdência Social Oficial', '2014-01-01', NULL)," &
                            "(6000,'Saldo de salários na rescisão contratual', 'Valor correspondente aos dias trabalhados no mês da rescisão contratual', '2014-01-01', NULL)," &
                            "(6001,'13º salário relativo ao aviso prévio indenizado', 'Valor correspondente ao 13° salário incidente sobre o aviso prévio indenizado', '2014-01-01', NULL)," &
                            "(6002,'13° salário proporcional na rescisão', 'Valor correspondente ao 13° salário proporcional pago na rescisão do contrato de trabalho, exceto o pago sobre o aviso prévio indenizado', '2014-01-01', NULL)," &
                            "(6003,'Indenização compensatória do aviso prévio', 'Valor da maior remuneração do trabalhador, correspondente ao número de dias relativo ao aviso prévio, calculado de acordo com o tempo de serviço do empregado', '2014-01-01', NULL)," &
                            "(6004,'Férias - Dobro na rescisão', 'Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias não concedidas no prazo legal, inclusive o adicional constitucional', '2014-01-01', NULL)," &
                            "(6006,'Férias proporcionais', 'Valor correspondente a 1/12 avos da remuneração a que faz jus a época da rescisão contratual, fração superior a 14 dias por mês de trabalho e a projeção do aviso prévio indenizado, inclusive o adicional constitucional', '2014-01-01', NULL)," &
                            "(6007,'Férias vencidas na rescisão', 'Valor correspondente a remuneração a que faz jus a época da rescisão contratual, correspondente a férias vencidas, mas dentro do prazo concessivo, inclusive o adicional constitucional', '2014-01-01', NULL)," &
                            "(6101,'Indenização compensatória - Multa rescisória 20 ou 40% (CF/88)', 'Valor correspondente à indenização por demissão sem justa causa, por culpa recíproca ou força maior (ambas reconhecidas pela Justiça do Trabalho) ou por acordo entre empregado e empregador, quando da rescisão do contrato de trabalho; ou correspondente à antecipação da multa rescisória do FGTS paga ao empregado com contrato Verde e Amarelo', '2014-01-01', NULL)," &
                            "(6102,'Indenização do art. 9º da Lei 7.238/1984', 'Valor correspondente a indenização quando a dispensa ocorrer sem justa causa dentro dos trinta dias que antecedem a data base', '2014-01-01', NULL)," &
                            "(6103,'Indenização do art. 14 da Lei 5.889/1973', 'Valor correspondente a indenização do tempo de serviço ao safrista, importância correspondente a 1/12 (um doze avos) do salário mensal, por mês de serviço ou fração superior a 14 (quatorze) dias', '2014-01-01', NULL)," &
                            "(6104,'Indenização do art. 479 da CLT', 'Valor correspondente a metade da remuneração devida ate o termino do contrato a prazo determinado em caso de rescisão antecipada', '2014-01-01', NULL)," &
                            "(6105,'Indenização recebida a título de incentivo a demissão', 'Valor correspondente a incentivo a demissão em Programas de Demissão Voluntária - PDV', '2014-01-01', NULL)," &
                            "(6106,'Multa do art. 477 da CLT', 'Valor devido ao trabalhador por atraso no pagamento de rescisão do contrato de trabalho (art. 477 da CLT, § 8º)', '2014-01-01', NULL)," &
                            "(6107,'Indenização por quebra de estabilidade', 'Valor correspondente a indenização por desligamento durante período de estabilidade legal, ou estabilidade derivada de acordo ou convenção coletiva de trabalho', '2014-01-01', NULL)," &
                            "(6119,'Indenização rescisória - Lei 14.020/2020', 'Indenização pela dispensa sem justa causa que ocorrer durante o período de garantia provisória no emprego de que trata o art. 10 da Lei 14.020/2020 (conversão da MP 936/2020)', '2020-04-01', NULL)," &
                            "(6129,'Outras multas ou indenizações', 'Valor correspondente a outras multas ou indenizações previstas em leis ou em Instrumentos Coletivos de Trabalho, exceto as previstas nos demais itens', '2014-01-01', NULL)," &
                            "(6901,'Desconto do aviso prévio', 'Valor descontado do trabalhador que tenha pedido demissão e não cumpriu aviso prévio, total ou parcialmente', '2014-01-01', NULL)," &
                            "(6904,'Multa prevista no art. 480 da CLT', 'Valor descontado do empregado pela rescisão antecipada, por iniciativa do empregado, do contrato de trabalho a termo', '2014-01-01', NULL)," &
                            "(7001,'Proventos', 'Valor dos proventos de Aposentadoria a servidor público', '2014-01-01', NULL)," &
                            "(7002,'Proventos - Pensão por morte Civil', 'Valor dos proventos por morte a beneficiário de servidor público', '2014-01-01', NULL)," &
                            "(7003,'Proventos - Reserva', 'Valor dos proventos a militar da reserva remunerada', '2014-01-01', NULL)," &
                            "(7004,'Proventos - Reforma', 'Valor dos proventos a militar reformado', '2014-01-01', NULL)," &
                            "(7005,'Pensão Militar', 'Valor da pensão a beneficiário de militar', '2014-01-01', NULL)," &
                            "(7006,'Auxílio-reclusão', 'Valor de auxílio-reclusão para o servidor público de baixa renda', '2021-05-01', NULL)," &
                            "(7007,'Pensões especiais', 'Valor das pensões de caráter especial diferentes de pensão por morte', '2021-05-01', NULL)," &
                            "(7008,'Complementação de aposentadoria/ pensão', 'Valor relativo à complementação de aposentadoria/pensão vinculada ao Regime Geral de Previdência Social - RGPS', '2021-05-01', NULL)," &
                            "(9200,'Desconto de adiantamentos', 'Valor relativo a descontos a título de adiantamentos em geral, como de salários e outros, exceto a 1ª parcela do 13° salário', '2014-01-01', NULL)," &
                            "(9201,'Contribuição previdenciária', 'Desconto a título de contribuição previdenciária', '2014-01-01', NULL)," &
                            "(9202,'Contribuição militar', 'Desconto relativo à seguridade do militar e seus dependentes', '2021-05-01', NULL)," &
                            "(9203,'Imposto de Renda Retido na Fonte', 'Desconto a título de Imposto de Renda Retido na Fonte - IRRF', '2014-01-01', NULL)," &
                            "(9205,'Provisão de contribuição previdenciária', 'Desconto efetuado em recibos de férias relativo a provisão de contribuição previdenciária', '2014-01-01', NULL)," &
                            "(9207,'Faltas', 'Desconto decorrente de ausência de trabalho durante todo o dia em razão de, por exemplo, falta injustificada, suspensão disciplinar, greve', '2014-01-01', NULL)," &
                            "(9208,'Atrasos', 'Desconto decorrente de ausência de trabalho em razão de, por exemplo, atrasos no início da jornada de trabalho ou de saída antecipada do trabalhador', '2014-01-01', NULL)," &
                            "(9209,'Faltas ou atrasos', 'Desconto correspondente a faltas, atrasos no início da jornada de trabalho ou à saída antecipada do trabalhador', '2014-01-01', '2021-04-30')," &
                            "(9210,'DSR s/faltas e atrasos', 'Desconto correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre faltas e atrasos do trabalhador', '2014-01-01', '2021-04-30')," &
                            "(9211,'DSR sobre faltas', 'Desconto correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre faltas do trabalhador', '2014-01-01', NULL)," &
                            "(9212,'DSR sobre atrasos', 'Desconto correspondente ao Descanso Semanal Remunerado - DSR, calculado sobre atrasos do trabalhador', '2014-01-01', NULL)," &
                            "(9213,'Pensão alimentícia', 'Desconto correspondente a pensão alimentícia sobre o salário mensal, 13° salário, PLR e férias', '2014-01-01', NULL)," &
                            "(9214,'13° salário - Desconto de adiantamento', 'Desconto de antecipação do 13° salário', '2014-01-01', NULL)," &
                            "(9216,'Desconto de vale-transporte', 'Desconto do vale-transporte referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior', '2014-01-01', NULL)," &
                            "(9217,'Contribuição a Outras Entidades e Fundos', 'Desconto relativo a contribuições destinadas a outras entidades e fundos (Terceiros), como por exemplo, Sest, Senat, etc., devidas por algumas categorias de contribuintes individuais', '2014-01-01', NULL)," &
                            "(9218,'Retenções judiciais', 'Desconto relativo a retenções de verbas devidas a trabalhadores por ordem judicial, exceto pensão alimentícia', '2014-01-01', NULL)," &
                            "(9219,'Desconto de assistência médica ou odontológica', 'Desconto referente a participação do trabalhador no custo de assistência médica ou odontológica, ou em virtude de concessão do benefício em valor maior', '2014-01-01', NULL)," &
                            "(9220,'Alimentação - Desconto', 'Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior', '2014-01-01', '2021-04-30')," &
                            "(9221,'Desconto de férias', 'Valor correspondente a remuneração (dias) de férias do mês corrente pago no mês anterior ou adiantamento de férias', '2014-01-01', NULL)," &
                            "(9222,'Desconto de outros impostos e contribuições', 'Desconto de outros impostos, taxas e contribuições, exceto Imposto de Renda Retido na Fonte, contribuição previdenciária e contribuições destinadas a outras entidades e fundos (Terceiros)', '2014-01-01', NULL)," &
                            "(9223,'Previdência complementar - Parte do empregado', 'Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior', '2014-01-01', NULL)," &
                            "(9224,'FAPI - Parte do empregado', 'Desconto referente a participação do trabalhador no custo de Fundo de Aposentadoria Programada Individual - FAPI, ou em virtude de concessão do benefício em valor maior', '2014-01-01', NULL)," &
                            "(9225,'Previdência complementar - Parte do servidor', 'Desconto referente a participação do trabalhador no custeio de Plano de Previdência Complementar do Servidor Público', '2014-01-01', NULL)," &
                            "(9226,'Desconto de férias - Abono', 'Desconto correspondente ao abono de férias pago no mês anterior ou adiantamento de férias', '2014-01-01', NULL)," &
                            "(9230,'Contribuição sindical laboral', 'Valor correspondente ao desconto da contribuição laboral correspondente a um dia de trabalho a título de contribuição sindical', '2014-01-01', NULL)," &
                            "(9231,'Contribuição sindical - Associativa', 'Valor correspondente ao desconto referente a mensalidade sindical do trabalhador', '2014-01-01', NULL)," &
                            "(9232,'Contribuição sindical - Assistencial', 'Valor correspondente ao desconto da contribuição destinada ao custeio das atividades assistenciais do sindicato', '2014-01-01', NULL)," &
                            "(9233,'Contribuição sindical - Confederativa', 'Valor correspondente ao desconto da contribuição destinada ao custeio do sistema confederativo', '2014-01-01', NULL)," &
                            "(9240,'Alimentação concedida em pecúnia - Desconto', 'Desconto referente à alimentação concedida sob a forma de pecúnia', '2014-01-01', NULL)," &
                            "(9241,'Alimentação em ticket ou cartão, vinculada ao PAT - Desconto', 'Desconto referente à participação do trabalhador no custo de alimentação concedida sob a forma de ticket ou cartão, por empresa vinculada ao Programa de Alimentação do Trabalhador - PAT', '2014-01-01', NULL)," &
                            "(9242,'Alimentação em ticket ou cartão, não vinculada ao PAT - Desconto', 'Desconto referente à participação do trabalhador no custo de alimentação concedida sob a forma de ticket ou cartão, por empresa não vinculada ao PAT', '2014-01-01', NULL)," &
                            "(9243,'Cesta básica ou refeição, vinculada ao PAT - Desconto', 'Desconto referente à participação do trabalhador no custo de alimentação concedida sob a forma de cesta básica ou refeição, por empresa vinculada ao PAT', '2014-01-01', NULL)," &
                            "(9244,'Cesta básica ou refeição, não vinculada ao PAT - Desconto', 'Desconto referente à participação do trabalhador no custo de alimentação concedida sob a forma de cesta básica ou refeição, por empresa não vinculada ao PAT', '2014-01-01', NULL)," &
                            "(9250,'Seguro de vida - Desconto', 'Desconto referente a participação do trabalhador no custo ou em virtude de concessão do benefício em valor maior', '2014-01-01', NULL)," &
                            "(9254,'Empréstimos consignados - Desconto', 'Desconto de trabalhadores a título de empréstimos consignados, para repasse a instituição financeira consignatária', '2014-01-01', NULL)," &
                            "(9255,'Empréstimos do empregador - Desconto', 'Desconto de trabalhadores a título de empréstimos efetuados pelo empregador ao trabalhador', '2014-01-01', NULL)," &
                            "(9258,'Convênios', 'Desconto relativos a convênios diversos com empresas para fornecimento de produtos ou serviços ao empregado, sem pagamento imediato, mas com posterior desconto em folha de pagamento como farmácias, supermercados, etc.', '2014-01-01', NULL)," &
                            "(9260,'FIES - Desconto', 'Desconto referente à amortização de financiamento do Fundo de Financiamento Estudantil (FIES), para repasse à instituição consignatária', '2018-05-01', NULL)," &
                            "(9270,'Danos e prejuízos causados pelo trabalhador', 'Desconto do trabalhador para reparar danos e prejuízos por ele causados', '2014-01-01', NULL)," &
                            "(9290,'Desconto de pagamento indevido em meses anteriores', 'Valor correspondente a desconto de verbas pagas indevidamente ao trabalhador em meses anteriores e que estão sendo descontadas no mês de referência, exceto valores relativos a assistência médica, alimentação, previdência complementar e seguro de vida', '2014-01-01', NULL)," &
                            "(9291,'Abate-teto', 'Valor deduzido da remuneração total do segurado que supere o teto remuneratório constitucional', '2021-05-01', NULL)," &
                            "(9292,'Ressarcimento ao erário', 'Valor deduzido da remuneração para pagamento de ressarcimento ou de penalidade', '2021-05-01', NULL)," &
                            "(9293,'Honorários advocatícios', 'Valor descontado do trabalhador por determinação judicial a ser pago ao advogado/escritório de advocacia', '2021-05-01', NULL)," &
                            "(9294,'Redutor EC 41/03', 'Valor descontado da remuneração do instituidor da pensão (Emenda Constitucional 41/2003)', '2021-05-01', NULL)," &
                            "(9299,'Outros descontos', 'Outros descontos não previstos nos demais itens', '2014-01-01', NULL)," &
                            "(9901,'Base de cálculo da contribuição previdenciária', 'Valor total da base de cálculo da contribuição previdenciária', '2014-01-01', NULL)," &
                            "(9902,'Total da base de cálculo do FGTS', 'Valor total da base de cálculo do FGTS', '2014-01-01', NULL)," &
                            "(9903,'Total da base de cálculo do IRRF', 'Valor total da base de cálculo do Imposto de Renda Retido na Fonte', '2014-01-01', NULL)," &
                            "(9904,'Total da base de cálculo do FGTS rescisório', 'Valor total da base de cálculo do FGTS rescisório', '2014-01-01', NULL)," &
                            "(9905,'Serviço militar', 'Valor não relativo a vencimento ou desconto, relativo à remuneração a que teria direito, se em atividade, o trabalhador afastado do trabalho para prestação do serviço militar obrigatório', '2014-01-01', NULL)," &
                            "(9906,'Remuneração no exterior', 'Remuneração recebida no exterior por trabalhador expatriado sobre a qual incida contribuição previdenciária e/ou IRRF e/ou FGTS', '2014-01-01', NULL)," &
                            "(9907,'Total da contribuição da previdenciária patronal - RPPS', 'Valor total da contribuição previdenciária patronal para o RPPS (normal, suplementar e aportes)', '2021-05-01', NULL)," &
                            "(9908,'FGTS - Depósito', 'Valor do depósito do FGTS', '2014-01-01', NULL)," &
                            "(9910,'Seguros', 'Valor relativo a prêmio de seguro de vida em grupo pago a empresa de seguros como benefício do trabalhador', '2014-01-01', NULL)," &
                            "(9911,'Assistência Médica', 'Valor não relativo a vencimento ou desconto, relativo à assistência prestada por serviço médico ou odontológico, próprio da empresa ou por ela conveniado, como benefício ao trabalhador', '2014-01-01', NULL)," &
                            "(9930,'Salário-maternidade pago pela Previdência Social', 'Valor correspondente à remuneração mensal do(a) trabalhador(a) durante a licença maternidade, quando paga pela Previdência Social (RGPS ou pela Unidade Gestora do RPPS)', '2014-01-01', NULL)," &
                            "(9931,'Salário-maternidade pago pela Previdência Social - 13° salário', 'Valor correspondente ao 13° salário do(a) trabalhador(a) durante a licença maternidade, quando pago pela Previdência Social (RGPS ou pela Unidade Gestora do RPPS)', '2014-01-01', NULL)," &
                            "(9932,'Auxílio-doença acidentário', 'Valor relativo a base de cálculo do FGTS incidente sobre benefício previdenciário pago por Previdência Social Oficial a trabalhador afastado por acidente de trabalho', '2014-01-01', NULL)," &
                            "(9933,'Auxílio-doença', 'Valor de benefício previdenciário pago por Regime Próprio de Previdência Social ou valor de auxílio-doença dedutível conforme Lei 13.982/2020 (Covid-19)', '2014-01-01', NULL)," &
                            "(9938,'Isenção IRRF - 65 anos', 'Valor da parcela isenta dos rendimentos de aposentadoria e pensão, transferência para a reserva remunerada ou reforma, pagos por órgão público de previdência oficial ou por entidade de previdência complementar, no caso de contribuinte com idade igual ou superior a 65 anos', '2014-01-01', NULL)," &
                            "(9939,'Outros valores tributáveis', 'Valor não relativo a vencimento ou desconto mas considerado como base de cálculo do FGTS, e/ou da contribuição previdenciária e/ou do Imposto de Renda Retido na Fonte inclusive suas deduções e isenções', '2014-01-01', NULL)," &
                            "(9950,'Horas extraordinárias - Banco de horas', 'Quantidade (em número decimal com dois dígitos) de horas extraordinárias incorporadas ao banco de horas', '2014-01-01', '2019-10-31')," &
                            "(9951,'Horas compensadas - Banco de horas', 'Quantidade (em número decimal com dois dígitos) de horas compensadas no banco de horas', '2014-01-01', '2019-10-31')," &
                            "(9989,'Outros valores informativos', 'Outros valores informativos, que não sejam vencimentos nem descontos', '2014-01-01', NULL);" &
                            "", ,
                            glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Removes two fixed initial-load rows from the company database. Each DELETE needs both the ID
    ''' and the layout to match, so a row with ID 11 but another layout, or S-2200 under another ID,
    ''' is kept.
    ''' </summary>
    Private Sub RemoveEventoCargaIncialEsocialPrimeiraEntrega()

        Dim Sql As String

        Sql = ""
        Sql = Sql & " DELETE FROM ESOCIAL_EVENTOCARGAINICIAL WHERE ID = 11 AND DS_SIGLALAYOUT  = 'S-2200'; "
        Sql = Sql & " DELETE FROM ESOCIAL_EVENTOCARGAINICIAL WHERE ID = 12 AND DS_SIGLALAYOUT  = 'S-2300'; "
        ' Both deletes run as one batch on glbDatabaseEmpresaODBC, as the last step of
        ' AtualizarBaseEmpresa.
        Call funExecutaSQLEx(Sql,, glbDatabaseEmpresaODBC)
    End Sub
End Class
