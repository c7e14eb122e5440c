' Inserts a fixed set of rows into the AV_FatorCargo table of the company database. Each row links
' a cdCargo and a cdAvaliacao to a cdFator and its nrPesoFator weight. The one private method
' builds each literal INSERT in the shared global glbSQL and then passes it to supCreateRecordset,
' along with the company database globals, a forward-only recordset type and the platform value.
' Rows run in ascending cdCargo order and, within a cargo, in ascending cdFator order. Each call's
' Boolean result is tested, but the branch taken on False is empty, so one statement's outcome
' never changes which statements run next.
Imports GP.Dominio
Imports GP.Toast
Imports GP.Calculo

Imports GPDAO = GP.DAO

Imports GARMETIX.eSocial.eSocialFila
Imports LayoutsESocial
Imports SUControls
Imports SULibrary

Imports GP.Global.modGlobal

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Runs 67 INSERT statements in a fixed sequence with no parameters, loops or reads. The
    ''' cdCargo values covered are 368, 372 to 375 and 378 to 383. Nothing here looks for existing
    ''' rows first, so calling it again submits every statement again; the table's own constraints
    ''' decide whether that is rejected or stored twice.
    ''' </summary>
    Private Sub AV_FatorCargo9()
        ' The cdCargo 368 block uses cdAvaliacao 3 and covers only cdFator 5, 6 and 7, with
        ' weights 1, 2 and 2, a total of 5. All values are written as literals with two decimal
        ' places, even whole numbers, and new rows in this method follow the same form.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (368.00,3.00,5.00,1.00)"
        ' glbSQL is a shared global that supCreateRecordset receives as its first argument, so the
        ' assignment above must come before this call. The other arguments (0, glbDataBaseEmpresa,
        ' glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) are identical in
        ' every call in this method.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Each statement overwrites glbSQL entirely, so the previous text is gone by the time the
        ' next call reads it.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (368.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Last row for cdCargo 368. The next block changes both cdCargo and cdAvaliacao.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (368.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' The cdCargo 372 block under cdAvaliacao 1 lists cdFator 1 to 7 with weights 4, 3, 3, 1,
        ' 3, 3, 2. Traced through the seven statements, that is 4+3+3+1+3+3+2 = 19 in total for
        ' this cargo.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (372.00,1.00,1.00,4.00)"
        ' An empty Then block means a False result leads to no action. Control falls through to
        ' the next assignment whether or not this insert succeeded.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (372.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (372.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 4 gets weight 1 here, the smallest weight in the 372 block. Most other cargos
        ' below also give cdFator 4 a weight of 1 or 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (372.00,1.00,4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 5 and 6 both have weight 3 for cargo 372. Changing one of them changes the 19
        ' total traced above.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (372.00,1.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (372.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Closes the 372 block with cdFator 7 at weight 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (372.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdCargo 373 is the only block in this method that uses cdAvaliacao 2. Every other cargo
        ' after it uses 1, and 368 uses 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (373.00,2.00,1.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (373.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' In the 373 block, cdFator 3 carries the highest weight, 4. Weights are 3, 3, 4, 3, 3, 3,
        ' 2 for cdFator 1 to 7, totalling 21.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (373.00,2.00,3.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (373.00,2.00,4.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (373.00,2.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (373.00,2.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Closes cargo 373. From here on, every block uses cdAvaliacao 1.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (373.00,2.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' The cdCargo 374 block has weights 3, 3, 3, 1, 3, 4, 3 for cdFator 1 to 7, totalling 20.
        ' It is the only cargo here whose cdFator 1 weight is 3 rather than 4.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (374.00,1.00,1.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (374.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (374.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (374.00,1.00,4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (374.00,1.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' For 374, cdFator 6 has weight 4, while 372 gives the same factor weight 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (374.00,1.00,6.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Closes the 374 block with cdFator 7 at weight 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (374.00,1.00,7.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' The cdCargo 375 block has weights 4, 3, 3, 2, 2, 3, 4, totalling 21, the same total as
        ' 373 but spread over different factors.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (375.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (375.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (375.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 4 and 5 both get weight 2 in the 375 block.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (375.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (375.00,1.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (375.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 7 has weight 4 here, the only cargo in this method that gives that factor more
        ' than 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (375.00,1.00,7.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' The cdCargo 378 block has weights 4, 3, 3, 1, 2, 2, 2, totalling 17, the lowest full
        ' seven-factor total in this method.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (378.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (378.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (378.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' As in 372 and 374, cdFator 4 takes weight 1 for cargo 378.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (378.00,1.00,4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (378.00,1.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (378.00,1.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Closes the 378 block with three consecutive factors (5, 6, 7) at weight 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (378.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' The cdCargo 379 block has weights 4, 3, 3, 2, 3, 3, 2, totalling 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (379.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (379.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (379.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 4 is weighted 2 for 379, one more than in 378.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (379.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (379.00,1.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (379.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Closes cargo 379 with cdFator 7 at weight 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (379.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' The cdCargo 380 block has weights 4, 3, 3, 2, 3, 2, 2, totalling 19.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (380.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (380.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (380.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 4 at weight 2 for cargo 380.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (380.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (380.00,1.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 6 drops to weight 2 for 380, compared with 3 in 379. That single difference
        ' accounts for the totals of 19 and 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (380.00,1.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Closes cargo 380.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (380.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' The cdCargo 381 block repeats the 380 weights exactly (4, 3, 3, 2, 3, 2, 2, total 19).
        ' Editing one of these blocks does not change the other, because each row is its own
        ' literal statement.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (381.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (381.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (381.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 4 at weight 2, matching the 380 row for the same factor.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (381.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (381.00,1.00,5.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (381.00,1.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Closes cargo 381.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (381.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' The cdCargo 382 block has weights 4, 4, 3, 2, 2, 3, 2, totalling 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (382.00,1.00,1.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cargo 382 is the only block that gives cdFator 2 weight 4. Every other cargo here uses
        ' 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (382.00,1.00,2.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (382.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (382.00,1.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' cdFator 5 at weight 2 for cargo 382.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (382.00,1.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (382.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' Closes cargo 382 with cdFator 7 at weight 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (382.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
        ' For cdCargo 383 this method inserts only cdFator 1, with weight 4, and this is its final
        ' statement. After the method returns, glbSQL still holds this INSERT text, because
        ' nothing here clears or resets the global.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (383.00,1.00,1.00,4.00)"
        ' As with every other call, a False result is not acted on. The method then ends normally,
        ' and the caller gets no indication of which inserts succeeded.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then

        End If
    End Sub

End Module
