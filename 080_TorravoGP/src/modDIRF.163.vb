' Rebuilds the DIRF setup tables in the company database for the 2016 or 2017 base year, with the
' same steps for each year. subGeraDirf2016 and subGeraDirf2017 first delete that year's and later
' years' columns, topics and verbas, plus any matching format and label report. They then call the
' _Apos2013 insert routines with the year and assign fresh codes for the new format and label
' report. Last, they point InstalacaoDirf at the new codes. The steps share state through module
' globals: glbSQL and glbSql1 hold the SQL text, glbSnapShot holds the open cursor, and
' glbFormatoDestinoDirf holds the format code that subInsertFormatacao_Apos2013 reads.
Imports SULibrary
Imports SULibrary.modSULIB

Partial Module modDIRF


    ''' <summary>
    ''' Fills DirfVerbaTopico for parAno in two passes, always _1 then _2, with the same year passed
    ''' to both.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico_Apos2013(ByVal parAno As Short)

        Call subInsertDirfVerbaTopico_Apos2013_1(parAno)
        Call subInsertDirfVerbaTopico_Apos2013_2(parAno)

    End Sub

    ''' <summary>
    ''' Takes its cdFormatacao from glbFormatoDestinoDirf, so the caller must set that global first;
    ''' subGeraDirf2016/2017 set it just before calling.
    ''' </summary>
    Public Sub subInsertFormatacao_Apos2013(ByVal parAno As Short)
        '----------------------------------------------------------------------------------
        '   subInsertFormatacao cria formatacao padrao
        '----------------------------------------------------------------------------------

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao," & _
                           "nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        ' Worked example: with glbFormatoDestinoDirf = 6 and parAno = 2016 this builds
        ' VALUES(6,3,'Dirf 2016',730,'Dirf',1,3,1). The 'Dirf 2016' text must match the
        ' dsFormatacao lookups in subGeraDirf2016/2017.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf " & Val(parAno) & "',730,'Dirf',1,3,1)"
        ' A failed insert is ignored and the sub returns normally, so the caller cannot tell
        ' whether the row was written.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the 2016 DIRF setup in a fixed order: delete, insert year rows, insert the new
    ''' format and report, then update InstalacaoDirf. Each insert step needs the previous step's
    ''' deletions and codes.
    ''' </summary>
    Public Sub subGeraDirf2016()

        On Error GoTo Err_Rotina

        ' glbTipoFormatacaoDirf is set before any SQL is built, because every FormatacaoDirf query
        ' and delete below concatenates it; 7 is the report type that is cleared later in
        ' TipoRelatorioXCampo.
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        '----------------------------------------------------------------------------------
        '   Apaga as colunas criadas anteriormente
        '----------------------------------------------------------------------------------
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2016"
        ' The >= test removes 2016 and every later base year, so a year added after 2016 loses its
        ' rows when this runs. Failures of these four deletes are ignored.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        '----------------------------------------------------------------------------------
        '   Apaga os sub tópicos de colunas criadas anteriormente
        '----------------------------------------------------------------------------------
        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2016"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        '----------------------------------------------------------------------------------
        '   Apaga os topicos criadas anteriormente
        '----------------------------------------------------------------------------------
        glbSQL = "delete from DirfTopico where dtAnoBase >= 2016"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        '----------------------------------------------------------------------------------
        '   Apaga as verbas dos topicos criadas anteriormente
        '----------------------------------------------------------------------------------
        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2016"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        '----------------------------------------------------------------------------------
        '   Verifica se existe formatacao, se existir apaga
        '----------------------------------------------------------------------------------
        glbSQL = "Select * from FormatacaoDirf"
        ' The select matches types >= 3, but the deletes inside the loop match only
        ' cdTipoFormatacao = glbTipoFormatacaoDirf.
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2016'"

        ' If the select fails the sub exits here, after the four deletes above and before any
        ' insert.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        ' Empty result: the cursor is closed and the loop is skipped.
        If glbSnapShot.EOF() Then
            glbSnapShot.Close()
            GoTo Fim_Cursor_Formatacao
        End If

        ' The GoTo loop tests EOF at Inicia_Loop_Formatacao before each pass, so it works like a
        ' Do While Not EOF.
        GoTo Inicia_Loop_Formatacao

