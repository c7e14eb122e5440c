' Writes a fixed set of rows into AV_FatorCargo. Each row pairs one of the codes 383 through 392
' with an evaluation code, a factor code and a weight. A single private routine builds each INSERT
' as a literal string in the shared global glbSQL and passes it to supCreateRecordset from
' SULibrary. The call also receives the company database name, its ODBC counterpart, a snapshot
' recordset type and the platform value, all read from globals. The statements run one at a time
' in source order, 67 in all, with no loop, transaction, check or returned value, so those globals
' must be set before the routine is called.
Imports SULibrary

''' <summary>
''' Module members are reachable across the project without qualification, which is how the routine
''' reads and overwrites glbSQL and the database globals without declaring them. Because glbSQL is
''' global, it still holds the last statement written here, the 392/3/5 row, after the routine
''' returns.
''' </summary>
Public Module modVersaoTempAposUnificacao

#Region "Métodos Privados"

    ''' <summary>
    ''' Rows are grouped by cdCargo in ascending order. Code 383 gets six rows, factors 2 to 7.
    ''' Codes 384 through 391 each get seven rows, factors 1 to 7. Code 392 gets five rows, factors
    ''' 1 to 5. cdAvaliacao is 1 throughout except for 389 and 392, which use 3, and 390, which uses
    ''' 2. Every nrPesoFator here lies between 1 and 4. For example, the weights for 383 are 4, 3,
    ''' 2, 2, 3 and 2, which total 16.
    ''' </summary>
    Private Sub AV_FatorCargo10()
        ' Each pair of lines is assign-then-call, and the order matters. supCreateRecordset
        ' receives whatever glbSQL holds at the moment of the call. If a pair were swapped, the
        ' previous row's statement would be sent again. For the first pair, it would send whatever
        ' text glbSQL held on entry. Values are written with two decimals; the numbers themselves
        ' are whole, such as 383, 1, 2 and 4, and the column types decide how they are stored.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (383.00,1.00,2.00,4.00)"
        ' The second argument is 0 and the recordset type is snapshot in every call. The database,
        ' ODBC and platform arguments always come from the same globals. Any value the call
        ' returns is discarded. Nothing here catches an exception, so an exception raised by any
        ' call ends the routine and skips every later statement.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (383.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (383.00,1.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (383.00,1.00,5.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (383.00,1.00,6.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (383.00,1.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' 384 is the first code in this routine that receives a row for factor 1. Its weights run
        ' 4, 3, 3, 2, 3, 2, 2 across factors 1 to 7, a total of 19.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (384.00,1.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (384.00,1.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (384.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (384.00,1.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (384.00,1.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (384.00,1.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (384.00,1.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' For 385, factor 2 carries weight 4, and factor 5 is its only factor weighted 1. The
        ' total across the seven factors is 4 + 4 + 3 + 2 + 1 + 2 + 2 = 18.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (385.00,1.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (385.00,1.00,2.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (385.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (385.00,1.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (385.00,1.00,5.00,1.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (385.00,1.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (385.00,1.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' For 386, factors 4 and 5 both carry weight 1, the only code in this routine with two
        ' factors at the lowest weight. Its seven weights total 17.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (386.00,1.00,1.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (386.00,1.00,2.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (386.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (386.00,1.00,4.00,1.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (386.00,1.00,5.00,1.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (386.00,1.00,6.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (386.00,1.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' The weights for 387 are 4, 3, 3, 1, 3, 3, 2, a total of 19, the same sum as 384 reached
        ' with a different split across factors 4 to 6.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (387.00,1.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (387.00,1.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (387.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (387.00,1.00,4.00,1.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (387.00,1.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (387.00,1.00,6.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (387.00,1.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' The rows for 388 carry the same seven weights, 4, 3, 3, 1, 3, 2, 2, as the rows for 391
        ' further down. Each set is a separate literal, so changing one set leaves the other
        ' untouched. Both total 18.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (388.00,1.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (388.00,1.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (388.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (388.00,1.00,4.00,1.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (388.00,1.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (388.00,1.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (388.00,1.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' From here on, the evaluation code is 3 instead of 1. A query that filters AV_FatorCargo
        ' on evaluation 1 would therefore not return these seven rows for 389. Its weights total 3
        ' + 3 + 2 + 2 + 1 + 3 + 2 = 16.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (389.00,3.00,1.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (389.00,3.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (389.00,3.00,3.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (389.00,3.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (389.00,3.00,5.00,1.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (389.00,3.00,6.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (389.00,3.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' 390 is the only code here written with evaluation 2. Its factor 3 weight of 4 is the
        ' only value above 3 for factor 3 in the whole routine. Its seven weights total 19.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (390.00,2.00,1.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (390.00,2.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (390.00,2.00,3.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (390.00,2.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (390.00,2.00,5.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (390.00,2.00,6.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (390.00,2.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' 391 returns to evaluation 1 and to the full run of factors 1 to 7, with a weight total
        ' of 18.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (391.00,1.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (391.00,1.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (391.00,1.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (391.00,1.00,4.00,1.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (391.00,1.00,5.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (391.00,1.00,6.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (391.00,1.00,7.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' 392 uses evaluation 3, as 389 does, and its rows stop at factor 5. Its weights 4, 3, 3,
        ' 2, 2 total 14, the smallest sum among the codes inserted here.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (392.00,3.00,1.00,4.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (392.00,3.00,2.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (392.00,3.00,3.00,3.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (392.00,3.00,4.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

        ' This is the last statement sent. After it returns, control leaves the routine, and
        ' glbSQL keeps this INSERT text until other code assigns to it.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (392.00,3.00,5.00,2.00)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapshot, glbPlataforma)

    End Sub

#End Region

End Module
