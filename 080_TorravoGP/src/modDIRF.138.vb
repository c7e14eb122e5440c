' Seeds the DirfVerbaTopico table with a fixed set of 2011 rows, each linking a verba code to a
' topic and subtopic with a '+' or '-' operation and a month number. The single sub builds every
' INSERT by overwriting the shared globals glbSql1 and glbSql2 and joining them into one
' statement. It then passes that statement to supCreateRecordset from SULibrary, along with the
' company database, its ODBC source, the insert recordset type and the platform, all read from
' other globals that must be set before the call. Each statement is sent on its own, so a failed
' insert does not stop the ones after it.
Imports SULibrary

Partial Module modDIRF

  ''' <summary>
  ''' Sends 36 INSERT statements in a fixed order, all for base year 2011. Month 13 appears only
  ''' with topic 5, and month 0 only with topics 3 and 4. No existing rows are read or deleted
  ''' first, so calling the sub again sends the same 36 rows again.
  ''' </summary>
  Public Sub subInsertDirfVerbaTopico2011_2()

    ' glbSql1 holds the fixed column list and glbSql2 the literal values. Both are reassigned
    ' before every insert, and after the sub returns they still hold the last statement, with
    ' values (2011,'-',13,5,1,458).
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,3,567)"

    ' The branch under the False comparison is empty, so the outcome of each insert is discarded
    ' and control falls through to the next pair of assignments. The arguments after the SQL are
    ' identical in all 36 calls, so changing the target database or recordset type means editing
    ' every call.
    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,3,568)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    ' 1377 is entered with '-' here under topic 5, subtopic 3. Later rows add it with '+' under
    ' 5/4 and 4/1 and subtract it under 5/1, so one verba code can carry different operations
    ' depending on the topic and subtopic it is filed under.
    glbSql2 = " VALUES(2011,'-',13,5,3,1377)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,4,526)"

    ' Topic 5, subtopic 4 receives four '+' rows: 526, 552, 1299 and 1377.
    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,4,552)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,4,1299)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,4,1377)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' From here to the 1197 insert, rows use month 0 with topic 3, subtopic 6, unlike the month 13
    ' rows around them.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',0,3,6,527)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',0,3,6,528)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',0,3,6,553)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',0,3,6,554)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',0,3,6,1158)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',0,3,6,1197)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' Topic 5, subtopic 1 rows start here and are not contiguous. This run adds six codes with
    ' '+', then subtracts 526, 1299 and 529 and adds 556. A second run at the end subtracts 552,
    ' 1377, 452, 455 and 458.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,1,548)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,1,549)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,1,550)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,1,551)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,1,567)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,1,568)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,1,526)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,1,1299)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,1,529)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,1,556)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' 529 and 556 appear in opposite forms: subtopic 1 subtracts 529 and adds 556, while subtopic
    ' 5 adds 529 here and subtracts 556 in the next insert.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,5,529)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,5,556)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' 1158 is added under topic 3 twice, under subtopic 6 earlier and subtopic 7 here, both times
    ' with month 0 and '+'.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',0,3,7,1158)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' Subtopics 6, 7 and 9 of topic 5 receive only '+' rows. 1299 is added here as well as under
    ' subtopic 4, while subtopic 1 subtracts it.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,6,1299)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' 526 and 552, both subtracted under subtopic 1, are added under subtopic 7 as well as under
    ' subtopic 4.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,7,526)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,7,552)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' 452 is added here under subtopic 9 and subtracted under subtopic 1 near the end.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',13,5,9,452)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' This is the only topic 4 row, and it also uses month 0.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'+',0,4,1,1377)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    ' From here to the end, every row subtracts from topic 5, subtopic 1. 552 and 1377 were
    ' already added under subtopic 4 above.
    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,1,552)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,1,1377)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,1,452)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,1,455)"

    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If

    glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
    glbSql2 = " VALUES(2011,'-',13,5,1,458)"

    ' This is the last of the 36 inserts. Like the others, its result is ignored, and the sub ends
    ' without any further check.
    If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsIns, glbPlataforma) = False Then
    End If


  End Sub

End Module
