' Seeds the DirfVerbaTopico table for one base year by running a fixed series of INSERT
' statements. Each statement links a payroll item code (cdVerba) to a topic and subtopic, with a
' sign and a month. The single sub builds every statement in the shared module-level strings
' glbSql1 and glbSql2 and passes their concatenation to supCreateRecordset against the company
' database. No statement reads the result of another, so the order only decides the order in which
' rows are sent.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL

Partial Module modDIRF

    ''' <summary>
    ''' parAno becomes the dtAnoBase value of every row. Because it is a Short, it goes into the SQL
    ''' as plain digits with no quotes. Nothing here checks for rows already present for that year,
    ''' so each call sends all 25 inserts again.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico_Apos2013_1(parAno As Short)

        ' glbSql1 is a shared global that is reassigned before every insert. Whatever it held
        ' before the call is overwritten, and after the call it still holds this column list.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Values follow the column list above: year, sign, month, topic, subtopic, verba. For
        ' parAno = 2014 the text sent is INSERT INTO DirfVerbaTopico(...)
        ' VALUES(2014,'+',0,1,1,3155).
        glbSql2 = " VALUES(" & parAno & ",'+',0,1,1,3155)"
        ' Every insert calls supCreateRecordset with the same arguments: the option 128, the
        ' company database and its ODBC connection, the SQL Server recordset type and the current
        ' platform.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        ' Verbas 527 and 528 are mapped here to topic 1 subtopic 2 and again further down to topic
        ' 3 subtopic 2, so one verba can feed more than one topic.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,1,2,527)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,1,2,528)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        ' Verba 531 is also listed twice, under topic 1 subtopic 6 here and under topic 3 subtopic
        ' 5 later.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,1,6,531)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        ' Topico 3
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 3 rows span subtopics 1, 2, 4 and 5, and all of them keep month 0.
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,2,527)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,2,528)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,2,553)" 'PREV DED RRA - 13o.SALARIO
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,2,554)" 'PREV DED RRA 13o.SALARIO
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        'Quadro 6 - Prev Privada e Fapi.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,4,450)" 'Plano de Previdencia Privada Rubrica
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,4,451)" 'Plano de Previdencia Privada Dirf
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The two '+' rows here and the '-' row below share topic 3 subtopic 1, which shows that
        ' inOperacao is set per verba and not per subtopic.
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,1,3120)" 'Deduções de 1% (D)ependentes
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,1,3121)" 'Deduções de 1% Menor
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is one of only two rows inserted with '-'. The other is verba 561 under topic 3
        ' subtopic 5.
        glbSql2 = " VALUES(" & parAno & ",'-',0,3,1,1377)" 'Pensão Alimentícia
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,5,530)" 'IRRF sobre 13o. Salário
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,5,531)" 'Compensações sobre 13o. Salário
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 5 of topic 3 mixes '+' verbas 530, 531 and 1189 with this single '-' verba.
        glbSql2 = " VALUES(" & parAno & ",'-',0,3,5,561)" 'DeducõesDestes Rendimentos
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,3,5,1189)" 'Deduções de 1% (D)ependentes Proprio 13o.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        ' Ajustes anuais
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' All four topic 4 rows go to subtopic 6 with '+' and month 0.
        glbSql2 = " VALUES(" & parAno & ",'+',0,4,6,524)" 'Imposto Devido sobre Rendimentos Tributáveis Maior IR(+)
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,4,6,525)" 'Redução de Imposto sobre Rendimentos Tributáveis Maior IR(-)
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,4,6,510)" 'IRRF sobre Complementação de Aposentadoria
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',0,4,6,536)" 'Imposto Retido na Fonte Férias
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        ' Topico 5
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 5 rows are the only ones written with nrMes 13 instead of 0, and all of them use
        ' subtopic 3 with '+'.
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,3,548)" 'PREV DED RRA - FERIAS
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,3,549)" 'PREV DED RRA - 13o.SALARIO
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,3,551)" 'PENSÃO ALIMENTÍCIA
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

        ' I-19 2019
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This last insert adds verba 550 to the same topic 5 subtopic 3 group, so that group ends
        ' with four verbas: 548, 549, 551 and 550.
        glbSql2 = " VALUES(" & parAno & ",'+',13,5,3,550)" 'PREV DED RRA - 13o.SALARIO
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQLServer, glbPlataforma)

    End Sub

End Module
