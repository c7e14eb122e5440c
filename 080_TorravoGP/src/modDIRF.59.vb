' Seeds the DirfVerbaTopico table with fixed rows for base year 2004, one INSERT per row. Each row
' pairs a verba code with a topic and subtopic, a month value (13 or 0) and a sign ('+' or '-').
' Every statement is built in the shared globals glbSql1 and glbSql2 and sent through
' supCreateRecordset against the company database. The calls run strictly in order. Nothing reads
' any row back.
Imports SULibrary
Imports SULibrary.modSUExec
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTexto
Imports SULibrary.frmSUMensagem
Imports GP.modComum
Imports VB = Microsoft.VisualBasic

Partial Module modDIRF

    ''' <summary>
    ''' Runs a fixed list of INSERTs with no parameters and no branching. Nothing checks for
    ''' existing rows, so a second call submits the same rows again; whether they are accepted
    ''' depends on the table's own constraints. The outcome of each supCreateRecordset call leads to
    ''' no action, so later inserts run whether or not an earlier one succeeded.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2004_2()
        ' glbSql1 and glbSql2 are module-level shared strings that every statement overwrites.
        ' When the sub returns they still hold the last INSERT, and any caller relying on their
        ' earlier contents sees that text instead.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' glbSql1 ends with a space and glbSql2 starts with one. The joined text is therefore
        ' "...cdSubTopico,cdVerba)  VALUES(2004,'+',13,5,3,567)", and the doubled space is
        ' harmless SQL whitespace.
        glbSql2 = " VALUES(2004,'+',13,5,3,567)"

        ' Every call in this sub passes the same arguments apart from the SQL text. These are the
        ' literal 128, the company database and its ODBC name, a forward-only recordset type and
        ' glbPlataforma. The boolean result only feeds an empty If block.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,3,568)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        ' Subtopic 4 of topic 5 collects verbas 526, 552, 1299 and 1377, all with '+'. Verbas 526
        ' and 1299 also appear later under subtopic 1 with '-'. Changing one of these codes here
        ' without the matching row there breaks that pairing.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,4,526)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,4,552)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,4,1299)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,4,1377)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        'TITULAR
        '-------------------------------------------------------------------
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' These rows use month 0 under topic 3, subtopic 6, while every other row in this sub uses
        ' month 13. Copying a row between groups therefore also needs its month value changed.
        glbSql2 = " VALUES(2004,'+',0,3,6,527)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,6,528)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,6,553)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,6,554)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,6,1158)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,6,1197)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        '-------------------------------------------------------------------
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verbas 567 and 568 were already inserted under topic 5, subtopic 3. They are added again
        ' here under subtopic 1, so the same verba deliberately maps to two subtopics.
        glbSql2 = " VALUES(2004,'+',13,5,1,548)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,1,549)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,1,550)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,1,551)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,1,567)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,1,568)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The sign column carries the operation: '-' marks a verba to subtract within topic 5,
        ' subtopic 1. Verbas 526, 1299 and 529 get '-' here, while 526 and 1299 are '+' under
        ' subtopic 4.
        glbSql2 = " VALUES(2004,'-',13,5,1,526)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'-',13,5,1,1299)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'-',13,5,1,529)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 556 is '+' under subtopic 1 but '-' under subtopic 5 below. This mirrors verba
        ' 529, which is '-' here and '+' there.
        glbSql2 = " VALUES(2004,'+',13,5,1,556)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        'Dependente
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 5 holds just two rows that swap the signs used in subtopic 1. In this example,
        ' 529 changes from '-' to '+' and 556 from '+' to '-'.
        glbSql2 = " VALUES(2004,'+',13,5,5,529)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the final statement, so glbSql1 and glbSql2 keep this INSERT's text after the
        ' sub ends.
        glbSql2 = " VALUES(2004,'-',13,5,5,556)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
        End If

    End Sub

End Module
