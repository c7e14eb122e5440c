' Adds fixed rows to the AV_FatorCargo table. Each row ties a cdCargo and a cdAvaliacao to one
' cdFator and its nrPesoFator weight. The routine writes one INSERT statement into the shared
' glbSQL variable and passes it to supCreateRecordset, along with glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma. Each assignment overwrites glbSQL, so every statement
' has to run before the next one is built. The only effect of the block order is the order in
' which rows are written. The result of a call never changes the flow, so the statements run one
' after another in the order shown.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Private, so only code inside modVersaoTempAposUnificacao can call it. It takes no arguments
    ''' and reads the connection values from shared variables, which must already hold the company
    ''' database settings when it runs. It writes sixty-seven rows in total: one for cdCargo 336,
    ''' seven each for nine cargos, and three for 349.
    ''' </summary>
    Private Sub AV_FatorCargo6()
        '336
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (336.00,1.00,7.00,2.00)"
        ' Every call below passes the same argument list: 0, the two company database values, the
        ' forward-only recordset type and glbPlataforma. Only glbSQL changes between calls. When
        ' the call returns False, the Not makes the condition True, but the branch holds no
        ' statements. Either way, execution moves on to the next assignment. This first row gives
        ' cdCargo 336 under cdAvaliacao 1 a single entry, factor 7 with weight 2.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '337
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (337.00,2.00,1.00,3.00)"
        ' Cargo 337 uses cdAvaliacao 2 and lists cdFator 1 through 7 in ascending order. Its
        ' weights are 3, 3, 4, 2, 2, 3, 2, which add up to 19. Every value is a decimal literal
        ' such as 337.00, and the column list decides by position which value goes into which
        ' column.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (337.00,2.00,2.00,3.00)"
        ' Factor 2 has the same weight as factor 1, 3. Editing either literal changes only that
        ' one row, because nothing is computed or shared between rows.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (337.00,2.00,3.00,4.00)"
        ' Factor 3 has weight 4, the largest value for cargo 337. It is the only weight in this
        ' block above 3.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (337.00,2.00,4.00,2.00)"
        ' Factors 4 and 5 both have weight 2. In the sum of 19 they contribute 4 together.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (337.00,2.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (337.00,2.00,6.00,3.00)"
        ' Factor 6 goes back up to weight 3, the same as factors 1 and 2.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (337.00,2.00,7.00,2.00)"
        ' This is the last row for cargo 337, factor 7 with weight 2. The next assignment switches
        ' cdCargo to 338 and keeps cdAvaliacao 2.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '338
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (338.00,2.00,1.00,3.00)"
        ' Cargo 338 repeats cargo 337's evaluation and all seven weights (3, 3, 4, 2, 2, 3, 2, sum
        ' 19). Each row is still its own literal, so changing a weight for one of these two cargos
        ' does not change the other.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (338.00,2.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 3 carries weight 4 here as well. It is still the highest weight for the cargo.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (338.00,2.00,3.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (338.00,2.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (338.00,2.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (338.00,2.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' This closes cargo 338 with factor 7 at weight 2. It matches the last row of every
        ' seven-row block in this routine.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (338.00,2.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '339
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (339.00,1.00,1.00,3.00)"
        ' Cargo 339 goes back to cdAvaliacao 1, the evaluation used by 336. Its weights are 3, 3,
        ' 3, 1, 2, 3, 2, which add up to 17.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (339.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (339.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 4 gets weight 1, the lowest value in the 339 block. It is one less than factor 4
        ' in cargos 337 and 338.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (339.00,1.00,4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (339.00,1.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (339.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 7 again ends the block at weight 2. Cargo 340 begins on the next assignment.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (339.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '340
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (340.00,3.00,1.00,4.00)"
        ' Cargo 340 switches to cdAvaliacao 3. Factor 1 rises to weight 4, and the full set 4, 3,
        ' 3, 2, 1, 2, 2 adds up to 17.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (340.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (340.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (340.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' In this block the low weight of 1 moves to factor 5, while factor 4 stays at 2. In cargo
        ' 339 the 1 sat on factor 4.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (340.00,3.00,5.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (340.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Last row for 340, factor 7 with weight 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (340.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '344
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (344.00,1.00,1.00,4.00)"
        ' Cargo 344 uses cdAvaliacao 1, as 339 does. Its weights differ from 339's only at factor
        ' 1, 4 instead of 3, so its sum is 18 rather than 17.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (344.00,1.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (344.00,1.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 4 keeps weight 1, the same as in cargo 339.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (344.00,1.00,4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (344.00,1.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (344.00,1.00,6.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 7 closes 344 at weight 2. The next cargo written is 345.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (344.00,1.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '345
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (345.00,3.00,1.00,4.00)"
        ' Cargo 345 uses cdAvaliacao 3, like 340. Its weights are 4, 3, 2, 2, 1, 2, 2, which add
        ' up to 16.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (345.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 3 has weight 2 here, where cargo 340 has 3. This is the only difference between
        ' the two blocks.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (345.00,3.00,3.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (345.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 5 stays at weight 1, as in 340.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (345.00,3.00,5.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (345.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' End of cargo 345, factor 7 with weight 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (345.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '346
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (346.00,3.00,1.00,4.00)"
        ' Cargo 346 uses cdAvaliacao 3 with weights 4, 3, 3, 2, 2, 2, 2, which add up to 18.
        ' Cargos 347 and 348 below repeat this exact set.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (346.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (346.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (346.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 5 has weight 2 in this block, not the 1 used for 340 and 345. That extra point
        ' makes the sum 18 rather than 17.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (346.00,3.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (346.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Last row for 346, factor 7 with weight 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (346.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '347
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (347.00,3.00,1.00,4.00)"
        ' Cargo 347 repeats cargo 346's evaluation 3 and its weights 4, 3, 3, 2, 2, 2, 2. Each row
        ' has its own literal, so a change here does not carry over to 346 or 348.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (347.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (347.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (347.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 5 at weight 2, matching 346.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (347.00,3.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (347.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 7 ends cargo 347 at weight 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (347.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '348
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (348.00,3.00,1.00,4.00)"
        ' Cargo 348 is the third block in a row with cdAvaliacao 3 and the weights 4, 3, 3, 2, 2,
        ' 2, 2, summing to 18.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (348.00,3.00,2.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (348.00,3.00,3.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (348.00,3.00,4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 5 is 2 here as well, the same as in 346 and 347.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (348.00,3.00,5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (348.00,3.00,6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' This is the last complete seven-factor block. After it, cdCargo becomes 349 and
        ' cdAvaliacao changes from 3 to 2.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (348.00,3.00,7.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

        '349
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (349.00,2.00,1.00,4.00)"
        ' Cargo 349 uses cdAvaliacao 2 and gets only three rows in this routine, factors 1 to 3.
        ' Each has weight 4, so the weights written for it here add up to 12.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        ' Factor 2 has weight 4, the same as factor 1. No other cargo in this routine gives factor
        ' 2 more than 3.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (349.00,2.00,2.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (349.00,2.00,3.00,4.00)"
        ' This is the routine's last statement. After it returns, glbSQL still holds this INSERT
        ' text, and any code that reads glbSQL afterwards sees that value until it assigns a new
        ' one.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
        End If

    End Sub

End Module