Processa_Loop_Formatacao:

        Dim wCdFormatacao1 As Short

        ' cdFormatacao is read into a Short, so the code must fit in -32768..32767.
        wCdFormatacao1 = glbSnapShot("cdFormatacao").Value

        ' The format header and its file layout rows are deleted with the same code and type, so
        ' neither is left behind without the other.
        glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & wCdFormatacao1 & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & wCdFormatacao1 & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If


        ' The loop keeps reading glbSnapShot after the two delete calls, so those calls must leave
        ' glbSnapShot on this select's rows.
        glbSnapShot.MoveNext()

Inicia_Loop_Formatacao:
        If Not glbSnapShot.EOF() Then GoTo Processa_Loop_Formatacao

Fim_Cursor_Formatacao:

        '----------------------------------------------------------------------------------
        '     Apura se existe o ParametroRelatorio - caso exista apaga
        '----------------------------------------------------------------------------------
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        ' Together with the LIKE, this string comparison picks label reports from 2016 onward.
        ' Example: 'Etiqueta DIRF2017' >= 'Etiqueta DIRF2016' is kept, while 'Etiqueta DIRF2015'
        ' sorts lower and is left alone.
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2016'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF() Then
            glbSnapShot.Close()

            GoTo Fim_Cursor_Relatorio
        End If

        GoTo Inicia_Loop_Relatorio

Processa_Loop_Relatorio:

        Dim wCdRelatorio As Short

        wCdRelatorio = glbSnapShot("cdRelatorio").Value

        ' Removes the report's parameters and its field positions for the same cdRelatorio, so the
        ' report is recreated later under a new code.
        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & wCdRelatorio
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & wCdRelatorio
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        glbSnapShot.MoveNext()

Inicia_Loop_Relatorio:
        If Not glbSnapShot.EOF() Then GoTo Processa_Loop_Relatorio

Fim_Cursor_Relatorio:

        ' The insert routines run only after the deletes, so they rebuild the 2016 rows on empty
        ' tables and no duplicates are created.
        Call subInsertDirfColuna_Apos2013(2016)
        Call subInsertDirfColunaTopico_Apos2013(2016)
        Call subInsertDirfTopico_Apos2013(2016)
        Call subInsertDirfVerbaTopico_Apos2013(2016)

        '---------------------------------------------------------------------------------------
        '     Pega o código de nova formatacao no caso de Inserção
        '------------------------------------------------------------------------------------
        glbFormatoDestinoDirf = 0

        ' Sorting by cdFormatacao DESC puts the highest code of this type on the first row.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " order by cdFormatacao DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF() Then
            glbFormatoDestinoDirf = 1
        Else
            ' Next free code: if the highest existing cdFormatacao is 5, the new format gets 6;
            ' with no rows it gets 1.
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If
        glbSnapShot.Close()

        '----------------------------------------------------------------------------------
        '   Grava Formatacao Padrao
        '----------------------------------------------------------------------------------
        subInsertFormatacao_Apos2013(2016)

        ' Runs after the FormatacaoDirf header row has been inserted and takes no year argument.
        Call subInsertFormatacaoArquivo_Apos2013()

        ' 999 stays as the code only if the select below fails.
        Dim wNovoCdRelatorio As Short = 999

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        ' Unlike the other selects, a failure here does not exit; the run continues with 999.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            If glbSnapShot.EOF() Then
                wNovoCdRelatorio = 1
            Else
                ' Same max + 1 rule as the format code: if the highest label report is 12, the new
                ' one is 13.
                wNovoCdRelatorio = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        ' The parameter rows and the field position rows get the same new cdRelatorio, so they
        ' stay paired like the rows deleted above.
        subInsertParametroRelatorioAnterior(2016, wNovoCdRelatorio)
        subInsertPosicaoCampoRelatorioAnterior(2016, wNovoCdRelatorio)

        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"

        ' Runs against glbDatabase rather than the company database; type 7 is the value put in
        ' glbTipoRelatorioDirf at the top.
        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        ' Clearing type 7 first means the 2015 routine inserts its field list without meeting
        ' existing rows.
        Call subInsertTipoRelatorioXCampo2015()

        '---------------------------------------------------------------------------------------
        '     Pega o código da formatacao Dirf 2016
        '------------------------------------------------------------------------------------
        glbSQL = "Select * from FormatacaoDirf"
        ' The equality on type finds the row that subInsertFormatacao_Apos2013 just wrote as 'Dirf
        ' 2016'.
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2016'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        ' If no 'Dirf 2016' format exists, InstalacaoDirf.cdFormato is left unchanged.
        If Not glbSnapShot.EOF() Then

            wCdFormatacao1 = glbSnapShot("cdFormatacao").Value

            glbSnapShot.Close()

            '---------------------------------------------------------------------------------------
            '     Ajusta o codigo da formatacao na Instalacao DIRF
            '------------------------------------------------------------------------------------
            glbSQL = "Update InstalacaoDirf set cdFormato = " & wCdFormatacao1 & " where dtAnoBAse = 2016"
            ' Only InstalacaoDirf rows with dtAnoBAse = 2016 are pointed at the new format; a
            ' failure is ignored.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
            End If
        Else
            glbSnapShot.Close()
        End If

        '---------------------------------------------------------------------------------------
        '     Pega o código de relatorio de etiqueta DIRF 2016
        '------------------------------------------------------------------------------------
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2016'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        ' When the label report is missing, only the cursor is closed and cdEtiqueta keeps its old
        ' value.
        If Not glbSnapShot.EOF() Then

            wCdRelatorio = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()

            '---------------------------------------------------------------------------------------
            '     Ajusta o codigo do relatorio na Instalacao DIRF
            '------------------------------------------------------------------------------------
            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & wCdRelatorio & " where dtAnoBAse = 2016"
            ' This is the only update whose failure exits, and it is the last step anyway.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
                Exit Sub
            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub
