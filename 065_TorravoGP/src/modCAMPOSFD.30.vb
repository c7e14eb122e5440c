' Seeds the FD_FormataDocumentoCampoQuery table with a fixed list of 67 rows by running one INSERT
' statement per row through supExecutaSQL. Each row links a document, identified by the pair
' cdTipoDocumento and nrDocumento, to a field of a numbered query (nrQuery, nrCampo) and to the
' Word field name nmCampoWord that receives that value. The only state used is the shared string
' glbSQL, which is rebuilt from scratch for every statement, and the shared glbDataBaseODBC passed
' with each call. Statements run strictly in the order written. The first one that reports failure
' ends the application, so any statements after it are never sent.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Module modCAMPOSFD

  ''' <summary>
  ''' Holds no loop and no data structure: every row is written out as its own pair of string
  ''' assignments followed by one execution. Rows are grouped by document: type 5 document 8, then
  ''' type 2 document 1, type 6 documents 1, 3 and 2, and finally type 7 document 2. The code makes
  ''' no existence check before inserting, so each call sends all 67 statements again. A new row is
  ''' added by copying one three-line block and editing the values line. That line must keep the
  ''' seven values in the same order as the column list.
  ''' </summary>
  Public Sub Atualiza_FD_FormataDocumentoCampoQuery3()

    ' The column list is repeated in full for every row, so each statement stands on its own and
    ' does not depend on text left in glbSQL by the previous one. Assigning with = here, rather
    ' than appending, discards the previous statement; appending at this point would send two
    ' INSERTs joined into one string.
    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' All seven values are written as quoted string literals, including the numeric-looking keys,
    ' so any conversion is left to the database. nmCampoWord follows the pattern of a prefix,
    ' nrQuery padded to four digits, nrCampo padded to four digits, and a suffix. Here query 1 and
    ' field 13 give Tab0001_0013_1. nrSequencia is '0' in every row of this sub. dsPergunta is a
    ' single space for every Tab row.
    glbSQL = glbSQL & " values ('5','8','0','1','13','Tab0001_0013_1',' ')"

    ' supExecutaSQL is treated as returning False on failure. In that case ApplicationExit6 is
    ' called at once, so no later insert is attempted. Rows inserted before the failing one are
    ' not undone by anything in this sub. The same check follows every statement below. This gives
    ' all-or-stop behaviour in order, but not all-or-nothing.
    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','49','Tab0001_0049_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','30','Tab0001_0030_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','7','Tab0001_0007_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','26','Tab0001_0026_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','6','Tab0001_0006_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' Rows with nrQuery 9999 differ from the rest in two ways. The Word field name uses the prefix
    ' Dig instead of Tab, and dsPergunta carries question text instead of a single space. Here
    ' query 9999 and field 1 with suffix 2 give Dig9999_0001_2. Within type 5 document 8, this is
    ' the only row with question text.
    glbSQL = glbSQL & " values ('5','8','0','9999','1','Dig9999_0001_2','Qual a Idade do Funcionário')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' Query numbers are not limited to 1. Query 10 and field 2 give Tab0010_0002_1, which shows
    ' the query number filling all four padded digits as 0010.
    glbSQL = glbSQL & " values ('5','8','0','10','2','Tab0010_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','7','2','Tab0007_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','35','Tab0001_0035_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','9','2','Tab0009_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','40','Tab0001_0040_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','4','7','Tab0004_0007_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','4','15','Tab0004_0015_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','4','13','Tab0004_0013_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','2','14','Tab0002_0014_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','25','Tab0001_0025_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','1','24','Tab0001_0024_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','2','4','Tab0002_0004_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','6','2','Tab0006_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','8','5','Tab0008_0005_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' The four query 20 rows for this document are inserted with fields 1, 6, 8 and then 5. Rows
    ' within a document are therefore not ordered by nrQuery or nrCampo. Nothing in this sub
    ' depends on that order beyond the sequence in which statements are sent.
    glbSQL = glbSQL & " values ('5','8','0','20','1','Tab0020_0001_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','20','6','Tab0020_0006_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','20','8','Tab0020_0008_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('5','8','0','20','5','Tab0020_0005_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' Here the document key changes to type 2 document 1. Only two rows follow for this document,
    ' both from query 1: field 2 and field 79.
    glbSQL = glbSQL & " values ('2','1','0','1','2','Tab0001_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('2','1','0','1','79','Tab0001_0079_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' Type 6 document 1 gets six rows: query 1 field 2, query 2 fields 1 and 4, query 6 field 2,
    ' query 8 field 5, and query 24 field 3. Some Word field names, such as Tab0001_0002_1, also
    ' appear under other documents. The name is repeated across documents, and the document pair
    ' in the same row tells those rows apart.
    glbSQL = glbSQL & " values ('6','1','0','1','2','Tab0001_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','1','0','2','1','Tab0002_0001_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','1','0','2','4','Tab0002_0004_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','1','0','6','2','Tab0006_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','1','0','8','5','Tab0008_0005_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','1','0','24','3','Tab0024_0003_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' Type 6 document 3 gets nine rows: the six used for document 1, plus query 1 field 2 a second
    ' time, query 6 field 1 and query 24 field 8.
    glbSQL = glbSQL & " values ('6','3','0','1','2','Tab0001_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' This row repeats cdTipoDocumento, nrDocumento, nrSequencia, nrQuery and nrCampo from the
    ' previous row. Only the suffix of nmCampoWord changes from 1 to 2. The same query field is
    ' therefore mapped to two Word field names, Tab0001_0002_1 and Tab0001_0002_2, for one
    ' document.
    glbSQL = glbSQL & " values ('6','3','0','1','2','Tab0001_0002_2',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','3','0','2','1','Tab0002_0001_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','3','0','2','4','Tab0002_0004_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','3','0','6','1','Tab0006_0001_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','3','0','6','2','Tab0006_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','3','0','8','5','Tab0008_0005_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','3','0','24','3','Tab0024_0003_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','3','0','24','8','Tab0024_0008_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' Type 6 document 2 receives the same nine query and field pairs as document 3 above, with the
    ' same Word field names. That includes the pair of rows for query 1 field 2 with suffixes 1
    ' and 2. Only nrDocumento differs. An edit to one of these two documents is not carried to the
    ' other.
    glbSQL = glbSQL & " values ('6','2','0','1','2','Tab0001_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','2','0','1','2','Tab0001_0002_2',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','2','0','2','1','Tab0002_0001_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','2','0','2','4','Tab0002_0004_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','2','0','6','1','Tab0006_0001_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','2','0','6','2','Tab0006_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','2','0','8','5','Tab0008_0005_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','2','0','24','3','Tab0024_0003_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('6','2','0','24','8','Tab0024_0008_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' Type 7 document 2 is the largest group after type 5 document 8, with 16 rows. There are
    ' twelve Tab rows drawn from queries 1 and 4, then four Dig rows with question text.
    glbSQL = glbSQL & " values ('7','2','0','1','2','Tab0001_0002_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','1','6','Tab0001_0006_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','1','28','Tab0001_0028_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','1','19','Tab0001_0019_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' Query 4 fields are inserted as 17, 15, 13, 10 and 19. Query 1 fields 8, 14 and 15 follow
    ' after them, so the rows for one query are not contiguous either.
    glbSQL = glbSQL & " values ('7','2','0','4','17','Tab0004_0017_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','4','15','Tab0004_0015_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','4','13','Tab0004_0013_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','4','10','Tab0004_0010_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','4','19','Tab0004_0019_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','1','8','Tab0001_0008_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','1','14','Tab0001_0014_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','1','15','Tab0001_0015_1',' ')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' This is the first of four Dig rows that all use nrQuery 9999 and nrCampo 1. They are told
    ' apart only by the nmCampoWord suffix, here 9, and by their dsPergunta text. The suffix is
    ' not limited to 1 and 2, as it is in the Tab rows.
    glbSQL = glbSQL & " values ('7','2','0','9999','1','Dig9999_0001_9','INforme est. civil')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' The suffixes for this document are inserted in the order 9, 1, 2, 3. Each suffix produces a
    ' distinct name, such as Dig9999_0001_1 here. dsPergunta holds the question text for that
    ' name, and no other column sets these rows apart.
    glbSQL = glbSQL & " values ('7','2','0','9999','1','Dig9999_0001_1','informe Sim ou Nao')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    glbSQL = glbSQL & " values ('7','2','0','9999','1','Dig9999_0001_2','Informe o nome do procurador ou curador')"

    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
    ' This is the last statement of the sub. After the sub returns, glbSQL still holds this INSERT
    ' text, because nothing clears the shared variable. The question text in this row includes an
    ' accented character, which passes to the database inside the literal unchanged.
    glbSQL = glbSQL & " values ('7','2','0','9999','1','Dig9999_0001_3','Informe o endereço')"

    ' This is the final check. If this last insert succeeds, the sub ends normally and all 67
    ' statements have reported success. If it fails, the 66 rows before it have already been sent
    ' and the application exits.
    If supExecutaSQL(glbSQL, CInt(0), glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

  End Sub

End Module
