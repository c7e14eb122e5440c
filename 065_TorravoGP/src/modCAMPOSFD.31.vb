' Loads a fixed list of field mappings for document type 7 into the FD_FormataDocumentoCampoQuery
' table, one INSERT statement per row. Each row ties a document number and sequence to a query
' number, a field number within that query, a Word field name and a prompt text. The single method
' builds each statement in the shared glbSQL string, passes it to supExecutaSQL with the
' glbDataBaseODBC connection, and calls ApplicationExit6 when a call returns False. Rows are
' written in a fixed order, grouped by document number 2, then 4, 3 and 1.
Imports GP.Extensoes
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic

Partial Public Module modCAMPOSFD

#Region "ATUALIZAÇÃO FD_FormataDocumentoCampoQuery"
    ''' <summary>
    ''' Takes no arguments and returns nothing, and runs 67 INSERT statements one after another: 15
    ''' for document 2, 14 for document 4, 18 for document 3 and 20 for document 1. Every row has
    ''' cdTipoDocumento 7 and nrSequencia 0. The method does not check whether the rows already
    ''' exist, so whether a second run succeeds or duplicates data depends only on the table's own
    ''' constraints.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoCampoQuery4()
        ' glbSQL is shared state and is overwritten by plain assignment at the start of every
        ' block, so whatever a caller left in it is discarded here. The column list is repeated
        ' verbatim in each block, and each values clause must keep the same seven positions in the
        ' same order. A new column therefore means editing every block.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' Every nmCampoWord in this method follows one pattern: a prefix, the nrQuery padded to
        ' four digits, the nrCampo padded to four digits, then a numeric suffix. Here nrQuery 23
        ' becomes 0023 and nrCampo 1 becomes 0001, giving Tab0023_0001_1. A dsPergunta of a single
        ' space marks a row with no prompt. All values are written as quoted literals, so any new
        ' text containing an apostrophe must have it doubled.
        glbSQL += " values ('7','2','0','23','1','Tab0023_0001_1',' ')"
        ' The result is checked after every statement, so a failure stops the load at that exact
        ' row. Nothing in this method rolls back the rows inserted by earlier blocks, so a failed
        ' run can leave only part of the list in the table.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Failure is handled only by this call. There is no retry or message here, and if the
            ' call ends the process, none of the later blocks run.
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','23','7','Tab0023_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','23','16','Tab0023_0016_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','23','10','Tab0023_0010_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Query 4, field 15 gets suffix _2 in document 2, while document 1 further down inserts
        ' the same query and field as Tab0004_0015_1. The suffix is therefore not derived from the
        ' document number. When adding a row, copy the name used by existing rows rather than
        ' computing it.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','4','15','Tab0004_0015_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' This row and the later Tab0023_0019_2 row in the same document share every numeric
        ' column and differ only in nmCampoWord. One query field therefore feeds two Word fields,
        ' and the table must accept rows that match on all numeric columns.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','23','19','Tab0023_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','23','18','Tab0023_0018_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','23','15','Tab0023_0015_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Rows with nrQuery 9999 use the Dig prefix and are the only rows here with a real
        ' question in dsPergunta. The four Dig rows all have nrCampo 1 and differ only in the
        ' suffix (4, 6, 7, 8) and the prompt. The accented letter in this prompt must survive the
        ' connection's character encoding to be stored as written.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','9999','1','Dig9999_0001_4','INFORME O ÚLTIMO DIA TRABALHO DO SEGURADO')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' This row and the next two are identical apart from the suffix 6, 7 or 8. Each suffix
        ' yields a separate Word field that carries the same prompt text.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','9999','1','Dig9999_0001_6','Marque X')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','9999','1','Dig9999_0001_7','Marque X')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','9999','1','Dig9999_0001_8','Marque X')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','3','11','Tab0003_0011_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','3','13','Tab0003_0013_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' The second mapping of query 23, field 19 for document 2. It comes several rows after the
        ' _1 variant, so rows are not grouped by query or field inside a document.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','2','0','23','19','Tab0023_0019_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Document 4 starts here with 14 rows. Most of them use query 38, and queries 39 and 40
        ' appear only with the Rep prefix.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','23','1','Tab0023_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','23','19','Tab0023_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','38','3','Tab0038_0003_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','38','1','Tab0038_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Tab0038_0004_2 is inserted before Tab0038_0004_1 further down. Insert order does not
        ' follow the suffix, so nothing that reads the table can rely on insertion order to rank
        ' these two.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','38','4','Tab0038_0004_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','38','5','Tab0038_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','38','2','Tab0038_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' The prefix is not derived from any column value. In the shown rows, queries 35, 36, 39
        ' and 40 always use Rep, query 9999 uses Dig and every other query uses Tab. A new row for
        ' an existing query should reuse the prefix already used for that query.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','39','1','Rep0039_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','39','2','Rep0039_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' The first variant of query 38, field 4 for document 4. Together with the _2 row above,
        ' it gives this document two Word fields fed by the same query field.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','38','4','Tab0038_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','40','1','Rep0040_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','40','2','Rep0040_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','38','6','Tab0038_0006_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','4','0','38','8','Tab0038_0008_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Document 3 starts here with 18 rows, the second largest group. It maps queries 23, 1,
        ' 35, 36 and 37.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','23','1','Tab0023_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','35','1','Rep0035_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Query 36 is mapped for fields 1 through 8 in consecutive blocks, each with suffix 1. For
        ' field 5, for example, this gives Rep0036_0005_1.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','36','1','Rep0036_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','36','2','Rep0036_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','36','3','Rep0036_0003_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','36','4','Rep0036_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','36','5','Rep0036_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','36','6','Rep0036_0006_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','36','7','Rep0036_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','36','8','Rep0036_0008_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Like query 38 in document 4, query 37 field 1 is inserted with suffix _2 first and _1 in
        ' the next block. Both rows share every numeric column.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','37','1','Tab0037_0001_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','37','1','Tab0037_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','37','3','Tab0037_0003_2',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Query 23 fields 19 and 18 are inserted again here for document 3. Documents 2 and 1 also
        ' get both, while document 4 gets only field 19. Because nrDocumento is part of each row,
        ' every document needs its own copy of a mapping.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','23','19','Tab0023_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','23','18','Tab0023_0018_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','37','5','Tab0037_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','3','0','37','4','Tab0037_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Document 1 starts here with 20 rows, the largest group. It maps queries 1, 4, 33 and 23.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','2','Tab0001_0002_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','4','Tab0001_0004_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','4','7','Tab0004_0007_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','20','Tab0001_0020_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' The suffix _1 counterpart of the Tab0004_0015_2 row written for document 2. The same
        ' query field is named differently in each document.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','4','15','Tab0004_0015_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','19','Tab0001_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','4','19','Tab0004_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','4','11','Tab0004_0011_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','47','Tab0001_0047_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','24','Tab0001_0024_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','14','Tab0001_0014_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' The only row for query 33 in the whole list. By the naming pattern, nrQuery 33 and
        ' nrCampo 1 give Tab0033_0001_1.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','33','1','Tab0033_0001_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','22','Tab0001_0022_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' The highest field number in the list. Field 81 pads to 0081, giving Tab0001_0081_1, so
        ' four-digit padding covers every query and field number used here, 9999 included.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','1','81','Tab0001_0081_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','23','21','Tab0023_0021_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','23','5','Tab0023_0005_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','23','16','Tab0023_0016_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','23','10','Tab0023_0010_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' Field 19 of query 23 appears once per document in documents 1, 3 and 4, but twice in
        ' document 2 with suffixes _1 and _2.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','23','19','Tab0023_0019_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' The last statement in the list. After it succeeds the method returns, and glbSQL still
        ' holds this INSERT until some other code assigns to it.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL += " values ('7','1','0','23','18','Tab0023_0018_1',' ')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VBLibrary.VB6Methods.ApplicationExit6()
        End If

    End Sub
#End Region

End Module
