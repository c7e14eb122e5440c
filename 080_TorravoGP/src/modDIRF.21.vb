' Rebuilds the DIRF setup for the 2003 and 2006 base years in the company database. It deletes the
' previous rows and then calls the year-specific insert routines. Each routine keeps one order:
' clear the year's column, topic and item tables; remove the file formats and label reports found
' by name; insert fresh rows; then look the new records up by name and write their codes into
' InstalacaoDirf. SQL text, open result sets and the next format code all pass through shared
' globals such as glbSQL, glbSnapShot and glbFormatoDestinoDirf. Each select therefore has to be
' read and closed before the next one reuses glbSnapShot. Errors in either routine go to
' supVerificaErro, whose answer decides whether the failing statement is retried or the routine
' ends.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUROTIN
Imports SULibrary.modSUFUNC
Imports SULibrary.modSUERROR

Partial Module modDIRF

    ''' <summary>
    ''' The order of steps matters here. The deletes remove the year's formats and labels before the
    ''' next free codes are worked out from whatever rows remain, and the final updates can only
    ''' find the new codes after the inserts have run.
    ''' </summary>
    Public Sub subGeralDirf2003()
        ' Any runtime error jumps to Erro_Renamed, including an overflow from CShort on a stored
        ' code further down.
        On Error GoTo Erro_Renamed

        ' The literal 7 in the TipoRelatorioXCampo delete further down matches
        ' glbTipoRelatorioDirf, so the two must change together. glbTipoFormatacaoDirf keys every
        ' FormatacaoDirf select and delete in this routine.
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3
        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                              Delete Tabelas
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = "delete from DirfColuna where dtAnoBase = 2003"
        ' The return values of these four deletes are ignored, so a failed delete does not stop
        ' the routine. The later format and label selects return early on failure instead.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2003"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        glbSQL = "delete from DirfTopico where dtAnoBase = 2003"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2003"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2003'"
        ' Only a format of type 3 with the exact description 'Dirf 2003' is picked. The loop below
        ' reads its rows from glbSnapShot, so it relies on this call leaving the result there.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub

        ' With no matching format the set is closed at once and the delete loop is skipped.
        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()
            GoTo Fim_DIRF_Delete
        End If

' This is a hand-written loop. Each pass deletes one format's header row and its file-layout rows,
' then moves the cursor, and it stops when MoveNext reaches EOF. Several formats with the same
' description are all removed.
Next_DIRF_Formacao_Delete:
        ' CShort raises an overflow for codes above 32767, and that error goes to the handler
        ' below.
        Dim cdFormato As Short = CShort(glbSnapShot("cdFormatacao").Value)
        glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & cdFormato & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & cdFormato & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)

        glbSnapShot.MoveNext()
        If glbSnapShot.EOF = False Then GoTo Next_DIRF_Formacao_Delete

Fim_DIRF_Delete:


        ' Label reports of type 2 are matched by exact name, and each match's code is removed from
        ' both ParametroRelatorio and PosicaoCampoRelatorio.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2003'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub

        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()
            GoTo Fim_ETQ_Delete
        End If

Next_ETQ_Delete:
        ' cdFormato is reused here to hold a report code, not a format code.
        cdFormato = CShort(glbSnapShot("cdRelatorio").Value)

        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & cdFormato
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)

        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & cdFormato
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)

        glbSnapShot.MoveNext()
        If glbSnapShot.EOF = False Then GoTo Next_ETQ_Delete

Fim_ETQ_Delete:

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                               Insert Tabelas
        '------------------------------------------------------------------------------------------------------------------------------------------------
        subInsertDirfColuna2003()
        subInsertDirfColunaTopico2003()
        subInsertDirfTopico2003()
        subInsertDirfVerbaTopico2003()

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Insert FormatacaoDirf2003
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbFormatoDestinoDirf = 0

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        ' Sorting in descending order puts the highest remaining format code first, so a single
        ' read gives the maximum. Because the Dirf 2003 format was deleted above, its old code can
        ' be handed out again if it was the highest.
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub

        If glbSnapShot.EOF = True Then
            glbFormatoDestinoDirf = 1
        Else
            ' Example: if the remaining codes are 2, 5 and 4, the first row holds 5 and the next
            ' code is 6. An empty table gives 1.
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If
        glbSnapShot.Close()

        ' glbFormatoDestinoDirf is already set when these two inserts are called, so they run with
        ' that shared value in place.
        Call subInsertFormatacao2003()
        Call subInsertFormatacaoArquivo2003()

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Insert ParametroRelatorio2003
        '------------------------------------------------------------------------------------------------------------------------------------------------
        Dim cdRelatorio As Short = 999
        ' Report codes follow the same max-plus-one rule: a highest code of 41 gives 42, and no
        ' rows give 1. If the call returns False, cdRelatorio keeps its starting value of 999.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) Then
            If glbSnapShot.EOF = True Then
                cdRelatorio = 1
            Else
                cdRelatorio = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        ' The same code is passed to both calls, so the report header and its field positions
        ' share one cdRelatorio.
        subInsertParametroRelatorio2003(cdRelatorio)
        subInsertPosicaoCampoRelatorio2003(cdRelatorio)

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Delete TipoRelatorioXCampo2003
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"

        ' This delete runs against glbDatabase and glbDataBaseODBC, not the company database used
        ' everywhere else in the routine. It clears every row of report type 7, whatever the base
        ' year.
        supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, lngRecordSet, glbPlataforma)

        subInsertTipoRelatorioXCampo2003()

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Update InstalacaoDirf2003
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2003'"
        ' The format is looked up again by description to learn the code the insert routines gave
        ' it, and that code is written into the 2003 InstalacaoDirf rows. If no row is found,
        ' InstalacaoDirf is left unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub
        If glbSnapShot.EOF = False Then
            cdFormato = glbSnapShot("cdFormatacao").Value
            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdFormato = " & cdFormato & " where dtAnoBAse = 2003"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        Else
            glbSnapShot.Close()
        End If

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Update InstalacaoDirf2003
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2003'"
        ' The same pattern applies to the label report: its cdRelatorio, found by name, becomes
        ' cdEtiqueta for base year 2003.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub
        If glbSnapShot.EOF = False Then
            cdFormato = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & cdFormato & " where dtAnoBAse = 2003"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma) = True Then Exit Sub
        Else
            glbSnapShot.Close()
        End If

        ' This exit keeps a normal run from falling into the error handler below.
        Exit Sub

Erro_Renamed:
        ' A result of 1 retries the failing statement with Resume, and 2 leaves the routine. Any
        ' other value falls through to End Sub, which also ends it.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' Follows the same steps as subGeralDirf2003. Here the table deletes, the format select and
    ''' the label search use ranges starting at 2006 or type 3, while the InstalacaoDirf updates
    ''' target base year 2006 only.
    ''' </summary>
    Public Sub subGeralDirf2006()
        On Error GoTo Erro_Renamed

        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3
        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                              Delete Tabelas
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2006"
        ' Because of dtAnoBase >= 2006, rows for later base years such as 2007 and 2008 are
        ' cleared as well, not just 2006.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2006"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        glbSQL = "delete from DirfTopico where dtAnoBase >= 2006"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2006"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)

        glbSQL = "Select * from FormatacaoDirf"
        ' This select accepts format types from 3 upward, while each delete in the loop below is
        ' keyed on type 3 exactly.
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2006'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub

        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()
            GoTo Fim_DIRF_Delete
        End If

