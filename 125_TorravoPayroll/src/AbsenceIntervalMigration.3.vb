' Brings the company database up to the layout this payroll code expects: it seeds LogTabela
' entries and adds missing columns to EntidadeExternaParametros and HistoricoAfastamento. Each
' step builds its SQL in the shared glbSQL and runs it through supCreateRecordset. On a failed
' check or ALTER, it writes the SQL and the error text to locFile and sets glbRelatorioCancelado.
' Each new column is then filled with 0 in existing rows.
Imports SULibrary
Imports VBLibrary.VB6FileMethods

Partial Module AbsenceIntervalMigration

#Region "Procedimentos de Atualização do Catálogo"

    ''' <summary>
    ''' Inserts LogTabela codes 6 through 11 only when no row with code 6 or higher exists, so even
    ''' one such row blocks all six inserts.
    ''' </summary>
    Private Sub AtualizaTabelaLogTabela()
        glbSQL = "Select * from LogTabela "
        glbSQL = glbSQL & " where cdTabelalog >= 6"

        ' The query result is left in snpWork, which the EOF test below reads and which is closed
        ' at the end of this routine.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
            glbRelatorioCancelado = True
        End If

        ' No rows returned means none of codes 6 to 11 have been added yet, so the whole set is
        ' inserted; the insert results are not checked.
        If snpWork.EOF Then
            glbSQL = "Insert Into LogTabela (cdTabelaLog,nmTabelaLog) "
            glbSQL = glbSQL & "values (6,'PeriodoAquisicao')"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            glbSQL = "Insert Into LogTabela (cdTabelaLog,nmTabelaLog) "
            glbSQL = glbSQL & "values (7,'MovimentoFixo')"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            glbSQL = "Insert Into LogTabela (cdTabelaLog,nmTabelaLog) "
            glbSQL = glbSQL & "values (8,'MovimentoVariavel')"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            glbSQL = "Insert Into LogTabela (cdTabelaLog,nmTabelaLog) "
            glbSQL = glbSQL & "values (9,'MovimentoAfastamento')"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            glbSQL = "Insert Into LogTabela (cdTabelaLog,nmTabelaLog) "
            glbSQL = glbSQL & "values (10,'MovimentoFalta')"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            glbSQL = "Insert Into LogTabela (cdTabelaLog,nmTabelaLog) "
            glbSQL = glbSQL & "values (11,'IndicadorFuncional')"
            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        End If
        ' snpWork is closed here because it is a shared recordset variable.
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Adds the InNumEntidade column only when AuditaBaseDados returns False for it, so rerunning
    ''' the update after the column exists does nothing.
    ''' </summary>
    Private Sub AtualizaTabelaParametrizacaoEntidade()

        If Not AuditaBaseDados("GP", "EntidadeExternaParametros", "InNumEntidade", " ", 0) Then
            ' Adiciona o campo InNumEntidade
            glbSQL = "ALTER TABLE EntidadeExternaParametros ADD COLUMN InNumEntidade  SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' Leaving here skips the backfill, since the column may not have been created.
                Exit Sub
            Else
                ' Rows that already existed get NULL in the new column, and this sets them to 0;
                ' rows with a value are untouched.
                glbSQL = "UPDATE EntidadeExternaParametros set InNumEntidade  = 0"
                glbSQL = glbSQL & " where InNumEntidade  is null"
                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles two columns one after another; if adding cdEspecieBeneficioINSS fails, the routine
    ''' exits before nrBeneficioINSS is checked.
    ''' </summary>
    Private Sub AualizaHistoricoAfastamento()

        If Not AuditaBaseDados("GP", "HistoricoAfastamento", "cdEspecieBeneficioINSS", " ", 0) Then
            ' Adiciona o campo cdEspecieBeneficioINSS
            glbSQL = "ALTER TABLE HistoricoAfastamento ADD COLUMN cdEspecieBeneficioINSS  SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                glbSQL = "UPDATE HistoricoAfastamento set cdEspecieBeneficioINSS  = 0"
                glbSQL = glbSQL & " where cdEspecieBeneficioINSS  is null"
                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            End If
        End If

        ' Checked on its own, so this column is still added when cdEspecieBeneficioINSS was
        ' already present.
        If Not AuditaBaseDados("GP", "HistoricoAfastamento", "nrBeneficioINSS", " ", 0) Then
            ' Adiciona o campo nrBeneficioINSS
            glbSQL = "ALTER TABLE HistoricoAfastamento ADD COLUMN nrBeneficioINSS  DOUBLE"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' Like the first column, existing rows get 0 in place of NULL; only rows still
                ' NULL are updated, so a rerun changes nothing.
                glbSQL = "UPDATE HistoricoAfastamento set nrBeneficioINSS  = 0"
                glbSQL = glbSQL & " where nrBeneficioINSS  is null"
                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            End If
        End If

    End Sub


#End Region

#Region "Funções Específicas para Atualização dos Parâmetros  Empresa"

#End Region

End Module
