' Seeds the FD_FormataDocumentoQuery table with a fixed list of 62 rows, all with cdTipoDocumento
' 7, by running one literal INSERT after another. Each statement is built in the shared global
' glbSQL and passed to supExecutaSQL together with the value 0 and the glbDataBaseODBC connection.
' A False result from any call hands control to VB6Methods.ApplicationExit6 instead of moving on
' to the next statement. The rows therefore form one ordered sequence: when a statement fails,
' every row before it has already been sent to the database. The flag column only ever takes 0 or
' -1, the integer forms of False and True in Visual Basic.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Takes no arguments and returns nothing. Every value it writes is a literal inside the SQL
    ''' text, so changing the seeded data means editing the strings below. Nothing here checks for
    ''' existing rows or opens a transaction, so calling it twice sends every INSERT a second time.
    ''' Whether those repeats fail depends on the keys defined on the table, not on this code.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery11()

        ' Each statement is assembled in two pieces into glbSQL, and every block overwrites it.
        ' The column list ends in a space and the VALUES part starts with one, so the joined text
        ' never runs the closing parenthesis into the keyword. After the method returns, glbSQL
        ' still holds the last INSERT, the one for document 8 and query 61.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        ' Values map to the column list by position: here cdTipoDocumento 7, nrDocumento 7,
        ' nrQuery 0 and inMultiplosRegistros 0. The document 7 blocks run nrQuery from 0 through
        ' 21 with no gaps before the numbering starts to jump.
        glbSQL = glbSQL & " VALUES (7,7,0,0)"
        ' supExecutaSQL gets the finished text, 0 and the glbDataBaseODBC connection, and only a
        ' False result triggers ApplicationExit6. Any row added to this list needs the same If Not
        ' guard, or a failed insert would pass silently and the next statement would overwrite
        ' glbSQL.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,1,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,2,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,3,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,4,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,5,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,6,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,7,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,8,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,9,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,10,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,11,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,12,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,13,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,14,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,15,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,16,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,17,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,18,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,19,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,20,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,21,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' The sequence skips nrQuery 22 and 24 for document 7: 23 follows 21 directly, and 25
        ' comes next. Query numbers are standalone literals, so the set inserted is exactly what
        ' the list holds, not a computed range.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,23,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' This is the first row with inMultiplosRegistros set to -1, the Visual Basic integer
        ' value of True. For document 7 the flag is -1 on queries 25, 26, 27, 36, 47, 48 and 50,
        ' and 0 on every other query.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,25,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,26,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,27,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' After 27 the numbers jump to 36, then 37, then 43 through 48. Query 36 keeps the -1
        ' flag, while 37 goes back to 0.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,36,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,37,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,43,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,44,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,45,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,46,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Queries 47, 48 and 50 set the flag again, and 49 is absent from this run. Query 49 for
        ' document 7 is inserted further down with the flag at 0, and so is query 32.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,47,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,48,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,50,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' This is the 36th and last document 7 row in the first run of blocks. The blocks that
        ' follow vary nrDocumento and keep cdTipoDocumento 7.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,51,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Query 32 is inserted once for each nrDocumento from 1 to 7, all with flag 0, so those
        ' seven rows differ only in the document number. Documents 8 and 9 get no query 32 row.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,1,32,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,2,32,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,3,32,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,4,32,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,5,32,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,6,32,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,32,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Query 49 follows the same pattern for documents 1 to 7, then document 9, skipping 8.
        ' Documents 1 to 6 receive no rows in this routine other than their query 32 and query 49
        ' rows.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,1,49,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,2,49,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,3,49,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,4,49,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,5,49,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,6,49,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,7,49,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Document 9 appears only in this row, with query 49 and flag 0.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,9,49,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' From here on every row belongs to nrDocumento 8, which gets 11 queries. Queries 1, 2,
        ' 12, 17 and 23 have flag 0, then 52 to 55 have -1, 56 has 0 and 61 has -1.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,1,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,2,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,12,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,17,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,23,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Queries 52 through 55 appear only for document 8 in this list, and all four carry the -1
        ' flag.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,52,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,53,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,54,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,55,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Query 56 is the only number above 51 that keeps the flag at 0.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,56,0)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' This is the final insert. If it succeeds, the routine reaches End Sub without issuing
        ' any commit and without returning a value.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) "
        glbSQL = glbSQL & " VALUES (7,8,61,-1)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

    End Sub

End Module
