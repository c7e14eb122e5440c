' Fills the AV_FatorCargo table with fixed rows. Each row links a cdCargo and a cdAvaliacao to a
' cdFator and a weight, nrPesoFator. Each row is written by building one INSERT statement in the
' shared glbSQL variable and passing it to supCreateRecordset along with the company database
' globals. Because this is a Partial Module, its members join the rest of
' modVersaoTempAposUnificacao, and the Private routine here can only be called from inside that
' module. Control runs straight down with no loops, so every statement is issued in the order
' written.
Partial Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Issues 67 INSERT statements, one row per statement, grouped by cdCargo in ascending order:
    ''' 295, 296, 297, 299, 300, 301, 302, 309, 310 and 311. Cargo 295 starts at factor 2 and has 6
    ''' rows. Cargo 311 stops at factor 5 and has 5 rows. Every other cargo covers factors 1 through
    ''' 7 with 7 rows, so 6 + 8×7 + 5 = 67. It takes no parameters and returns nothing, so a caller
    ''' cannot tell from here how many rows were stored.
    ''' </summary>
    Private Sub AV_FatorCargo3()
        ' glbSQL is shared module-level state that is overwritten before every call. Each
        ' statement must therefore be consumed by supCreateRecordset before the next assignment.
        ' After the routine ends, glbSQL still holds the last statement, the one for cargo 311 and
        ' factor 5. Every literal carries a .00 fraction even though each value is whole, and the
        ' conversion to the column types is left to the database.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (295.00,2.00,2.00,4.00)"
        ' Every call passes the same connection globals and the same numeric arguments, so all
        ' rows go through one path into the company database. The Boolean result is tested, but
        ' the Then branch is empty. A False return therefore neither stops the routine nor is
        ' reported, and the next INSERT still runs.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Within cargo 295, cdAvaliacao stays 2 while cdFator rises by one per statement. The
        ' weights for factors 2 to 7 are 4, 3, 2, 2, 2, 2, which total 15.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (295.00,2.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (295.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (295.00,2.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (295.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (295.00,2.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 296 switches to cdAvaliacao 3 and runs factors 1 to 7 with weights 4, 3, 2, 2, 1,
        ' 2, 2, which total 16. Each (cdCargo, cdAvaliacao, cdFator) triple appears only once in
        ' this routine. Running the routine a second time would repeat every triple, and whether
        ' the table rejects that depends on its constraints, not on this code.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (296.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (296.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (296.00,3.00,3.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (296.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (296.00,3.00,5.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (296.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (296.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 297 also uses cdAvaliacao 3. Its weights for factors 1 to 7 are 4, 3, 3, 2, 3, 2,
        ' 3, which total 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (297.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (297.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (297.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (297.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (297.00,3.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (297.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (297.00,3.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 299 goes back to cdAvaliacao 2. Its weights are 4, 4, 4, 2, 2, 3, 3, which total
        ' 22, the largest total of any cargo here.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (299.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (299.00,2.00,2.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (299.00,2.00,3.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (299.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (299.00,2.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (299.00,2.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (299.00,2.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 300 keeps cdAvaliacao 2, with weights 4, 3, 4, 2, 2, 2, 3 for factors 1 to 7,
        ' which total 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (300.00,2.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (300.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (300.00,2.00,3.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (300.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (300.00,2.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (300.00,2.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (300.00,2.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 301 uses cdAvaliacao 3, with weights 3, 3, 2, 3, 1, 3, 2, which total 17. As in
        ' cargos 296 and 309, factor 5 gets the smallest weight in this routine, 1.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (301.00,3.00,1.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (301.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (301.00,3.00,3.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (301.00,3.00,4.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' If this insert fails, supCreateRecordset's False result is dropped like every other, and
        ' cargo 301 is left with six of its seven factor rows.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (301.00,3.00,5.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (301.00,3.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (301.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 302 uses cdAvaliacao 3, with weights 3, 3, 3, 2, 3, 3, 2 for factors 1 to 7, which
        ' total 19.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (302.00,3.00,1.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (302.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (302.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (302.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (302.00,3.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (302.00,3.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (302.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 309 uses cdAvaliacao 3, with weights 4, 3, 3, 2, 1, 2, 2, which total 17. The
        ' cargo codes jump from 302 to 309 here, and only the codes written in these statements
        ' are inserted.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (309.00,3.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (309.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (309.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (309.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (309.00,3.00,5.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (309.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (309.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 310 is the only group in this routine with cdAvaliacao 1. Its weights are 3, 3, 3,
        ' 2, 2, 2, 2, which total 17.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (310.00,1.00,1.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (310.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (310.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (310.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (310.00,1.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (310.00,1.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (310.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' Cargo 311 uses cdAvaliacao 3 and stops after factor 5. Its weights are 3, 3, 3, 3, 1,
        ' which total 13.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (311.00,3.00,1.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (311.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (311.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (311.00,3.00,4.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
        ' This is the last statement in the routine. Because its result is ignored like the
        ' others, the Sub returns normally whether or not any of the 67 inserts succeeded. Any
        ' check of what was actually stored must be done by reading AV_FatorCargo afterwards.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (311.00,3.00,5.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then 'SQLOK
        End If
    End Sub

End Module
