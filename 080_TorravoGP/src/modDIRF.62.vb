' Inserts fixed rows into the DirfVerbaTopico table, each linking one verba code to a topic and
' subtopic pair for a base year. Each statement is built in the shared globals glbSql1 and glbSql2
' and passed to supCreateRecordset with the company database globals glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma, so those must be set before any sub here is called.
' The 2006 and 2005 subs send the same 24 rows, with only the year column differing. The yearly
' wrappers at the end call their _1 sub and then their _2 sub. Option Strict Off lets the module
' use late binding and implicit conversions.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Sends 24 INSERT statements for base year 2006, one at a time and in a fixed order. It does
    ''' not check for rows that already exist, so calling it twice sends the same rows again, and
    ''' the table's keys decide the outcome. It leaves the last statement's text in glbSql1 and
    ''' glbSql2, replacing whatever they held before.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2006_2()

        ' glbSql1 holds the column list, which is the same for every statement below. Only glbSql2
        ' changes from one insert to the next.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Values follow the column order dtAnoBase, inOperacao, nrMes, cdTopico, cdSubTopico,
        ' cdVerba. For this row the joined text is the column list followed by
        ' VALUES(2006,'+',13,5,3,567). The leading space in glbSql2 keeps the two parts separated
        ' when they are joined.
        glbSql2 = " VALUES(2006,'+',13,5,3,567)"
        ' The boolean result is tested, but the Then branch is empty. A failed insert therefore
        ' raises no message and does not stop the statements after it.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,3,568)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' Four rows follow under topic 5, subtopic 4, all with '+' and month 13: verbas 526, 552,
        ' 1299 and 1377.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,4,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,4,552)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,4,1299)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,4,1377)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' This group uses month 0 instead of 13 and the pair topic 3, subtopic 6. It holds six '+'
        ' rows, for verbas 527, 528, 553, 554, 1158 and 1197.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',0,3,6,527)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',0,3,6,528)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',0,3,6,553)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',0,3,6,554)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',0,3,6,1158)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',0,3,6,1197)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' Topic 5, subtopic 1 begins here with six '+' rows. Verbas 567 and 568 appear again in
        ' this group, so the same verba is mapped to both subtopic 3 and subtopic 1.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,1,548)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,1,549)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,1,550)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,1,551)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,1,567)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,1,568)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' The first '-' operation in the list. Verbas 526, 1299 and 529 are entered under topic 5,
        ' subtopic 1 with a minus sign. Verbas 526 and 1299 were also entered with '+' under
        ' subtopic 4 above.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'-',13,5,1,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'-',13,5,1,1299)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'-',13,5,1,529)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' Verba 556 returns to '+' under subtopic 1, after the three '-' rows.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,1,556)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' Verbas 529 and 556 appear in subtopic 5 with the opposite signs from subtopic 1. Verba
        ' 529 is '-' in subtopic 1 and '+' here; verba 556 is '+' in subtopic 1 and '-' here.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'+',13,5,5,529)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' The last row for 2006. If this list is extended, the 2005 sub below holds the same rows
        ' and will not change with it.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2006,'-',13,5,5,556)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Sends the same 24 rows, in the same order and with the same signs, months, topics and verbas
    ''' as the 2006 sub, but with dtAnoBase set to 2005. It shares glbSql1 and glbSql2 with the
    ''' other subs, so it should not run at the same time as any of them.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2005_2()

        ' As in the 2006 sub, only glbSql2 differs between statements, and the 2005 literal
        ' appears in each one.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,3,567)"
        ' Failures here are ignored in the same way: the empty If body lets the next insert run.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,3,568)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,4,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,4,552)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,4,1299)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,4,1377)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' The month 0 group for topic 3, subtopic 6, matching the six verbas used for 2006.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',0,3,6,527)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',0,3,6,528)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',0,3,6,553)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',0,3,6,554)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',0,3,6,1158)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',0,3,6,1197)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' Topic 5, subtopic 1 '+' rows for 2005, again including verbas 567 and 568, which were
        ' also entered under subtopic 3.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,1,548)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,1,549)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,1,550)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,1,551)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,1,567)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,1,568)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' The three '-' rows for subtopic 1, with verbas 526, 1299 and 529, in the same order as
        ' in 2006.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'-',13,5,1,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'-',13,5,1,1299)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'-',13,5,1,529)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,1,556)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        ' Subtopic 5 again swaps the signs used in subtopic 1: 529 is '+' and 556 is '-'.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'+',13,5,5,529)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2005,'-',13,5,5,556)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendChunk, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Runs the two 2009 parts in sequence, _1 then _2. Neither call is checked for success, so _2
    ''' runs whatever _1 did.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2009()
        subInsertDirfVerbaTopico2009_1()
        subInsertDirfVerbaTopico2009_2()
    End Sub

    ''' <summary>
    ''' Runs the 2010 parts in the same order, _1 then _2.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2010()
        subInsertDirfVerbaTopico2010_1()
        subInsertDirfVerbaTopico2010_2()
    End Sub

    ''' <summary>
    ''' Runs the 2011 parts, _1 then _2, with no condition between the calls.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2011()
        subInsertDirfVerbaTopico2011_1()
        subInsertDirfVerbaTopico2011_2()
    End Sub

    ''' <summary>
    ''' Runs the 2012 parts, _1 then _2. Callers that need all of a year's rows should call this
    ''' wrapper rather than one part alone.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2012()
        subInsertDirfVerbaTopico2012_1()
        subInsertDirfVerbaTopico2012_2()
    End Sub

End Module
