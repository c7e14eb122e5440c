' Inserts a fixed list of rows into FD_FormataDocumentoCampoQuery, one INSERT statement at a time,
' all for document type 5 across several document numbers. Atualiza_FD_FormataDocumentoCampoQuery2
' builds each statement in the shared glbSQL variable and passes it with glbDataBaseODBC to
' supExecutaSQL. Whenever that call reports failure, it calls VB6Methods.ApplicationExit6. Each
' row links a document to a query number, a field number and a placeholder name in nmCampoWord
' that is built from those two numbers. Rows for query 9999 also carry a prompt text in
' dsPergunta. Nothing is read back from the database, and no row's values depend on an earlier
' row.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports SULibrary
Imports VBLibrary
Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Runs 67 inserts from top to bottom with no loop or table of values. To add, drop or reorder
    ''' a row, edit its pair of glbSQL lines together with the check that follows them. The sub
    ''' takes no arguments and returns nothing. Its only effects are the statements it sends and,
    ''' after a failed statement, the call to VB6Methods.ApplicationExit6. Nothing here checks for
    ''' rows already present, so calling it twice sends every statement again. Whether that gives
    ''' duplicates or errors depends on the table's own keys and constraints.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoCampoQuery2()


        ' Every statement lists the same seven columns in the same order, and every value is a
        ' quoted string literal, including the numeric-looking ones; the database converts them to
        ' the column types. Across the whole sub, cdTipoDocumento is always '5' and nrSequencia is
        ' always '0'. Only nrDocumento, nrQuery, nrCampo, nmCampoWord and dsPergunta vary.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        ' nmCampoWord is built as Tab, the query number padded to four digits, an underscore, the
        ' field number padded to four digits, another underscore and an occurrence suffix. Here
        ' query 20 and field 6 give Tab0020 and 0006, and suffix 2 gives Tab0020_0006_2. For every
        ' Tab row, dsPergunta is a single space rather than an empty string.
        glbSQL = glbSQL & " values ('5','1','0','20','6','Tab0020_0006_2',' ')"

        ' Each new assignment overwrites glbSQL, so a statement has to be executed before the next
        ' one is built. The 0 and glbDataBaseODBC arguments are the same in every call in this
        ' sub. The If Not form treats any false result from supExecutaSQL as a failed insert.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Nothing in this sub retries a failed statement or undoes earlier inserts, because no
            ' transaction is opened or rolled back here. If ApplicationExit6 returns, execution
            ' carries on with the next insert.
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','8','Tab0020_0008_2',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' For document 1, fields 1, 5, 6 and 8 of query 20 repeat in groups, and each group uses
        ' the next suffix: the rows from here use suffix 3, and later ones use 4 and then 5.
        ' Within each field the suffix is the only value that tells these rows apart, since
        ' nrDocumento, nrSequencia, nrQuery and nrCampo stay the same.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','1','Tab0020_0001_3',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','5','Tab0020_0005_3',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','6','Tab0020_0006_3',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','8','Tab0020_0008_3',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','1','Tab0020_0001_4',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','5','Tab0020_0005_4',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','6','Tab0020_0006_4',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','8','Tab0020_0008_4',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Last group for query 20, suffix 5. Fields 6 and 8 have suffixes 2 to 5 and fields 1 and
        ' 5 have suffixes 3 to 5, so several placeholders map back to one field. For example,
        ' Tab0020_0001_3, Tab0020_0001_4 and Tab0020_0001_5 all stand for query 20, field 1.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','1','Tab0020_0001_5',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','5','Tab0020_0005_5',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','6','Tab0020_0006_5',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','20','8','Tab0020_0008_5',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Document 1 also takes field 19 of query 23. Rows are not grouped by query, so this same
        ' query 23, field 19 row recurs for documents 2 and 4 with the same placeholder,
        ' Tab0023_0019_1.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','23','19','Tab0023_0019_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Query 9999 rows differ from Tab rows: the placeholder starts with Dig, nrCampo is 1, and
        ' dsPergunta holds prompt text instead of a space. Each document with a 9999 row (1, 2, 4,
        ' 7 and 8) has exactly one. Document 1 uses suffix 2 here (Dig9999_0001_2), while the
        ' others use suffix 1.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','1','0','9999','1','Dig9999_0001_2','Informe a Data de Emissão do Acordo')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Rows for document 2 start here. nrDocumento is the second value in the list, so moving a
        ' row to another document means changing only that literal.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','2','0','1','2','Tab0001_0002_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','2','0','1','14','Tab0001_0014_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','2','0','1','15','Tab0001_0015_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','2','0','1','22','Tab0001_0022_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Query 23, field 1 is sent for documents 2, 4 and 8, each time as Tab0023_0001_1.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','2','0','23','1','Tab0023_0001_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','2','0','23','19','Tab0023_0019_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' The prompt text sits inside single quotes in the SQL literal, so any apostrophe added to
        ' a prompt would need to be doubled to keep the statement valid.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','2','0','9999','1','Dig9999_0001_1','Informe a Data da Autorização de Descontos')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Document 2 lists query 1, field 2 twice: once as Tab0001_0002_1 and again here as
        ' Tab0001_0002_2. The two rows differ only in the suffix, and document 6 repeats the same
        ' pair.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','2','0','1','2','Tab0001_0002_2',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Rows for document 4 start here and run through its 9999 prompt: fourteen inserts mixing
        ' queries 1, 4, 7, 23 and 9999.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','23','1','Tab0023_0001_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','1','2','Tab0001_0002_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','1','14','Tab0001_0014_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','1','15','Tab0001_0015_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','1','22','Tab0001_0022_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Field 26 of query 1 appears only for document 4 in this sub.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','1','26','Tab0001_0026_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Query 7 appears only once in the sub, as field 2 for document 4.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','7','2','Tab0007_0002_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','23','16','Tab0023_0016_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Query 4 rows start here for document 4. Fields 6, 15 and 13 of query 4 are also sent for
        ' document 7, and field 13 for document 6.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','4','6','Tab0004_0006_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','4','15','Tab0004_0015_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','23','19','Tab0023_0019_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','23','18','Tab0023_0018_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','4','13','Tab0004_0013_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','4','0','9999','1','Dig9999_0001_1','Informe a Data da Declaração de Dependente de IR')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Rows for document 6 come before those for document 5, so the document order in the sub
        ' is 1, 2, 4, 6, 5, 7, 8. Because each statement stands alone, this order matters only for
        ' which rows are already written when a statement fails.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','6','0','1','2','Tab0001_0002_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','6','0','4','13','Tab0004_0013_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Query 2 rows occur for documents 5, 6, 7 and 8. The placeholder Tab0002_0004_1 comes
        ' from query 2 padded to 0002 and field 4 padded to 0004.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','6','0','2','4','Tab0002_0004_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','6','0','2','1','Tab0002_0001_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','6','0','1','2','Tab0001_0002_2',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Document 5 holds six rows from queries 1 and 2 and, like document 6, has no query 9999
        ' prompt.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','5','0','2','1','Tab0002_0001_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','5','0','1','2','Tab0001_0002_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','5','0','1','14','Tab0001_0014_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','5','0','1','15','Tab0001_0015_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','5','0','1','22','Tab0001_0022_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','5','0','2','4','Tab0002_0004_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','1','2','Tab0001_0002_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','2','1','Tab0002_0001_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Fields 7 and 11 of query 4 are sent only for document 7.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','4','7','Tab0004_0007_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','4','15','Tab0004_0015_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','4','13','Tab0004_0013_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','4','11','Tab0004_0011_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','4','6','Tab0004_0006_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Document 7 repeats query 4, field 13 as a second placeholder, Tab0004_0013_2, besides
        ' Tab0004_0013_1 sent a few rows earlier. The two rows are not adjacent, so a search by
        ' query and field finds both.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','4','13','Tab0004_0013_2',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','7','0','9999','1','Dig9999_0001_1','Informe a Data da Declaração do Vale Transporte')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Rows for document 8 run to the end of the sub, nine in all. Its 9999 row comes third
        ' rather than last. nrSequencia stays '0' on each row, so nothing in the inserted values
        ' records where a row stood in this list.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','23','1','Tab0023_0001_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','23','16','Tab0023_0016_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Unlike the other 9999 prompts, this prompt text names a number rather than a date. It is
        ' still stored in dsPergunta, and like every other column the value is sent as a string.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','9999','1','Dig9999_0001_1','Número de Ordem da Ficha de Registro')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','1','2','Tab0001_0002_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','2','1','Tab0002_0001_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','1','5','Tab0001_0005_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' Document 8 adds fields 4 and 5 of query 1, which appear for no other document in this
        ' sub.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','1','4','Tab0001_0004_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','1','14','Tab0001_0014_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        ' This is the last insert. The sub then ends without a count or status, so a caller can
        ' tell that every statement succeeded only because the sub returned without reaching
        ' ApplicationExit6.
        glbSQL = " INSERT INTO FD_FormataDocumentoCampoQuery (cdTipoDocumento,nrDocumento,nrSequencia,nrQuery,nrCampo,nmCampoWord,dsPergunta)"
        glbSQL = glbSQL & " values ('5','8','0','1','15','Tab0001_0015_1',' ')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
