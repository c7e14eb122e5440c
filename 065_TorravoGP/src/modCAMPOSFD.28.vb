' Seeds FD_FormataDocumentoCampoQuery with a fixed list of 67 rows. Each row is built as a literal
' INSERT in glbSQL and passed straight to supExecutaSQL against glbDataBaseODBC. The rows run in
' the order written, grouped by cdTipoDocumento and nrDocumento pairs: (3,1), (2,1), (5,3), then
' (4,1), (4,2), (4,3) and (5,1). Each statement's result is checked before the next one is built,
' and a failed insert calls VB6Methods.ApplicationExit6 before anything else in the sub runs. No
' values come from outside the sub, so changing the seeded data means editing the literals
' themselves.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' The sub takes no arguments and returns nothing. Its only inputs are glbSQL and
    ''' glbDataBaseODBC, both declared outside this sub, and its only effects are the inserted rows
    ''' and what glbSQL holds at the end: the last INSERT, for the (5,1) row named Tab0020_0005_2.
    ''' Nothing here deletes or checks for existing rows first, so a second call repeats all 67
    ''' inserts, and its outcome rests on supExecutaSQL and the table's own rules.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoCampoQuery1()
        ' Every statement names the same seven columns in the same order, and each values list
        ' below must match that order: type, document, sequence, query, field, nmCampoWord, then
        ' dsPergunta. All values are written as quoted text, numbers included, so the
        ' numeric-looking columns receive strings such as '23' rather than 23.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' nmCampoWord follows a pattern that is written out by hand: 'Tab', then nrQuery padded to
        ' four digits, an underscore, nrCampo padded to four digits, another underscore and a
        ' suffix. Here nrQuery 1 and nrCampo 1 give Tab0001_0001_1. dsPergunta is a single space
        ' on every Tab row, and nrSequencia is '0' in all 67 rows.
        glbSQL = glbSQL & " values ('3','1','0','1','1','Tab0001_0001_1',' ')"
        ' supExecutaSQL receives the statement, 0 and the ODBC global, and its Boolean result is
        ' the only check made. On False the single-line If calls ApplicationExit6. The same guard
        ' follows every insert, so the first failing row is the one acted on, and the rows before
        ' it have already been executed.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' The (2,1) document gets two rows. This one reuses the name Tab0001_0001_1 that (3,1)
        ' just used: names repeat across different type/document pairs, and in the rows shown they
        ' are unique only within one pair.
        glbSQL = glbSQL & " values ('2','1','0','1','1','Tab0001_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('2','1','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' This single (5,3) row sits among the early rows rather than beside the later (5,1)
        ' group. Inserts run in written order and nothing here sorts them, so the grouping is only
        ' for reading.
        glbSQL = glbSQL & " values ('5','3','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' The (4,1) document starts here and runs for 24 rows, up to the contract-date question.
        ' Its rows show the suffix at work: query 23, field 19 appears four times, as
        ' Tab0023_0019_1, _2, _3 and _4, and query 23, field 17 appears twice, as _1 and _2.
        glbSQL = glbSQL & " values ('4','1','0','23','19','Tab0023_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','23','17','Tab0023_0017_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' This row has the same five leading values as the Tab0023_0019_1 row above,
        ' ('4','1','0','23','19'), so only nmCampoWord tells the two apart. Any key that leaves
        ' nmCampoWord out would see duplicates here.
        glbSQL = glbSQL & " values ('4','1','0','23','19','Tab0023_0019_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','23','19','Tab0023_0019_3',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','23','17','Tab0023_0017_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','23','19','Tab0023_0019_4',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query number 9999 with field 1 marks the five rows whose name starts with 'Dig' instead
        ' of 'Tab'. These are also the only rows whose dsPergunta holds text rather than a single
        ' space. The text is wrapped in single quotes by hand, so an apostrophe in any new
        ' question would have to be doubled to keep the SQL literal intact.
        glbSQL = glbSQL & " values ('4','1','0','9999','1','Dig9999_0001_1','Informe o Nome do Representante da Empresa')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' This is the second use of query 1, field 2 within (4,1), so the suffix moves from _1 to
        ' _2. The earlier Tab0001_0002_1 row is a separate row with the same leading values.
        glbSQL = glbSQL & " values ('4','1','0','1','2','Tab0001_0002_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','1','14','Tab0001_0014_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','1','15','Tab0001_0015_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','1','7','Tab0001_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' From here to the date question, (4,1) adds one row per query/field pair, each with
        ' suffix _1. The pairs are query 10; query 7; query 4 with fields 7, 15, 13 and 11; query
        ' 6; query 17 with fields 1 and 2; and query 2 with fields 4 and 68.
        glbSQL = glbSQL & " values ('4','1','0','10','2','Tab0010_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','7','2','Tab0007_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','4','7','Tab0004_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','4','15','Tab0004_0015_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','4','13','Tab0004_0013_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','4','11','Tab0004_0011_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','6','2','Tab0006_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','17','1','Tab0017_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','17','2','Tab0017_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','2','4','Tab0002_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','1','0','2','68','Tab0002_0068_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' This is the second 9999/1 row in (4,1). Both Dig rows share all five leading values, so
        ' the suffix _2 and the different dsPergunta text are the only differences between them.
        ' This row closes the (4,1) group.
        glbSQL = glbSQL & " values ('4','1','0','9999','1','Dig9999_0001_2','Informe a Data do Contrato')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' The (4,2) document begins here and runs for 15 rows, through the Tab0001_0002_2 row.
        ' Suffixes restart per document: query 23, field 19 is _1 here even though (4,1) already
        ' used _1 through _4.
        glbSQL = glbSQL & " values ('4','2','0','23','1','Tab0023_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','23','19','Tab0023_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','23','16','Tab0023_0016_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','1','14','Tab0001_0014_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','1','15','Tab0001_0015_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','2','4','Tab0002_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','2','68','Tab0002_0068_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','6','2','Tab0006_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','17','1','Tab0017_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','17','2','Tab0017_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','20','1','Tab0020_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','2','0','20','5','Tab0020_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' In (4,2) the date question is the only 9999 row, so it is named Dig9999_0001_1, while
        ' the same text was Dig9999_0001_2 in (4,1). The same prompt text can therefore sit under
        ' different names in different documents.
        glbSQL = glbSQL & " values ('4','2','0','9999','1','Dig9999_0001_1','Informe a Data do Contrato')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' This is the second query 1, field 2 row in (4,2), hence Tab0001_0002_2. It comes after
        ' the date question, which shows that rows inside a group are not ordered by name.
        glbSQL = glbSQL & " values ('4','2','0','1','2','Tab0001_0002_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' The (4,3) document begins here and runs for 10 rows, ending with its own date question.
        glbSQL = glbSQL & " values ('4','3','0','23','1','Tab0023_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','3','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','3','0','1','14','Tab0001_0014_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','3','0','1','15','Tab0001_0015_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','3','0','1','22','Tab0001_0022_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' The suffix is written per row rather than counted from earlier rows. Query 17, fields 1
        ' and 2, are named Tab0017_0001_2 and Tab0017_0002_2 in (4,3), and this group has no _1
        ' row for them.
        glbSQL = glbSQL & " values ('4','3','0','17','1','Tab0017_0001_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','3','0','17','2','Tab0017_0002_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','3','0','6','2','Tab0006_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('4','3','0','23','19','Tab0023_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' As in (4,2), a single date question named Dig9999_0001_1 ends the (4,3) group.
        glbSQL = glbSQL & " values ('4','3','0','9999','1','Dig9999_0001_1','Informe a Data do Contrato')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' The (5,1) document takes the last 14 rows. Like (4,1) it uses query 23, field 19 and the
        ' representative-name question, but with its own suffixes, so a name copied between groups
        ' has to be checked against the group it lands in.
        glbSQL = glbSQL & " values ('5','1','0','23','1','Tab0023_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Tab0023_0019_2 is the only query 23, field 19 row in (5,1), even though its suffix is
        ' _2.
        glbSQL = glbSQL & " values ('5','1','0','23','19','Tab0023_0019_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','23','16','Tab0023_0016_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','9999','1','Dig9999_0001_1','Informe o Nome do Representante da Empresa')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','1','14','Tab0001_0014_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','1','15','Tab0001_0015_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','1','22','Tab0001_0022_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' (5,1) has six query 20 rows: fields 1, 5, 6 and 8 with suffix _1, then fields 1 and 5
        ' again with suffix _2. The last two inserts therefore repeat the leading values of the
        ' first two query 20 rows and differ only by name.
        glbSQL = glbSQL & " values ('5','1','0','20','1','Tab0020_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','5','Tab0020_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','6','Tab0020_0006_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','8','Tab0020_0008_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','1','Tab0020_0001_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' This is the last insert, and its failure check is the sub's final statement. After a
        ' normal pass glbSQL still holds this text for any later reader of that variable.
        glbSQL = glbSQL & " values ('5','1','0','20','5','Tab0020_0005_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then : VB6Methods.ApplicationExit6() : End If

    End Sub

End Module
