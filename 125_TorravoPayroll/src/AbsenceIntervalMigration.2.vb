' Converts numeric weight columns in five evaluation tables to DOUBLE by rebuilding each column
' through a scratch column called Work. Each column goes through the same steps. Its values are
' copied into Work, the column's dependencies are handled, and the column is dropped. It is then
' re-added as DOUBLE, refilled from Work, and Work is dropped again. Each step is one statement
' run through supCreateRecordset against the company database; the index step goes through
' supTrataDependenciaTabela. A failed step is written to locFile and sets glbRelatorioCancelado,
' but execution carries on to the next step.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceIntervalMigration

    ''' <summary>
    ''' Rebuilds seven columns in this fixed order: nrPeso in AV_Alternativa, AV_Fator and
    ''' AV_Questao, nrPesoFator in AV_FatorCargo, then nrPesoFator, nrPesoQuestao and
    ''' nrPesoAlternativa in AV_Resposta. It takes no parameters and works entirely through
    ''' module-level state. glbSQL holds the current statement, the glbDataBaseEmpresa,
    ''' glbDatabaseEmpresaODBC and glbPlataforma values select the connection, and locFile receives
    ''' the log. Nothing is returned; the only result besides the schema change is
    ''' glbRelatorioCancelado.
    ''' </summary>
    Private Sub AVD_AlteraCamponrPeso5080200()

        'ALTERNATIVA
        '--------------------------------------------------------------------------------------------------
        'Adicionando campo temporário 
        glbSQL = "ALTER TABLE AV_Alternativa ADD COLUMN Work DOUBLE"
        ' The Work column must not already exist when this runs. If an earlier run stopped before
        ' dropping Work, this ADD fails and the failure is logged. The later steps still run
        ' against the existing Work column.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            ' The failing statement is written first, so each error line in the log follows the
            ' SQL that caused it.
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            ' Err.Number and ErrorToString report whatever error the Err object holds once
            ' supCreateRecordset has returned False. The message therefore depends on how that
            ' helper leaves Err.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Nothing in this procedure resets the flag. A single failure in any of the seven
            ' rebuilds leaves it True for the caller, and the procedure still continues to the
            ' next statement.
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualizando campo temporário com o conteúdo da coluna nrPeso
        glbSQL = "UPDATE AV_Alternativa set Work = nrPeso"
        ' Copies every row's value in one statement, with no WHERE clause. For example, a row with
        ' nrPeso 4 gets Work 4, and a NULL nrPeso gives a NULL Work. This copy is the only place
        ' the data survives between the drop and the re-add below. A failure here means the later
        ' drop discards the values.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        'Dropando índice
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Alternativa", "nrPeso", 2) Then
            ' The dependency step comes before DROP COLUMN so that an index on nrPeso does not
            ' block the drop. The log line has no SQL here, because supTrataDependenciaTabela
            ' builds its own statements and glbSQL still holds the previous UPDATE.
            VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo nrPeso tabela AV_Alternativa")
            ' Same error reporting as the SQL steps, taken from the current Err state.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Even if the dependency could not be removed, the drop below is still attempted.
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluíndo a coluna 
        glbSQL = "ALTER TABLE AV_Alternativa Drop COLUMN nrPeso"
        ' After this statement succeeds, the old values exist only in Work. The re-add below
        ' depends on the name nrPeso being free, so a failure here makes that ADD fail too.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Adicionando novamente a coluna para conseguir o tipo double
        glbSQL = "ALTER TABLE AV_Alternativa ADD COLUMN nrPeso DOUBLE"
        ' Re-adding under the same name gives the column the DOUBLE type while keeping its name.
        ' Until the copy-back below runs, the new column holds no values for existing rows.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualiza a coluna nova, com o valor que estava salvo no temporário
        glbSQL = "UPDATE AV_Alternativa set nrPeso = Work"
        ' Restores each row from Work into the new DOUBLE column. Continuing the example, the row
        ' with Work 4 gets nrPeso 4 again, now stored as DOUBLE. Rows whose Work is NULL stay
        ' NULL.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluindo campo temporário
        glbSQL = "ALTER TABLE AV_Alternativa DROP COLUMN Work"
        ' Dropping Work leaves the table with only its original column set. It also lets a later
        ' run add a fresh Work column without a name clash.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If


        'ATERAÇÃO CAMPO aV_fator
        '--------------------------------------------------------------------------------------------------
        'Adicionando campo temporário 
        glbSQL = "ALTER TABLE AV_Fator ADD COLUMN Work DOUBLE"
        ' AV_Fator gets the same treatment as AV_Alternativa, using the same scratch name Work.
        ' Since Work was dropped from AV_Alternativa just above, the name is reused in a different
        ' table.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualizando campo temporário com o conteúdo da coluna nrPeso
        glbSQL = "UPDATE AV_Fator set Work = nrPeso"
        ' Each row's nrPeso is copied into Work as a DOUBLE before the original column is removed.
        ' For example, a row with 7 gets Work 7.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        'Dropando índice
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Fator", "nrPeso", 2) Then
            ' The message names the table and column, because no SQL text is logged for dependency
            ' failures.
            VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo nrPeso tabela AV_Fator")
            ' Logs the current Err number and description.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Marks the run as failed, but the drop below still runs.
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluíndo a coluna 
        glbSQL = "ALTER TABLE AV_Fator Drop COLUMN nrPeso"
        ' From here until the copy-back, the values for this table are held only in Work.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Adicionando novamente a coluna para conseguir o tipo double
        glbSQL = "ALTER TABLE AV_Fator ADD COLUMN nrPeso DOUBLE"
        ' The column is recreated with the DOUBLE type and the same name, so the statements that
        ' follow can refer to nrPeso unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualiza a coluna nova, com o valor que estava salvo no temporário
        glbSQL = "UPDATE AV_Fator set nrPeso = Work"
        ' The row with Work 7 from the example gets nrPeso 7 again, now as DOUBLE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluindo campo temporário
        glbSQL = "ALTER TABLE AV_Fator DROP COLUMN Work"
        ' Work must be gone before the next run of this procedure can add it to AV_Fator again.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        'AV_FatorCargo
        '--------------------------------------------------------------------------------------------------
        'Adicionando campo temporário 
        glbSQL = "ALTER TABLE AV_FatorCargo ADD COLUMN Work DOUBLE"
        ' AV_FatorCargo holds its weight in nrPesoFator rather than nrPeso. Every step below names
        ' that column instead, but the sequence is the same.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualizando campo temporário com o conteúdo da coluna nrPesoFator
        glbSQL = "UPDATE AV_FatorCargo set Work = nrPesoFator"
        ' This must come before the drop below. Otherwise the nrPesoFator values would be lost
        ' when the column is removed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        'Dropando índice
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_FatorCargo", "nrPesoFator", 2) Then
            ' The message names nrPesoFator, matching the column passed to
            ' supTrataDependenciaTabela.
            VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo nrPesoFator tabela AV_FatorCargo")
            ' Logs the Err state for the dependency failure.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Flags the failure and continues with the drop.
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluíndo a coluna 
        glbSQL = "ALTER TABLE AV_FatorCargo Drop COLUMN nrPesoFator"
        ' At this point only Work holds the AV_FatorCargo weights.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Adicionando novamente a coluna para conseguir o tipo double
        glbSQL = "ALTER TABLE AV_FatorCargo ADD COLUMN nrPesoFator DOUBLE"
        ' The recreated nrPesoFator is empty for all existing rows until the next UPDATE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualiza a coluna nova, com o valor que estava salvo no temporário
        glbSQL = "UPDATE AV_FatorCargo set nrPesoFator = Work"
        ' Refills nrPesoFator row by row from Work. For example, Work 2 gives nrPesoFator 2 as
        ' DOUBLE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluindo campo temporário
        glbSQL = "ALTER TABLE AV_FatorCargo DROP COLUMN Work"
        ' This drop ends the rebuild for AV_FatorCargo.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        'AV_QUESTAO
        '--------------------------------------------------------------------------------------------------
        'Adicionando campo temporário 
        glbSQL = "ALTER TABLE AV_Questao ADD COLUMN Work DOUBLE"
        ' AV_Questao goes through the same sequence, for its nrPeso column.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualizando campo temporário com o conteúdo da coluna nrPeso
        glbSQL = "UPDATE AV_Questao set Work = nrPeso"
        ' Every row's nrPeso is copied to Work before any schema change to the column.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        'Dropando índice   
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Questao", "nrPeso", 2) Then
            ' The dependency removal is logged by table and column name only.
            VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo nrPeso tabela AV_Questao")
            ' Logs the error number and text taken from Err.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Records the failure and goes on to the drop.
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluíndo a coluna 
        glbSQL = "ALTER TABLE AV_Questao Drop COLUMN nrPeso"
        ' If the copy into Work failed above, this drop removes the only copy of the AV_Questao
        ' weights.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Adicionando novamente a coluna para conseguir o tipo double
        glbSQL = "ALTER TABLE AV_Questao ADD COLUMN nrPeso DOUBLE"
        ' Same name with the new DOUBLE type, so code reading AV_Questao.nrPeso is unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualiza a coluna nova, com o valor que estava salvo no temporário
        glbSQL = "UPDATE AV_Questao set nrPeso = Work"
        ' Copies each row back from Work. A row whose Work is 5 ends with nrPeso 5 stored as
        ' DOUBLE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluindo campo temporário
        glbSQL = "ALTER TABLE AV_Questao DROP COLUMN Work"
        ' Removes the scratch column from AV_Questao.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        'AV_Resposta           
        '--------------------------------------------------------------------------------------------------
        'Adicionando campo temporário 
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN Work DOUBLE"
        ' AV_Resposta has three weight columns. Each one is rebuilt in its own full pass, and each
        ' pass adds and drops its own Work column. This ADD starts the pass for nrPesoFator.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' Saves nrPesoFator into Work for every row, ahead of the drop. For example, a row with 3
        ' gets Work 3.
        glbSQL = "UPDATE AV_Resposta set Work = nrPesoFator"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        'Dropando índice
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Resposta", "nrPesoFator", 2) Then
            ' Names AV_Resposta and nrPesoFator, because the same table appears in the next two
            ' passes with other columns.
            VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo nrPesoFator tabela AV_Resposta")
            ' Error details come from the current Err state.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Flags the failure without stopping the pass.
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluíndo a coluna 
        glbSQL = "ALTER TABLE AV_Resposta Drop COLUMN nrPesoFator "
        ' The trailing space inside the statement text does not change the statement.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Adicionando novamente a coluna para conseguir o tipo double
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN nrPesoFator DOUBLE"
        ' The column comes back as DOUBLE with no values until the copy-back runs.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualiza a coluna nova, com o valor que estava salvo no temporário
        glbSQL = "UPDATE AV_Resposta set nrPesoFator = Work"
        ' The row with Work 3 from the example gets nrPesoFator 3 as DOUBLE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluindo campo temporário
        glbSQL = "ALTER TABLE AV_Resposta DROP COLUMN Work"
        ' This drop must succeed before the next pass. That pass adds Work to the same table
        ' again, and the ADD fails if Work is still present.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If


        '--------------------------------------------------------------------------------------------------
        'Adicionando campo temporário 
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN Work DOUBLE"
        ' Second pass on AV_Resposta, for nrPesoQuestao. It depends on Work having been dropped
        ' just above; otherwise this ADD fails and the old Work column, still holding nrPesoFator
        ' values, is the one overwritten next.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualizando campo temporário com o conteúdo da coluna nrPesoQuestao
        glbSQL = "UPDATE AV_Resposta set Work = nrPesoQuestao"
        ' Overwrites Work with nrPesoQuestao for every row. For example, a row with nrPesoQuestao
        ' 6 gets Work 6.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        'Dropando índice
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Resposta", "nrPesoQuestao", 2) Then
            ' The log names nrPesoQuestao, so each of the three AV_Resposta passes can be told
            ' apart.
            VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo nrPesoQuestao tabela AV_Resposta")
            ' Logs the Err number and description.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Flags the failure and continues with the drop of nrPesoQuestao.
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluíndo a coluna 
        glbSQL = "ALTER TABLE AV_Resposta Drop COLUMN nrPesoQuestao "
        ' From here the nrPesoQuestao values exist only in Work.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Adicionando novamente a coluna para conseguir o tipo double
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN nrPesoQuestao DOUBLE"
        ' nrPesoQuestao is recreated as DOUBLE and left empty until the next UPDATE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualiza a coluna nova, com o valor que estava salvo no temporário
        glbSQL = "UPDATE AV_Resposta set nrPesoQuestao = Work"
        ' The row with Work 6 gets nrPesoQuestao 6 back, as DOUBLE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluindo campo temporário
        glbSQL = "ALTER TABLE AV_Resposta DROP COLUMN Work"
        ' This drop is needed before the third pass, which adds Work to AV_Resposta once more.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        '--------------------------------------------------------------------------------------------------
        'Adicionando campo temporário 
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN Work DOUBLE"
        ' Third and last pass on AV_Resposta, for nrPesoAlternativa. Like the second pass, it
        ' depends on the previous drop of Work having succeeded.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualizando campo temporário com o conteúdo da coluna nrPesoAlternativa
        glbSQL = "UPDATE AV_Resposta set Work = nrPesoAlternativa"

        ' Copies every row's nrPesoAlternativa into Work. For example, a row with 1 gets Work 1.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        'Dropando índice
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_Resposta", "nrPesoAlternativa", 2) Then
            ' The message identifies the last of the three AV_Resposta columns.
            VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo nrPesoAlternativa tabela AV_Resposta")
            ' Logs the Err details for the dependency failure.
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            ' Flags the failure and proceeds to the drop.
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Excluíndo a coluna 
        glbSQL = "ALTER TABLE AV_Resposta Drop COLUMN nrPesoAlternativa "
        ' After this point, only Work holds the nrPesoAlternativa values.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Adicionando novamente a coluna para conseguir o tipo double
        glbSQL = "ALTER TABLE AV_Resposta ADD COLUMN nrPesoAlternativa DOUBLE"
        ' nrPesoAlternativa returns with the DOUBLE type under the same name.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '--------------------------------------------------------------------------------------------------
        'Atualiza a coluna nova, com o valor que estava salvo no temporário
        glbSQL = "UPDATE AV_Resposta set nrPesoAlternativa = Work"
        ' The row with Work 1 from the example gets nrPesoAlternativa 1 as DOUBLE.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        '--------------------------------------------------------------------------------------------------
        'Excluindo campo temporário
        glbSQL = "ALTER TABLE AV_Resposta DROP COLUMN Work"
        ' The last statement of the procedure. When it succeeds, no Work column is left in any of
        ' the five tables.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRsActionUpdate, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

    End Sub

End Module
