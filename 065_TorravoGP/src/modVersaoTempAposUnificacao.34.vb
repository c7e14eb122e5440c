' Writes a fixed set of rows into the AV_FatorCargo table through a single private routine,
' AV_FatorCargo1. Each row is built as a literal INSERT statement in the shared glbSQL variable.
' That text is then passed to supCreateRecordset together with glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma. Each step overwrites glbSQL, so every assignment has
' to stay directly before its own call. The routine takes no input, so whatever those globals hold
' when it runs is what all of its calls receive. With Option Strict Off, calls are checked loosely
' at compile time, while Option Explicit On still requires every variable to be declared.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao
    ''' <summary>
    ''' Inserts 67 rows, one statement per call, with no loop. Nine cdCargo values get seven rows
    ''' each, covering cdFator 1.00 to 7.00, and cdCargo 285.00 gets four rows, covering cdFator
    ''' 1.00 to 4.00. Nothing reads a result from supCreateRecordset or checks for existing rows. A
    ''' second run therefore issues the same 67 statements again, and the outcome depends on the
    ''' table's keys. Every statement lists its columns as cdCargo, cdAvaliacao, cdFator,
    ''' nrPesoFator, so new values must follow that order.
    ''' </summary>
    Private Sub AV_FatorCargo1()
        ' Block for cdCargo 270.00 under cdAvaliacao 2.00. Its seven nrPesoFator values, in
        ' cdFator order, are 4, 3, 4, 2, 3, 3, 2, which add up to 21. All four values are decimal
        ' literals inside the SQL text, so the database parses them, not Visual Basic.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (270.00,2.00,1.00,4.00)"
        ' The call uses glbSQL as it stands at that moment, so the assignment above must come
        ' first. The 0, TipoRecordset.snapShot and the three globals are identical in all 67
        ' calls, so sending the rows elsewhere means changing every call the same way.
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (270.00,2.00,2.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (270.00,2.00,3.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (270.00,2.00,4.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (270.00,2.00,5.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (270.00,2.00,6.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (270.00,2.00,7.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' Block for cdCargo 272.00, still under cdAvaliacao 2.00. Its weights are 4, 3, 4, 1, 3,
        ' 2, 3, which add up to 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (272.00,2.00,1.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (272.00,2.00,2.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (272.00,2.00,3.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (272.00,2.00,4.00,1.00)"
        ' The only nrPesoFator of 1.00 in the routine. Every other row carries 2.00, 3.00 or 4.00,
        ' so the weights written here range from 1.00 to 4.00.
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (272.00,2.00,5.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (272.00,2.00,6.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (272.00,2.00,7.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' Block for cdCargo 273.00 and the first use of cdAvaliacao 1.00. The cdAvaliacao value
        ' changes from one cdCargo block to the next but stays the same within a block. Its
        ' weights are 4, 3, 3, 3, 3, 3, 2, which add up to 21.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (273.00,1.00,1.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (273.00,1.00,2.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (273.00,1.00,3.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (273.00,1.00,4.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (273.00,1.00,5.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (273.00,1.00,6.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (273.00,1.00,7.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' Block for cdCargo 274.00 under cdAvaliacao 1.00. Its weights are 4, 3, 2, 2, 2, 3, 3,
        ' which add up to 19, the smallest total among the seven-row blocks.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (274.00,1.00,1.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (274.00,1.00,2.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (274.00,1.00,3.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (274.00,1.00,4.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (274.00,1.00,5.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (274.00,1.00,6.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (274.00,1.00,7.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' Block for cdCargo 275.00 under cdAvaliacao 2.00. Its weights are 4, 3, 4, 2, 3, 3, 2,
        ' the same sequence as cdCargo 270.00, which also adds up to 21.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (275.00,2.00,1.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (275.00,2.00,2.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (275.00,2.00,3.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (275.00,2.00,4.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (275.00,2.00,5.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (275.00,2.00,6.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (275.00,2.00,7.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' Block for cdCargo 276.00 under cdAvaliacao 2.00. Its weights are 4, 3, 3, 3, 3, 2, 2,
        ' which add up to 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (276.00,2.00,1.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (276.00,2.00,2.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (276.00,2.00,3.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (276.00,2.00,4.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (276.00,2.00,5.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (276.00,2.00,6.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (276.00,2.00,7.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' Block for cdCargo 277.00 under cdAvaliacao 2.00. Its weights are 4, 3, 3, 2, 3, 2, 3,
        ' which add up to 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (277.00,2.00,1.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (277.00,2.00,2.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (277.00,2.00,3.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (277.00,2.00,4.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (277.00,2.00,5.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (277.00,2.00,6.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (277.00,2.00,7.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' The cdCargo values jump here from 277.00 to 283.00, so the blocks do not follow a
        ' continuous numeric range. Under cdAvaliacao 2.00 the weights are 3, 4, 4, 3, 3, 3, 2,
        ' which add up to 22, the largest total in the routine. Among the seven-row blocks, this
        ' is the only one whose cdFator 1.00 weight is 3.00 rather than 4.00.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (283.00,2.00,1.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (283.00,2.00,2.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (283.00,2.00,3.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (283.00,2.00,4.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (283.00,2.00,5.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (283.00,2.00,6.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (283.00,2.00,7.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' Block for cdCargo 284.00 under cdAvaliacao 1.00. Its weights are 4, 4, 3, 2, 2, 3, 2,
        ' which add up to 20.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (284.00,1.00,1.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (284.00,1.00,2.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (284.00,1.00,3.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (284.00,1.00,4.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (284.00,1.00,5.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (284.00,1.00,6.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (284.00,1.00,7.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        ' Block for cdCargo 285.00, the only one using cdAvaliacao 3.00. It inserts just four
        ' rows, for cdFator 1.00 through 4.00, with weights 3, 4, 2, 3 adding up to 12. The table
        ' therefore gains four rows for this cdCargo instead of seven.
        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (285.00,3.00,1.00,3.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (285.00,3.00,2.00,4.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (285.00,3.00,3.00,2.00)"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo(cdCargo,cdAvaliacao,cdFator,nrPesoFator) VALUES (285.00,3.00,4.00,3.00)"
        ' Last statement of the routine. Adding more rows means appending another pair of a glbSQL
        ' assignment followed by its call, keeping the four values in the same column order used
        ' above.
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma)

    End Sub

End Module
