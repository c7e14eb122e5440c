' Seeds configuration rows into the FD_FormataDocumentoQuery table, each row being a
' cdTipoDocumento, nrDocumento, nrQuery and inMultiplosRegistros value. A single public routine
' first probes for any row with nrQuery 1000 through a DAO dynaset and inserts the (8,1,1000,0)
' row only when none is found. It then issues a fixed run of INSERT statements: 28 rows for
' nrQuery 1001 across several document types, then 27 rows for each of documents 1, 2 and 3 of
' type 8. Every statement passes through the shared glbSQL string and the shared ODBC connection
' in glbDataBaseODBC. Each call's Boolean result is checked before the next statement is built.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Runs as one straight sequence with no parameters and no return value; up to 110 INSERTs are
    ''' attempted (one conditional plus 109 fixed). Only the nrQuery 1000 row has an existence
    ''' check. Every other row is inserted on each run, so a second call either adds the same rows
    ''' again or makes supExecutaSQL report failure, depending on the table's keys. Keep that in
    ''' mind before calling it more than once against the same database.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery10()

        ' Filled by supCreateRecordset through its last argument and read only for its EOF flag;
        ' no field of the returned row is used.
        Dim rs As DAORecordset
        ' glbSQL is a module-wide global rather than a local, so every statement in this routine
        ' overwrites it; whatever a caller left in it is lost once this runs.
        glbSQL = "SELECT * FROM FD_FormataDocumentoQuery"
        ' The filter is on nrquery alone, not on the type and document pair. A row such as
        ' (2,1,1000,0) already in the table is enough to make EOF False, and the (8,1,1000,0)
        ' insert below is then skipped.
        glbSQL = glbSQL & " WHERE nrquery = 1000"

        ' Opens the probe as a dbOpenDynaset recordset using both the DAO database and the ODBC
        ' handle plus the platform global. A False return sends control to
        ' VB6Methods.ApplicationExit6 before any row is written, so a failed probe never leads to
        ' a partial seed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then VB6Methods.ApplicationExit6()
        ' EOF is True straight after opening only when the query matched nothing. Example: on an
        ' empty table EOF is True and one row (8,1,1000,0) is added; if any nrQuery 1000 row
        ' exists the block is skipped entirely.
        If rs.EOF Then
            'movimento 27
            glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
            ' Values are written as quoted literals here while the block just below uses bare
            ' numbers. The string is sent as built, so the database's own conversion decides how
            ' '8' and '1000' fit the column types.
            glbSQL = glbSQL & " VALUES ('8','1','1000','0')"
            ' Same failure rule as the probe: any INSERT that supExecutaSQL reports as failed
            ' hands control to VB6Methods.ApplicationExit6 instead of carrying on with the next
            ' row.
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        End If

        ' Starts the nrQuery 1001 rows, each with inMultiplosRegistros 0 and bare numeric values.
        ' The pairs covered are type 2 doc 1, type 4 docs 1 to 3, type 5 docs 1 to 8, type 6 docs
        ' 1 to 3, type 7 docs 1 to 9, and doc 1 of types 8 to 11. That adds up to 1+3+8+3+9+4 = 28
        ' rows. None is checked for prior existence, unlike the nrQuery 1000 row above.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (2,1,1001,0)"
        ' The argument 0 passed alongside the connection is the same in every call in this
        ' routine; the only thing that changes between calls is the SQL text.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        ' Type 4 gets three rows, for documents 1, 2 and 3, all pointing at nrQuery 1001.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,1,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,2,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (4,3,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        ' Type 5 runs from document 1 to 8. The blank line after document 4 only separates the
        ' code visually; documents 5 to 8 follow directly in the same pattern.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,1,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,2,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,3,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,4,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Second half of the type 5 rows (documents 5 to 8), identical in shape to the four before
        ' it.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,5,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,6,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,7,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (5,8,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Type 6 takes documents 1 to 3, matching the count used for type 4.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,1,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,2,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (6,3,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        ' Type 7 has the longest run in the 1001 block: nine rows, for documents 1 through 9.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,1,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,2,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,3,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,4,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,5,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,6,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,7,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,8,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (7,9,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        ' Document 1 of type 8 ends up with both nrQuery 1000 (when the probe found none) and
        ' nrQuery 1001, and then gets its own numbered queries in the block further down.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (8,1,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        ' Types 9, 10 and 11 each receive a single 1001 row, for document 1 only.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (9,1,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (10,1,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        ' Last of the 28 nrQuery 1001 rows. After this the routine switches back to the
        ' quoted-literal form for the type 8 blocks.
        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) VALUES (11,1,1001,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        'ATUALIZACAO NA N(8)
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (CdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Starts the per-query rows for type 8, document 1. The numbering is 1 to 23, then 25, 26,
        ' 27 and 34; there is no row for 24 or for 28 to 33. The same set of numbers is repeated
        ' for documents 2 and 3 below, giving 27 rows per document and 81 in total.
        glbSQL = glbSQL & " VALUES ('8','1','1','0')"
        ' The SQL text begins with a space; leading whitespace does not change how the statement
        ' is parsed.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','2','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query 3 carries inMultiplosRegistros -1, which is the value VB and DAO use for Boolean
        ' True. In every document of this type block, only queries 3, 25, 26 and 27 get -1 and all
        ' the others get 0, so each of the three documents has 4 flagged rows out of 27.
        glbSQL = glbSQL & " VALUES ('8','1','3','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','4','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','5','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The lowercase values keyword is the only change from the neighbouring statements; SQL
        ' keywords are not case-sensitive, so the row is inserted the same way.
        glbSQL = glbSQL & " values ('8','1','6','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','7','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','8','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','9','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' From here to query 23 the rows differ only in the nrQuery literal, which goes up by one
        ' each time with the flag fixed at 0.
        glbSQL = glbSQL & " VALUES ('8','1','10','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','11','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','12','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','13','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','14','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','15','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The blank lines between statements have no effect; each statement still runs only after
        ' the previous one has returned True.
        glbSQL = glbSQL & " VALUES ('8','1','16','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','17','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','18','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','19','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','20','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','21','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','22','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query 23 is the last of the continuous run for document 1; the numbering then skips 24.
        glbSQL = glbSQL & " VALUES ('8','1','23','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The space before the closing parenthesis sits inside the VALUES list and is ignored by
        ' SQL parsing; the row value is -1 as in the query 3 row above.
        glbSQL = glbSQL & " VALUES ('8','1','25','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','1','26','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query 27 closes the group of three consecutive flagged queries (25, 26, 27) for document
        ' 1.
        glbSQL = glbSQL & " VALUES ('8','1','27','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query 34 is the last row for document 1 and goes back to flag 0. The gap from 27 to 34
        ' is the same in all three documents.
        glbSQL = glbSQL & " VALUES ('8','1','34','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Document 2 of type 8 repeats document 1's exact sequence: queries 1 to 23 at flag 0
        ' except query 3, then 25 to 27 at -1, then 34 at 0.
        glbSQL = glbSQL & " VALUES ('8','2','1','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','2','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' As for document 1, query 3 is the only flagged row within the 1 to 23 run.
        glbSQL = glbSQL & " VALUES ('8','2','3','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','4','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','5','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','6','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','7','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','8','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','9','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        ' Queries 10 to 23 for document 2 follow the same one-step pattern and only change the
        ' third literal.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','10','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','11','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','12','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','13','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','14','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','15','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','16','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','17','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','18','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','19','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','20','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','21','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','22','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','23','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The flagged group 25 to 27 for document 2 uses the same trailing-space form as in
        ' document 1.
        glbSQL = glbSQL & " VALUES ('8','2','25','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','26','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','2','27','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Ends document 2 with query 34, which brings this document to 27 rows, the same as
        ' document 1.
        glbSQL = glbSQL & " VALUES ('8','2','34','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Document 3 of type 8 is the last block and again holds 27 rows with the same query
        ' numbers and flags as documents 1 and 2.
        glbSQL = glbSQL & " VALUES ('8','3','1','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','2','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The query 3 flag of -1 appears here as well, so all three documents agree on which
        ' queries are marked.
        glbSQL = glbSQL & " VALUES ('8','3','3','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','4','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','5','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','6','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','7','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','8','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','9','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Queries 10 to 23 for document 3 differ only in the nrQuery literal, going up by one with
        ' the flag at 0.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','10','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','11','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','12','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','13','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','14','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','15','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','16','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','17','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','18','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','19','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','20','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','21','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','22','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','23','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Unlike the statements before it, this SQL text has no leading space. This does not
        ' change the statement, and the remaining three rows keep the same form.
        glbSQL = glbSQL & " VALUES ('8','3','25','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','26','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " VALUES ('8','3','27','-1' )"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Final INSERT of the routine. If it returns True the sub simply ends, and the probe
        ' recordset is left as it is.
        glbSQL = glbSQL & " VALUES ('8','3','34','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
    End Sub
End Module
