' Seeds the DirfVerbaTopico table with a fixed set of rows for base year 2007 and runs them
' through the shared recordset helper. Each insert is built in two parts: glbSql1 always holds the
' same column list and glbSql2 the literal values, and the concatenation is sent to
' supCreateRecordset against the company database. The two glbSql variables are module-level state
' that each step overwrites, so a value must be set right before its call. The sub makes 32
' inserts in a fixed order, and no row depends on an earlier one succeeding.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no input and returns nothing. Every value is a literal, so changing a mapping means
    ''' editing or adding an assignment pair followed by its call. No existing-row check is made
    ''' before an insert, so what a second run does depends on how the table handles the same tuple.
    ''' Across the 32 rows, each row with cdTopico 5 has nrMes 13, and each row with cdTopico 3 or 4
    ''' has nrMes 0.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2007_2()

        '*** 27/12/06: Alterações na carga de Verbas e Verba Topico - (GLPI 3652)
        '*** 30/11/06: Alterações na carga de DirfVerbaTopico - (GLPI 3652)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Values map by position to the column list in glbSql1: 2007 to dtAnoBase, the quoted sign
        ' to inOperacao, then nrMes, cdTopico, cdSubTopico and cdVerba. For example, this row is
        ' year 2007, '+', month 13, topic 5, subtopic 3, verba 567.
        glbSql2 = " VALUES(2007,'+',13,5,3,567)"
        ' A False return is not acted on because the If block is empty, so the next insert still
        ' runs. The 128 and the AdOpenDynamic type are passed the same way in every call here.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,3,568)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The same cdVerba can appear under more than one topic and subtopic, and sometimes with a
        ' different sign. Verba 1377 goes in here with '-' under 5/3, then with '+' under 5/4, and
        ' again with '+' under 4/1 near the end.
        glbSql2 = " VALUES(2007,'-',13,5,3,1377)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 5/4 gets four verbas, 526, 552, 1299 and 1377, all with '+'. Three of them also
        ' appear with '-' under 5/1 further down.
        glbSql2 = " VALUES(2007,'+',13,5,4,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,4,552)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,4,1299)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,4,1377)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' These rows switch to nrMes 0 and topic 3. Subtopic 3/6 holds six verbas: 527, 528, 553,
        ' 554, 1158 and 1197.
        glbSql2 = " VALUES(2007,'+',0,3,6,527)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,6,528)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,6,553)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,6,554)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,6,1158)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',0,3,6,1197)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 5/1 is the largest group, and its rows mix signs. It has '+' for 548 to 551,
        ' 567, 568 and 556, and '-' for 526, 1299 and 529. One more '-' row for 552 is added at
        ' the end of the sub, so anyone checking all 5/1 rows must look there too.
        glbSql2 = " VALUES(2007,'+',13,5,1,548)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,1,549)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,1,550)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,1,551)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,1,567)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,1,568)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The '-' rows under 5/1 use verbas that other subtopics list with '+'. For example, 526
        ' is '+' under 5/4 and 5/7 but '-' here.
        glbSql2 = " VALUES(2007,'-',13,5,1,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'-',13,5,1,1299)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'-',13,5,1,529)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,1,556)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Signs are mirrored between 5/1 and 5/5. Verba 529 is '-' under 5/1 and '+' here, while
        ' 556 is '+' under 5/1 and '-' in the next row.
        glbSql2 = " VALUES(2007,'+',13,5,5,529)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'-',13,5,5,556)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1158 is inserted a second time with topic 3, now under subtopic 7. The full tuple
        ' is different from the 3/6 row, so the two are separate rows.
        glbSql2 = " VALUES(2007,'+',0,3,7,1158)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1299 ends up in three subtopics of topic 5: '+' under 4, '-' under 1 and '+' under
        ' 6.
        glbSql2 = " VALUES(2007,'+',13,5,6,1299)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 5/7 repeats two of the 5/4 verbas, 526 and 552, both with '+'.
        glbSql2 = " VALUES(2007,'+',13,5,7,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2007,'+',13,5,7,552)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the only row here for subtopic 5/9 and the only one that uses verba 452.
        glbSql2 = " VALUES(2007,'+',13,5,9,452)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the only topic 4 row in the sub. Like the topic 3 rows, it uses nrMes 0.
        glbSql2 = " VALUES(2007,'+',0,4,1,1377)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This last row belongs with the 5/1 group even though it sits apart from it. It means
        ' verba 552 is '-' under 5/1 and '+' under 5/4 and 5/7.
        glbSql2 = " VALUES(2007,'-',13,5,1,552)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenDynamic, glbPlataforma) Then
        End If

    End Sub

End Module
