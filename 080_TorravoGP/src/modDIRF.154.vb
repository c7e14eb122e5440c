' Rebuilds the DIRF setup for one base year in the company database. It first clears the column,
' topic and verb-topic rows for that year and every later year, and removes any existing 'Dirf
' <year>' formatting and any 'Etiqueta DIRF' label reports from that year on. It then fills the
' tables again through the year-aware insert routines. New formatting and report codes are taken
' as one above the current highest, and the chosen codes are written back to InstalacaoDirf.
' Queries share glbSQL and results are read from the shared glbSnapShot, so each result must be
' read before the next query is issued.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Partial Module modDIRF


    ''' <summary>
    ''' Rebuilds the 2013 DIRF tables, formatting and label report. Because every delete uses
    ''' dtAnoBase &gt;= 2013, running this after subGeraDirf2014 also removes the 2014 rows that
    ''' procedure inserted.
    ''' </summary>
    Public Sub subGeraDirf2013()


        ' Errors go to TrataErro, where supVerificaErro decides whether to retry the failing
        ' statement or leave the procedure.
        On Error GoTo TrataErro

        ' These shared globals feed the queries below; glbTipoFormatacaoDirf is concatenated into
        ' the FormatacaoDirf filters and deletes.
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        ' The four deletes ignore the returned flag, so a failed delete does not stop the rebuild.
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2013"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2013"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "delete from DirfTopico where dtAnoBase >= 2013"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2013"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        ' Finds every earlier 'Dirf 2013' formatting so that it and its file layout can be dropped
        ' before new ones are inserted, which keeps one such formatting per year.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2013'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()
        Else
            ' Each row's cdFormatacao keys two deletes: one on the formatting header and one on
            ' its file-layout rows.
            Do While Not glbSnapShot.EOF
                Dim racFormatacaoDirf As Short
                racFormatacaoDirf = glbSnapShot("cdFormatacao").Value

                glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & CStr(racFormatacaoDirf) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                End If

                glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & CStr(racFormatacaoDirf) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                End If

                glbSnapShot.MoveNext()
            Loop
        End If

        ' The two conditions together pick label reports named 'Etiqueta DIRF...' that sort at or
        ' after 'Etiqueta DIRF2013'. For example, 'Etiqueta DIRF2014' is removed, but 'Etiqueta
        ' DIRF2012' sorts lower and is kept.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2013'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()
        Else
            Do While Not glbSnapShot.EOF
                Dim vCdRelatorio As Short
                vCdRelatorio = glbSnapShot("cdRelatorio").Value

                ' A report's parameter row and its field positions are deleted together, so no
                ' positions remain for a removed code.
                glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & CStr(vCdRelatorio)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                End If

                glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & CStr(vCdRelatorio)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                End If

                glbSnapShot.MoveNext()
            Loop
        End If

        ' These inserts run only after the matching deletes above, so rows for this year are not
        ' duplicated on a rerun.
        Call subInsertDirfColuna_Apos2013(2013)

        Call subInsertDirfColunaTopico_Apos2013(2013)

        Call subInsertDirfTopico_Apos2013(2013)

        Call subInsertDirfVerbaTopico_Apos2013(2013)

        ' The next free formatting code is computed here and held in the shared
        ' glbFormatoDestinoDirf before the formatting inserts are called.
        glbFormatoDestinoDirf = 0

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If glbSnapShot.EOF = True Then
            glbFormatoDestinoDirf = 1
        Else
            ' Rows are ordered by cdFormatacao descending, so the first row holds the highest
            ' code. If the highest is 5, the new formatting gets 6; an empty table gives 1.
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If

        glbSnapShot.Close()

        Call subInsertFormatacao_Apos2013(2013)

        Call subInsertFormatacaoArquivo_Apos2013()

        Dim vCdRelatorio2013 As Short

        ' 999 stays as the code if the query call returns False; otherwise it becomes the highest
        ' cdRelatorio plus one, or 1 when there are no type-2 reports.
        vCdRelatorio2013 = 999

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            If glbSnapShot.EOF = True Then
                vCdRelatorio2013 = 1
            Else
                vCdRelatorio2013 = glbSnapShot("cdRelatorio").Value + 1
            End If

            glbSnapShot.Close()
        End If

        ' The parameter row and its field positions receive the same code, which links them as one
        ' label report.
        Call subInsertParametroRelatorio2013(vCdRelatorio2013)

        Call subInsertPosicaoCampoRelatorio2013(vCdRelatorio2013)

        ' Unlike the other statements, this one uses glbSql1 and runs against glbDatabase instead
        ' of the company database. Its literal 7 equals the glbTipoRelatorioDirf value set above.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        Call subInsertTipoRelatorioXCampo2013()

        ' Looks up the freshly inserted 'Dirf 2013' formatting again to learn the code it was
        ' stored under.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2013'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If Not glbSnapShot.EOF = True Then

            Dim racFormatacao As Short
            racFormatacao = glbSnapShot("cdFormatacao").Value

            glbSnapShot.Close()

            ' Points the 2013 installation row at the new formatting. If no 'Dirf 2013' row is
            ' found, InstalacaoDirf is left unchanged.
            glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(racFormatacao) & " where dtAnoBAse = " & CStr(2013)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

            End If
        Else
            glbSnapShot.Close()
        End If

        ' Looks up the new label report by its exact name so its code can be recorded in
        ' InstalacaoDirf.cdEtiqueta.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2013'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If Not glbSnapShot.EOF = True Then

            Dim racParametroRelatorio As Short
            racParametroRelatorio = glbSnapShot("cdRelatorio").Value

            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(racParametroRelatorio) & " where dtAnoBAse = " & CStr(2009)
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                Exit Sub

            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

TrataErro:
        ' supVerificaErro returning 1 retries the statement that raised the error. Returning 2
        ' leaves the procedure. Any other value falls through to End Sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Exit Sub

        End Select


    End Sub

    ''' <summary>
    ''' Follows the same steps as subGeraDirf2013 for base year 2014. The 2014 label-report and
    ''' field inserts are year-specific routines, while the column, topic and formatting inserts
    ''' take the year as an argument.
    ''' </summary>
    Public Sub subGeraDirf2014()

        On Error GoTo TrataErro

        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        ' Only rows from 2014 onward are cleared here, so the 2013 data built by subGeraDirf2013
        ' survives this run.
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2014"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2014"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "delete from DirfTopico where dtAnoBase >= 2014"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2014"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        ' Collects previous 'Dirf 2014' formattings so their headers and file layouts are removed
        ' before new ones are inserted.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2014'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()
        Else
            Do While Not glbSnapShot.EOF
                Dim racFormatacaoDirf As Short
                racFormatacaoDirf = glbSnapShot("cdFormatacao").Value

                glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & CStr(racFormatacaoDirf) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                End If

                glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & CStr(racFormatacaoDirf) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                End If

                glbSnapShot.MoveNext()
            Loop
        End If

        ' Removes every 'Etiqueta DIRF' report whose name sorts at or after 'Etiqueta DIRF2014',
        ' which keeps the 2013 label intact.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2014'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()
        Else
            Do While Not glbSnapShot.EOF
                Dim vCdRelatorio As Short
                vCdRelatorio = glbSnapShot("cdRelatorio").Value

                glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & CStr(vCdRelatorio)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                End If

                glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & CStr(vCdRelatorio)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                End If

                glbSnapShot.MoveNext()
            Loop
        End If

        ' The year argument selects which year's rows the shared inserts write.
        Call subInsertDirfColuna_Apos2013(2014)

        Call subInsertDirfColunaTopico_Apos2013(2014)

        Call subInsertDirfTopico_Apos2013(2014)

        Call subInsertDirfVerbaTopico_Apos2013(2014)

        glbFormatoDestinoDirf = 0

        ' This is the same next-code rule as in the 2013 run: the highest cdFormatacao plus one,
        ' or 1 when none exists.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If glbSnapShot.EOF = True Then
            glbFormatoDestinoDirf = 1
        Else
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If

        glbSnapShot.Close()

        Call subInsertFormatacao_Apos2013(2014)

        Call subInsertFormatacaoArquivo_Apos2013()

        Dim vCdRelatorio2014 As Short

        vCdRelatorio2014 = 999

        ' The new report code is taken after the cleanup above, so codes freed by deleted reports
        ' can be reused if they were the highest.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            If glbSnapShot.EOF = True Then
                vCdRelatorio2014 = 1
            Else
                vCdRelatorio2014 = glbSnapShot("cdRelatorio").Value + 1
            End If

            glbSnapShot.Close()
        End If

        Call subInsertParametroRelatorio2014(vCdRelatorio2014)

        Call subInsertPosicaoCampoRelatorio2014(vCdRelatorio2014)

        ' Rows for this report type are replaced as a whole set, so each run leaves only the 2014
        ' field list.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        Call subInsertTipoRelatorioXCampo2014()

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2014'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        ' The formatting code is read before the snapshot is closed, because glbSnapShot is not
        ' read again after Close.
        If Not glbSnapShot.EOF = True Then

            Dim racFormatacao As Short
            racFormatacao = glbSnapShot("cdFormatacao").Value

            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(racFormatacao) & " where dtAnoBAse = " & CStr(2014)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

            End If
        Else
            glbSnapShot.Close()
        End If

        ' The exact-name lookup finds the report inserted under vCdRelatorio2014, provided the
        ' insert routine used the name 'Etiqueta DIRF2014'.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2014'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then

            Exit Sub

        End If

        If Not glbSnapShot.EOF = True Then

            Dim racParametroRelatorio As Short
            racParametroRelatorio = glbSnapShot("cdRelatorio").Value

            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(racParametroRelatorio) & " where dtAnoBAse = " & CStr(2009)
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                Exit Sub

            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

TrataErro:
        ' This uses the same retry-or-exit handling as subGeraDirf2013.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Exit Sub

        End Select


    End Sub


End Module
