' Seeds the FD_FormataDocumentoQuery table with fixed rows, all with cdTipoDocumento 7. The rows
' cover nrDocumento 3, then 5, then 6, in that order. The single method
' Atualiza_FD_FormataDocumentoQuery8 repeats one pattern 67 times: it rebuilds the shared glbSQL
' string as a literal INSERT, passes it with glbDataBaseODBC to supExecutaSQL, and calls
' VB6Methods.ApplicationExit6 when that returns False. glbSQL is the only state the blocks share,
' and each block overwrites it before use. Nothing is read back from the database, so the rows are
' chosen entirely by the literals written here.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Issues 67 INSERT statements in a fixed order and returns nothing. The rows differ only in
    ''' nrDocumento, nrQuery and the inMultiplosRegistros value. nrDocumento 3 gets 28 rows, then
    ''' nrDocumento 5 gets 30, then nrDocumento 6 gets 9. The method does not look for existing rows
    ''' before inserting, so calling it again sends the same statements again. It also opens no
    ''' transaction of its own and does nothing to undo rows already inserted when a later statement
    ''' fails.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery8()

        ' Each block begins by assigning the column list rather than appending to it, which
        ' discards whatever the previous block left in the shared glbSQL. Without this assignment,
        ' the next VALUES clause would be appended to an INSERT that had already run.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' All four values are sent as quoted literals, not bare numbers. The leading space keeps
        ' the VALUES keyword apart from the closing parenthesis of the column list when the two
        ' strings are joined.
        glbSQL = glbSQL & " values ('7','3','2','0')"

        ' supExecutaSQL receives the same three arguments in every block: the statement just
        ' built, 0, and glbDataBaseODBC. Only a False result is acted on; a True result lets
        ' execution fall through to the next block.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Every block handles failure the same way, by calling ApplicationExit6. Nothing in
            ' this method records which nrDocumento or nrQuery was being inserted when the call
            ' returned False.
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','3','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','4','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','5','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','6','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','7','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','8','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','9','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Two-digit query numbers such as '10' are written exactly like single digits, as quoted
        ' text. Nothing in this method pads or converts them, so ordering or comparison of these
        ' values is left to the column type.
        glbSQL = glbSQL & " values ('7','3','10','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','11','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','12','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','13','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','14','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','15','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','16','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','17','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','18','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','19','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','20','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','21','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' nrQuery jumps from 21 to 23 here, and the next block jumps again to 25. As a result,
        ' nrDocumento 3 has no rows for queries 1, 22 or 24. The nrDocumento 5 rows below have the
        ' same gaps at 22 and 24 but do include query 1.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','23','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' From query 25 on, inMultiplosRegistros changes from '0' to '-1' for several rows. For
        ' nrDocumento 3, the '-1' rows are queries 25, 26, 27, 35 and 36, five in all. Queries 37
        ' and 0 go back to '0'.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','25','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','26','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','27','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' Query 35 carries '-1' here for nrDocumento 3, but the matching row for nrDocumento 5
        ' carries '0'. The two documents therefore do not share one flag pattern, and copying one
        ' document's blocks to make the other must keep this difference.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','35','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','36','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Query 37 is '0' for both nrDocumento 3 and nrDocumento 5. It is the only query above 27
        ' present in both documents whose flag is '0' in both.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','37','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Query number 0 is inserted last for nrDocumento 3, after 37, as the 28th and final row
        ' for this document. Neither nrDocumento 5 nor 6 receives a query 0 row.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' The nrDocumento 5 rows start here with query 1 and run through 21, then 23, 25 to 27, 35
        ' to 37, 41 and 42. Counting 21 plus 1 plus 3 plus 3 plus 2 gives 30 rows.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','1','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','2','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','3','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','4','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','5','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','6','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','7','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','8','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','9','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','10','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','11','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','12','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','13','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','14','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','15','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','16','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','17','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','18','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','19','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','20','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','21','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','23','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' For nrDocumento 5, the '-1' value is set on queries 25, 26, 27, 36 and 41. Queries 35,
        ' 37 and 42 stay at '0'. Compared with nrDocumento 3, the count of '-1' rows is the same,
        ' five, but the set differs: 35 is swapped for 41.
        glbSQL = glbSQL & " values ('7','5','25','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','26','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','27','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' This is the row whose flag differs from the nrDocumento 3 row for the same query. Here
        ' it is '0'; there it is '-1'.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','35','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','36','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','37','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Queries 41 and 42 appear only under nrDocumento 5; neither nrDocumento 3 nor 6 receives
        ' them. Of the two, only 41 is written with '-1'.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','41','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','5','42','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' nrDocumento 6 gets only queries 1 through 9, each with inMultiplosRegistros '0'. That
        ' makes nine consecutive rows with no gaps and no '-1' values.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','1','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','2','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','3','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','4','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','5','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','6','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','7','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','8','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' This is the last of the 67 inserts, and after it the method simply ends. To extend the
        ' seed data, add another block after this one that follows the same sequence: assign the
        ' column list, append the values, call supExecutaSQL with the same arguments, and check
        ' the result.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','6','9','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub
End Module
