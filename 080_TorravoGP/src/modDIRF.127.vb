' Writes a fixed set of rows into the DirfVerbaTopico table for base year 2010. Each row links one
' verba code to a topic and subtopic, with a sign in inOperacao and a month in nrMes. Every row is
' built by loading the module-wide glbSql1 and glbSql2 strings and passing their concatenation to
' supCreateRecordset in Execucao mode against the company database. The statements run one after
' another, with no check for rows already present and no error handling of their own. Calling the
' routine a second time therefore tries to insert the same rows again.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no input, and all 25 rows are literals. A different year or mapping means editing the
    ''' values here or writing another routine.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2010_1()

        ' glbSql1 and glbSql2 are shared globals that are overwritten before each statement. After
        ' this routine returns, anything else that reads them sees only the last insert.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,1,1,3155)"
        ' The concatenation gives the full statement; for example, this first pair yields INSERT
        ' INTO DirfVerbaTopico(...) VALUES(2010,'+',0,1,1,3155). The doubled space where the two
        ' parts meet does not affect the SQL.
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,1,2,527)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,1,2,528)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Verba 531 is mapped here to topic 1 subtopic 6 and again further down to topic 3
        ' subtopic 5.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,1,6,531)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Topic 3 begins here. Verbas 527 and 528 appear under topic 3 subtopic 2 as well as under
        ' topic 1 subtopic 2 above, so the same verba can feed more than one topic.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,2,527)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,2,528)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,2,553)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,2,554)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Subtopic 4 of topic 3 receives only verbas 450 and 451.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,4,450)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,4,451)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,1,3120)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,1,3121)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' This row differs from its neighbours only in the sign: in topic 3 subtopic 1, verba 1377
        ' is stored with '-' while 3120 and 3121 carry '+'.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'-',0,3,1,1377)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,5,530)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,5,531)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' The same pattern appears in topic 3 subtopic 5, where 561 is the single '-' entry among
        ' 530, 531 and 1189.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'-',0,3,5,561)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,3,5,1189)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Topic 4 uses only subtopic 6, with verbas 524, 525, 510 and 536, all with '+'.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,4,6,524)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,4,6,525)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,4,6,510)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',0,4,6,536)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' These last four rows use nrMes 13, while every earlier row uses 0. All four share topic
        ' 5 subtopic 3 and the '+' sign.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,3,548)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,3,549)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,3,551)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Verba 550 is inserted after 551. Each statement is independent, so the order here
        ' changes only the sequence of execution.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2010,'+',13,5,3,550)"
        supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

End Module
