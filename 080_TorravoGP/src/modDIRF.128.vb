' Seeds the DirfVerbaTopico table with fixed mappings for base year 2010. Each row ties a verba
' code to a topic and subtopic, with a '+' or '-' operation and a month value. The single sub
' builds every INSERT by putting a shared column list in glbSql1 and a literal VALUES clause in
' glbSql2. It then passes their concatenation to supCreateRecordset from SULibrary for direct
' execution against the company database. Statements run one after another in the order written,
' and nothing in the sub reads or removes existing rows first. The SQL text lives in module-wide
' globals rather than locals, so code that reads glbSql1 or glbSql2 afterwards sees the last
' statement built here.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing. Every value comes from the literals below, and the
    ''' connection details come from the globals glbDataBaseEmpresa, glbDatabaseEmpresaODBC and
    ''' glbPlataforma.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2010_2()

        ' Declared Integer despite the lng prefix; each supCreateRecordset call below writes its
        ' return value here, replacing the previous one.
        Dim lngReturn As Integer

        ' Every statement repeats this exact column list, so the six values in each VALUES clause
        ' must keep this order: base year, operation sign, month, topic, subtopic, verba.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Only inOperacao is written as a quoted text literal; the other five values are bare
        ' numbers. The leading space keeps the joined SQL valid even if the column list lost its
        ' trailing space.
        glbSql2 = " VALUES(2010,'+',13,5,3,567)"
        ' The arguments are the whole statement, 128, the two company database settings, the
        ' dbExecuteDirect member of TipoRecordset and the platform global; every insert in this
        ' sub passes the same argument list.
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verbas 567 and 568 are added as a pair here under topic 5 subtopic 3, and again together
        ' under 5/1 further down.
        glbSql2 = " VALUES(2010,'+',13,5,3,568)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1377 appears in several groups with different signs: '-' here under 5/3, '+' under
        ' 5/4 and under topic 4 subtopic 1, and '-' again under 5/1. One code can therefore be
        ' counted in several places with either sign.
        glbSql2 = " VALUES(2010,'-',13,5,3,1377)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 5 subtopic 4 holds only '+' rows, for verbas 526, 552, 1299 and 1377.
        glbSql2 = " VALUES(2010,'+',13,5,4,526)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,4,552)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,4,1299)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,4,1377)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Rows for topics 3 and 4 use nrMes 0, while every topic 5 row in this sub uses 13; keep
        ' that pattern when adding a row to an existing group.
        glbSql2 = " VALUES(2010,'+',0,3,6,527)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,6,528)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,6,553)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,6,554)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,6,1158)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,6,1197)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 5 subtopic 1 is the largest group. It has seven '+' rows, for 548 to 551, 567, 568
        ' and 556. It also has eight '-' rows, for 526, 1299, 529, 552, 1377, 452, 455 and 458,
        ' spread over this block and the end of the sub.
        glbSql2 = " VALUES(2010,'+',13,5,1,548)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,1,549)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,1,550)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,1,551)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,1,567)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,1,568)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 526 is subtracted here under 5/1 but added under 5/4 and 5/7, so each group
        ' carries its own sign for the same code.
        glbSql2 = " VALUES(2010,'-',13,5,1,526)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'-',13,5,1,1299)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'-',13,5,1,529)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,1,556)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verbas 529 and 556 form a mirrored pair: 529 is '-' under 5/1 and '+' under 5/5, while
        ' 556 is '+' under 5/1 and '-' under 5/5.
        glbSql2 = " VALUES(2010,'+',13,5,5,529)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'-',13,5,5,556)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1158 is added under topic 3 both in subtopic 6 and here in subtopic 7, each time
        ' with month 0.
        glbSql2 = " VALUES(2010,'+',0,3,7,1158)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1299 follows the same split as 526: '+' under 5/4 and 5/6, '-' under 5/1.
        glbSql2 = " VALUES(2010,'+',13,5,6,1299)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,7,526)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,7,552)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 452 is added here under 5/9 and subtracted under 5/1 near the end of the sub.
        glbSql2 = " VALUES(2010,'+',13,5,9,452)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the only topic 4 row in this sub, and it uses month 0 like the topic 3 rows.
        glbSql2 = " VALUES(2010,'+',0,4,1,1377)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Rows from here to the end all add '-' entries to topic 5 subtopic 1, extending the 5/1
        ' group begun earlier. A row's position in the sub does not change the values it inserts.
        glbSql2 = " VALUES(2010,'-',13,5,1,552)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1377 now has four rows in this sub: '-' under 5/3, '+' under 5/4, '+' under 4/1,
        ' and this '-' under 5/1.
        glbSql2 = " VALUES(2010,'-',13,5,1,1377)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'-',13,5,1,452)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verbas 455 and 458 appear only in this closing 5/1 '-' group. The other codes near the
        ' end also appear in other groups.
        glbSql2 = " VALUES(2010,'-',13,5,1,455)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'-',13,5,1,458)"
        lngReturn = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecuteDirect, glbPlataforma)

    End Sub

End Module
