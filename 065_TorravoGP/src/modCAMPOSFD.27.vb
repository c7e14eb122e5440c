' Seeds FD_FormataDocumentoQuery with fixed rows, each a combination of cdTipoDocumento,
' nrDocumento, nrQuery and an inMultiplosRegistros value. The single procedure builds each INSERT
' in the shared glbSQL variable and sends it through supExecutaSQL on the glbDataBaseODBC
' connection. Whenever that call reports failure, it calls VB6Methods.ApplicationExit6. Statements
' run one at a time in the written order, with no transaction, loop or existence check around
' them. The first part links only type 7, document 6 to a list of query numbers. The rest repeats
' one fixed set of 21 type and document pairs for each of queries 43 to 48, with value 0 for 43 to
' 46 and -1 for 47 and 48.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD

  ''' <summary>
  ''' Takes no arguments and returns nothing; its only effects are the rows it writes and the
  ''' statement text it leaves in glbSQL. It sends 146 inserts in all: 20 for type 7, document 6
  ''' with query numbers from 10 to 37, then 21 for each of queries 43, 44, 45, 46, 47 and 48 (6 ×
  ''' 21 = 126). Every row is a literal pair of lines, so changing a row means editing that pair. No
  ''' statement checks whether its row already exists, so a second run sends every insert again. If
  ''' the table rejects duplicates, the first repeated insert reports failure and reaches
  ''' ApplicationExit6.
  ''' </summary>
  Public Sub Atualiza_FD_FormataDocumentoQuery9()

    ' glbSQL is not declared in this procedure, so it is shared state rather than a local. Each
    ' block first overwrites it with the fixed column list, which discards the previous block's
    ' statement, and then appends the values. The complete statement has to be in glbSQL before
    ' supExecutaSQL receives it, which is why the assignment and the append always come before the
    ' call.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    ' After this append, glbSQL holds " INSERT INTO FD_FormataDocumentoQuery
    ' (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros) values ('7','6','10','0')". The
    ' leading space keeps the closing parenthesis of the column list apart from the VALUES
    ' keyword. Every value is written as a quoted literal, including the numeric-looking ones, so
    ' any conversion to the column types is left to the database. The four values match the four
    ' listed columns by position. Reordering the column list without reordering all 146 values
    ' lists would put numbers into the wrong columns.
    glbSQL = glbSQL + " values ('7','6','10','0')"
    ' supExecutaSQL receives the statement, leaves its second, optional argument out so its
    ' default applies, and takes glbDataBaseODBC as the third argument. The result, tested with
    ' Not, is the only failure signal read here; no error text or affected-row count is examined.
    ' All 146 calls use this same shape, so switching to another connection means changing the
    ' third argument in each of them.
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      ' On failure the program is sent to VB6Methods.ApplicationExit6 instead of continuing down
      ' the list. Nothing in this procedure undoes earlier statements, so rows inserted before the
      ' failing one are not rolled back here. For example, if query 12 fails, the rows for queries
      ' 10 and 11 already sent by this run remain as they were written.
      VB6Methods.ApplicationExit6()

    End If
    ' The following blocks keep type 7, document 6 and value 0 and change only nrQuery. It rises
    ' by one per block from 11 up to 23. Each block rebuilds glbSQL from scratch rather than
    ' editing the previous text.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','11','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','12','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','13','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','14','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','15','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' Query 16 for the same pair; the remaining blocks of this run continue the same single-step
    ' progression up to 23.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','16','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','17','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','18','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','19','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','20','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','21','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','22','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','23','0')"
    ' Query 23 is the last of the first run, which covers 10 to 23, 14 rows in all.
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' After query 23 the sequence resumes at 25, so this procedure writes no row with nrQuery 24
    ' for type 7, document 6.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','25','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','26','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' Query 27 closes the second run, 25 to 27. The third run starts at 35, so queries 28 through
    ' 34 get no rows from this procedure.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','27','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Queries 35, 36 and 37 are the last rows of the first part. Together with the earlier runs
    ' that gives 14 + 3 + 3 = 20 rows for type 7, document 6, all with value 0, before the shared
    ' query blocks begin.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','35','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','36','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','37','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' From here every nrQuery block follows one fixed layout. Type 2 takes document 1, type 4
    ' documents 1 to 3, type 5 documents 1 to 8, type 6 documents 1 to 3, and type 7 documents 1
    ' to 6. That is 1 + 3 + 8 + 3 + 6 = 21 rows per query number. No row in this procedure uses
    ' type 1 or type 3. Each block lists its pairs separately, so a pair added to one block is not
    ' added to the others.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('2','1','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 4 rows for query 43 cover documents 1, 2 and 3 only, in ascending order.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','1','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','2','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','3','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 5 has the widest document range, 1 to 8, so it supplies 8 of the 21 rows in each query
    ' block.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','1','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','2','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','3','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','4','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','5','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','6','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','7','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','8','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' Type 6 covers documents 1 to 3, the same range as type 4; the blank line after document 1
    ' only separates the text.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','1','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','2','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','3','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 7 covers documents 1 to 6. The (7, 6, 43) row made here joins the 20 links for that
    ' pair from the first part, giving it 21 rows with value 0 so far.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','1','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','2','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','3','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','4','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','5','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' Last row of the query 43 block and its 21st. The next statement switches nrQuery to 44 and
    ' restarts the type order at 2.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','43','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Query 44 repeats the layout of query 43 exactly, in the same order and with value 0; only
    ' the third value differs. If any insert in this block fails, the query 43 block is already
    ' complete in the table.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('2','1','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 4, documents 1 to 3, for query 44.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','1','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','2','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','3','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 5, documents 1 to 8, for query 44. The blank line after document 5 only splits the list
    ' visually and changes nothing in execution.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','1','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','2','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','3','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','4','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','5','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','6','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','7','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','8','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' Type 6 for query 44 again spans documents 1 to 3.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','1','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','2','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','3','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 7, documents 1 to 6, finish the query 44 block. (7, 6, 44) is its 21st row and the 62nd
    ' insert of the procedure (20 + 21 + 21).
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','1','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','2','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','3','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','4','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','5','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','44','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Query 45 begins the third copy of the layout, still with value 0. Type order is again 2, 4,
    ' 5, 6, 7, and within each type the documents ascend.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('2','1','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 4, documents 1 to 3, for query 45.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','1','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','2','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','3','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' Type 5, documents 1 to 8, for query 45; eight consecutive inserts differing only in the
    ' second value.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','1','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','2','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','3','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','4','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','5','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','6','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','7','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','8','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 6, documents 1 to 3, for query 45.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','1','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','2','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','3','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' Type 7, documents 1 to 6, complete the query 45 block, bringing the running total to 83
    ' inserts (20 + 3 × 21).
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','1','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','2','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','3','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','4','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','5','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','45','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Query 46 is the last block written with inMultiplosRegistros 0, and it covers the same 21
    ' pairs as 43 to 45. After it, the procedure has sent 104 inserts, all with value 0.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('2','1','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 4, documents 1 to 3, for query 46.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','1','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','2','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','3','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 5, documents 1 to 8, for query 46; as in the other blocks, the blank line after
    ' document 3 has no effect.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','1','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','2','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','3','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','4','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','5','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','6','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','7','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','8','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 6, documents 1 to 3, for query 46.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','1','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','2','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','3','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 7, documents 1 to 6, for query 46. The (7, 6, 46) row gives that pair its 24th link
    ' from this procedure.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','1','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','2','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','3','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','4','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','5','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','46','0')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    '----------------------------------------------
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    ' Queries 47 and 48 use the same 21 pairs but write '-1' instead of '0' in
    ' inMultiplosRegistros. In Visual Basic, True converts to the integer -1 and False to 0, so
    ' these rows carry the opposite value from every earlier row. Only these 42 rows, 21 each for
    ' 47 and 48, carry -1; the other 104 carry 0.
    glbSQL = glbSQL + " values ('2','1','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 4, documents 1 to 3, for query 47, each with value -1.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','1','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','2','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','3','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 5, documents 1 to 8, for query 47; eight rows with value -1.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','1','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','2','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','3','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','4','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','5','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','6','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','7','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','8','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' Type 6, documents 1 to 3, for query 47.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','1','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','2','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','3','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 7, documents 1 to 6, for query 47. After (7, 6, 47), the procedure has sent 125
    ' inserts.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','1','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','2','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','3','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','4','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','5','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','47','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Query 48 is the sixth and last copy of the 21-pair layout, again with value -1 for every
    ' row.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('2','1','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 4, documents 1 to 3, for query 48.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','1','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','2','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('4','3','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 5, documents 1 to 8, for query 48.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','1','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','2','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','3','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','4','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','5','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','6','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','7','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('5','8','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 6, documents 1 to 3, for query 48.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','1','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','2','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('6','3','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If

    ' Type 7, documents 1 to 6, close the query 48 block and the procedure.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','1','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','2','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','3','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','4','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','5','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
    ' The final insert, (7, 6, 48, -1), is the 146th statement. It gives type 7, document 6 its
    ' 26th link from this procedure: 20 from the first part plus one each for 43 to 48. When it
    ' succeeds, glbSQL still holds this statement's text after the procedure returns, until other
    ' code overwrites it.
    glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
    glbSQL = glbSQL + " values ('7','6','48','-1')"
    If Not supExecutaSQL(glbSQL, , glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()

    End If
  End Sub
End Module
