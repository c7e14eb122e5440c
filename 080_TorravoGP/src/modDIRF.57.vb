' Seeds the DirfVerbaTopico table with a fixed mapping of payroll item codes (cdVerba) to topic
' and subtopic codes, with one procedure per base year. Each procedure builds every INSERT by
' joining the shared glbSql1 column list with a glbSql2 VALUES clause. It passes that text to
' supCreateRecordset together with the company database and ODBC connection globals, the platform
' global and the Execute mode. The two procedures share only those globals and do not call each
' other, so either can run alone. The 2008 set is the 2007 set without the two topic 3, subtopic 1
' rows for codes 553 and 554.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Writes the 27 rows for base year 2007: four under topic 1, fifteen under topic 3, four under
    ''' topic 4 and four month-13 rows under topic 5. No existing rows are read or deleted first, so
    ''' whether a repeat call adds duplicate rows depends on the constraints of DirfVerbaTopico
    ''' itself.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2007_1()
        Dim f_Ok As Boolean

        'Tópico 1 - Rendimentos Tributáveis

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The column order in glbSql1 fixes the meaning of each VALUES position: base year,
        ' operation sign, month, topic, subtopic and item code. Here 2007, '+', 0, 1, 1, 3155
        ' places code 3155 under topic 1, subtopic 1 with month 0.
        glbSql2 = " VALUES(2007,'+',0,1,1,3155)"
        ' Every statement in both procedures goes through supCreateRecordset with the same
        ' arguments apart from the SQL text: the value 128, the company database and its ODBC
        ' connection globals, the Execute mode and glbPlataforma. f_Ok receives the negated return
        ' value and is overwritten by each following call.
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        ' glbSql1 and glbSql2 are shared globals, so both are rewritten before every call, and
        ' after the procedure returns they still hold the parts of its last statement.
        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Codes 527 and 528 go under topic 1, subtopic 2 here and again under topic 3, subtopic 2
        ' further down, so rows for one code can differ only in topic and subtopic.
        glbSql2 = " VALUES(2007,'+',0,1,2,527)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,1,2,528)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Code 531 is mapped twice for the year: here under topic 1, subtopic 6, and later under
        ' topic 3, subtopic 5.
        glbSql2 = " VALUES(2007,'+',0,1,6,531)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        'Tópico 3 - Deduções do Imposto

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 3 rows are grouped by subtopic in the order 2, 4, 1, then 5, not in numeric order.
        glbSql2 = " VALUES(2007,'+',0,3,2,527)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,2,528)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,2,553)"
        ' Codes 553 and 554 are listed here under subtopic 2 and, in 2007 only, a second time
        ' under subtopic 1 below.
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,2,554)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,4,450)"
        ' Subtopic 4 holds exactly two codes, 450 and 451, both with '+'.
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,4,451)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,1,3120)"
        ' Subtopic 1 opens with codes 3120 and 3121, both with '+'.
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,1,3121)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This row carries '-' in inOperacao, while every other row of topic 3, subtopic 1 carries
        ' '+', so 1377 is the one entry of that subtopic marked with the opposite sign.
        glbSql2 = " VALUES(2007,'-',0,3,1,1377)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,1,553)"
        ' These two subtopic 1 rows for 553 and 554 exist only in the 2007 procedure; in the 2008
        ' procedure subtopic 1 ends at code 1377.
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,1,554)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 5 mixes signs: 530, 531 and 1189 carry '+', while 561 carries '-'.
        glbSql2 = " VALUES(2007,'+',0,3,5,530)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,5,531)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Across all 27 rows for 2007, 1377 and 561 are the only two rows with '-'; each of them
        ' sits in topic 3.
        glbSql2 = " VALUES(2007,'-',0,3,5,561)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,5,1189)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        'Tópico 4 - Contribuição Previdenciária Complementar/Fapi

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' All four topic 4 rows use subtopic 6, sign '+' and month 0, for codes 524, 525, 510 and
        ' 536.
        glbSql2 = " VALUES(2007,'+',0,4,6,524)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,4,6,525)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,4,6,510)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,4,6,536)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        'Tópicos 13º Salário Tributável e IR sobre 13º Salário

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' These rows are the only ones with nrMes set to 13 instead of 0. They all go to topic 5,
        ' subtopic 3, covering codes 548 to 551 in the order 548, 549, 551, 550.
        glbSql2 = " VALUES(2007,'+',13,5,3,548)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,3,549)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,3,551)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
                  "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,3,550)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Writes the 25 rows for base year 2008 using the same statement shape and globals as the 2007
    ''' procedure, with 2008 as the first value of every VALUES clause. It matches the 2007 list row
    ''' for row, except that topic 3, subtopic 1 ends at code 1377 without the 553 and 554 entries,
    ''' giving thirteen topic 3 rows instead of fifteen.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2008_1()
        Dim f_Ok As Boolean

        'Tópico 1 - Rendimentos Tributáveis

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 1 keeps the 2007 mapping: 3155 under subtopic 1, 527 and 528 under subtopic 2, and
        ' 531 under subtopic 6.
        glbSql2 = " VALUES(2008,'+',0,1,1,3155)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,1,2,527)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,1,2,528)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,1,6,531)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        'Tópico 3 - Deduções do Imposto

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 3, subtopic 2 again lists 527, 528, 553 and 554, so for 2008 codes 553 and 554
        ' appear under topic 3 only here.
        glbSql2 = " VALUES(2008,'+',0,3,2,527)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,2,528)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,2,553)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,2,554)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,4,450)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,4,451)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 1 for 2008 holds three rows: 3120 and 3121 with '+', then 1377 with '-'.
        glbSql2 = " VALUES(2008,'+',0,3,1,3120)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,1,3121)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' As in 2007, 1377 is the only '-' row in subtopic 1, and it is also the last subtopic 1
        ' row for this year.
        glbSql2 = " VALUES(2008,'-',0,3,1,1377)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,5,530)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,5,531)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Code 561 keeps its '-' sign, so with 1377 it gives two '-' rows out of 25 for 2008.
        glbSql2 = " VALUES(2008,'-',0,3,5,561)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,3,5,1189)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        'Tópico 4 - Contribuição Previdenciária Complementar/Fapi

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The topic 4, subtopic 6 rows repeat the 2007 codes 524, 525, 510 and 536, changing only
        ' the year.
        glbSql2 = " VALUES(2008,'+',0,4,6,524)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,4,6,525)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,4,6,510)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',0,4,6,536)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        'Tópicos 13º Salário Tributável e IR sobre 13º Salário

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The month-13 rows repeat the 2007 codes 548, 549, 551 and 550 under topic 5, subtopic 3.
        ' Because they are the last statements, glbSql1 and glbSql2 keep the text of the 550
        ' insert when the procedure returns.
        glbSql2 = " VALUES(2008,'+',13,5,3,548)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',13,5,3,549)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',13,5,3,551)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(" & _
        "dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2008,'+',13,5,3,550)"
        f_Ok = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

    End Sub

End Module
