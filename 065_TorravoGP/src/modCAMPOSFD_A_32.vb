' Seeds the FD_FormataDocumentoCampoQuery table with a fixed list of rows, all under
' cdTipoDocumento 7, with one INSERT per row split between nrDocumento 1 and nrDocumento 5. Each
' row is built as text in the shared glbSQL variable and run through supExecutaSQL against
' glbDataBaseODBC. A False result sends control to VB6Methods.ApplicationExit6 rather than being
' reported or retried. Rows are written strictly in source order, with no check for existing rows
' and nothing that removes rows already written, so running it again adds the same rows a second
' time, or fails if the table rejects duplicates. Every nmCampoWord value encodes its own nrQuery
' and nrCampo, so a maintainer must keep the two in step when editing a row.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD
    ''' <summary>
    ''' Takes no arguments and returns nothing; its only effects are the rows it writes and the last
    ''' statement left in glbSQL. Because the module is Partial, glbSQL, supExecutaSQL and
    ''' glbDataBaseODBC resolve outside this sub, and it shares modCAMPOSFD's scope with other files
    ''' of the same module.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoCampoQuery5()
        ' glbSQL is reassigned with = at the start of every block, so the previous statement's
        ' text is discarded before the new one is built. The column list is repeated verbatim each
        ' time and fixes the order in which the values clause must supply its seven literals.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Row for document 1, nrQuery 23, nrCampo 15. nmCampoWord is formed as a prefix, nrQuery
        ' padded to four digits, an underscore, nrCampo padded to four digits, an underscore and
        ' an ordinal, so 23 and 15 give Tab0023_0015_1. dsPergunta is a single space, not an empty
        ' string, for rows with no question.
        glbSQL += " values ('7','1','0','23','15','Tab0023_0015_1',' ')"
        ' supExecutaSQL's result is tested as a Boolean and only False is acted on. The arguments
        ' 0 and glbDataBaseODBC are the same for every statement in this routine, so only the SQL
        ' text varies between blocks.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Whether the later inserts still run depends on whether ApplicationExit6 returns. In
            ' either case, rows written by earlier blocks stay, since nothing here deletes them or
            ' rolls them back.
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 6 field 20; the two-digit field pads to 0020 in the name. Rows for one query need
        ' not be adjacent: query 6 appears at fields 20, 19 and 2 in that order, and query 23
        ' resumes afterwards. This routine relies on no particular ordering of rows within a
        ' query.
        glbSQL += " values ('7','1','0','6','20','Tab0006_0020_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','6','19','Tab0006_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','6','2','Tab0006_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 23 field 22 for document 1. The same query and field pair recurs under document 5
        ' further down, where only nrDocumento and the ordinal distinguish the rows.
        glbSQL += " values ('7','1','0','23','22','Tab0023_0022_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Start of a run over query 33, fields 2 through 15 in ascending order. The run is broken
        ' only by the query 9 row and the typed-question row below.
        glbSQL += " values ('7','1','0','33','2','Tab0033_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','3','Tab0033_0003_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','4','Tab0033_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 9 field 1 sits inside the query 33 run. Moving it changes only the moment it is
        ' written, not the stored values.
        glbSQL += " values ('7','1','0','9','1','Tab0009_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','5','Tab0033_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','6','Tab0033_0006_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','7','Tab0033_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','8','Tab0033_0008_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','9','Tab0033_0009_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','10','Tab0033_0010_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','11','Tab0033_0011_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','12','Tab0033_0012_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','13','Tab0033_0013_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' The only row here whose nrQuery is 9999: its nmCampoWord starts with Dig instead of Tab,
        ' and its dsPergunta holds real prompt text instead of a space. Because the text sits
        ' inside single quotes, any apostrophe added to this question must be doubled, or the
        ' statement fails and takes the exit path. The accented characters travel as part of the
        ' VB string.
        glbSQL += " values ('7','1','0','9999','1','Dig9999_0001_1','Qtde de meses trabalhados com vínculo nos últimos 36 meses.')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 33 resumes at field 14, continuing the run paused by the 9999 row; it ends at
        ' field 15 in the next block.
        glbSQL += " values ('7','1','0','33','14','Tab0033_0014_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','15','Tab0033_0015_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Last document 1 row. Its ordinal suffix is 2 rather than 1, so the final part of
        ' nmCampoWord is not derived from the row's position in this routine; keep it as given
        ' when editing.
        glbSQL += " values ('7','1','0','23','5','Tab0023_0005_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' From here nrDocumento changes from 1 to 5, while cdTipoDocumento stays 7 and nrSequencia
        ' stays 0 for every row. Query 42 field 1 is written three times for this document, with
        ' suffixes _1, _2 and _3, since the first five columns alone repeat.
        glbSQL += " values ('7','5','0','42','1','Tab0042_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','23','1','Tab0023_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','23','22','Tab0023_0022_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 1 fields are spread across document 5 in the order 2, 8, 7, 36, 80, 24, 4, 6.
        ' Field 80 pads to 0080 and field 36 to 0036 in the names.
        glbSQL += " values ('7','5','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','1','8','Tab0001_0008_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 2 fields 1 and 2 take suffix _1 here. The same pairs return near the end with
        ' suffix _2, so only nmCampoWord tells those rows apart.
        glbSQL += " values ('7','5','0','2','1','Tab0002_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','2','2','Tab0002_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','1','7','Tab0001_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','1','36','Tab0001_0036_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','1','80','Tab0001_0080_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','1','24','Tab0001_0024_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','1','4','Tab0001_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','1','6','Tab0001_0006_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Queries 4, 6 and 8 each contribute a single field to document 5, as 4/7, 6/2 and 8/5.
        glbSQL += " values ('7','5','0','4','7','Tab0004_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','6','2','Tab0006_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','8','5','Tab0008_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','2','4','Tab0002_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 2 field 34 pads to 0034. The padding width is four digits for both numbers, which
        ' fits values up to 9999, as the question row for document 1 shows.
        glbSQL += " values ('7','5','0','2','34','Tab0002_0034_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 35 field 1 is the last Tab row before the Rep block.
        glbSQL += " values ('7','5','0','35','1','Tab0035_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 36 rows use the prefix Rep instead of Tab. The padded query, padded field and
        ' ordinal are formed the same way as for the Tab rows.
        glbSQL += " values ('7','5','0','36','1','Rep0036_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','36','2','Rep0036_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','36','3','Rep0036_0003_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','36','4','Rep0036_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 36 fields are written in the order 1, 2, 3, 4, 9, 5, 10, 6, 7, 8, so fields 1
        ' through 10 each appear exactly once. Field 9 comes before 5 here, and field 10 pads to
        ' 0010.
        glbSQL += " values ('7','5','0','36','9','Rep0036_0009_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','36','5','Rep0036_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','36','10','Rep0036_0010_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','36','6','Rep0036_0006_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','36','7','Rep0036_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','36','8','Rep0036_0008_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 37 field 1 is written twice in a row, first as Tab0037_0001_1 and then as
        ' Tab0037_0001_2. The two rows share every column except nmCampoWord.
        glbSQL += " values ('7','5','0','37','1','Tab0037_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','37','1','Tab0037_0001_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','37','3','Tab0037_0003_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 23 fields 18 and 19 for document 5. Field 19 gets a second row immediately after,
        ' with suffix _2.
        glbSQL += " values ('7','5','0','23','18','Tab0023_0018_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','23','19','Tab0023_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','23','19','Tab0023_0019_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Query 37 field 4 is written with _1 here and with _2 after the two extra query 42 rows,
        ' so its two rows are not adjacent.
        glbSQL += " values ('7','5','0','37','4','Tab0037_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Second and third query 42 field 1 rows, with suffixes _2 and _3, completing the three
        ' written for document 5.
        glbSQL += " values ('7','5','0','42','1','Tab0042_0001_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','42','1','Tab0042_0001_3',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','37','4','Tab0037_0004_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' A closing group repeats pairs already written for document 5 (23/1, 23/22, 1/2, 2/1, 2/2
        ' and 1/4), each with suffix _2. Their _1 rows were written earlier in this routine.
        glbSQL += " values ('7','5','0','23','1','Tab0023_0001_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','23','22','Tab0023_0022_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','1','2','Tab0001_0002_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','2','1','Tab0002_0001_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','5','0','2','2','Tab0002_0002_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Last insert. Afterwards glbSQL still holds this statement, and the sub produces no
        ' result value, so a caller learns of success only by the routine returning normally.
        glbSQL += " values ('7','5','0','1','4','Tab0001_0004_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