Next_DIRF_Formacao_Delete:
        ' CShort overflows for codes above 32767, and that error is sent to the handler.
        Dim cdFormato As Short = CShort(glbSnapShot("cdFormatacao").Value)
        glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & cdFormato & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & cdFormato & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)

        glbSnapShot.MoveNext()
        If glbSnapShot.EOF = False Then GoTo Next_DIRF_Formacao_Delete

Fim_DIRF_Delete:


        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2006'"
        ' Names are compared as text. 'Etiqueta DIRF2010' sorts at or above 'Etiqueta DIRF2006'
        ' and is removed, while 'Etiqueta DIRF2005' sorts below it and is kept. The LIKE keeps out
        ' other names that also sort higher, for example ones starting with a later letter.
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub

        If glbSnapShot.EOF = True Then
            glbSnapShot.Close()

            GoTo Fim_ETQ_Delete
        End If

Next_ETQ_Delete:
        ' cdFormato now holds a report code for the two deletes that follow.
        cdFormato = CShort(glbSnapShot("cdRelatorio").Value)

        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & cdFormato
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)

        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & cdFormato
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)

        glbSnapShot.MoveNext()
        If glbSnapShot.EOF = False Then GoTo Next_ETQ_Delete

Fim_ETQ_Delete:


        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                               Insert Tabelas Dirf2006
        '------------------------------------------------------------------------------------------------------------------------------------------------
        subInsertDirfColuna2006()
        subInsertDirfColunaTopico2006()
        subInsertDirfTopico2006()
        subInsertDirfVerbaTopico2006()

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Insert FormatacaoDirf2006
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbFormatoDestinoDirf = 0

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        ' The maximum is read after the deletes, so the next free code reflects the formats just
        ' removed. If the remaining highest code is 7, the new one is 8.
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub

        If glbSnapShot.EOF = True Then
            glbFormatoDestinoDirf = 1
        Else
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If
        glbSnapShot.Close()

        Call subInsertFormatacao2006()
        Call subInsertFormatacaoArquivo2006()

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Insert ParametroRelatorio2006
        '------------------------------------------------------------------------------------------------------------------------------------------------
        Dim cdRelatorio As Short = 999
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        ' If this call returns False, cdRelatorio stays at 999 and is passed on unchanged to both
        ' inserts below.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) Then
            If glbSnapShot.EOF = True Then
                cdRelatorio = 1
            Else
                cdRelatorio = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        ' The same cdRelatorio ties the new report header to its field positions.
        subInsertParametroRelatorio2006(cdRelatorio)
        subInsertPosicaoCampoRelatorio2006(cdRelatorio)

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Delete TipoRelatorioXCampo2006
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        ' This runs on glbDatabase rather than the company database and removes every report type
        ' 7 row, the same delete the 2003 routine performs.
        supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, lngRecordSet, glbPlataforma)

        subInsertTipoRelatorioXCampo2006()

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Update InstalacaoDirf2006
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2006'"
        ' The lookup is by the exact description 'Dirf 2006', so only base year 2006 in
        ' InstalacaoDirf gets the new format code, even though the deletes above also cleared
        ' later years.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub
        If glbSnapShot.EOF = False Then
            cdFormato = glbSnapShot("cdFormatacao").Value
            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdFormato = " & cdFormato & " where dtAnoBAse = 2006"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma)
        Else
            glbSnapShot.Close()
        End If

        '------------------------------------------------------------------------------------------------------------------------------------------------
        '                                                 Update InstalacaoDirf2006
        '------------------------------------------------------------------------------------------------------------------------------------------------
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2006'"
        ' The exact name 'Etiqueta DIRF2006' is used here, unlike the range used for deleting, so
        ' only that label's code is written to cdEtiqueta.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngSnapShotRecordSet, glbPlataforma) = True Then Exit Sub
        If glbSnapShot.EOF = False Then
            cdFormato = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & cdFormato & " where dtAnoBAse = 2006"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, lngRecordSet, glbPlataforma) = True Then Exit Sub
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

Erro_Renamed:
        ' A result of 1 retries the failing statement, and 2 exits. Any other value reaches End
        ' Sub and ends the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Exit Sub
        End Select

    End Sub

End Module
