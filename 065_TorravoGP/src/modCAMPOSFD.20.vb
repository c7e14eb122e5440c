' Seeds the FD_FormataDocumentoQuery table with a fixed list of rows, each giving a
' cdTipoDocumento, an nrDocumento, an nrQuery and an inMultiplosRegistros flag. Every row goes
' through the same three steps: the INSERT text is built in glbSQL, passed to supExecutaSQL with 0
' and glbDataBaseODBC, and ApplicationExit6 is called if that returns False. Rows are sent in the
' order written: type 6 document 1, then type 2 document 1, then type 4 document 1, then type 4
' document 2. Nothing is read back, and no check for existing rows is made before any insert.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Module modCAMPOSFD
    ''' <summary>
    ''' Takes no arguments and returns nothing; its only effects are the 67 INSERT statements it
    ''' sends and the text it leaves in glbSQL. glbSQL is not declared in this sub, so it is state
    ''' kept outside it, and after the sub returns it still holds the last INSERT, for type 4
    ''' document 2 query 3. Running the sub a second time sends every INSERT again, and what happens
    ''' to the repeated rows depends on the table's keys.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery2()
        'conta: 17
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The values clause is appended with &, and both pieces begin with a space, so the joined
        ' text reads ...inMultiplosRegistros) values ('6','1','17','0'). The four values match the
        ' four columns in order: cdTipoDocumento 6, nrDocumento 1, nrQuery 17,
        ' inMultiplosRegistros 0. Every value, including the numbers and the -1 flag used further
        ' down, is written as a quoted literal.
        glbSQL = glbSQL & " values ('6','1','17','0')"
        ' supExecutaSQL receives the finished text, the argument 0 and glbDataBaseODBC. Only a
        ' result equal to False leads to ApplicationExit6; any other result lets the sub go on to
        ' the next row. If a statement fails partway through, this sub does nothing to undo the
        ' rows sent before it.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 18
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','18','0')"
        ' Each block stands alone and differs from its neighbours only in the values clause. To
        ' add a row, copy all three lines, change the values, and keep the = on the first line so
        ' that glbSQL starts fresh.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 19
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','19','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 20
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','20','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 21
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','21','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 22
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','22','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 23
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','23','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 24
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','24','0')"
        ' This is the last row of the 17 to 24 run for type 6. The next two rows for the same type
        ' use nrQuery 1 and 2, so rows are not written in ascending nrQuery order, and nothing in
        ' this sub depends on that order.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 1
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Type 6 document 1 ends up with ten rows in all: nrQuery 17 through 24, then 1 and 2,
        ' each with inMultiplosRegistros 0.
        glbSQL = glbSQL & " values ('6','1','1','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 2
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('6','1','2','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 1
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' cdTipoDocumento changes from 6 to 2 here. The type 2 document 1 set covers nrQuery 1
        ' through 23, followed by 25, 26, 27 and 34, for 27 rows in total.
        glbSQL = glbSQL & " values ('2','1','1','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 2
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','2','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 3
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' This is the first row with inMultiplosRegistros '-1' instead of '0'. In Visual Basic, -1
        ' is the integer that True converts to, so this row carries the flag's true value. In the
        ' type 2 document 1 set, only nrQuery 3, 25, 26 and 27 use -1.
        glbSQL = glbSQL & " values ('2','1','3','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 4
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','4','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 5
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','5','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 6
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','6','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 7
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','7','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 8
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','8','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 9
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','9','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 10
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','10','0')"
        ' nrQuery 4 through 23 for this type all use the 0 flag; only the query number changes
        ' from block to block.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 11
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','11','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 12
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','12','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 13
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','13','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 14
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','14','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 15
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','15','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 16
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','16','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 17
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','17','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 18
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','18','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 19
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','19','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 20
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','20','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 21
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','21','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 22
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','22','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 23
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','23','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 25
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' For type 2 the nrQuery sequence goes from 23 directly to 25. This row and the next two
        ' carry the -1 flag, so three rows in a row have it set.
        glbSQL = glbSQL & " values ('2','1','25','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 26
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','26','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 27
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('2','1','27','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 34
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 34 ends the type 2 document 1 set and goes back to flag 0, breaking from the 25
        ' to 27 run just before it.
        glbSQL = glbSQL & " values ('2','1','34','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 1
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' cdTipoDocumento 4 document 1 starts here and repeats the type 2 document 1 list exactly:
        ' the same 27 nrQuery values in the same order, with -1 on 3, 25, 26 and 27. Editing one
        ' of these two sets without the other will make them differ.
        glbSQL = glbSQL & " values ('4','1','1','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 2
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','2','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 3
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Same -1 flag as the matching type 2 row for nrQuery 3.
        glbSQL = glbSQL & " values ('4','1','3','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 4
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','4','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 5
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','5','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 6
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','6','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 7
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','7','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 8
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','8','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 9
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','9','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 10
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','10','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 11
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','11','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 12
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','12','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 13
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','13','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 14
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','14','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 15
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','15','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 16
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','16','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 17
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','17','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 18
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','18','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 19
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','19','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 20
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','20','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 21
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','21','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 22
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','22','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 23
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','23','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 25
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' As in the type 2 set, nrQuery jumps from 23 to 25, and rows 25, 26 and 27 carry -1.
        glbSQL = glbSQL & " values ('4','1','25','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 26
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','26','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 27
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','1','27','-1')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 34
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrQuery 34 with flag 0 ends type 4 document 1, matching the last row written for type 2.
        glbSQL = glbSQL & " values ('4','1','34','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 1
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' nrDocumento changes to 2 while cdTipoDocumento stays 4, so these rows form a separate
        ' document under the same type. This document gets only nrQuery 1, 2 and 3.
        glbSQL = glbSQL & " values ('4','2','1','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 2
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','2','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

        'conta: 3
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' This is the last INSERT the sub builds, and its text stays in glbSQL after the sub
        ' returns. Like nrQuery 3 in the other type 2 and type 4 sets, it uses the -1 flag.
        glbSQL = glbSQL & " values ('4','2','3','-1')"
        ' If this final statement fails, ApplicationExit6 is called after the 66 earlier
        ' statements have each returned a value other than False.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then ApplicationExit6()

    End Sub
End Module
