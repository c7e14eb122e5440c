' Brings the company database up to the TCEPE 2017 layout by adding a version column to OrgaoTCEPE
' when it is missing, then refreshing reference tables in sequence, and inserts rows into
' SOLLERIO_TipoVinculo; both methods build SQL in the shared glbSQL.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports Torravo.Payroll.modAUDITADB
Imports Torravo.Payroll.modComum
Imports Torravo.Payroll.modRotinas


Partial Public Class clsTriggerTCEPE_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Because AndAlso short-circuits, a failed update skips the remaining updates, the
    ''' escolaridade insert and the parentesco update.
    ''' </summary>
    Private Sub CriaTabelasTCEPE2017()

        '** Cria Coluna no OrgaoTCEPE para Versao
        If Not AuditaBaseDados_AuditaDB("GP", "OrgaoTCEPE", "DS_VERSAO_TCE", "", 0) Then
            ' The NOT NULL column carries a '0001' default so existing rows get a value.
            glbSQL = "ALTER TABLE OrgaoTCEPE ADD DS_VERSAO_TCE VARCHAR(255) NOT NULL DEFAULT '0001'"
            ' If the ALTER fails, the method exits before any table update runs.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                Exit Sub
            End If
        End If

        '** Atualiza Todos os Registros Existentes TabelaSir206
        If Atualiza_Tabela_AtoPessoal() = True AndAlso Atualiza_Tabela_Escolaridade() = True AndAlso Atualiza_Tabela_TipoVinculo() = True Then

            '** E somente depois INSERE A SOLLERIO_tipoEscolaridade GP e atualiza parentesco
            CriaSOLLERIO_TipoEscolaridade_GP()

            '** Atualiza Tabela Parentesco
            Atualiza_Tabela_Parentesco()

        End If
    End Sub

    Private Sub subInsereRegistroSOLLERIO_TipoVinculo(parcdTpVinculo, pardsTpVinculo, pardsVencimentoBaseObrigatorio)
        Try

            '** insere novo registro
            glbSQL = "Insert into SOLLERIO_TipoVinculo (cdTipoVinculo,dsTipoVinculo,dsVencimentoBaseObrigatorio) "

            ' The code goes in unquoted as a number; the text values get & "" so Nothing becomes
            ' empty, and their single quotes are doubled.
            glbSQL = glbSQL & " values (" & parcdTpVinculo & ",'" &
                Replace(pardsTpVinculo & "", "'", "''") & "','" & Replace(pardsVencimentoBaseObrigatorio & "", "'", "''") & "')"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                Exit Sub
            End If

        Catch ex As Exception
            ' Exceptions go to supTrataErro through Err instead of reaching the caller.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
