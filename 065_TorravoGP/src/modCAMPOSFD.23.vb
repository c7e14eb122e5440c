' Seeds the FD_FormataDocumentoQuery table with fixed rows that tie a query number to a document
' of type 5 and set a flag column for each one. One method, Atualiza_FD_FormataDocumentoQuery5,
' runs 67 INSERT statements one after another: 25 for document 4, 27 for document 5 and 15 for
' document 6. Each statement is first built in the shared global SULibrary.modSULIB.glbSQL. It is
' then passed to SULibrary.modSUSQL.supExecutaSQL with the shared connection glbDataBaseODBC, so
' whatever that global holds at call time decides where the rows go. A False result from any
' execution sends control to VBLibrary.VB6Methods.ApplicationExit6 instead of moving on to the
' next row.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb

Partial Public Module modCAMPOSFD
    ''' <summary>
    ''' Writes the rows in a fixed order, grouped by nrDocumento and ascending by nrQuery within
    ''' each group. It takes no parameters and reads nothing from the table, so the values it writes
    ''' never vary between runs. Each pair of assignments to glbSQL yields one complete statement,
    ''' which is executed before the next one is built. Because glbSQL is a shared global, after a
    ''' normal return it still holds the last statement, the one for document 6, query 15.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery5()
        ' The plain = assignment resets glbSQL at the start of each statement. If it were changed
        ' to &, the previous INSERT text would stay in front, and the combined string would no
        ' longer be a single statement. The leading space is part of the text sent to the
        ' database.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Worked example: after this line glbSQL reads " INSERT INTO FD_FormataDocumentoQuery
        ' (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) values ('5','4','3','-1')",
        ' which is type 5, document 4, query 3 with the flag set. All four values are quoted
        ' literals, and how they map onto the column types is left to the database.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','3','-1')"
        ' supExecutaSQL returns a Boolean that is tested at once. The second argument is always 0
        ' and the connection is always glbDataBaseODBC in this method. Nothing here wraps the
        ' inserts in a transaction, so rows written before a failing statement are not undone by
        ' this code.
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            ' Failure handling is the same for every insert: there is no retry, no message built
            ' here and no skip to the next row, only the call to ApplicationExit6.
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Query 4 is the first document 4 row with the flag at '0'. The values -1 and 0 match how
        ' Visual Basic converts True and False to integers, so code reading the column can treat
        ' it as a Boolean.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','4','0')"
        ' Every insert repeats the same If test, so a failure is handled identically wherever it
        ' occurs. The position of the failing row in this list decides only how many earlier rows
        ' were already written.
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','5','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' cdTipoDocumento is the literal '5' in every statement of this method. It is not derived
        ' from the method's name or from any variable, so changing the type means editing each
        ' values string.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','6','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','7','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','8','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','9','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' From query 4 up to 23, the document 4 rows step nrQuery by exactly one each time, and
        ' all of them carry the flag '0'.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','10','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','11','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','12','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Counting check: with this statement, document 4 has 11 rows sent, queries 3 to 13.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','13','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','14','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Running the method a second time sends the same 67 tuples again. Whether a repeat is
        ' rejected depends on keys defined on the table. A rejection would take the exit path at
        ' the first repeated row, leaving later rows unwritten.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','15','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','16','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','17','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','18','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','19','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','20','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','21','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','22','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Query 23 ends the consecutive run for document 4. The next statement jumps to 25, so no
        ' row with nrQuery 24 is written for this document.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','23','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Queries 25, 26 and 27 for document 4 are written with the flag '-1'. Together with query
        ' 3, that gives this document four flagged rows.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','25','-1')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','26','-1')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','27','-1')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Query 34 closes the document 4 group with the flag '0'. It is the only nrQuery above 27
        ' written for any document here, and it appears again as the last row for document 5.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','4','34','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Document 5 starts at query 1 and runs through 23 without gaps, so it holds two more rows
        ' than document 4, whose first row here is query 3. Apart from queries 1 and 2, its
        ' nrQuery values and flags repeat those of document 4 exactly.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','1','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','2','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' As in document 4, query 3 is the only row in the 1 to 23 run with the flag set to '-1'.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','3','-1')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','4','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','5','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','6','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','7','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','8','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Document 5 rows for queries 4 to 23 carry the flag '0', matching document 4 row for row.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','9','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','10','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','11','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','12','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' To change a row, edit its values string. The column list in the line above is identical
        ' for all 67 statements and fixes the order as type, document, query, flag.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','13','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','14','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','15','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','16','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','17','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' A new query number for a document belongs in that document's group. Because each
        ' statement runs on its own, its position only matters for which rows already exist if a
        ' later insert fails.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','18','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','19','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','20','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','21','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','22','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Query 23 again ends the consecutive run, and document 5 likewise gets no row for query
        ' 24.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','23','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' The three flagged rows for queries 25 to 27 mirror those of document 4, giving document
        ' 5 four flagged rows in total.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','25','-1')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','26','-1')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','27','-1')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Query 34 with the flag '0' is the last row for document 5, which ends up with 27 rows:
        ' 23 consecutive ones plus 25, 26, 27 and 34.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','5','34','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Document 6 starts at query 1 like document 5, but its rows stop at 15 and include none
        ' of 25, 26, 27 or 34.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','1','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','2','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Query 3 is the only document 6 row with the flag '-1'. Every other row for this document
        ' carries '0'.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','3','-1')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','4','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','5','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','6','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Document 6 queries 4 to 15 all use the flag '0' and follow one another without gaps.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','7','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','8','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','9','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','10','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Worked count: this is the 63rd statement sent, after 25 for document 4 and 27 for
        ' document 5, plus queries 1 to 11 of document 6.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','11','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','12','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','13','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','14','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        ' Query 15 for document 6 is the final insert. Once it succeeds, the method returns with
        ' all 67 rows sent, and glbSQL keeps this statement until other code overwrites it.
        SULibrary.modSULIB.glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " values ('5','6','15','0')"
        If Not SULibrary.modSUSQL.supExecutaSQL(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSUSQL.glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
    End Sub
End Module
