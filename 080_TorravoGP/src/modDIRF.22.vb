' Rebuilds the DIRF setup data for one base year (2007 or 2008) by deleting that year's rows and
' inserting them again through year-specific insert routines. Each routine follows the same order.
' It clears the column, topic and allowance tables for the year and later years. It then removes
' any file format and label report already saved under that year's name, calls the inserters, and
' points the year's InstalacaoDirf row at the format and label codes it finds. Every query goes
' through supCreateRecordset and reads results from the shared glbSnapShot, so each lookup is read
' and closed before the next query reuses it.
Imports SULibrary

Partial Module modDIRF

  ''' <summary>
  ''' The steps must keep this order. Deletion comes first so the year's rows are rebuilt rather
  ''' than added next to the old ones. The final updates come last so they look up names only after
  ''' the inserters have run.
  ''' </summary>
  Sub subGeralDirf2007()

    ' Any runtime error jumps to trata_erro, where the value from supVerificaErro decides between
    ' retrying the failing statement and leaving the routine.
    On Error GoTo trata_erro

    '@====================================================--
    '@--- INICIALIZACAO DE VARIAVEIS GLOBAIS
    '@====================================================--

    'Definido no "modComum" como sendo do tipo Rel_.....
    glbTipoRelatorioDirf = 7

    'Definido no "modComum" como sendo do tipo Layout Dirf
    glbTipoFormatacaoDirf = 3

    '@====================================================--
    '@--- ROTINA DE DELECAO DE REGISTROS
    '@====================================================--

    glbSQL = "delete from DirfColuna where dtAnoBase >= 2007"
    ' The result of each delete is ignored (empty Then), so a failed delete does not stop the
    ' rebuild. The >= 2007 filter also removes rows of later base years, so running this routine
    ' after subGeralDirf2008 wipes the 2008 rows too.
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2007"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    glbSQL = "delete from DirfTopico where dtAnoBase >= 2007"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2007"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    ' Finds the format rows already saved under the name 'Dirf 2007' so they and their file
    ' instructions can be removed before insertion. If this query fails, the routine stops before
    ' inserting anything.
    glbSQL = "Select * from FormatacaoDirf"
    glbSQL = glbSQL & " where cdTipoFormatacao >= " & CStr(glbTipoFormatacaoDirf)
    glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2007'"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If glbSnapShot.EOF() Then
      glbSnapShot.Close()
    Else

      While Not glbSnapShot.EOF()

        ' cdFormatacao is read into a Short and put into both deletes, so a format header and its
        ' file-instruction rows are removed as a pair, both limited to glbTipoFormatacaoDirf (3).
        Dim strCodigoFormatacao As Short
        strCodigoFormatacao = glbSnapShot!cdFormatacao.Value

        '---> FORMATO
        glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & strCodigoFormatacao & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

        End If

        '---> INSTRUCAO FORMATACAO ARQUIVO 
        glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & strCodigoFormatacao & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

        End If

        ' Moves to the next matching format. The loop ends only when the snapshot reaches EOF.
        glbSnapShot.MoveNext()

      End While

    End If

    '---> ETIQUETA
    glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
    ' The >= test compares text, so it matches 'Etiqueta DIRF2007' and any name that sorts after
    ' it, e.g. 'Etiqueta DIRF2008' ('8' > '7'). The LIKE keeps only names starting with 'Etiqueta
    ' DIRF'. 'Etiqueta DIRF2006' fails the first test and is kept.
    glbSQL = glbSQL & " and nmRelatorio >= " & gsAbreAspas & "Etiqueta DIRF2007" & gsFechaAspas
    glbSQL = glbSQL & " and nmRelatorio like " & gsAbreAspas & "Etiqueta DIRF%" & gsFechaAspas

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If glbSnapShot.EOF() Then
      glbSnapShot.Close()
    Else

      While Not glbSnapShot.EOF()

        Dim strCodigoRelatorio As Short
        ' Each matching label report is removed together with its field positions, both keyed by
        ' report type 2 and the code read here.
        strCodigoRelatorio = glbSnapShot!cdRelatorio.Value

        '---> PARAMETRO RELATORIO
        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & strCodigoRelatorio
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

        End If

        '---> POSICAO CAMPO DO RELATORIO 
        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & strCodigoRelatorio
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

        End If

        glbSnapShot.MoveNext()

      End While

    End If

    '---> INSERE 
    subInsertDirfColuna2007()
    ' These inserters run only after the deletes above have cleared the year's rows in the same
    ' four tables.
    subInsertDirfColunaTopico2007()
    subInsertDirfTopico2007()
    subInsertDirfVerbaTopico2007()


    '---> FORMATO (O DA EMPRESA)
    glbFormatoDestinoDirf = 0

    glbSQL = "Select * from FormatacaoDirf"
    glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
    glbSQL = glbSQL & " order by cdFormatacao DESC"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    Else

      If glbSnapShot.EOF() Then
        glbFormatoDestinoDirf = 1
      Else
        ' The next format code is the highest type-3 code plus one, read from the first row of the
        ' descending sort: existing codes 1, 4 and 5 give 6, and no rows give 1. The value stays
        ' in glbFormatoDestinoDirf, which is set just before the two format inserters run.
        glbFormatoDestinoDirf = CShort(glbSnapShot!cdFormatacao.Value + 1)
      End If

    End If

    ' The snapshot is closed after the code is read, on both branches, before the inserters issue
    ' their own statements.
    glbSnapShot.Close()
    ' The format header is inserted before its file instructions, in the same order as the pair
    ' was deleted.
    subInsertFormatacao2007()
    subInsertFormatacaoArquivo2007()

    Dim iRelatorio As Short

    '---> ETIQUETA

    iRelatorio = 999

    ' Label report codes of type 2 use the same highest-plus-one rule: a highest code of 12 gives
    ' 13, and no rows give 1. This condition is not negated, so a failed query does not exit;
    ' iRelatorio keeps 999, and both inserts below still run with that code.
    glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then

      If glbSnapShot.EOF() Then
        iRelatorio = 1
      Else
        iRelatorio = CShort(glbSnapShot!cdRelatorio.Value + 1)
      End If
      glbSnapShot.Close()

    End If

    'Insere Parametros do Relatório
    subInsertParametroRelatorio2007(iRelatorio)
    'Insere Posições dos Campos
    subInsertPosicaoCampoRelatorio2007(iRelatorio)

    ' Clears the type-7 field mappings in glbDatabase/glbDataBaseODBC, not in the company database
    ' used by every other statement here, before subInsertTipoRelatorioXCampo2007 fills them
    ' again. The literal 7 matches glbTipoRelatorioDirf.
    glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
    '@--- Executar Script SQL
    If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    subInsertTipoRelatorioXCampo2007()

    Dim iCdFormAnt As Short

    '@====================================================--
    '@--- ROTINA DE INCLUSAO DE REGISTROS (UPDATE)
    '@====================================================--

    glbSQL = "Select * from FormatacaoDirf"
    glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
    glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2007'"
    ' Looks up the format by its exact name again, now after the inserters, and stores its code as
    ' cdFormato in the 2007 InstalacaoDirf row. If no such format exists, the installation row is
    ' left as it was.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If glbSnapShot.EOF() = False Then

      iCdFormAnt = glbSnapShot!cdFormatacao.Value
      glbSnapShot.Close()

      glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(iCdFormAnt) & " where dtAnoBAse = 2007"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

      End If

    Else
      glbSnapShot.Close()
    End If

    ' The label code is found the same way, by the exact name under report type 2, and stored as
    ' cdEtiqueta of the 2007 installation row.
    glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2007'"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If glbSnapShot.EOF() = False Then

      Dim iCodigoRelatorio As Short
      iCodigoRelatorio = glbSnapShot!cdRelatorio.Value
      glbSnapShot.Close()

      glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(iCodigoRelatorio) & " where dtAnoBAse = 2007"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then
        Exit Sub
      End If

    Else
      glbSnapShot.Close()
    End If

    ' Leaves here so that normal completion does not run into the error handler.
    Exit Sub

trata_erro:

    ' A result of 1 uses Resume to run the statement that raised the error again, and 2 leaves the
    ' routine. Any other result falls through to End Sub, which also ends it.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        Exit Sub
    End Select

  End Sub
  ''' <summary>
  ''' Runs the same sequence as subGeralDirf2007, with 2008 in every year filter, name and inserter.
  ''' Its &gt;= 2008 deletes leave the 2007 rows in the four Dirf tables untouched.
  ''' </summary>
  Sub subGeralDirf2008()

    On Error GoTo trata_erro

    '@====================================================--
    '@--- INICIALIZACAO DE VARIAVEIS GLOBAIS
    '@====================================================--

    'Definido no "modComum" como sendo do tipo Rel_.....
    glbTipoRelatorioDirf = 7

    'Definido no "modComum" como sendo do tipo Layout Dirf
    glbTipoFormatacaoDirf = 3

    '@====================================================--
    '@--- ROTINA DE DELECAO DE REGISTROS
    '@====================================================--

    glbSQL = "delete from DirfColuna where dtAnoBase >= 2008"
    ' As in the 2007 routine, delete results are ignored, and any base year after 2008 is cleared
    ' too.
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2008"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    glbSQL = "delete from DirfTopico where dtAnoBase >= 2008"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2008"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    glbSQL = "Select * from FormatacaoDirf"
    glbSQL = glbSQL & " where cdTipoFormatacao >= " & CStr(glbTipoFormatacaoDirf)
    ' Only formats named 'Dirf 2008' are removed, so the 'Dirf 2007' format and its file
    ' instructions stay.
    glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2008'"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If glbSnapShot.EOF() Then
      glbSnapShot.Close()
    Else

      While Not glbSnapShot.EOF()

        Dim strCodigoFormatacao As Short
        strCodigoFormatacao = glbSnapShot!cdFormatacao.Value

        '---> FORMATO
        glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & strCodigoFormatacao & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

        End If

        '---> INSTRUCAO FORMATACAO ARQUIVO 
        glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & strCodigoFormatacao & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

        End If

        glbSnapShot.MoveNext()

      End While

    End If

    '---> ETIQUETA
    glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
    ' 'Etiqueta DIRF2007' sorts below 'Etiqueta DIRF2008', so the 2007 label and its field
    ' positions are kept by this cleanup.
    glbSQL = glbSQL & " and nmRelatorio >= " & gsAbreAspas & "Etiqueta DIRF2008" & gsFechaAspas
    glbSQL = glbSQL & " and nmRelatorio like " & gsAbreAspas & "Etiqueta DIRF%" & gsFechaAspas

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If glbSnapShot.EOF() Then
      glbSnapShot.Close()
    Else

      While Not glbSnapShot.EOF()

        Dim strCodigoRelatorio As Short
        strCodigoRelatorio = glbSnapShot!cdRelatorio.Value

        '---> PARAMETRO RELATORIO
        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & strCodigoRelatorio
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

        End If

        '---> POSICAO CAMPO DO RELATORIO 
        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & strCodigoRelatorio
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

        End If

        glbSnapShot.MoveNext()

      End While

    End If

    '---> INSERE 
    subInsertDirfColuna2008()
    subInsertDirfColunaTopico2008()
    subInsertDirfTopico2008()
    subInsertDirfVerbaTopico2008()


    '---> FORMATO (O DA EMPRESA)
    glbFormatoDestinoDirf = 0

    glbSQL = "Select * from FormatacaoDirf"
    glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
    glbSQL = glbSQL & " order by cdFormatacao DESC"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    Else

      If glbSnapShot.EOF() Then
        glbFormatoDestinoDirf = 1
      Else
        ' Format codes are shared across years. If the 2007 format left 6 as the highest type-3
        ' code, the new 2008 format gets 7, and the 2007 format keeps its code.
        glbFormatoDestinoDirf = CShort(glbSnapShot!cdFormatacao.Value + 1)
      End If

    End If

    glbSnapShot.Close()
    subInsertFormatacao2008()
    subInsertFormatacaoArquivo2008()

    Dim iRelatorio As Short

    '---> ETIQUETA

    iRelatorio = 999

    glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
    ' As in 2007, a failed lookup does not exit, and the fallback code 999 is passed to both label
    ' inserters.
    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then

      If glbSnapShot.EOF() Then
        iRelatorio = 1
      Else
        iRelatorio = CShort(glbSnapShot!cdRelatorio.Value + 1)
      End If
      glbSnapShot.Close()

    End If

    'Insere Parametros do Relatório
    subInsertParametroRelatorio2008(iRelatorio)
    'Insere Posições dos Campos
    subInsertPosicaoCampoRelatorio2008(iRelatorio)

    ' This clears the type-7 mappings that the 2007 routine also writes, in the same non-company
    ' database, before subInsertTipoRelatorioXCampo2008 writes them again.
    glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
    '@--- Executar Script SQL
    If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, rdOpenDynamic, glbPlataforma) Then

    End If

    subInsertTipoRelatorioXCampo2008()

    Dim iCdFormAnt As Short

    '@====================================================--
    '@--- ROTINA DE INCLUSAO DE REGISTROS (UPDATE)
    '@====================================================--

    glbSQL = "Select * from FormatacaoDirf"
    glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
    glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2008'"
    ' Links the 2008 InstalacaoDirf row to the format found under 'Dirf 2008' after the inserters
    ' have run.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If glbSnapShot.EOF() = False Then

      iCdFormAnt = glbSnapShot!cdFormatacao.Value
      glbSnapShot.Close()

      glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(iCdFormAnt) & " where dtAnoBAse = 2008"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then

      End If

    Else
      glbSnapShot.Close()
    End If

    ' The 2008 row's cdEtiqueta is taken from the report named exactly 'Etiqueta DIRF2008'. If
    ' none exists, the snapshot is closed and the row is left unchanged.
    glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2008'"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenSnapshot, glbPlataforma) Then
      Exit Sub
    End If

    If glbSnapShot.EOF() = False Then

      Dim iCodigoRelatorio As Short
      iCodigoRelatorio = glbSnapShot!cdRelatorio.Value
      glbSnapShot.Close()

      glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(iCodigoRelatorio) & " where dtAnoBAse = 2008"
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then
        Exit Sub
      End If

    Else
      glbSnapShot.Close()
    End If

    Exit Sub

trata_erro:

    ' Same handling as the 2007 routine: 1 retries the failing statement and 2 leaves.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        Exit Sub
    End Select

  End Sub
End Module
