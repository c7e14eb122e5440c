' Seeds the FD_FormataDocumentoQuery table with a fixed list of rows, all under cdTipoDocumento 6,
' for nrDocumento 2, 3 and 1 in that order. The single Sub builds each INSERT in the shared glbSQL
' string and hands it to supExecutaSQL against glbDataBaseODBC. It calls
' VBLibrary.VB6Methods.ApplicationExit6 as soon as any insert reports failure. The rows therefore
' form one straight sequence, with no loop, parameters or branching beyond that check. The fourth
' column, inMultiplosRegistros, is written as -1 or 0, the VB values of True and False.
Option Strict Off
Option Explicit On

Imports SUApplication.SUImportacao
Imports SULibrary
Imports SULibrary.SUDialogBox
Imports SULibrary.SUBuscaCampo
Imports SULibrary.SUBrowseControl
Imports SULibrary.modSUFile
Imports GP.Global.ConstantesGlobais

Partial Module modCAMPOSFD

    ''' <summary>
    ''' Writes 67 rows in a fixed order: 24 for nrDocumento 2 (nrQuery 1 to 24), 24 for nrDocumento
    ''' 3 (nrQuery 1 to 24) and 19 for nrDocumento 1 (nrQuery 3 to 14, then 28 to 32, then 15 and
    ''' 16). Only 8 of them set inMultiplosRegistros to -1: nrQuery 3 of each of the three documents
    ''' and nrQuery 28 to 32 of nrDocumento 1. Nothing here reads the table first or deletes
    ''' existing rows. Calling the Sub again sends the same 67 INSERTs again, and whether they
    ''' succeed depends on the table's keys, which this Sub does not check.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery1()
        '**************************************************************************
        'Tabela     : FD_FormataDocumentoQuery
        '**************************************************************************
        '
        'Table Type: FIXA

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The values clause is appended to the column list set just above, giving the full
        ' statement INSERT INTO FD_FormataDocumentoQuery
        ' (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) values ('6','2','1','0').
        ' Every value, numeric or not, is sent as a quoted literal, so converting it to the
        ' column's type is left to the database.
        glbSQL = glbSQL & " values ('6','2','1','0')"

        ' The Boolean result of supExecutaSQL is the only failure signal used. Every statement in
        ' this Sub passes the same second argument 0 and the same glbDataBaseODBC value, so
        ' pointing these inserts elsewhere means changing glbDataBaseODBC rather than each call.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' A failed insert leads straight to ApplicationExit6, with no message, retry or skip
            ' built in here. Rows written by the earlier statements are not removed by this Sub,
            ' so on this path the table can hold only a leading part of the list.
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Each statement starts with a plain assignment, not a concatenation, which discards the
        ' previous statement still held in the shared glbSQL. Using & here would glue two INSERTs
        ' into one string.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','2','0')"

        ' Each insert is checked on its own right after it runs, so a failure is caught at the
        ' exact statement that caused it, before the next one is built.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 3 of nrDocumento 2 is the first row flagged -1 (True) in inMultiplosRegistros.
        ' Its neighbours, nrQuery 2 and 4, are written with 0.
        glbSQL = glbSQL & " values ('6','2','3','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' From nrQuery 4 on, the statements for nrDocumento 2 differ only in the nrQuery literal,
        ' which counts up by one each time.
        glbSQL = glbSQL & " values ('6','2','4','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','5','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','6','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','7','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','8','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','9','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','10','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','11','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Adding or removing a query for a document means adding or removing one whole group:
        ' assignment, append and check. Leaving out the check would let a failed insert pass
        ' unnoticed.
        glbSQL = glbSQL & " values ('6','2','12','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','13','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','14','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 4 to 24 of nrDocumento 2 all carry 0; the only -1 in this block is nrQuery 3.
        glbSQL = glbSQL & " values ('6','2','15','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','16','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','17','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','18','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','19','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','20','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','21','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','22','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','2','23','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 24 closes the nrDocumento 2 block, which covers 1 to 24 with no gaps, 24 rows in
        ' all.
        glbSQL = glbSQL & " values ('6','2','24','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The nrDocumento 3 block repeats the nrDocumento 2 block value for value: nrQuery 1 to
        ' 24, with -1 only on nrQuery 3. An edit to one block's flags is not carried to the other,
        ' so both must be changed together if they are to stay alike.
        glbSQL = glbSQL & " values ('6','3','1','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','2','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' As in nrDocumento 2, nrQuery 3 is the row set to -1 for nrDocumento 3.
        glbSQL = glbSQL & " values ('6','3','3','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','4','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','5','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','6','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','7','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','8','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','9','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 10 to 24 of nrDocumento 3 mirror the same numbers of nrDocumento 2, all with 0.
        glbSQL = glbSQL & " values ('6','3','10','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','11','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','12','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','13','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','14','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','15','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','16','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','17','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','18','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','19','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','20','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','21','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','22','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','3','23','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' This is the last row for nrDocumento 3; after it, 48 rows have been written, 24 per
        ' document.
        glbSQL = glbSQL & " values ('6','3','24','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The nrDocumento 1 block starts at nrQuery 3, with no rows written here for nrQuery 1 or
        ' 2. As with the other two documents, its nrQuery 3 is flagged -1.
        glbSQL = glbSQL & " values ('6','1','3','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','4','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','5','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','6','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','7','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','8','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','9','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','10','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','11','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','12','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','13','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 14 ends the first consecutive run for nrDocumento 1, 3 to 14, with 0 after the
        ' leading -1. The next statements skip 15 to 27 and go to 28.
        glbSQL = glbSQL & " values ('6','1','14','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 28 to 32 of nrDocumento 1 are written as five consecutive -1 rows, the only run
        ' of more than one flagged row in the Sub.
        glbSQL = glbSQL & " values ('6','1','28','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','29','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','30','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','31','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 32 is the highest nrQuery written anywhere in this Sub and the last -1 row.
        glbSQL = glbSQL & " values ('6','1','32','-1')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 15 and 16 come after 28 to 32 in the statement order, not in numeric order. Each
        ' statement stands alone and none reads what another wrote, so this order only decides
        ' which rows are already in place if a later insert fails.
        glbSQL = glbSQL & " values ('6','1','15','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 16 is the final insert. Once it succeeds, the Sub returns with 19 rows written
        ' for nrDocumento 1 and 67 in total, and glbSQL is left holding this last statement.
        glbSQL = glbSQL & " values ('6','1','16','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

    End Sub


End Module