Err_Rotina:

        ' supVerificaErro decides the outcome: 1 retries, 2 leaves, and any other value falls
        ' through to End Sub, which also leaves.
        Select Case supVerificaErro(Err)
            Case 1
                ' Resume runs the statement that raised the error again, so an error that keeps
                ' happening keeps coming back here while supVerificaErro returns 1.
                Resume
            Case 2
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Same steps as subGeraDirf2016 with 2017 in every year filter, name and update. Because the
    ''' deletes use &gt;= 2017, the 2016 rows are kept.
    ''' </summary>
    Public Sub subGeraDirf2017()

        On Error GoTo Err_Rotina

        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        '----------------------------------------------------------------------------------
        '   Apaga as colunas criadas anteriormente
        '----------------------------------------------------------------------------------
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2017"
        ' Removes rows for 2017 and any later base year; failures are ignored as in the 2016
        ' routine.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        '----------------------------------------------------------------------------------
        '   Apaga os sub tópicos de colunas criadas anteriormente
        '----------------------------------------------------------------------------------
        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2017"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        '----------------------------------------------------------------------------------
        '   Apaga os topicos criadas anteriormente
        '----------------------------------------------------------------------------------
        glbSQL = "delete from DirfTopico where dtAnoBase >= 2017"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        '----------------------------------------------------------------------------------
        '   Apaga as verbas dos topicos criadas anteriormente
        '----------------------------------------------------------------------------------
        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2017"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        '----------------------------------------------------------------------------------
        '   Verifica se existe formatacao, se existir apaga
        '----------------------------------------------------------------------------------
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & glbTipoFormatacaoDirf
        ' Looks for an existing 'Dirf 2017' format of type 3 or higher, so that a rerun deletes it
        ' before inserting a fresh one.
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2017'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF() Then
            glbSnapShot.Close()
            GoTo Fim_Cursor_Formatacao
        End If

        GoTo Inicia_Loop_Formatacao

Processa_Loop_Formatacao:

        Dim wCdFormatacao1 As Short

        wCdFormatacao1 = glbSnapShot("cdFormatacao").Value

        glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & wCdFormatacao1 & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & wCdFormatacao1 & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If


        glbSnapShot.MoveNext()

Inicia_Loop_Formatacao:
        If Not glbSnapShot.EOF() Then GoTo Processa_Loop_Formatacao

