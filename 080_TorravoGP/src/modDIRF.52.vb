' Seeds the DirfVerbaTopico table with a fixed set of rows, one INSERT at a time, for base years
' 1999 and 2000. Each row ties a verba code to a topic and subtopic under a base year, with an
' operation sign and a month number. Every statement is built in the shared glbSql1 and glbSql2
' globals and handed to supCreateRecordset from SULibrary with the same database arguments. The
' routine takes no input and returns nothing. Control runs straight down the list with no
' branching between rows.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Writes 50 rows: 28 for 1999 followed by 22 for 2000. No existence check or delete runs
    ''' first, so whether a second call duplicates rows or is refused depends on the table's own
    ''' keys, not on this code. The procedure overwrites glbSql1 and glbSql2, so any caller holding
    ''' a statement in them loses it.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico1()
        ' The column list sits in glbSql1 and the literal values in glbSql2, and the two are
        ' joined in the call. For this first row that gives INSERT INTO
        ' DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba)
        ' VALUES(1999,'+',0,1,1,3155), where the doubled space between the parts is legal SQL.
        ' Values are positional, so a new row must keep the order year, sign, month, topic,
        ' subtopic, verba.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,1,1,3155)"
        ' The call's result is tested but the If body is empty, so a False outcome is ignored and
        ' the next insert runs regardless. The same pattern repeats for every row below, always
        ' with the ParamCommandRecordset kind and the same database globals.
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        ' Subtopic 2 of topic 1 gets two verbas, 528 and 527, as separate rows. A subtopic
        ' collects as many verba rows as are inserted for it.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,1,2,528)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,1,2,527)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,1,6,531)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        ' Topic 6 appears only in this row, since the 2000 list below has no topic 6 entry.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,6,1,129)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,1,3121)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,1,3120)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' Under 1999 the topic 5 rows carry nrMes 0, including subtopic 3 with verba 548. The 2000
        ' rows for topic 5 subtopic 3 near the end use nrMes 13 instead.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,5,3,548)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,5,4,526)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,5,4,552)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,5,4,1158)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,5,5,529)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        ' Verba 528 already went into topic 1 subtopic 2 above and goes into topic 3 subtopics 2
        ' and 6 here and below. One verba may therefore sit under several topic and subtopic pairs
        ' in the same year.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,2,528)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,2,554)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,2,527)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,2,553)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        ' Topic 4 rows for 1999 use subtopics 1, 3 and 7. The 2000 list maps topic 4 only through
        ' subtopic 6.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,4,1,501)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,4,3,16)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,4,7,15)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,4,7,500)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        ' The rows are not grouped by topic: topic 3 entries are spread across the list,
        ' interleaved with topics 4 and 5. Nothing in this routine relies on their order.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,5,530)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,5,531)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,6,527)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,6,528)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,6,553)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,6,554)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' Verba 1158 appears under topic 5 subtopic 4 and here under topic 3 subtopic 6, both in
        ' 1999, and in no 2000 row.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,3,6,1158)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        ' This is the last 1999 row. Verba 3183 is inserted only here, so 2000 has no mapping for
        ' it.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(1999,'+',0,5,1,3183)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' From here each row carries dtAnoBase 2000. The 2000 set is written out in full rather
        ' than derived from 1999. Rows shared by both years, such as topic 1 subtopic 1 with verba
        ' 3155, are therefore inserted once per year, and a change to one year's mapping does not
        ' carry over to the other.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,1,1,3155)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' The pair 527 and 528 for topic 1 subtopic 2 is inserted in the opposite order from 1999,
        ' with no effect inside this routine.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,1,2,527)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,1,2,528)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,1,6,531)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,2,527)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,2,528)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,2,553)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,2,554)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' Topic 3 subtopic 4 receives verbas 450, 451 and 452 only in 2000. No 1999 row uses this
        ' subtopic.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,4,450)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,4,451)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,4,452)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' Verbas 3120 and 3121 map to topic 3 subtopic 1 in both years, here again in reversed
        ' order relative to 1999.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,1,3120)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,1,3121)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,5,530)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,5,531)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' This is the only row with inOperacao '-', since every other row uses '+'. It shares
        ' topic 3 subtopic 5 with verbas 530 and 531 inserted just above. That subtopic therefore
        ' holds two '+' verbas and one '-' verba for 2000.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'-',0,3,5,561)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,4,6,524)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If



        ' This is the second topic 4 row for 2000, sharing subtopic 6 with verba 524.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,4,6,525)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' The last four rows are the only ones with nrMes 13, since every earlier row uses 0. All
        ' four map to topic 5 subtopic 3 in 2000, with verbas 548, 549, 551 and 550.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,3,548)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,3,549)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,3,551)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If


        ' This is the final insert. The procedure ends without any commit, close or status return
        ' of its own, so whatever supCreateRecordset does with each statement is all that
        ' persists.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,3,550)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ParamCommandRecordset, glbPlataforma) Then
        End If
    End Sub

End Module
