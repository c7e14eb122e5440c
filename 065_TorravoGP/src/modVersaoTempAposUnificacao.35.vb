' Seeds the AV_FatorCargo table with fixed rows. Each row ties a cdCargo and a cdAvaliacao to a
' cdFator and its nrPesoFator. The code builds one INSERT statement at a time in the shared glbSQL
' variable and hands it to supCreateRecordset. The single Sub runs the statements strictly in the
' listed order, grouped by cdCargo from 285 to 295 and, inside each group, by cdFator ascending.
' Every call passes the same database, ODBC, recordset-type and platform globals, so those globals
' must be set before the Sub runs. A False return from any call is passed over and the next insert
' still runs.
Imports SULibrary

Partial Module modVersaoTempAposUnificacao


    ''' <summary>
    ''' Private, so only code inside this module can call it. It takes no parameters and returns
    ''' nothing; its only effects are on the database and on glbSQL, which holds the last INSERT
    ''' text when the Sub ends. Running it a second time sends every INSERT again. Whether that adds
    ''' duplicate rows or makes the calls fail depends on the constraints of AV_FatorCargo in the
    ''' database.
    ''' </summary>
    Private Sub AV_FatorCargo2()

        ' Rows for cdCargo 285 under cdAvaliacao 3 begin here with cdFator 5 and run through
        ' factor 7, with weights 2, 3 and 2. All values are written as literals with two decimals;
        ' how they are stored depends on the column types of the table.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (285.00,3.00,5.00,2.00)"
        ' The If has no body, so the Boolean result changes nothing: whether it is True or False,
        ' control falls through to the next assignment. Because the statement is an INSERT, this
        ' code never reads any recordset the call may open. The second argument, 0, and the
        ' remaining globals are identical in every call of this Sub; only glbSQL changes.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' glbSQL is overwritten before each call, so each call sees exactly one statement and the
        ' previous text is discarded rather than appended.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (285.00,3.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (285.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' cdCargo 286 gets the full set of factors 1 through 7 under cdAvaliacao 3. Its weights
        ' are 4, 4, 3, 3, 2, 3, 2, which add up to 21, the largest total of any cdCargo in this
        ' Sub.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (286.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (286.00,3.00,2.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (286.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (286.00,3.00,4.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (286.00,3.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (286.00,3.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' Closes the 286 group. The groups are kept contiguous, so a new 286 factor would go just
        ' after this call to preserve that layout.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (286.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' cdCargo 287, cdAvaliacao 3. Its weights differ from 286 only at cdFator 4, so its total
        ' is 4+4+3+2+2+3+2 = 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (287.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (287.00,3.00,2.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (287.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' This is the one row where 287 departs from 286: factor 4 gets weight 2 instead of 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (287.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (287.00,3.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (287.00,3.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (287.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' cdCargo 288 is the only group in this Sub filed under cdAvaliacao 1. Its weights repeat
        ' the 287 pattern, 4, 4, 3, 2, 2, 3, 2 for factors 1 to 7, totalling 20. A lookup for 288
        ' by cdAvaliacao 3 would therefore find none of these rows.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (288.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (288.00,1.00,2.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (288.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (288.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (288.00,1.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (288.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (288.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' cdCargo 289 returns to cdAvaliacao 3. Factor 2 weighs 3 here rather than 4, so the
        ' weights 4, 3, 3, 2, 2, 3, 2 total 19.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (289.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (289.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (289.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (289.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (289.00,3.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (289.00,3.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (289.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' cdCargo 290, cdAvaliacao 3, has weights 4, 3, 3, 2, 1, 2, 3 for factors 1 to 7,
        ' totalling 18. Compared with 289, factors 5 to 7 shift from 2, 3, 2 to 1, 2, 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (290.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (290.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (290.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (290.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' Weight 1 is the lowest value any row in this Sub uses, and 4 is the highest.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (290.00,3.00,5.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (290.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' Factor 7 weighs 3 here, against 2 in every group from 285 to 289.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (290.00,3.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' cdCargo 291 repeats the 287 weights exactly under cdAvaliacao 3: 4, 4, 3, 2, 2, 3, 2,
        ' totalling 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (291.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (291.00,3.00,2.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (291.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (291.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (291.00,3.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (291.00,3.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (291.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' cdCargo 292 repeats the 290 weights exactly: 4, 3, 3, 2, 1, 2, 3, totalling 18,
        ' including weight 1 on factor 5 and weight 3 on factor 7.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (292.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (292.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (292.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (292.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (292.00,3.00,5.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (292.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (292.00,3.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' From cdCargo 293 on, the rows are filed under cdAvaliacao 2. Weights for 293 are 4, 3,
        ' 3, 1, 2, 3, 2, totalling 18; here the weight 1 falls on factor 4 rather than on factor
        ' 5.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (293.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (293.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (293.00,2.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' A weight of 1 on factor 4 appears only in this row; in every other group factor 4 weighs
        ' 2 or 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (293.00,2.00,4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (293.00,2.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (293.00,2.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (293.00,2.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' cdCargo 294, cdAvaliacao 2, has weights 4, 3, 4, 2, 3, 2, 2, totalling 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (294.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (294.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' This is the only group where factor 3 weighs 4 rather than 3; a few rows below, factor 5
        ' likewise gets its only weight of 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (294.00,2.00,3.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (294.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (294.00,2.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (294.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (294.00,2.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If

        ' Only factor 1 of cdCargo 295 is inserted here, under cdAvaliacao 2 with weight 4. Like
        ' every factor 1 row in this Sub, it gets the top weight. After this call the Sub ends
        ' with glbSQL still holding this statement, and no later statement checks what was
        ' written.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (295.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then
        End If
    End Sub

End Module
