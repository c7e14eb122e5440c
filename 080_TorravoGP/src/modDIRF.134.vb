' Rebuilds the 2011 DIRF setup in the company database and makes it repeatable. subGeraDirf2011
' first deletes the column, topic and funding-topic rows for base year 2011 and later. It also
' deletes the 2011 formatting entries and the 2011-or-later label reports. Then it calls the
' insert routines in a fixed order, working out new formatting and report codes before the inserts
' that follow, and finally points the 2011 InstalacaoDirf row at the new format and label. The
' shared glbSQL, glbSql1, glbSql2 and glbSnapShot globals carry each statement and result between
' calls. The order of calls matters.
Imports SULibrary

Partial Module modDIRF

    Public Sub subGeraDirf2011()

        ' Any runtime error in the routine jumps to TrataErro.
        On Error GoTo TrataErro

        Dim Formatacao As Short

        ' These are globals set before any insert routine runs. glbTipoFormatacaoDirf (3) is also
        ' used below in every FormatacaoDirf filter.
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        ' The cleanup uses dtAnoBase >= 2011, so rows for later base years are removed as well as
        ' 2011's. Failures of these action statements are ignored by the empty If blocks, so a
        ' failed delete can leave old rows that the later inserts would duplicate.
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2011"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2011"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfTopico where dtAnoBase >= 2011"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2011"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2011'"
        ' The loop below deletes the formatting header and its file layout for each code found. It
        ' expects glbSnapShot to keep its position while the delete statements run through
        ' supCreateRecordset.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SNAPSHOT, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
        Else
            Do While Not glbSnapShot.EOF
                Formatacao = glbSnapShot("cdFormatacao").Value
                glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & CStr(Formatacao)
                glbSQL = glbSQL & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
                End If
                glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & CStr(Formatacao)
                glbSQL = glbSQL & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
                End If
                glbSnapShot.MoveNext()
            Loop
        End If

        ' The two name filters together keep only labels from 2011 on, by string order. For
        ' example, 'Etiqueta DIRF2012' passes both tests, while 'Etiqueta DIRF2010' is below the
        ' lower bound and is kept.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2011'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SNAPSHOT, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
        Else
            Do While Not glbSnapShot.EOF
                Dim Codigo As Short
                Codigo = glbSnapShot("cdRelatorio").Value

                ' The report row and its field positions are deleted with the same cdTipoRelatorio
                ' 2 and code, so no orphan positions remain for a removed label.
                glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & _
                         " and cdRelatorio = " & CStr(Codigo)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
                End If

                glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & _
                         " and cdRelatorio = " & CStr(Codigo)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
                End If

                glbSnapShot.MoveNext()
            Loop
        End If

        ' The four tables were emptied for 2011 above, so these inserts start from a clean year
        ' and do not collide with earlier rows.
        Call subInsertDirfColuna2011()
        Call subInsertDirfColunaTopico2011()
        Call subInsertDirfTopico2011()
        Call subInsertDirfVerbaTopico2011()

        ' The next free formatting code is the highest existing code for type 3 plus one, or 1
        ' when there is none. For example, if the highest remaining code is 5, the new one is 6.
        ' This must be computed after the deletes and before the two formatting inserts.
        glbFormatoDestinoDirf = 0

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SNAPSHOT, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbFormatoDestinoDirf = 1
        Else
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If
        glbSnapShot.Close()

        Call subInsertFormatacao2011()
        Call subInsertFormatacaoArquivo2011()

        ' This is a local variable despite its glb prefix. It keeps 999 if the lookup fails;
        ' otherwise it becomes the highest report code plus one, or 1 when there are no reports.
        ' The same value is passed to both report inserts so the label and its field positions
        ' share one code.
        Dim glbCodigoRelatorio As Short

        glbCodigoRelatorio = 999

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SNAPSHOT, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbCodigoRelatorio = 1
            Else
                glbCodigoRelatorio = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If
        Call subInsertParametroRelatorio2011(glbCodigoRelatorio)
        Call subInsertPosicaoCampoRelatorio2011(glbCodigoRelatorio)

        ' This delete targets glbDatabase rather than the company database, and it clears all
        ' fields of report type 7 before they are inserted again.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        Call subInsertTipoRelatorioXCampo2011()

        ' The format code is read back by its description, 'Dirf 2011', instead of reusing
        ' glbFormatoDestinoDirf. InstalacaoDirf is only updated when that row exists.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2011'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SNAPSHOT, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            Formatacao = glbSnapShot("cdFormatacao").Value
            glbSnapShot.Close()
            glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(Formatacao)
            glbSQL = glbSQL & " where dtAnoBAse = 2011"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
            End If
        Else
            glbSnapShot.Close()
        End If

        ' Formatacao is reused here to hold the label's cdRelatorio. An exact name match selects
        ' the one 2011 label.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2011'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SNAPSHOT, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            Formatacao = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()
            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(Formatacao)
            glbSQL = glbSQL & " where dtAnoBAse = 2011"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
                Exit Sub
            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

' supVerificaErro decides the outcome. A result of 1 runs Resume, which executes the failing
' statement again. A result of 2, or any other value, leaves the Select and ends the routine
' without further work.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
        End Select

    End Sub

    ''' <summary>
    ''' Inserts the 16 DIRF 2011 columns with no delete of its own, so it depends on the caller
    ''' having cleared year 2011 first. cdTipoValor 1 holds columns 1 to 7 and cdTipoValor 2 holds
    ''' columns 1 to 9. Each pair of type and column number appears once, and each row is tied to
    ''' one cdCampo (285–290 or 305–314).
    ''' </summary>
    Public Sub subInsertDirfColuna2011()

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,1,1,'Rendimentos',285)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,1,2,'Deduções',286)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,1,3,'Imposto Retido',287)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,2,1,'Rendimentos 13º Salário',288)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,2,2,'Deduções 13º Salário',289)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,2,3,'Imposto Retido 13º Salário',290)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        ' Columns 4 to 7 of value type 1 use field codes 305–308. These follow 285–287 for columns
        ' 1 to 3, not 288, which belongs to type 2.
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,1,4,'Contrib. Previdência Oficial',305)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,1,5,'Contrib. Prev. Privada e FAPI',306)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,1,6,'Pensão Alimentícia',307)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,1,7,'Dependentes',308)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        ' Columns 4 to 9 of value type 2 map to fields 309–314, continuing from the 288–290 used
        ' by columns 1 to 3.
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,2,4,'Dependentes 13°',309)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,2,5,'Contrib. Prev. Oficial 13°',310)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,2,6,'Cont. Prev. Privada e FAPI 13°',311)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,2,7,'Pensão Alimentícia 13°',312)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' This description is much longer than the others, so dsColuna must be wide enough to hold
        ' it or this insert fails silently, like any other here.
        glbSql2 = " VALUES(2011,2,8,'Pensão, proventos de aposentadoria ou reforma por moléstia grave e aposentadoria ou reforma por tempo de serviço',313)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2011,2,9,'Parc.Isenta Prov.(65 Anos/+)',314)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SQL_SERVER, glbPlataforma) Then
        End If

    End Sub

End Module
