' Seeds a fixed list of subject rows into SELLEBEXDisciplina by running one INSERT per row through
' supExecutaSQL, always against glbDatabaseEmpresaODBC. The routine takes no input and returns
' nothing. Every statement reuses the shared glbSQL string, so its order of work is strict:
' overwrite glbSQL, append the values, execute, then move to the next row. Nothing checks whether
' a code already exists, so a second run issues the same inserts again.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Inserts one fixed batch of subject rows into SELLEBEXDisciplina: codes 4020 to 4053, then 9999.
    ''' Each row is its own statement, built in the shared glbSQL and run through supExecutaSQL
    ''' against glbDatabaseEmpresaODBC.
    ''' </summary>
    Public Sub CarregaDisciplina21()
        ' Each block starts with a plain assignment so the previous row's text is dropped; writing
        ' += here would glue two INSERT statements into one string.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The values follow the column list in order: code, description, type. The description is
        ' spliced in as a literal, so any new text containing a single quote must have it doubled
        ' to keep the SQL valid.
        glbSQL += " values (4020,'Laboratorio De Biologia',10)"
        ' The statement runs at once, so rows go in strictly one at a time in the listed order.
        ' The same 128 is passed on every call, and no return value is inspected between calls.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4021,'Producao Artistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Type values come in runs: 4020–4021 use 10, 4022–4028 use 11, 4029–4031 use 12, and
        ' 4032–4036 return to 10.
        glbSQL += " values (4022,'Lingua Estrangeira Moderna - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4023,'Lingua Estrangeira Moderna - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4024,'Lingua Estrangeira Moderna - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4025,'Lingua Estrangeira Moderna - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4026,'Ensino Religioso - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4027,'Ciencias Fisicas E Biologicas - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4028,'Ciencias Fisicas E Biologicas - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4029,'Matematica Iv',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4030,'Lingua Portuguesa Iii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4031,'Lingua Portuguesa Iv',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4032,'Didatica Da Educacao Infantil',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4033,'Politicas Educacionais E Laegislacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4034,'Didatica Da Historia E Geografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4035,'Didatica Do Planejamento De Ensino',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4036,'Filosofia Geral',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The codes are not contiguous. 4037 and 4039 are never inserted, and 4038 opens the run
        ' of type 9 rows that lasts through 4049.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4038,'Estudos Adicionais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4040,'Currículo Por Atividades',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4041,'Séries Iniciais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4042,'Ciências',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This description is the same as the one for 4040, and 4045 likewise repeats 4041. Those
        ' pairs differ only by code, so a lookup by description would find two rows.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4043,'Currículo Por Atividades',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4044,'Educacao Artística',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4045,'Séries Iniciais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4046,'Séries Finais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' 4047 and 4048 are skipped, so after 4046 the type 9 run ends at 4049.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4049,'Quatro Primeiras Séries (Cat)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 4050–4052 form the only type 8 run in this batch.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4050,'Educacao Infantil',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4051,'História',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (4052,'Inglês (Língua Inglesa)',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 4053 is the only row here with type 14.
        glbSQL += " values (4053,'Matemática',14)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This row comes last and sits far above the 40xx range. Its type 0 matches no other row
        ' in the batch. When the routine returns, glbSQL still holds this final statement, and any
        ' later reader of the shared string sees it.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (9999,'Outra',0)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
