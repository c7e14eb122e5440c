' Rebuilds the DIRF setup data for base year 2012 in the company database: it removes rows for
' 2012 and later from the Dirf column, topic and verba tables, along with the 'Dirf 2012'
' formatting and the 'Etiqueta DIRF' label reports from 2012 on, and then calls the insert
' routines to recreate them. New formatting and report codes are taken as the current highest code
' plus one, after the deletes have run. The formatting code goes through glbFormatoDestinoDirf and
' the report code is passed as an argument. The work is shared through the global
' glbSQL/glbSql1/glbSql2 strings and the glbSnapShot recordset, so each query must be read before
' the next one replaces it. Finally, InstalacaoDirf for 2012 is pointed at the recreated
' formatting and label report.
Option Compare Binary
Option Explicit On

Imports SULibrary

Partial Module modDIRF

    Public Sub subGeraDirf2012()
        On Error GoTo NotRESUMEDirf2012

        ' The report type 7 set here matches the cdTipoRelatorio = 7 used later when
        ' TipoRelatorioXCampo is cleared, and formatting type 3 filters every FormatacaoDirf query
        ' below.
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        'apagando registros do ano a partir de 2012
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2012"
        ' The If has an empty body, so a failed delete is ignored and the rebuild goes on; only
        ' some of the later SELECTs abort the sub.
        If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2012"
        If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfTopico where dtAnoBase >= 2012"
        If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2012"
        If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        Dim sFormacao As Short

        'apagando registros da formatação >= 2012
        glbSQL = "Select * from FormatacaoDirf"
        ' The select takes any type at or above 3 named 'Dirf 2012', but the deletes inside the
        ' loop match only the exact current type.
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2012'"
        If Not supCreateRecordset(glbSQL, DB_SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_DDL, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            'fecha o recordset
            glbSnapShot.Close()
        Else

            While glbSnapShot.EOF = False

                ' CShort raises an error for a code outside the Short range, which sends control
                ' to the error handler at the end of the sub.
                sFormacao = CShort(glbSnapShot("cdFormatacao").Value)

                ' Each formatting is removed from both the header table and the file-layout table,
                ' using the same code and type.
                glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & sFormacao & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
                If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
                End If

                glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & sFormacao & " and cdTipoFormatacao = " & glbTipoFormatacaoDirf
                If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
                End If

                glbSnapShot.MoveNext()

            End While

        End If

        'apagando registros do relatorio(Etiqueta) >= 2012
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        ' This is a string comparison, so 'Etiqueta DIRF2013' passes and 'Etiqueta DIRF2011'
        ' fails, because its last character '1' sorts before '2'. The LIKE on the next line keeps
        ' the match to label report names.
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2012'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"
        If Not supCreateRecordset(glbSQL, DB_SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_DDL, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            'fecha o recordset
            glbSnapShot.Close()
        Else

            While glbSnapShot.EOF = False

                sFormacao = CShort(glbSnapShot("cdRelatorio").Value)

                ' The report parameters and their field positions are both keyed by
                ' cdTipoRelatorio 2 and the code read from the snapshot.
                glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & sFormacao
                If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
                End If
                glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & sFormacao
                If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
                End If
                glbSnapShot.MoveNext()

            End While

        End If

        ' The four Dirf tables emptied above are refilled in the same order, so the rows these
        ' routines insert replace the ones just removed.
        Call subInsertDirfColuna2012()

        Call subInsertDirfColunaTopico2012()

        Call subInsertDirfTopico2012()

        Call subInsertDirfVerbaTopico2012()

        ' The value is reset to 0 before the lookup, so if the lookup fails and the sub exits, no
        ' stale code from an earlier run is left behind.
        glbFormatoDestinoDirf = 0

        'encontrando ultimo valor da tabela FormatacaoDirf
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        If Not supCreateRecordset(glbSQL, DB_SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_DDL, glbPlataforma) Then
            Exit Sub
        End If

        ' The next formatting code is the highest existing one plus one. For example, if the
        ' highest is 4, the value becomes 5; an empty table gives 1. Because the 'Dirf 2012' rows
        ' were deleted first, their old codes can be reused.
        If glbSnapShot.EOF Then
            glbFormatoDestinoDirf = 1
        Else
            glbFormatoDestinoDirf = CShort(glbSnapShot("cdFormatacao").Value + 1)
        End If

        'fecha o recordset
        glbSnapShot.Close()

        ' Both formatting inserts run after glbFormatoDestinoDirf has been set above.
        Call subInsertFormatacao2012()

        Call subInsertFormatacaoArquivo2012()

        Dim cdRelatorio As Short
        ' The value 999 stays in place if the lookup below fails, because this query has no Exit
        ' Sub on failure, unlike the others.
        cdRelatorio = 999

        'encontrando ultimo valor da tabela ParametroRelatorio
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_DDL, glbPlataforma) Then

            If glbSnapShot.EOF Then
                cdRelatorio = 1
            Else
                ' The same max-plus-one rule applies: a highest report code of 12 gives 13.
                cdRelatorio = CShort(glbSnapShot("cdRelatorio").Value + 1)
            End If

            'fecha o recordset
            glbSnapShot.Close()

        End If

        ' The parameter row and its field positions get the same cdRelatorio, which is what ties
        ' them together.
        Call subInsertParametroRelatorio2012(cdRelatorio)

        Call subInsertPosicaoCampoRelatorio2012(cdRelatorio)

        'apagando os campos deste relatorio
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        If Not supCreateRecordset(glbSql1, DB_SQL_SNAPSHOT, glbDatabase, glbDataBaseODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        Call subInsertTipoRelatorioXCampo2012()

        ' This looks up the 'Dirf 2012' formatting by its exact type to find the code it now has.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2012'"
        If Not supCreateRecordset(glbSQL, DB_SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_DDL, glbPlataforma) Then
            Exit Sub
        End If

        ' The code is copied into sFormacao before the snapshot is closed. sFormacao is reused
        ' here only to hold a value. If no row is found, InstalacaoDirf keeps its current
        ' cdFormato.
        If glbSnapShot.EOF = False Then

            'pegando o Formulario2012
            sFormacao = CShort(glbSnapShot("cdFormatacao").Value)
            'fecha o recordset
            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdFormato = " & sFormacao & " where dtAnoBAse = 2012"
            If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
            End If

        Else

            'fecha o recordset
            glbSnapShot.Close()

        End If

        ' The exact name 'Etiqueta DIRF2012' picks out the single label report to link, unlike the
        ' range match used for deletion.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2012'"
        If Not supCreateRecordset(glbSQL, DB_SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_USE_DDL, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot.EOF = False Then

            'pegando o Etiqueta
            sFormacao = CShort(glbSnapShot("cdRelatorio").Value)
            'fecha o recordset
            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & sFormacao & " where dtAnoBAse = 2012"
            If Not supCreateRecordset(glbSQL, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
                ' This is the only UPDATE whose failure ends the sub, and the sub would finish at
                ' this point anyway.
                Exit Sub
            End If

        Else

            'fecha o recordset
            glbSnapShot.Close()

        End If

        ' Without this Exit Sub, a normal run would fall through into the error handler.
        Exit Sub

NotRESUMEDirf2012:

        ' If supVerificaErro returns 1, Resume re-runs the statement that raised the error. If it
        ' returns 2, nothing more is done and the sub ends.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
        End Select
    End Sub
    ''' <summary>
    ''' Inserts the fixed 2012 column layout into DirfColuna: 16 rows, with 7 for cdTipoValor 1
    ''' (columns 1–7) and 9 for cdTipoValor 2 (columns 1–9). Each row links a column number to a
    ''' cdCampo, using 285–290 and then 305–314. Insert failures are ignored one by one.
    ''' </summary>
    Public Sub subInsertDirfColuna2012()

        ' The statement is built in two parts, the column list in glbSql1 and the VALUES clause in
        ' glbSql2, and they are joined in the call.
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,1,1,'Rendimentos',285)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,1,2,'Deduções',286)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,1,3,'Imposto Retido',287)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Rows of cdTipoValor 2 are described as the 13th-salary versions of the type 1 columns,
        ' and their numbering restarts at 1.
        glbSql2 = " VALUES(2012,2,1,'Rendimentos 13º Salário',288)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,2,2,'Deduções 13º Salário',289)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,2,3,'Imposto Retido 13º Salário',290)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Rows are inserted out of column order. Column 4 of type 1 comes after all of type 2's
        ' first three, so display position depends on nrColuna, not on the order of insertion.
        glbSql2 = " VALUES(2012,1,4,'Contrib. Previdência Oficial',305)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,1,5,'Contrib. Prev. Privada e FAPI',306)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,1,6,'Pensão Alimentícia',307)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,1,7,'Dependentes',308)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,2,4,'Dependentes 13°',309)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,2,5,'Contrib. Prev. Oficial 13°',310)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,2,6,'Cont. Prev. Privada e FAPI 13°',311)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,2,7,'Pensão Alimentícia 13°',312)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Column 8 of type 2 has no type 1 counterpart in this layout, and neither does column 9
        ' below.
        glbSql2 = " VALUES(2012,2,8,'Pensão, proventos de aposentadoria ou reforma por moléstia grave e aposentadoria ou reforma por tempo de serviço',313)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2012,2,9,'Parc.Isenta Prov.(65 Anos/+)',314)"
        If Not supCreateRecordset(glbSql1 & glbSql2, DB_SQL_EXECUTE, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SQL_RECORDSET_FORWARD_ONLY, glbPlataforma) Then
        End If

    End Sub

End Module
