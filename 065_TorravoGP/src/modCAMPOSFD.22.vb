' Adds rows to FD_FormataDocumentoQuery, each tying a document type and document number to a query
' number with a 0 or -1 flag. It runs one INSERT per row through supExecutaSQL against the shared
' glbDataBaseODBC connection. The statement text is built in the shared glbSQL variable, which
' every step overwrites before running it. Rows go in a fixed order, grouped by nrDocumento: 1, 2,
' 3 and the first two rows of 4, all under cdTipoDocumento 5. If any insert fails,
' VB6Methods.ApplicationExit6 is called at once and the later rows are never attempted.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Takes no parameters and returns nothing; every value it writes is a literal in the code. The
    ''' method does not check whether a row already exists before inserting it, so what a second run
    ''' does depends on the table's constraints. If it fails partway, the rows already inserted are
    ''' not deleted or rolled back here, so the caller sees a partial set.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery4()

        ' Each statement starts by assigning, not appending, to glbSQL, which discards whatever
        ' the previous step or any other caller left in it. Every block in the method repeats this
        ' same column list, so the four values that follow must stay in this order: type,
        ' document, query, flag.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The concatenation yields " INSERT INTO FD_FormataDocumentoQuery (...) values
        ' ('5','1','17','0')". The leading space has no effect on the SQL. All four values are
        ' quoted string literals even though they look numeric, so the database must convert them
        ' to the column types.
        glbSQL = glbSQL & " values ('5','1','17','0')"

        ' supExecutaSQL reports success as a Boolean, and only a False result triggers the exit
        ' branch. The 0 argument and glbDataBaseODBC are passed identically on every call in this
        ' method. A change to either one should be applied to all the calls together.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' On failure, control does not return to the next insert. The failing row and every
            ' row after it in this method stay unwritten.
            VB6Methods.ApplicationExit6()
        End If

        ' Document 1 takes consecutive query numbers from 17 to 23 with flag 0. Each step differs
        ' from the one before only in the third literal.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','18','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','19','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','20','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','21','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','22','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','23','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Query number 24 is skipped, and queries 25, 26 and 27 are the first rows with flag '-1'
        ' instead of '0'. In VB, -1 is the integer value of True, so this column holds a
        ' boolean-style flag. These three numbers receive -1 for document 1, and for documents 2
        ' and 3 as well.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','25','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','26','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','27','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' After 27, the sequence jumps to query 34, with flag 0 again. Numbers 28 through 33 are
        ' not inserted for any document in this method.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','34','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Document 2 starts here at query 1. Document 1 has no rows below query 17 in this method,
        ' but documents 2 and 3 each get the full list: 1–23, 25–27 and 34.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','1','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','2','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Query 3 is the only number below 25 that gets flag '-1'. The same pattern repeats for
        ' document 3, so changing one of these flags probably means changing its counterpart too.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','3','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','4','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','5','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','6','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','7','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','8','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','9','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Because the values are string literals, query numbers such as '10' reach the database as
        ' text. Any later comparison or sort on a text column would order '10' before '2'. Any
        ' ordering this table needs therefore depends on the column's declared type.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','10','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','11','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','12','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','13','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','14','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','15','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','16','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','17','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','18','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','19','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','20','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','21','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','22','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','23','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' As with document 1, query 24 is missing for document 2. Queries 25–27 again carry flag
        ' -1, which keeps the same query-to-flag pattern across documents.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','25','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','26','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','27','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Query 34 closes the block for document 2. With 29 inserts in total (1–23, 25–27, 34),
        ' document 2's block is one of the longest stretches in which a single failure stops
        ' everything after it.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','2','34','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Document 3 repeats document 2's list exactly, including the flag on query 3. Any edit to
        ' one document's list usually needs matching edits here, since nothing ties the blocks
        ' together except copied literals.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','1','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','2','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Query 3 gets flag '-1' for document 3, mirroring the row inserted for document 2.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','3','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','4','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','5','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','6','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','7','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','8','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','9','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','10','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','11','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','12','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','13','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','14','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','15','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','16','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','17','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','18','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','19','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','20','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','21','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','22','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','23','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' As in the other blocks, query 24 is skipped, and queries 25–27 get flag '-1' for
        ' document 3.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','25','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','26','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','27','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Query 34 with flag 0 ends document 3's rows, the same as it does for documents 1 and 2.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','3','34','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Document 4 receives only queries 1 and 2, both with flag 0. No rows for its other query
        ' numbers are written by this method.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','4','1','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' This is the final insert. If it succeeds, the method returns normally with glbSQL still
        ' holding this statement, which the next user of that shared variable must overwrite
        ' before running its own SQL.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','4','2','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


    End Sub

End Module