Fim_Cursor_Formatacao:

        '----------------------------------------------------------------------------------
        '     Apura se existe o ParametroRelatorio - caso exista apaga
        '----------------------------------------------------------------------------------
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        ' Example: 'Etiqueta DIRF2017' and 'Etiqueta DIRF2018' pass this filter, but 'Etiqueta
        ' DIRF2016' sorts lower and stays.
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2017'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF() Then
            glbSnapShot.Close()

            GoTo Fim_Cursor_Relatorio
        End If

        GoTo Inicia_Loop_Relatorio

Processa_Loop_Relatorio:

        Dim wCdRelatorio As Short

        wCdRelatorio = glbSnapShot("cdRelatorio").Value

        glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & wCdRelatorio
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & wCdRelatorio
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        glbSnapShot.MoveNext()

Inicia_Loop_Relatorio:
        If Not glbSnapShot.EOF() Then GoTo Processa_Loop_Relatorio

Fim_Cursor_Relatorio:

        ' The year 2017 passed here is what ends up in the rebuilt rows, and the deletes above
        ' make sure no earlier copies of them remain.
        Call subInsertDirfColuna_Apos2013(2017)
        Call subInsertDirfColunaTopico_Apos2013(2017)
        Call subInsertDirfTopico_Apos2013(2017)
        Call subInsertDirfVerbaTopico_Apos2013(2017)

        '---------------------------------------------------------------------------------------
        '     Pega o código de nova formatacao no caso de Inserção
        '------------------------------------------------------------------------------------
        glbFormatoDestinoDirf = 0

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " order by cdFormatacao DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF() Then
            glbFormatoDestinoDirf = 1
        Else
            ' Max + 1 again: if the highest code of this type is 8, the 'Dirf 2017' format gets 9.
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If
        glbSnapShot.Close()

        '----------------------------------------------------------------------------------
        '   Grava Formatacao Padrao
        '----------------------------------------------------------------------------------
        subInsertFormatacao_Apos2013(2017)

        Call subInsertFormatacaoArquivo_Apos2013()

        ' 999 is used only if the select below fails.
        Dim wNovoCdRelatorio As Short = 999

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            If glbSnapShot.EOF() Then
                wNovoCdRelatorio = 1
            Else
                wNovoCdRelatorio = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        subInsertParametroRelatorioAnterior(2017, wNovoCdRelatorio)
        subInsertPosicaoCampoRelatorioAnterior(2017, wNovoCdRelatorio)

        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"

        ' Clears and then rebuilds the type-7 field list in glbDatabase, the same way as in the
        ' 2016 run.
        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
        End If

        Call subInsertTipoRelatorioXCampo2015()

        '---------------------------------------------------------------------------------------
        '     Pega o código da formatacao Dirf 2017
        '------------------------------------------------------------------------------------
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        ' Finds the format that subInsertFormatacao_Apos2013(2017) inserted, matching it by its
        ' 'Dirf 2017' text.
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2017'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF() Then

            wCdFormatacao1 = glbSnapShot("cdFormatacao").Value

            glbSnapShot.Close()

            '---------------------------------------------------------------------------------------
            '     Ajusta o codigo da formatacao na Instalacao DIRF
            '------------------------------------------------------------------------------------
            glbSQL = "Update InstalacaoDirf set cdFormato = " & wCdFormatacao1 & " where dtAnoBAse = 2017"
            ' Points the 2017 InstalacaoDirf rows at the new format code; a failure is ignored.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
            End If
        Else
            glbSnapShot.Close()
        End If

        '---------------------------------------------------------------------------------------
        '     Pega o código de relatorio de etiqueta DIRF 2017
        '------------------------------------------------------------------------------------
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2017'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpInstantaneo, glbPlataforma) Then
            Exit Sub
        End If

        ' If 'Etiqueta DIRF2017' does not exist, cdEtiqueta is left unchanged.
        If Not glbSnapShot.EOF() Then

            wCdRelatorio = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()

            '---------------------------------------------------------------------------------------
            '     Ajusta o codigo do relatorio na Instalacao DIRF
            '------------------------------------------------------------------------------------
            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & wCdRelatorio & " where dtAnoBAse = 2017"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAdicao, glbPlataforma) Then
                Exit Sub
            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub
Err_Rotina:

        ' Same error handling as in subGeraDirf2016: 1 retries the failing statement, and 2 or any
        ' other value leaves the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Exit Sub
        End Select

    End Sub

End Module
