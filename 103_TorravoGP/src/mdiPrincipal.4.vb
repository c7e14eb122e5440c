' Brings the staff-structure lookup tables of the company database to the layout and contents the
' program works with, as another part of the mdiPrincipal form. Its single routine walks a fixed
' sequence of guarded blocks. Each block asks AuditaBaseDados about a table or column and, when
' that call returns False, builds SQL text in the shared glbSQL variable. It then hands that text
' to supCreateRecordset along with the global database, ODBC and platform settings. One block
' clears and refills RMIPQuadro, three create and fill the RMIP_Carreira, RMIP_CargoEfetivo and
' RMIP_FuncaoCargo code tables, and six add columns to RMIP2Quadro and give existing rows a
' starting value.
Imports SUControls
Imports SUControls.SUForm
Imports SUControls.SUCommandButton
Imports SUControls.SUMaskedTextBox
Imports SUControls.SUTextBox
Imports SUControls.SUMenu
Imports SUControls.SUReportResultViewer
Imports SUControls.SUMdiForm
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPlataform
Imports VBLibrary.modVB
Imports VBLibrary.clsString

Partial Class mdiPrincipal
    Inherits SUMdiForm

    ''' <summary>
    ''' Takes no arguments and returns nothing. Its inputs are the global settings
    ''' glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma, and glbSQL is the one buffer
    ''' for every statement: each plain assignment discards the previous text and each += appends to
    ''' it. The Boolean that supCreateRecordset returns is tested, but every If body is empty, so a
    ''' failing statement does not stop the ones after it. Blocks run in the order written, and each
    ''' is entered only when its AuditaBaseDados call returns False.
    ''' </summary>
    Private Sub CriaTabelas3()

        '******************************************************************************
        'Rotina:        Processar as alterações ajustes aos dados  
        '******************************************************************************

        '-- Cirar tabela de QUADRO_____________________________________________

        If Not AuditaBaseDados("GP", "RMIP2Quadro", "cdCarreira", " ", 0) Then

            'Esvaziar a tabela
            glbSQL = "DELETE FROM RMIPQuadro "
            ' This block's guard passes RMIP2Quadro and cdCarreira, the same arguments as the
            ' column block near the end of the routine, while its statements act on RMIPQuadro.
            ' Keeping this block above that later one matters if the guard's answer depends on the
            ' column those later statements add. Emptying the table first means a repeated pass
            ' leaves just the nine rows below instead of stacking copies on earlier ones, and any
            ' other rows already there are removed as well.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Each description goes through supDuplicaAspas and the result is placed between two
            ' double-quote characters, so for this row the statement ends with VALUES (1,"ADV")
            ' followed by the closing parenthesis. Every INSERT in the routine passes 0 as the
            ' second argument. Statements that change table structure, and the UPDATEs, pass 128
            ' or 640 instead.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (1,""" & supDuplicaAspas("ADV") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Codes are fixed literals, not generated, so a lookup by code 2 finds IESCC. Changing
            ' a code here changes the key that any stored reference to this row must match.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (2,""" & supDuplicaAspas("IESCC") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' The codes in this table are 1, 2, 3, 6, 10, 14, 15, 16 and 23. The gaps hold no
            ' rows, so a lookup of code 4 or 5 finds nothing.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (3,""" & supDuplicaAspas("IESCRE") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Code 6 follows code 3 directly; nothing in the routine fills 4 or 5 in this table.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (6,""" & supDuplicaAspas("IEES") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Like the other rows, this one is written only when the guard above returns False. On
            ' a pass where the guard returns True, the table keeps whatever rows it already holds.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (10,""" & supDuplicaAspas("QPPE") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' The text CRES also starts two descriptions in RMIP_Carreira further down. The tables
            ' are separate and nothing here links them by text.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (14,""" & supDuplicaAspas("CRES") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Each INSERT is sent as its own statement, so these rows go in one at a time in the
            ' order listed.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (15,""" & supDuplicaAspas("CLT") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Spaces and parentheses in a description go into the literal as they stand. None of
            ' the nine texts contains a quote character.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (16,""" & supDuplicaAspas("OUTROS (Quadros/Grupos)") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' This ninth row ends the block. Nothing groups the DELETE and the inserts into one
            ' unit, so if one insert fails, the table keeps the rows that succeeded and lacks that
            ' one.
            glbSQL = "INSERT INTO RMIPQuadro (cdQuadro, dsQuadro) VALUES (23,""" & supDuplicaAspas("Bolsista (Grupo)") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- RMIP_Carreira ________________________________________________

        If Not AuditaBaseDados("GP", "RMIP_Carreira", " ", " ", 0) Then

            'Criação da tabela _________________________________________________
            glbSQL = "CREATE TABLE RMIP_Carreira ("
            ' Both columns are NOT NULL, so every row inserted below must supply a code and a
            ' description. SMALLINT holds -32768 to 32767, far above the largest code this table
            ' gets, which is 4.
            glbSQL += " cdCarreira SMALLINT NOT NULL,"
            glbSQL += " dsCarreira VARCHAR(50) NOT NULL"
            glbSQL += ")"
            ' The table has to exist before the primary-key statement and the inserts below,
            ' because both name it. This CREATE TABLE passes 128 as the second argument, the same
            ' value the ADD COLUMN and UPDATE steps use at the end of the routine.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            'Chave primária ____________________________________________________
            glbSQL = "ALTER TABLE RMIP_Carreira WITH NOCHECK ADD"
            ' The key is on cdCarreira alone, so the database refuses a second row with a code
            ' already present. Being clustered, it also stores the rows in code order whatever
            ' order they were inserted in.
            glbSQL += " CONSTRAINT PK_RMIP_Carreira PRIMARY KEY CLUSTERED"
            glbSQL += "(cdCarreira)"
            ' ON [PRIMARY] is SQL Server syntax that places the key's index in the filegroup named
            ' PRIMARY; the square brackets are SQL Server identifier quoting.
            glbSQL += " ON [PRIMARY]"
            ' The key is added right after creation, while the table is still empty, so existing
            ' data cannot conflict with it. Each primary-key statement in the routine passes 640
            ' as the second argument.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            'Inserção de dados na tabela criada

            glbSQL = "INSERT INTO RMIP_Carreira (cdCarreira, dsCarreira) VALUES (1,""" & supDuplicaAspas("Magistério de Ensino Superior") & """)"
            ' The column limits descriptions to 50 characters. The longest in this table,
            ' Magistério de Ensino Superior, is 29 characters, so all four fit.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Accented letters are part of the text and take one character each toward the
            ' 50-character limit.
            glbSQL = "INSERT INTO RMIP_Carreira (cdCarreira, dsCarreira) VALUES (2,""" & supDuplicaAspas("Técnica Universitária") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Codes 3 and 4 share the CRES prefix and differ only in the suffix after the dash.
            ' The key tells them apart by code, not by text.
            glbSQL = "INSERT INTO RMIP_Carreira (cdCarreira, dsCarreira) VALUES (3,""" & supDuplicaAspas("CRES - Docente") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' With code 4 the table holds four rows, codes 1 to 4 with no gaps.
            glbSQL = "INSERT INTO RMIP_Carreira (cdCarreira, dsCarreira) VALUES (4,""" & supDuplicaAspas("CRES - Técnico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- RMIP_CargoEfetivo ________________________________________________

        If Not AuditaBaseDados("GP", "RMIP_CargoEfetivo", " ", " ", 0) Then

            'Criação da tabela _________________________________________________
            glbSQL = "CREATE TABLE RMIP_CargoEfetivo ("
            ' The table has the same two-column shape as RMIP_Carreira: a NOT NULL SMALLINT code
            ' and a NOT NULL 50-character description.
            glbSQL += " cdEfetivo SMALLINT NOT NULL,"
            glbSQL += " dsEfetivo VARCHAR(50) NOT NULL"
            glbSQL += ")"
            ' Created first for the same reason as the table above: the key and the inserts below
            ' refer to RMIP_CargoEfetivo by name.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            'Chave primária ____________________________________________________
            glbSQL = "ALTER TABLE RMIP_CargoEfetivo WITH NOCHECK ADD"
            ' The constraint name includes the table name, so each of the three new tables gets
            ' its own key name, PK_ followed by the table.
            glbSQL += " CONSTRAINT PK_RMIP_CargoEfetivo PRIMARY KEY CLUSTERED"
            glbSQL += "(cdEfetivo)"
            glbSQL += " ON [PRIMARY]"
            ' Added while the table is empty, before any row exists that could clash with it.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            'Inserção de dados na tabela criada

            glbSQL = "INSERT INTO RMIP_CargoEfetivo (cdEfetivo, dsEfetivo) VALUES (1,""" & supDuplicaAspas("Professor de Ensino Superior") & """)"
            ' This table ends up with codes 1 to 7, one row each.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_CargoEfetivo (cdEfetivo, dsEfetivo) VALUES (2,""" & supDuplicaAspas("Agente Universitário") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Codes 5 and 6 are inserted before 3, 4 and 7. Order does not matter for a keyed
            ' table: each row is found by its code, and the clustered key stores them as 1 through
            ' 7.
            glbSQL = "INSERT INTO RMIP_CargoEfetivo (cdEfetivo, dsEfetivo) VALUES (5,""" & supDuplicaAspas("Bolsista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Shares the word Bolsista with code 5; the two rows are told apart only by their
            ' codes.
            glbSQL = "INSERT INTO RMIP_CargoEfetivo (cdEfetivo, dsEfetivo) VALUES (6,""" & supDuplicaAspas("Bolsista Residente") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' At 37 characters, this is the longest description in the table, still under
            ' VARCHAR(50).
            glbSQL = "INSERT INTO RMIP_CargoEfetivo (cdEfetivo, dsEfetivo) VALUES (3,""" & supDuplicaAspas("Agente Universitário de Nível Superior") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Code 4 comes right after code 3 here, filling part of the gap left by the
            ' out-of-order inserts above.
            glbSQL = "INSERT INTO RMIP_CargoEfetivo (cdEfetivo, dsEfetivo) VALUES (4,""" & supDuplicaAspas("Agente Universitário de Nível Médio") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' With code 7 the table holds seven rows with no gaps. A second run of this block
            ' would try these codes again, and the key would refuse each one as a duplicate.
            glbSQL = "INSERT INTO RMIP_CargoEfetivo (cdEfetivo, dsEfetivo) VALUES (7,""" & supDuplicaAspas("Agente Universitário Operacional") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- RMIP_FuncaoCargo ________________________________________________

        If Not AuditaBaseDados("GP", "RMIP_FuncaoCargo", " ", " ", 0) Then

            'Criação da tabela _________________________________________________
            glbSQL = "CREATE TABLE RMIP_FuncaoCargo ("
            ' Same two-column pattern as the two tables above. The longest description inserted
            ' below, Professor de Ensino Médio Profissionalizante, is 44 characters and fits the
            ' 50-character column.
            glbSQL += " cdFuncaoCargo SMALLINT NOT NULL,"
            glbSQL += " dsFuncaoCargo VARCHAR(50) NOT NULL"
            glbSQL += ")"
            ' As with the other tables, creation must precede the key and the 108 inserts that
            ' follow.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            'Chave primária ____________________________________________________
            glbSQL = "ALTER TABLE RMIP_FuncaoCargo WITH NOCHECK ADD"
            ' The cdFuncaoCargo key rejects a repeated code. Each code appears once in the list
            ' below.
            glbSQL += " CONSTRAINT PK_RMIP_FuncaoCargo PRIMARY KEY CLUSTERED"
            glbSQL += "(cdFuncaoCargo)"
            glbSQL += " ON [PRIMARY]"
            ' The key is added to the empty table before the long run of inserts.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            'Inserção de dados na tabela criada

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (1,""" & supDuplicaAspas("Professor Auxiliar") & """)"
            ' Codes fall into four runs: 1 to 5, 10 to 61, 70 to 111 and 120 to 128. That is 5 +
            ' 52 + 42 + 9 = 108 rows, and codes between the runs, for example 65, have no row.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (2,""" & supDuplicaAspas("Professor Assistente") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (3,""" & supDuplicaAspas("Professor Adjunto") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (4,""" & supDuplicaAspas("Professor Associado") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Code 5 closes the first run. The next insert jumps to 10, leaving 6 to 9 without
            ' rows.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (5,""" & supDuplicaAspas("Professor Titular") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Opens the second run, which goes up one at a time without gaps to 61.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (10,""" & supDuplicaAspas("Administrador") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (11,""" & supDuplicaAspas("Advogado") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (12,""" & supDuplicaAspas("Analista de Informática") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (13,""" & supDuplicaAspas("Arquiteto") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (14,""" & supDuplicaAspas("Arquivologista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (15,""" & supDuplicaAspas("Assistente Social") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (16,""" & supDuplicaAspas("Bibliotecário") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (17,""" & supDuplicaAspas("Biólogo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (18,""" & supDuplicaAspas("Bioquímico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (19,""" & supDuplicaAspas("Capelão") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Each row is a separate statement, so a failure here leaves codes 10 to 19 in place
            ' and carries on with 21.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (20,""" & supDuplicaAspas("Cirurgião Dentista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (21,""" & supDuplicaAspas("Comunicador Social") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (22,""" & supDuplicaAspas("Contador") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (23,""" & supDuplicaAspas("Economista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (24,""" & supDuplicaAspas("Economista Doméstico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (25,""" & supDuplicaAspas("Enfermeiro") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (26,""" & supDuplicaAspas("Enfermeiro do Trabalho") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (27,""" & supDuplicaAspas("Engenheiro Agrícola") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (28,""" & supDuplicaAspas("Engenheiro Agrônomo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (29,""" & supDuplicaAspas("Engenheiro Civil") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (30,""" & supDuplicaAspas("Engenheiro de Alimentos") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (31,""" & supDuplicaAspas("Engenheiro de Pesca") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (32,""" & supDuplicaAspas("Engenheiro de Produção") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' At 35 characters, this is one of the longer descriptions and still within the column
            ' limit.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (33,""" & supDuplicaAspas("Engenheiro de Segurança no Trabalho") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (34,""" & supDuplicaAspas("Engenheiro Eletricista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (35,""" & supDuplicaAspas("Engenheiro Florestal") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (36,""" & supDuplicaAspas("Engenheiro Mecânico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (37,""" & supDuplicaAspas("Engenheiro Químico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (38,""" & supDuplicaAspas("Estatístico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (39,""" & supDuplicaAspas("Farmacêutico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (40,""" & supDuplicaAspas("Físico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (41,""" & supDuplicaAspas("Fisioterapeuta") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (42,""" & supDuplicaAspas("Fonoaudiólogo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (43,""" & supDuplicaAspas("Geógrafo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (44,""" & supDuplicaAspas("Instrutor de Idiomas") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (45,""" & supDuplicaAspas("Instrutor de Prática Desportiva") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (46,""" & supDuplicaAspas("Médico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (47,""" & supDuplicaAspas("Médico do Trabalho") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (48,""" & supDuplicaAspas("Médico Veterinário") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (49,""" & supDuplicaAspas("Museólogo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (50,""" & supDuplicaAspas("Músico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (51,""" & supDuplicaAspas("Musicoterapeuta") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (52,""" & supDuplicaAspas("Nutricionista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (53,""" & supDuplicaAspas("Pedagogo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' At 44 characters, the longest description in the table and the closest to the
            ' 50-character column limit.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (54,""" & supDuplicaAspas("Professor de Ensino Médio Profissionalizante") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (55,""" & supDuplicaAspas("Programador Visual") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (56,""" & supDuplicaAspas("Psicólogo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (57,""" & supDuplicaAspas("Químico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (58,""" & supDuplicaAspas("Secretário Executivo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (59,""" & supDuplicaAspas("Sociólogo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (60,""" & supDuplicaAspas("Técnico em Assuntos Universitários") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Code 61 closes the second run. The next insert jumps to 70, so 62 to 69 have no
            ' rows.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (61,""" & supDuplicaAspas("Zootecnista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Opens the third run, which goes up one at a time to 111.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (70,""" & supDuplicaAspas("Auxiliar de Enfermagem") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (71,""" & supDuplicaAspas("Cozinheiro") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (72,""" & supDuplicaAspas("Educador Infantil") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (73,""" & supDuplicaAspas("Desenhista Projetista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (74,""" & supDuplicaAspas("Funileiro") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (75,""" & supDuplicaAspas("Hialotécnico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (76,""" & supDuplicaAspas("Instrumentista Musical") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (77,""" & supDuplicaAspas("Instrutor de Artes") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (78,""" & supDuplicaAspas("Instrutor Prático Nativo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (79,""" & supDuplicaAspas("Mestre de Obras") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (80,""" & supDuplicaAspas("Motorista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (81,""" & supDuplicaAspas("Recreacionista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (82,""" & supDuplicaAspas("Técnico Administrativo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (83,""" & supDuplicaAspas("Técnico de Manutenção") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (84,""" & supDuplicaAspas("Técnico em Agropecuária") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (85,""" & supDuplicaAspas("Técnico em Anatomia e Necrópsia") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (86,""" & supDuplicaAspas("Técnico em Biblioteca") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (87,""" & supDuplicaAspas("Técnico em Contabilidade") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (88,""" & supDuplicaAspas("Técnico em Economia Doméstica") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (89,""" & supDuplicaAspas("Técnico em Edificações") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (90,""" & supDuplicaAspas("Técnico em Eletrônica") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (91,""" & supDuplicaAspas("Técnico em Eletrotécnica") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (92,""" & supDuplicaAspas("Técnico em Enfermagem") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (93,""" & supDuplicaAspas("Técnico em Enfermagem do Trabalho") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (94,""" & supDuplicaAspas("Técnico em Estúdio e Multimídia") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (95,""" & supDuplicaAspas("Técnico em Higiene Dental") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (96,""" & supDuplicaAspas("Técnico em Informática") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (97,""" & supDuplicaAspas("Técnico em Laboratório") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (98,""" & supDuplicaAspas("Técnico em Manejo e Meio Ambiente") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (99,""" & supDuplicaAspas("Técnico em Manutenção em Equipamentos") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' The codes pass 99 into three digits here. The value is written as a plain number in
            ' the SQL text, and SMALLINT holds it with room to spare.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (100,""" & supDuplicaAspas("Técnico em Montagem em Eventos") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (101,""" & supDuplicaAspas("Técnico em Museologia") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (102,""" & supDuplicaAspas("Técnico em Produção Industrial") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (103,""" & supDuplicaAspas("Técnico em Projeto Visual e Editoração") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (104,""" & supDuplicaAspas("Técnico em Prótese Dentária") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (105,""" & supDuplicaAspas("Técnico em Radiologia") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (106,""" & supDuplicaAspas("Técnico em Segurança do Trabalho") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (107,""" & supDuplicaAspas("Técnico em Telecomunicações") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (108,""" & supDuplicaAspas("Técnico Gráfico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (109,""" & supDuplicaAspas("Técnico Mecânico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (110,""" & supDuplicaAspas("Topógrafo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Code 111 closes the third run, leaving 112 to 119 without rows.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (111,""" & supDuplicaAspas("Torneiro Mecânico") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Opens the fourth and last run, codes 120 to 128.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (120,""" & supDuplicaAspas("Agente de Segurança Interna") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (121,""" & supDuplicaAspas("Atendente de Enfermagem") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (122,""" & supDuplicaAspas("Auxiliar Administrativo") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (123,""" & supDuplicaAspas("Auxiliar de Laboratório") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (124,""" & supDuplicaAspas("Auxiliar Operacional") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (125,""" & supDuplicaAspas("Marinheiro Fluvial de Convés") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (126,""" & supDuplicaAspas("Marinheiro Fluvial de Máquinas") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (127,""" & supDuplicaAspas("Oficial de Manutenção") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Code 128 is the final row, bringing the table to 108 rows. It is also the largest
            ' code any INSERT in this routine writes.
            glbSQL = "INSERT INTO RMIP_FuncaoCargo (cdFuncaoCargo, dsFuncaoCargo) VALUES (128,""" & supDuplicaAspas("Telefonista") & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- Ajustar tabela RMIP2Quadro campo cdCarreira ____________________

        If Not AuditaBaseDados("GP", "RMIP2Quadro", "cdCarreira", " ", 0) Then

            ' The column is added with no NOT NULL and no default, so rows already in the table
            ' start with NULL there. The UPDATE right after replaces that with 0. Rows inserted
            ' later without this column still get NULL, since nothing here sets a default.
            glbSQL = "ALTER TABLE RMIP2Quadro ADD COLUMN cdCarreira SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Has no WHERE clause, so every row gets 0. It must follow the ALTER, because before
            ' it the column does not exist. Like the structure statements, it passes 128 as the
            ' second argument, unlike the 0 used by the INSERTs above.
            glbSQL = "UPDATE RMIP2Quadro SET cdCarreira = 0 "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- Ajustar tabela RMIP2Quadro campo cdCargoEfetivo ____________________

        If Not AuditaBaseDados("GP", "RMIP2Quadro", "cdCargoEfetivo", " ", 0) Then

            ' Same two-step pattern as cdCarreira: add a nullable SMALLINT column, then fill
            ' existing rows.
            glbSQL = "ALTER TABLE RMIP2Quadro ADD COLUMN cdCargoEfetivo SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Sets 0 in every existing row so none of them is left with NULL in the new column.
            glbSQL = "UPDATE RMIP2Quadro SET cdCargoEfetivo = 0 "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- Ajustar tabela RMIP2Quadro campo cdFuncaoCargo ____________________

        If Not AuditaBaseDados("GP", "RMIP2Quadro", "cdFuncaoCargo", " ", 0) Then

            ' Third of the SMALLINT code columns added to RMIP2Quadro, guarded separately. A
            ' database that already has some of these columns gets only the ones still missing,
            ' depending on each guard's answer.
            glbSQL = "ALTER TABLE RMIP2Quadro ADD COLUMN cdFuncaoCargo SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Sets 0 in every existing row, as for the two code columns above.
            glbSQL = "UPDATE RMIP2Quadro SET cdFuncaoCargo = 0  "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- Ajustar tabela RMIP2Quadro campo inClasse ____________________

        If Not AuditaBaseDados("GP", "RMIP2Quadro", "inClasse", " ", 0) Then

            ' A text column of up to six characters, unlike the SMALLINT code columns added before
            ' it.
            glbSQL = "ALTER TABLE RMIP2Quadro ADD COLUMN inClasse VARCHAR(6)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Space(1) gives one space, so existing rows get a single blank instead of NULL. The
            ' value is wrapped the same way as the inserted descriptions: the supDuplicaAspas
            ' result inside a pair of double quotes.
            glbSQL = "UPDATE RMIP2Quadro SET inClasse = """ & supDuplicaAspas(Space(1)) & """"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- Ajustar tabela RMIP2Quadro campo inSerie ____________________

        If Not AuditaBaseDados("GP", "RMIP2Quadro", "inSerie", " ", 0) Then

            ' Added with the same six-character text type as inClasse, in its own guarded block.
            glbSQL = "ALTER TABLE RMIP2Quadro ADD COLUMN inSerie VARCHAR(6)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Fills existing rows with the same single space used for inClasse.
            glbSQL = "UPDATE RMIP2Quadro SET inSerie = """ & supDuplicaAspas(Space(1)) & """"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

        '-- Ajustar tabela RMIP2Quadro campo nrReferencia ____________________

        If Not AuditaBaseDados("GP", "RMIP2Quadro", "nrReferencia", " ", 0) Then

            ' The last column in the routine, a SMALLINT like the code columns.
            glbSQL = "ALTER TABLE RMIP2Quadro ADD COLUMN nrReferencia SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

            ' Sets 0 in every existing row. After this the routine ends with no result or status
            ' for the caller.
            glbSQL = "UPDATE RMIP2Quadro SET nrReferencia = 0 "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            End If

        End If

    End Sub

End Class
