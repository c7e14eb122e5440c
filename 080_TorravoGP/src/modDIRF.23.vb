' Rebuilds the DIRF setup data in the company database for base year 2005 or 2004, one routine per
' year, each following the same fixed sequence. A run first deletes the year's rows from the four
' Dirf tables, then deletes any formatting and label-report rows that carry that year's name. It
' then calls the year's insert routines and works out the next free formatting and report codes.
' Finally it writes the codes now held by the named formatting and label report into
' InstalacaoDirf. Every statement goes through supCreateRecordset with the SQL text in the shared
' glbSQL, and select results are read back from the shared glbSnapShot.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Wipes and reinstalls the 2005 setup. A failed delete is ignored and the run continues, while
    ''' a failed select exits at once, leaving whatever was already deleted or inserted in place.
    ''' </summary>
    Sub subGeralDirf2005()

        ' Any runtime error jumps to the handler at the end, including an overflow when a code
        ' read into a Short is above 32767.
        On Error GoTo subGeralDirf2005_Error

        Dim iFormatacao As Short
        Dim iRelatorio As Short
        ' These globals are set before any insert routine is called, so those routines find them
        ' already assigned.
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        ' Only base year 2005 rows are removed, so other years' rows stay. The empty If bodies
        ' discard the result of each delete.
        glbSQL = "delete from DirfColuna where dtAnoBase = 2005"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2005"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfTopico where dtAnoBase = 2005"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2005"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        ' Old formatting entries are found by description rather than by code, because new codes
        ' are worked out further down from the current maximum.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = " & "'Dirf 2005'"

        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        ' With no matching row, the snapshot is closed and the delete loop is skipped.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo subGeralDirf2005_Proc01
        End If

        Do While Not glbSnapShot.EOF

            iFormatacao = glbSnapShot("cdFormatacao").Value

            ' Both the formatting row and its file-layout rows are removed for each matching code.
            ' The delete is limited to formatting type 3, so rows of other types that share the
            ' code remain.
            glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & CStr(iFormatacao) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            End If

            glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & CStr(iFormatacao) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            End If

            glbSnapShot.MoveNext()
        Loop

subGeralDirf2005_Proc01:

        ' The label report is cleared the same way: each type 2 report with this name is removed
        ' together with its field positions.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2005'"
        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo subGeralDirf2005_Proc02
        End If

        Do While Not glbSnapShot.EOF

            iRelatorio = glbSnapShot("cdRelatorio").Value

            glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & CStr(iRelatorio)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            End If

            glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & CStr(iRelatorio)

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            End If

            glbSnapShot.MoveNext()
        Loop

subGeralDirf2005_Proc02:

        ' The inserts run only after the deletes above have removed the year's old rows.
        subInsertDirfColuna2005()
        subInsertDirfColunaTopico2005()
        subInsertDirfTopico2005()
        subInsertDirfVerbaTopico2005()

        ' glbFormatoDestinoDirf becomes the highest type 3 cdFormatacao plus one, or 1 when there
        ' is none. For example, a highest code of 4 gives 5. It is set before
        ' subInsertFormatacao2005 and subInsertFormatacaoArquivo2005 run. If the select fails, the
        ' routine exits before either of them is called.
        glbFormatoDestinoDirf = 0

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"

        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbFormatoDestinoDirf = 1
        Else
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If

        glbSnapShot.Close()

        subInsertFormatacao2005()
        subInsertFormatacaoArquivo2005()

        Dim iRelatorioFolha As Short
        ' 999 is kept only when the select below fails. Otherwise the value becomes the highest
        ' type 2 cdRelatorio plus one (12 gives 13), or 1 on an empty table. The same number goes
        ' to both report inserts.
        iRelatorioFolha = 999

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then

            If glbSnapShot.EOF Then
                iRelatorioFolha = 1
            Else
                iRelatorioFolha = glbSnapShot("cdRelatorio").Value + 1
            End If

            glbSnapShot.Close()
        End If

        subInsertParametroRelatorio2005(iRelatorioFolha)
        subInsertPosicaoCampoRelatorio2005(iRelatorioFolha)

        ' This delete uses glbDatabase instead of the company database. It removes every type 7
        ' row, not just one year's, before the 2005 rows are inserted.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        subInsertTipoRelatorioXCampo2005()

        ' After the inserts, the formatting is read again by description to get its code, which is
        ' stored as cdFormato for base year 2005. If no such row exists, InstalacaoDirf is left
        ' unchanged.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = " & "'Dirf 2005'"

        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            iFormatacao = glbSnapShot("cdFormatacao").Value

            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(iFormatacao) & " where dtAnoBAse = 2005"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.tpExecute, glbPlataforma) Then
            End If

        Else
            glbSnapShot.Close()
        End If

        ' The label report's code is recorded the same way, as cdEtiqueta for base year 2005.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2005'"
        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then

            iRelatorio = glbSnapShot("cdRelatorio").Value

            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(iRelatorio) & " where dtAnoBAse = 2005"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.tpExecute, glbPlataforma) Then
                Exit Sub
            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

