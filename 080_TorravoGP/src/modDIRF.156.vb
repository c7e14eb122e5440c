' Seeds the DirfVerbaTopico table for one base year with a fixed set of rows, each linking a verba
' code to a topic and subtopic with a '+' or '-' operation and an nrMes of 0 or 13. The single
' routine builds each INSERT by joining the shared globals glbSql1 (column list) and glbSql2
' (VALUES clause), then runs it through supCreateRecordset against the company database in Execute
' mode. The routine does not check for existing rows, so calling it twice for the same year sends
' every INSERT again. It also does not group the statements, so each one is issued on its own, in
' order.
Imports SULibrary
Imports SULibrary.modSUSQL

Partial Module modDIRF

    ''' <summary>
    ''' parAno is joined into each VALUES clause as a bare number, with no quotes. For parAno = 2014
    ''' the first statement is "INSERT INTO
    ''' DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba)
    ''' VALUES(2014,'+',13,5,3,567)". Every row written here shares that dtAnoBase.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico_Apos2013_2(ByVal parAno As Short)

        '- Verbas Abonadas - Apos a entrada do eSocial ano 2014 DARF calculado não abono

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The column order in glbSql1 sets the order of values here: base year, operation sign,
        ' nrMes, topic, subtopic, verba.
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,3,567)"
        ' The same argument list is repeated for every statement: the text, 128, the company
        ' database and its ODBC name, TipoRecordset.Execute and glbPlataforma. Only the SQL text
        ' changes from call to call.
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,3,568)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' A verba can sit in several topics with different signs. 1377 is subtracted in topic 5/3
        ' here, but added in 5/4, added in topic 4/1 with nrMes 0, and subtracted again in 5/1
        ' further down.
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,3,1377)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' The topic 5, subtopic 4 block adds 526, 552, 1299 and 1377. All four reappear with '-'
        ' in subtopic 5/1, so the same code is counted in one subtopic and taken off in the other.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,4,526)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,4,552)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' 1299 is added both here and in subtopic 5/6 below, so one verba may feed more than one
        ' subtopic with the same sign.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,4,1299)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,4,1377)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' This block uses nrMes 0, not 13, under topic 3, subtopic 6, and adds six verbas in a
        ' row. 1158 appears again under subtopic 3/7 below.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,6,527)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,6,528)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,6,553)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,6,554)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,6,1158)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,6,1197)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' Topic 5, subtopic 1 collects the largest set of rows, mixing additions and subtractions.
        ' Its entries continue after the 5/5 to 5/9 blocks, from the 552 row onward.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,1,548)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,1,549)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,1,550)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,1,551)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,1,567)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,1,568)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The '-' rows in 5/1 remove verbas that other 5/x subtopics add: 526 and 1299 are added
        ' in 5/4, and 529 is added in 5/5.
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,526)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,1299)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,529)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' 556 is added here in 5/1 but subtracted in 5/5 just below, which is the reverse of how
        ' 529 is signed across the same two subtopics.
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,1,556)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' Subtopic 5/5 holds only the pair 529 '+' and 556 '-', the mirror image of their signs in
        ' 5/1.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,5,529)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,5,556)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' This row is the only one for topic 3, subtopic 7, and reuses 1158 from the 3/6 block.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,7,1158)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' The sole row for subtopic 5/6 adds 1299, which is also added in 5/4 and subtracted in
        ' 5/1.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,6,1299)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' Subtopic 5/7 repeats the 526 and 552 additions already made in 5/4.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,7,526)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,7,552)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' 452 is added under 5/9 and then subtracted in 5/1 a few statements later.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,9,452)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' Topic 4, subtopic 1 uses nrMes 0 and adds 1377. The rows after it go back to topic 5,
        ' subtopic 1 with nrMes 13.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,4,1,1377)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        ' These five '-' rows extend the 5/1 subtractions to 552, 1377, 452, 455 and 458. Of
        ' these, 455 and 458 are not added under any other topic in this routine.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,552)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,1377)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,452)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,455)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,458)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' 1450 gets three rows with different keys: added under 4/3 (nrMes 0), then subtracted
        ' under 3/1 (nrMes 0) and under 5/1 (nrMes 13).
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,4,3,1450)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' This row is the only one for topic 3, subtopic 1, and it is a subtraction.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',0,3,1,1450)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' The last statement executed; after it, glbSql2 still holds " VALUES(" followed by the
        ' year and ",'-',13,5,1,1450)".
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'-',13,5,1,1450)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

    End Sub

End Module
