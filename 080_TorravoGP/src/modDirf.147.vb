' Seeds the DirfVerbaTopico table with a fixed set of rows for base year 2012. Each row links one
' cdVerba code to a cdTopico/cdSubTopico pair, with a '+' or '-' operation and a month number. The
' single routine repeats one pattern: it writes the column list into the shared glbSql1 and the
' literal VALUES tuple into glbSql2. It then passes their concatenation to
' modSUSQL.supCreateRecordset in Executar mode, using the company database and ODBC connection
' globals. Statements run strictly one after another, and the result of one call has no effect on
' whether the next one runs.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing, and every value is a literal, so changing the
    ''' mapping means editing or adding VALUES tuples here. It does not look for existing rows
    ''' first, so each call issues all 25 inserts again.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2012_1()

        ' glbSql1 and glbSql2 are shared variables that are overwritten before every call. The
        ' column order here must match the tuple order in glbSql2. After the routine ends, both
        ' still hold the last statement.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,1,1,3155)"
        ' The call's Boolean result is tested, but the Then branch is empty, so a False return is
        ' passed over and the next insert still runs. The 128 and the connection arguments are
        ' passed unchanged on every call.
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        ' Verbas 527 and 528 are mapped to topic 1 subtopic 2 here and again to topic 3 subtopic 2
        ' below, so one cdVerba can appear under several topic pairs within the same year.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,1,2,527)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,1,2,528)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 531 goes under topic 1 subtopic 6 here and under topic 3 subtopic 5 further down.
        glbSql2 = " VALUES(2012,'+',0,1,6,531)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        ' Topic 3 subtopic 2 gathers four verbas, 527, 528, 553 and 554, all with '+' and nrMes 0.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,2,527)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,2,528)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,2,553)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,2,554)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        ' Topic 3 subtopic 4 takes the consecutive verbas 450 and 451.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,4,450)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,4,451)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        ' Topic 3 subtopic 1 mixes signs: verbas 3120 and 3121 carry '+', while 1377 two
        ' statements later carries '-'.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,1,3120)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,1,3121)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        ' This is one of only two '-' rows, and inOperacao is written as a quoted one-character
        ' literal. The other '-' row is verba 561 under topic 3 subtopic 5.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',0,3,1,1377)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        ' Topic 3 subtopic 5 groups four verbas: 530, 531 and 1189 with '+', and 561 with '-'.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,5,530)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,5,531)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'-',0,3,5,561)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,3,5,1189)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        ' Topic 4 subtopic 6 receives 524, 525, 510 and 536, all with '+' and nrMes 0.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,4,6,524)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,4,6,525)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,4,6,510)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',0,4,6,536)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If


        ' The remaining four rows use nrMes 13 instead of 0, all under topic 5 subtopic 3. Every
        ' earlier row uses 0.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,3,548)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,3,549)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,3,551)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

        ' This is the last insert. Once it returns, the sub ends without reporting which of the
        ' calls returned False.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2012,'+',13,5,3,550)"
        If Not modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, modSUSQL.glbPlataforma) Then
        End If

    End Sub

End Module
