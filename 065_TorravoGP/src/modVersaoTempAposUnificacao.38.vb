' Seeds the AV_FatorCargo table with fixed rows, each linking a cdCargo and a cdAvaliacao to a
' cdFator and giving it an nrPesoFator weight. A single private routine writes each INSERT as
' literal SQL into the shared glbSQL variable. It then passes the text to supCreateRecordset,
' imported through SULibrary, with the company database globals and the tpExecuta mode. The
' statements run one after another in source order. Each call's result is tested but the branch is
' empty, so a failed insert does not stop the ones after it. There are no parameters or loops;
' every value is written into the statement text.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Issues 67 INSERT statements against the company database, grouped by cdCargo from 327 to
    ''' 336. Cargos 327 to 333 are written under cdAvaliacao 2, and cargos 334 to 336 under
    ''' cdAvaliacao 1. Most cargos get one row for each cdFator from 1 to 7. Cargo 327 starts at
    ''' factor 3, so it gets five rows, and cargo 336 stops at factor 6, so it gets six. The routine
    ''' takes no arguments and returns nothing, so a caller cannot learn from it whether any row was
    ''' written.
    ''' </summary>
    Private Sub AV_FatorCargo5()
        ' glbSQL is shared module-level state, and each step overwrites it, so after the routine
        ' returns it holds the text of the last INSERT. Values are written as decimal literals
        ' such as 327.00; how they are stored depends on the column types of AV_FatorCargo.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (327.00,2.00,3.00,3.00)"
        ' Every call in this routine uses the same argument list: 0, the company database and its
        ' ODBC counterpart, tpExecuta and glbPlataforma. The If Not block is empty, so a False
        ' return is ignored and control falls through to the next statement. No Try block
        ' surrounds the calls, so an exception raised inside one ends the routine and the
        ' remaining inserts are not run.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargo 327 covers only factors 3 to 7, with weights 3, 2, 3, 2, 3, which add up to 13; no
        ' factor 1 or 2 rows are inserted for this cargo here.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (327.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' No existence check comes before any insert, so calling the routine twice issues every
        ' statement twice. Whether the database rejects the duplicates depends on the keys defined
        ' on AV_FatorCargo.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (327.00,2.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (327.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (327.00,2.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' From cargo 328 onward each cargo under evaluation 2 gets factors 1 to 7. Every factor 1
        ' row in this routine carries weight 4.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (328.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (328.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (328.00,2.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Weight 1 appears only twice in the routine, both times on factor 4: here for cargo 328
        ' and again for cargo 332. Cargo 328's weights for factors 1 to 7 are 4, 3, 3, 1, 3, 3, 3,
        ' which add up to 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (328.00,2.00,4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (328.00,2.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargo 328 gives factor 6 weight 3, while cargos 329 to 332 give the same factor weight
        ' 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (328.00,2.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (328.00,2.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargos 329, 330 and 331 receive the same weights for factors 1 to 7: 4, 3, 3, 2, 3, 2,
        ' 3, which add up to 20. Nothing shares these values, so changing them means editing each
        ' cargo's seven statements separately.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (329.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (329.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (329.00,2.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (329.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (329.00,2.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (329.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (329.00,2.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargo 330 starts here with the same seven weights as cargo 329.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (330.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (330.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (330.00,2.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (330.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (330.00,2.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (330.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (330.00,2.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargo 331 repeats the same weight set once more, under evaluation 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (331.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (331.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (331.00,2.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (331.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (331.00,2.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (331.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (331.00,2.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargo 332 differs from cargo 329 only at factor 4, where it has weight 1 instead of 2.
        ' That brings its total to 19 instead of 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (332.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (332.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (332.00,2.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (332.00,2.00,4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (332.00,2.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (332.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (332.00,2.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargo 333 is the last one under evaluation 2. Its weights are 4, 4, 3, 2, 2, 2, 2, which
        ' also add up to 19.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (333.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' This is the only factor 2 row in the routine with weight 4; every other cargo gives
        ' factor 2 weight 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (333.00,2.00,2.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (333.00,2.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (333.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Factors 5 to 7 for cargo 333 all weigh 2, whereas the earlier cargos under evaluation 2
        ' use 3 for factors 5 and 7.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (333.00,2.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (333.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (333.00,2.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' cdAvaliacao changes to 1 from this statement on. In this routine each cargo code appears
        ' under only one evaluation, so no cargo has rows under both 1 and 2. Cargo 334's weights
        ' are 4, 3, 3, 2, 2, 3, 3, which add up to 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (334.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (334.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (334.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (334.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (334.00,1.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (334.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (334.00,1.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargo 335's weights for factors 1 to 7 are 4, 3, 4, 2, 3, 3, 2, which add up to 21, the
        ' highest total among the cargos here.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (335.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (335.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' This is the only factor 3 row in the routine with weight 4; every other cargo gives
        ' factor 3 weight 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (335.00,1.00,3.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (335.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (335.00,1.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (335.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (335.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' Cargo 336 gets factors 1 to 6 only, with weights 4, 3, 3, 2, 3, 3, which add up to 18;
        ' no factor 7 row is inserted for it here.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (336.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (336.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (336.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (336.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (336.00,1.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

        ' This is the last insert, and its text is what stays in glbSQL afterwards. A failed
        ' return here affects only this row, and the routine then ends without reporting which
        ' inserts succeeded.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (336.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecuta, glbPlataforma) Then
        End If

    End Sub

End Module
