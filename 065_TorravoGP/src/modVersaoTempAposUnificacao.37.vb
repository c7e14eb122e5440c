' Seeds the AV_FatorCargo table with fixed rows, each linking a cdCargo and a cdAvaliacao to a
' cdFator and its nrPesoFator weight. The single method builds one literal INSERT at a time in the
' shared glbSQL global and passes it straight to supCreateRecordset, with the same company
' database globals (glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma) for every
' statement. Rows are sent in the order written, grouped by cargo and then by ascending fator
' number, and nothing is read back or compared between statements. All values are literals inside
' the SQL text, so changing the seeded data means editing those strings directly.
Imports SULibrary.Funcoes
Imports GP.DAO.Funcional
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio
Imports GP.Toast

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Sends one INSERT per call rather than a batch, so each row reaches supCreateRecordset as its
    ''' own statement. It takes no parameters and returns nothing; the only module-level value it
    ''' writes is glbSQL. It does not look up or delete existing rows first, so calling it a second
    ''' time sends the same rows again. Across every row here the weight is 2, 3 or 4; fator 1 is
    ''' weighted 4 and fator 4 is weighted 2 in each cargo that has them.
    ''' </summary>
    Private Sub AV_FatorCargo4()

        ' Cargo 311 opens the sequence with fatores 6 and 7 only, both under cdAvaliacao 3,
        ' weighted 2 and 3. The numbers are written with two decimals, such as 311.00, and go into
        ' the SQL text exactly as typed; this code does no conversion or formatting of them.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (311.00,3.00,6.00,2.00)"
        ' Every call in this method has the same shape: the SQL from glbSQL, 0 as the second
        ' argument, the two company database globals, a server-side cursor type and glbPlataforma.
        ' glbSQL must be assigned before its call because the call receives the variable's value
        ' at that moment; moving an assignment below its call would send the previous statement a
        ' second time.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Second row for cargo 311, fator 7 weighted 3; it keeps cdAvaliacao 3 from the row above,
        ' and the two must match if the pair is meant to belong to one evaluation.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (311.00,3.00,7.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' From cargo 318 on, each cargo gets fatores 1 through 7 in ascending order under a single
        ' cdAvaliacao. For 318 that is cdAvaliacao 2 with weights 4, 3, 4, 2, 3, 2, 2 for fatores
        ' 1 to 7, which add up to 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (318.00,2.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (318.00,2.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Fator 3 of cargo 318 is weighted 4, above fator 2 at 3; in cargos 319, 320, 324, 325 and
        ' 326 fatores 2 and 3 are both weighted 3 instead.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (318.00,2.00,3.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (318.00,2.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (318.00,2.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (318.00,2.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (318.00,2.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Cargo 319 switches to cdAvaliacao 3. Its weights 4, 3, 3, 2, 2, 2, 2 add up to 18, which
        ' shows the totals are not held to one fixed sum across cargos: compare 20 for cargo 318.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (319.00,3.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (319.00,3.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (319.00,3.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (319.00,3.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (319.00,3.00,5.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (319.00,3.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (319.00,3.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Cargo 320 repeats the cdAvaliacao and every weight of cargo 319 (cdAvaliacao 3; weights
        ' 4, 3, 3, 2, 2, 2, 2, total 18); only cdCargo differs, so an edit meant for both cargos
        ' has to be made in both blocks.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (320.00,3.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (320.00,3.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (320.00,3.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (320.00,3.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (320.00,3.00,5.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (320.00,3.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (320.00,3.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Cargo 321 uses cdAvaliacao 1 with weights 4, 4, 3, 2, 2, 2, 3, total 20. Unlike 319 and
        ' 320, fator 2 here matches fator 1 at 4, and fator 7 is weighted 3 while fator 6 stays at
        ' 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (321.00,1.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (321.00,1.00,2.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (321.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (321.00,1.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (321.00,1.00,5.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (321.00,1.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Fator 7 weighted 3 closes cargo 321; the same 3 appears for fator 7 in cargo 322 below.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (321.00,1.00,7.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Cargo 322 copies cargo 321 row for row (cdAvaliacao 1; weights 4, 4, 3, 2, 2, 2, 3,
        ' total 20), so any change to that weight pattern needs checking in both blocks.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (322.00,1.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (322.00,1.00,2.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (322.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (322.00,1.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (322.00,1.00,5.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (322.00,1.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (322.00,1.00,7.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Cargo 323 under cdAvaliacao 2 is the only cargo in this method with fatores 1, 2 and 3
        ' all weighted 4. Its weights 4, 4, 4, 2, 3, 3, 2 add up to 22, the highest total of any
        ' cargo that gets all seven fatores here.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (323.00,2.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (323.00,2.00,2.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (323.00,2.00,3.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (323.00,2.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (323.00,2.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Fator 6 of cargo 323 is weighted 3, the only fator-6 row in this method above 2 apart
        ' from none; every other cargo here gives fator 6 a weight of 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (323.00,2.00,6.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (323.00,2.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Cargos 324, 325 and 326 all use cdAvaliacao 2 and the same weights 4, 3, 3, 2, 3, 2, 3
        ' for fatores 1 to 7, which add up to 20; their three blocks differ only in cdCargo.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (324.00,2.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (324.00,2.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (324.00,2.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (324.00,2.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (324.00,2.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (324.00,2.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (324.00,2.00,7.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Cargo 325 begins the second copy of the 324 pattern; each of its seven rows carries the
        ' same cdFator and weight as the matching row of 324.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (325.00,2.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (325.00,2.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (325.00,2.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (325.00,2.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (325.00,2.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (325.00,2.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (325.00,2.00,7.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Cargo 326 is the third copy of the same pattern, again cdAvaliacao 2 with a total weight
        ' of 20 across its seven rows.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (326.00,2.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (326.00,2.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (326.00,2.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (326.00,2.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (326.00,2.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (326.00,2.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (326.00,2.00,7.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' This method inserts only fatores 1 and 2 for cargo 327, weighted 4 and 3 under
        ' cdAvaliacao 2, so after it runs, cargo 327 has two rows from here with a combined weight
        ' of 7.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (327.00,2.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

        ' Last statement of the method; glbSQL still holds this INSERT text after the method
        ' returns, so any code that reads glbSQL afterwards sees this row's SQL until it is
        ' assigned again.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (327.00,2.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DB_USE_SERVER_SIDE_CURSOR, glbPlataforma)

    End Sub

End Module
