' Rebuilds the company database's DIRF configuration for base year 2009 and can be run repeatedly.
' It removes column, topic and amount rows from 2009 on, plus the existing 'Dirf 2009' file format
' and 'Etiqueta DIRF' label reports, then calls the insert routines to recreate them. New format
' and report codes are the highest existing code plus one. Finally the 2009 installation row is
' pointed at the new format and label codes. SQL text and query results pass through the shared
' glbSQL and glbSnapShot.
Imports SULibrary

Partial Module modDIRF

    '------------------------------
    '|| Declaração de Variaveis  ||
    '------------------------------

    Public Sub subGeralDirf2009()
        ' Any runtime error jumps to TrataErro, which either retries the failing statement or
        ' leaves the routine.
        On Error GoTo TrataErro
        ' Both values are set before any insert routine runs; format type 3 also filters every
        ' FormatacaoDirf query below.
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        ' Deletar para poder atualizar o anterior
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2009"
        ' Clearing rows from 2009 on lets the inserts below replace a previous run; the command
        ' result is not checked, so the routine continues even if a delete fails.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd, glbPlataforma) Then
        End If
        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2009"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd, glbPlataforma) Then
        End If
        glbSQL = "delete from DirfTopico where dtAnoBase >= 2009"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd, glbPlataforma) Then
        End If
        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2009"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd, glbPlataforma) Then
        End If

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2009'"

        ' If this lookup fails the routine exits before anything is reinserted, leaving the tables
        ' emptied above.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then : Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
        Else
            Dim cdFormato As Short
            Do While Not glbSnapShot.EOF
                ' Each matching format is removed from both the format header and its file-layout
                ' table, keyed by code and format type.
                cdFormato = glbSnapShot("cdFormatacao").Value
                glbSQL = "delete from FormatacaoDirf"
                glbSQL = glbSQL & " where cdFormatacao = " & CStr(cdFormato)
                glbSQL = glbSQL & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd, glbPlataforma) Then
                End If
                glbSQL = "delete from FormatacaoArquivoDirf"
                glbSQL = glbSQL & " where cdFormatacao = " & CStr(cdFormato)
                glbSQL = glbSQL & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd, glbPlataforma) Then
                End If
                glbSnapShot.MoveNext()
            Loop
        End If

        ' Deletar para poder atualizar o anterior
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        ' Together these conditions keep names starting with 'Etiqueta DIRF' that sort at or after
        ' 'Etiqueta DIRF2009', so 'Etiqueta DIRF2010' is removed while 'Etiqueta DIRF2008' is
        ' kept.
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2009'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then : Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
        Else
            Dim cdFormato As Short
            Do While Not glbSnapShot.EOF
                ' Each label report's parameters and field positions are deleted by its code under
                ' report type 2.
                cdFormato = glbSnapShot("cdRelatorio").Value
                glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 "
                glbSQL = glbSQL & " and cdRelatorio = " & CStr(cdFormato)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd, glbPlataforma) Then
                End If
                glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 "
                glbSQL = glbSQL & " and cdRelatorio = " & CStr(cdFormato)
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd, glbPlataforma) Then
                End If
                glbSnapShot.MoveNext()
            Loop
        End If

        ' The four DIRF tables are refilled only after all deletions above have run.
        subInsertDirfColuna2009()
        subInsertDirfColunaTopico2009()
        subInsertDirfTopico2009()
        subInsertDirfVerbaTopico2009()

        ' Ordering descending puts the highest remaining format code first.
        glbFormatoDestinoDirf = 0
        'Localizar o último formato de Dirf
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then : Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbFormatoDestinoDirf = 1
        Else
            ' For example, if the highest remaining code is 4, the new format gets 5; with no rows
            ' it gets 1.
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If
        glbSnapShot.Close()

        ' Both format inserts run only after glbFormatoDestinoDirf has been set.
        subInsertFormatacao2009()
        subInsertFormatacaoArquivo2009()
        Dim cdRelatorio As Short
        ' 999 stays only if the lookup below fails; an empty table gives 1, otherwise the highest
        ' plus one, so 12 gives 13.
        cdRelatorio = 999

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL,
                              128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic,
                              glbPlataforma) Then


            If glbSnapShot.EOF Then
                cdRelatorio = 1
            Else
                cdRelatorio = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        ' Parameters and field positions receive the same code so they stay linked.
        subInsertParametroRelatorio2009(cdRelatorio)
        subInsertPosicaoCampoRelatorio2009(cdRelatorio)

        ' This delete targets the general database rather than the company one, clearing report
        ' type 7's field list before it is refilled.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        If Not supCreateRecordset(glbSql1,
                              0, glbDatabase, glbDataBaseODBC, TipoRecordset.rdoCmd,
                              glbPlataforma) Then
        End If
        subInsertTipoRelatorioXCampo2009()

        ' Atualizar FormatoDirf e EtiquetaDirf na Instalação
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2009'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then : Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            Dim cdFormato As Short
            cdFormato = glbSnapShot("cdFormatacao").Value
            glbSnapShot.Close()
            ' The newly inserted format is found by its description and written into the 2009
            ' installation row.
            glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(cdFormato)
            glbSQL = glbSQL & " where dtAnoBAse = 2009"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd,
                                  glbPlataforma) Then
            End If
        Else
            glbSnapShot.Close()
        End If

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2009'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenStatic, glbPlataforma) Then : Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            Dim cdFormato As Short
            cdFormato = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()
            ' The new label code is stored the same way; unlike the earlier updates, a failure
            ' here ends the routine.
            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(cdFormato)
            glbSQL = glbSQL & " where dtAnoBAse = 2009"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdoCmd,
                                  glbPlataforma) Then : Exit Sub
            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

TrataErro:
        ' A result of 1 re-executes the statement that raised the error; any other result ends the
        ' routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case Else
                Exit Sub
        End Select

    End Sub

End Module