subGeralDirf2005_Error:

        ' When supVerificaErro returns 1, Resume retries the statement that failed. Any other
        ' result falls through, and the routine ends without further work.
        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
        End Select

    End Sub
    ''' <summary>
    ''' Runs the same sequence as subGeralDirf2005 for base year 2004, using the 2004 insert
    ''' routines and the 'Dirf 2004' and 'Etiqueta DIRF2004' names. Both routines write the same
    ''' globals, so whichever runs last leaves its values in them.
    ''' </summary>
    Sub subGeralDirf2004()

        On Error GoTo subGeralDirf2004_Error

        Dim iFormatacao As Short
        Dim iRelatorio As Short
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        ' Only base year 2004 rows are cleared here, and a failed delete is ignored.
        glbSQL = "delete from DirfColuna where dtAnoBase = 2004"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2004"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfTopico where dtAnoBase = 2004"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2004"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = " & "'Dirf 2004'"

        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo subGeralDirf2004_Proc01
        End If

        Do While Not glbSnapShot.EOF

            iFormatacao = glbSnapShot("cdFormatacao").Value

            ' Each matching formatting and its file-layout rows are removed, limited to type 3.
            glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & CStr(iFormatacao) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            End If

            glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & CStr(iFormatacao) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            End If

            glbSnapShot.MoveNext()
        Loop

subGeralDirf2004_Proc01:

        ' Every type 2 label report named for 2004 is removed together with its field positions.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2004'"
        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo subGeralDirf2004_Proc02
        End If

        Do While Not glbSnapShot.EOF

            iRelatorio = glbSnapShot("cdRelatorio").Value

            glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & CStr(iRelatorio)
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            End If

            glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & CStr(iRelatorio)

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then
            End If

            glbSnapShot.MoveNext()
        Loop

subGeralDirf2004_Proc02:

        ' The 2004 inserts follow the deletes, in the same order as for 2005.
        subInsertDirfColuna2004()
        subInsertDirfColunaTopico2004()
        subInsertDirfTopico2004()
        subInsertDirfVerbaTopico2004()

        ' The next free code is taken across all type 3 formattings, including any inserted by the
        ' 2005 routine. For example, a highest code of 5 gives 6.
        glbFormatoDestinoDirf = 0

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"

        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            glbFormatoDestinoDirf = 1
        Else
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If

        glbSnapShot.Close()

        subInsertFormatacao2004()
        subInsertFormatacaoArquivo2004()

        Dim iRelatorioFolha As Short
        ' 999 is passed on only if the select below fails.
        iRelatorioFolha = 999

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then

            If glbSnapShot.EOF Then
                iRelatorioFolha = 1
            Else
                iRelatorioFolha = glbSnapShot("cdRelatorio").Value + 1
            End If

            glbSnapShot.Close()
        End If

        subInsertParametroRelatorio2004(iRelatorioFolha)
        subInsertPosicaoCampoRelatorio2004(iRelatorioFolha)

        ' This removes every type 7 row, including any written by the 2005 routine, before the
        ' 2004 rows are inserted.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpExecute, glbPlataforma) Then
        End If

        subInsertTipoRelatorioXCampo2004()

        ' The code of the formatting now named 'Dirf 2004' is read again and stored as cdFormato
        ' for base year 2004 only.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = " & "'Dirf 2004'"

        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            iFormatacao = glbSnapShot("cdFormatacao").Value

            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(iFormatacao) & " where dtAnoBAse = 2004"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.tpExecute, glbPlataforma) Then
            End If

        Else
            glbSnapShot.Close()
        End If

        ' The 2004 label report's code is stored as cdEtiqueta for base year 2004.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2004'"
        If Not supCreateRecordset(glbSQL, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then

            iRelatorio = glbSnapShot("cdRelatorio").Value

            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(iRelatorio) & " where dtAnoBAse = 2004"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.tpExecute, glbPlataforma) Then
                Exit Sub
            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

subGeralDirf2004_Error:

        ' Same handler: a result of 1 retries the failing statement, and anything else ends the
        ' routine.
        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
        End Select

    End Sub

End Module
