' Seeds the table FD_FormataDocumentoQuery with a fixed set of 67 rows, all with cdTipoDocumento
' '7'. Each row is built as one INSERT statement in the shared global glbSQL and passed to
' supExecutaSQL with glbDataBaseODBC. The rows are grouped by nrDocumento in the order 2, 1, 4, 3,
' and each row pairs an nrQuery number with an inMultiplosRegistros flag of '0' or '-1'. Each
' statement's Boolean result is checked before the next statement is built, and a False result
' sends control to ApplicationExit6. Nothing is read back from the database; the code only writes.
Imports Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports SulLibrary.ModSUSql
Imports SulLibrary.modSULIB
Imports VBLibrary.modVBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls

Partial Public Module modCAMPOSFD

	''' <summary>
	''' Takes no parameters and returns nothing, so a caller learns of a failed insert only through
	''' what ApplicationExit6 does. It writes 26 rows for document 2, 29 for document 1, 11 for
	''' document 4 and 1 for document 3, a total of 67. No existence check is made, so calling it
	''' twice sends the same 67 inserts again, and what happens then depends on the table's own
	''' keys. Each statement is sent on its own, so this method does not remove rows inserted before
	''' a failing one.
	''' </summary>
	Sub Atualiza_FD_FormataDocumentoQuery7()

        ' The column list is repeated word for word in every block, and the VALUES tuple below
        ' matches it by position. The order cdTipoDocumento, nrDocumento, nrQuery,
        ' inMultiplosRegistros must therefore stay the same in each pair of lines. All four values
        ' are quoted string literals, so any conversion to numbers is left to the database.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The previous line assigns glbSQL rather than appending to it, which discards the
        ' statement from the block before; this line then appends the tuple. Example: after both
        ' lines, glbSQL reads " INSERT INTO FD_FormataDocumentoQuery
        ' (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) values ('7','2','2','0')".
        ' Document 2 starts at nrQuery 2, and no row with nrQuery 0 or 1 is ever inserted for it.
        glbSQL = glbSQL & " values ('7','2','2','0')"
        ' The result is compared explicitly with False, and a True result moves on to the next
        ' block. The second argument 0 and the connection glbDataBaseODBC are the same in every
        ' call in this method.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ' Reached only when the insert just built reports False. Rows inserted earlier by this
            ' method are left as they are at this point.
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' First row with inMultiplosRegistros '-1'. In this method the flag only ever takes '-1'
        ' or '0', the same numbers VB gives True and False when they are converted to integers.
        ' For document 2 the '-1' rows are nrQuery 3, 25, 26 and 27, and every other row gets '0'.
        glbSQL = glbSQL & " values ('7','2','3','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','4','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','5','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','6','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','7','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','8','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','9','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','10','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','11','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','12','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','13','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','14','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','15','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','16','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','17','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','18','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','19','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','20','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','21','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','22','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','23','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' nrQuery jumps from 23 to 25 here. Number 24 is never inserted, for document 2 or for
        ' document 1, and in both documents the run 25 to 27 carries '-1'.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','25','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','26','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','27','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' Last row for document 2, nrQuery 34 with '0'. Document 1 also inserts 34, but it adds 33
        ' and 0 as well, which document 2 does not get.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','2','34','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' Document 1 starts at nrQuery 9 rather than 1. Its statements run in the order 9 to 23,
        ' 25 to 27, 33, then 1 to 8, then 34 and 0. Because the inserts do not follow numeric
        ' nrQuery order, execution order and key order differ for this document.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','9','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','10','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','11','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','12','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','13','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','14','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','15','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','16','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','17','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','18','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','19','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','20','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','21','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','22','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','23','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','25','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','26','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','27','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' nrQuery 33 appears only for document 1; no other document in this method gets a row with
        ' 33.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','33','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' From here document 1 gets nrQuery 1 through 8. Document 2's matching run starts at 2, so
        ' nrQuery 1 is the extra row here. Within this run only nrQuery 3 has '-1', as in document
        ' 2.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','1','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','2','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' Same pattern as document 2: nrQuery 3 is the only row below 25 marked '-1'. That gives
        ' document 1 four '-1' rows in all: 3, 25, 26 and 27.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','3','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','4','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','5','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','6','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','7','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','8','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' nrQuery 34 closes the numbered range for document 1, just as it closed document 2, but
        ' here one more row follows.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','34','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' nrQuery '0' is the last of document 1's 29 rows. Document 4 also ends with a 0 row,
        ' while documents 2 and 3 get none.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','1','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' Document 4 has 11 widely spaced nrQuery values: 1, 2, 4, 6, 8, 17, 23, 38, 39, 40 and 0.
        ' Of these, only 39 and 40 carry '-1'.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','1','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','2','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','4','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','6','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','8','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','17','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','23','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' 38, 39 and 40 are the only nrQuery numbers above 34 in this method, and all three belong
        ' to document 4.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','38','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' '-1' again. Counting these two, 10 of the 67 rows carry '-1': four in document 2, four
        ' in document 1 and two in document 4.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','39','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','40','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' Document 4 ends with nrQuery 0, as document 1 did, so in both documents the 0 row is the
        ' last one inserted.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','4','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        ' Document 3 gets a single row, nrQuery 1 with '0'. It is the last statement, so after a
        ' complete run glbSQL still holds this INSERT text for any code that reads the global
        ' next.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('7','3','1','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

    End Sub

End Module
