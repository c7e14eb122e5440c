' Brings an existing company database up to schema level 5080400 on both the Access and the SQL
' Server platforms, then records that version. AtualizaVersao5080400 is the single entry point and
' calls each private step in a fixed order. Every step builds a statement in the shared glbSQL and
' runs it through supCreateRecordset against glbDataBaseEmpresa; on failure it writes the
' statement and the current Err text to locFile and sets glbRelatorioCancelado. Most column steps
' are guarded by AuditaBaseDados, while the seed-data steps delete their rows and insert them
' again. The tpReabilitacao values are copied onto Funcionario before that column is dropped from
' VinculoEmpregaticio, so those two steps must keep their order.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The module holds no fields of its own, and every step works through globals instead.
''' glbPlataforma picks the SQL dialect, and glbSQL carries the statement being run and is
''' overwritten by each step. locFile receives the failure log. glbRelatorioCancelado is set to True
''' by any logged failure and is never cleared in this module.
''' </summary>
Module DatabaseUpgrade5080400

    ''' <summary>
    ''' Adds the SMALLINT column inRegraFaltasDias to Escala and sets it to 0 on every existing row.
    ''' The whole block runs only when AuditaBaseDados returns False for the column, so a run where
    ''' the check returns True leaves existing values untouched.
    ''' </summary>
    Private Sub AtualizaTabelaEscala5080400()

        '**************************
        'Coluna inRegraFaltasDias Passa a ser com sinal
        '**************************
        If Not AuditaBaseDados("GP", "Escala", "inRegraFaltasDias", " ", 0) Then
            ' Access DDL needs the ADD COLUMN keyword, while the other platforms take ADD with an
            ' explicit NULL. Both forms create a nullable column, which is why the UPDATE below is
            ' needed to give old rows a value.
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE Escala ADD COLUMN inRegraFaltasDias SMALLINT"
            Else
                glbSQL = "ALTER TABLE Escala ADD inRegraFaltasDias SMALLINT NULL"
            End If
            ' A False return is treated as failure: the exact statement and the Err number and
            ' message are written to locFile, and glbRelatorioCancelado is set. Execution
            ' continues, so the UPDATE below is still attempted even if the column could not be
            ' added.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                ' On Access the DAO TableDefs collection is refreshed after a successful DDL
                ' change, so later statements in the same session see the new column; the SQL
                ' Server paths have no such step.
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The UPDATE has no WHERE clause, so every row, including those that existed before
            ' the column, gets 0 instead of NULL. On an empty table it changes nothing.
            glbSQL = "UPDATE Escala SET inRegraFaltasDias = 0"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Atualiza a tabela estruturalançamentoCodigo para que esta gere valores dinamicamente 
    ''' na tela de Escrituração
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AtualizaTabelaICEstruturaLancamentoCodigo()
        ' Replaces the code rows of integration type 1. The DELETE clears levels 1 and 2, and the
        ' eight INSERTs that follow put back only level-2 codes 1 to 8, so level 1 ends with no
        ' rows. Because the delete runs first, calling the method again yields the same eight rows
        ' rather than duplicates.
        glbSQL = "Delete * from ICEstruturalancamentoCodigo"
        glbSQL += " where cdTipoIntegracao = 1 and cdNivelEstruturaLancamento in(1,2)"
        ' Each statement in this method is checked and logged on its own. A failed delete does not
        ' stop the inserts, which then run against whatever rows remain.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' The column list is the same in all eight inserts; only the VALUES tuple changes. Each
        ' tuple has cdTipoIntegracao 1, cdNivelEstruturaLancamento 2, and cdCodigoNivel counting
        ' up from 1, followed by its description text.
        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
        glbSQL += ") "
        glbSQL += " VALUES(1,2,1,'Despesa Orçamentária')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
        glbSQL += ") "
        glbSQL += " VALUES(1,2,2,'Obrigação Patronal')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
        glbSQL += ") "
        glbSQL += " VALUES(1,2,3,'Despesa Extra-Orçamentária')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
        glbSQL += ") "
        glbSQL += " VALUES(1,2,4,'Receita Extra-Orçamentária')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
        glbSQL += ") "
        glbSQL += " VALUES(1,2,5,'Receita Orçamentária')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
        glbSQL += ") "
        glbSQL += " VALUES(1,2,6,'Líquido')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
        glbSQL += ") "
        glbSQL += " VALUES(1,2,7,'Banco/Caixa')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' This is the last of the eight inserts, with cdCodigoNivel 8. Nothing here generates the
        ' codes, so a new code means another block with the next number.
        glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
        glbSQL += ") "
        glbSQL += " VALUES(1,2,8,'Obrigação Patronal Extra(RPPS)')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End Sub

    '***********************************************************************************************************
    ' ATUALIZAÇÕES NA TABELA INSTALACAOFERIAS
    '***********************************************************************************************************
    Private Sub AtualizaTabela_Instalacao_Ferias()
        '*****************************************************************************************************
        '                           Coluna nrMesesPrescricao 
        '*****************************************************************************************************
        If Not AuditaBaseDados("GP", "InstalacaoFerias", "nrMesesPrescricao", " ", 0) Then
            ' Adds nrMesesPrescricao to InstalacaoFerias only when AuditaBaseDados returns False
            ' for it. glbPlataforma chooses between the Access and the generic ALTER syntax.
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE InstalacaoFerias ADD COLUMN nrMesesPrescricao SMALLINT"
            Else
                glbSQL = "ALTER TABLE InstalacaoFerias ADD nrMesesPrescricao SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' Sets nrMesesPrescricao to 0 on every row so none is left NULL. This runs even when
            ' the ALTER above failed and was logged; if the column is still missing, the UPDATE
            ' fails and is logged as well.
            glbSQL = "UPDATE InstalacaoFerias SET nrMesesPrescricao = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the retention column of ICEventoVerba in three steps: add the SMALLINT flag
    ''' inRetencao, set it to 0 everywhere, then drop the older cdVerbaRetencao column. All three
    ''' sit inside the AuditaBaseDados check on inRetencao, so the drop happens only in the run that
    ''' adds the new column. No value is carried over from the old column to the new one.
    ''' </summary>
    Private Sub AtualizaTabelaICEventoVerba()
        If Not AuditaBaseDados("GP", "ICEventoVerba", "inRetencao", " ", 0) Then
            ' Access uses ADD COLUMN and the others use ADD with NULL. The column starts nullable
            ' on every platform and is zeroed by the UPDATE that follows.
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE ICEventoVerba ADD COLUMN inRetencao SMALLINT"
            Else
                glbSQL = "ALTER TABLE ICEventoVerba ADD inRetencao  SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            '****************************************************************************************************
            'Inicializar as parcelas com 0
            '****************************************************************************************************
            glbSQL = "UPDATE ICEventoVerba"
            glbSQL += " SET inRetencao = 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '****************************************************************************************************
            'DROPANDO COLUNA ANTIGA
            '****************************************************************************************************
            glbSQL = "ALTER TABLE ICEventoVerba Drop COLUMN cdVerbaRetencao"
            ' Dropping cdVerbaRetencao discards its data permanently, and any statement that still
            ' names that column fails after this step. On Access the drop is followed by a
            ' TableDefs refresh on glbDataBaseEmpresa.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' The drop is the last statement in the method, so Exit Sub after a failed drop
                ' only skips the refresh branch. The failure stays recorded through
                ' glbRelatorioCancelado.
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


        End If
    End Sub

    '***********************************************************************************************************
    ' ATUALIZAÇÕES NA TABELA Periodo_Aquisicao
    '***********************************************************************************************************
    Private Sub AtualizaTabela_Periodo_Aquisicao()
        '*****************************************************************************************************
        '                           Coluna dtPrescricao 
        '*****************************************************************************************************
        If Not AuditaBaseDados("GP", "PeriodoAquisicao", "dtPrescricao", " ", 0) Then
            ' Adds three columns to PeriodoAquisicao, each under its own AuditaBaseDados check, so
            ' a database that already has some of them receives only the others. dtPrescricao is a
            ' nullable DATETIME and, unlike the two counters below, gets no UPDATE, so existing
            ' periods keep NULL there.
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE PeriodoAquisicao ADD COLUMN dtPrescricao DATETIME"
            Else
                glbSQL = "ALTER TABLE PeriodoAquisicao ADD dtPrescricao DATETIME NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

        End If

        '*****************************************************************************************************
        '                           Coluna nrSaldoPrescritoAquisicao 
        '*****************************************************************************************************
        If Not AuditaBaseDados("GP", "PeriodoAquisicao", "nrSaldoPrescritoAquisicao", " ", 0) Then
            ' nrSaldoPrescritoAquisicao is a SMALLINT created nullable, like the other new columns
            ' here.
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE PeriodoAquisicao ADD COLUMN nrSaldoPrescritoAquisicao SMALLINT"
            Else
                glbSQL = "ALTER TABLE PeriodoAquisicao ADD nrSaldoPrescritoAquisicao SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' Zeroed immediately, so periods already in the table hold 0 rather than NULL in the
            ' new counter.
            glbSQL = "UPDATE PeriodoAquisicao SET nrSaldoPrescritoAquisicao = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        '*****************************************************************************************************
        '                           Coluna nrSaldoPrescritoPeriodo 
        '*****************************************************************************************************
        If Not AuditaBaseDados("GP", "PeriodoAquisicao", "nrSaldoPrescritoPeriodo", " ", 0) Then
            ' The same add-then-zero sequence is used for nrSaldoPrescritoPeriodo. Its UPDATE runs
            ' only inside this block, so rows inserted later get their value from whatever code
            ' inserts them.
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE PeriodoAquisicao ADD COLUMN nrSaldoPrescritoPeriodo SMALLINT"
            Else
                glbSQL = "ALTER TABLE PeriodoAquisicao ADD nrSaldoPrescritoPeriodo SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE PeriodoAquisicao SET nrSaldoPrescritoPeriodo = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the one-character column TpReabilitacao to Funcionario and fills it from the employee's
    ''' VinculoEmpregaticio row. This copy must run before AtualizaTabelaVinculoEmpresa drops the
    ''' same column from VinculoEmpregaticio, which is why AtualizaVersao5080400 calls this method
    ''' first.
    ''' </summary>
    Private Sub AtualizaTabelaFuncionario()

        ''*******************************************************************************************************************************************
        ''                                                    Tabela Funcionario
        ''*******************************************************************************************************************************************
        If Not AuditaBaseDados("GP", "Funcionario", "TpReabilitacao", " ", 0) Then
            ' Access spells a one-character string column as text(1); the other platforms use
            ' Varchar(1).
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE Funcionario ADD COLUMN TpReabilitacao text(1)"
            Else
                glbSQL = "ALTER TABLE Funcionario ADD TpReabilitacao Varchar(1)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            '**************************************************************************
            'Atualizar Campos de Tipo de Reabilitação
            '**************************************************************************
            If glbPlataforma = PFW_BANCO_SQLServer2000 Or glbPlataforma = PFW_BANCO_SQLServer2005 Then
                ' On either SQL Server platform the value comes from a correlated subquery matched
                ' on CdVinculoEmpregaticio. An employee whose code has no VinculoEmpregaticio row
                ' gets NULL, because the subquery returns no row. For example, a Funcionario with
                ' code 7 and no vinculo 7 ends with tpReabilitacao NULL.
                glbSQL = "UPDATE Funcionario SET Funcionario.tpReabilitacao ="
                glbSQL += " (SELECT  VinculoEmpregaticio.tpReabilitacao FROM  VinculoEmpregaticio"
                glbSQL += " WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio)"
            Else
                ' Every other platform, Access included, uses the multi-table UPDATE join form. It
                ' updates only employees that have a matching VinculoEmpregaticio row. Unmatched
                ' employees keep the NULL the new column started with, which gives the same result
                ' as the subquery form.
                glbSQL = "UPDATE Funcionario, VinculoEmpregaticio SET Funcionario.tpReabilitacao ="
                glbSQL += " VinculoEmpregaticio.tpReabilitacao "
                glbSQL += " WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio"
            End If
            ' The copy is attempted even if the ALTER above failed; in that case the statement
            ' fails on the missing column and is logged like any other.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets fixed descriptions for integration types 1 and 2 in ICTipo. Both updates are
    ''' unconditional, so running them again gives the same result. If a type row does not exist,
    ''' its UPDATE simply matches no row.
    ''' </summary>
    Public Sub AtualizaTabelaICTIPO()
        '*****************************************************************************************************
        'ALTERAR NOME cdTipoIntegracao 1 E 2
        '*****************************************************************************************************
        glbSQL = "Update ICTipo set dsTipoIntegracao = 'Integração CPcetil' where cdTipoIntegracao = 1"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' This update is checked and flagged separately from the first one, so a failure on type 1
        ' does not stop type 2 from being renamed.
        glbSQL = "Update ICTipo set dsTipoIntegracao = 'Integração BENNER' where cdTipoIntegracao = 2"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End Sub

    ''' <summary>
    ''' Adds the flag inObrigatorioFuncionario to IndicadorFuncional and sets it to 0 on every row.
    ''' The block is skipped when AuditaBaseDados returns True for the column.
    ''' </summary>
    Private Sub AtualizaTabelaIndicadorFuncional()
        If Not AuditaBaseDados("GP", "IndicadorFuncional", "inObrigatorioFuncionario", " ", 0) Then
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE IndicadorFuncional ADD COLUMN inObrigatorioFuncionario SMALLINT"
            Else
                glbSQL = "ALTER TABLE IndicadorFuncional ADD inObrigatorioFuncionario  SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            '****************************************************************************************************
            'Inicializar tabela com 0
            '****************************************************************************************************
            glbSQL = "UPDATE IndicadorFuncional"
            glbSQL += " SET inObrigatorioFuncionario = 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds the day count nrDias to MovimentoAtoLegal and zeroes it on every existing row. As in
    ''' the other add-column steps, a failed ALTER is logged but does not prevent the UPDATE from
    ''' being tried.
    ''' </summary>
    Private Sub AtualizaTabelaMovimentoAtoLegal()
        'cria coluna nrDias na tabela movimentoAtoLegal
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrDias", " ", 0) Then
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN nrDias SMALLINT"
            Else
                glbSQL = "ALTER TABLE MovimentoAtoLegal ADD nrDias  SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            '****************************************************************************************************
            'Inicializar tabela com 0
            '****************************************************************************************************
            glbSQL = "UPDATE MovimentoAtoLegal"
            glbSQL += " SET nrDias = 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds cdTpRegistro to ICLotacao and makes it part of the primary key, which becomes
    ''' (cdTipoIntegracao, cdTpRegistro, cdNivelEstruturaLancamento, cdLotacao). Unlike the simple
    ''' add-column steps, any failure here calls supRollback and leaves the method at once. The key
    ''' statement is therefore never reached after a failed column add or fill.
    ''' </summary>
    Private Sub AtualizaTabela_ICLotacao()
        If Not AuditaBaseDados("GP", "ICLotacao", "cdTpRegistro", " ", 0) Then

            '*********************************************************************************************************
            'Tentar apagar qualquer chave primária e/ou índice que possa fazer referência com o campo a ser criado
            '*********************************************************************************************************
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICLotacao", "", 2) Then
                ' If handling the table's dependencies fails, the method stops before the column
                ' is added, and nothing later in it runs.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' The transaction opens only after the dependencies are handled. It wraps the column
            ' add, the zeroing update and the key creation, and supCommitTrans is reached only
            ' when all three succeed.
            supBeginTrans()

            ' SQL Server 2000 gets a NOT NULL column with DEFAULT 0, so existing rows are filled
            ' as the column is created. Every other platform gets a plain INTEGER column and
            ' depends on the UPDATE below.
            If glbPlataforma = PFW_BANCO_SQLServer2000 Then
                glbSQL = "ALTER TABLE ICLotacao ADD cdTpRegistro SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICLotacao ADD COLUMN cdTpRegistro INTEGER"
            End If

            ' This DDL runs inside the transaction opened above. On failure supRollback is called
            ' and the method exits, so neither the zeroing nor the key statement is attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            '***************************************************************************************************************************
            '                       Zerando valores para o contador de código de tipos de registro
            '***************************************************************************************************************************
            glbSQL = "UPDATE ICLotacao SET cdTpRegistro = 0"

            ' Primary key columns cannot hold NULL, so every row needs a value before the key is
            ' created. Since all rows get the same 0, the new key is unique only if rows are
            ' already distinct on cdTipoIntegracao, cdNivelEstruturaLancamento and cdLotacao. For
            ' example, rows (1, 2, 10) and (1, 2, 11) become (1, 0, 2, 10) and (1, 0, 2, 11), and
            ' both fit the key.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            '***************************************************************************************************************************
            '                       Alterando Tabela ICLotacao a primaryKey com os campos cdTpRegistro
            '***************************************************************************************************************************
            Select Case glbPlataforma
                ' The key statement differs by platform. SQL Server 2000 adds a named clustered
                ' constraint WITH NOCHECK, SQL Server 2005 adds an unnamed PRIMARY KEY, and the
                ' Case Else creates an index named PrimaryKey flagged WITH PRIMARY. All three
                ' branches list the key columns in the same order.
                Case PFW_BANCO_SQLServer2000

                    glbSQL = "ALTER TABLE ICLotacao WITH NOCHECK ADD"
                    glbSQL += " CONSTRAINT PK_ICLotacao PRIMARY KEY CLUSTERED"
                    glbSQL += "(cdTipoIntegracao, cdTpRegistro, cdNivelEstruturaLancamento, cdLotacao)"
                    glbSQL += " ON [PRIMARY]"
                Case PFW_BANCO_SQLServer2005
                    glbSQL = "ALTER TABLE ICLotacao ADD Primary Key (cdTipoIntegracao, cdTpRegistro, cdNivelEstruturaLancamento, cdLotacao)"
                Case Else
                    glbSQL = "CREATE INDEX PrimaryKey ON ICLotacao"
                    glbSQL += "(cdTipoIntegracao, cdTpRegistro, cdNivelEstruturaLancamento, cdLotacao) WITH PRIMARY"
            End Select

            ' This call passes DAO_CRIAR_TABELA_INDICE_PRIMARIO instead of 0. On failure
            ' supRollback is called and the method exits without reaching supCommitTrans.
            If Not supCreateRecordset(glbSQL, DAO_CRIAR_TABELA_INDICE_PRIMARIO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Reached only when the column, its values and the key statement have all succeeded;
            ' the commit makes the three changes permanent together.
            supCommitTrans()
        End If

    End Sub

    ''' <summary>
    ''' Applies the ICLotacao sequence to ICEstruturaLotacao. It first handles dependencies, then
    ''' inside one transaction adds cdTpRegistro, sets it to 0 and builds the key (cdTipoIntegracao,
    ''' cdNivelEstruturaLancamento, cdTpRegistro), with cdTpRegistro in last position here. Any
    ''' failure rolls back and exits.
    ''' </summary>
    Private Sub AtualizaTabela_ICEstruturaLotacao()
        If Not AuditaBaseDados("GP", "ICEstruturaLotacao", "cdTpRegistro", " ", 0) Then

            '*********************************************************************************************************
            'Tentar apagar qualquer chave primária e/ou índice que possa fazer referência com o campo a ser criado
            '*********************************************************************************************************
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICEstruturaLotacao", "", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            supBeginTrans()

            'Adicionando campo cdTpRegistro 
            If glbPlataforma = PFW_BANCO_SQLServer2000 Then
                ' As in ICLotacao, only SQL Server 2000 fills the column through NOT NULL DEFAULT
                ' 0. The other platforms get a nullable INTEGER that is filled by the UPDATE that
                ' follows.
                glbSQL = "ALTER TABLE ICEstruturaLotacao ADD cdTpRegistro SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICEstruturaLotacao ADD COLUMN cdTpRegistro INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            '***************************************************************************************************************************
            '                       Zerando valores para o contador de código de tipos de registro
            '***************************************************************************************************************************

            glbSQL = "UPDATE ICEstruturaLotacao SET cdTpRegistro = 0"

            ' With every row at 0, the new key requires existing rows to be distinct on
            ' cdTipoIntegracao and cdNivelEstruturaLancamento alone. Two rows sharing both values,
            ' such as (1, 3) twice, would make the key statement fail and trigger the rollback.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            '***************************************************************************************************************************
            '                       Alterando Tabela ICEstruturaLotacao a primaryKey com os campos cdTpRegistro
            '***************************************************************************************************************************
            Select Case glbPlataforma
                Case PFW_BANCO_SQLServer2000
                    glbSQL = "ALTER TABLE ICEstruturaLotacao WITH NOCHECK ADD"
                    glbSQL += " CONSTRAINT PK_ICEstruturaLotacao PRIMARY KEY CLUSTERED"
                    glbSQL += "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro)"
                    glbSQL += " ON [PRIMARY]"
                Case PFW_BANCO_SQLServer2005
                    glbSQL = "ALTER TABLE ICEstruturaLotacao ADD Primary Key (cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro)"
                Case Else
                    glbSQL = "CREATE INDEX PrimaryKey ON ICEstruturaLotacao"
                    glbSQL += "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro) WITH PRIMARY"
            End Select

            If Not supCreateRecordset(glbSQL, DAO_CRIAR_TABELA_INDICE_PRIMARIO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Same transactional sequence for ICEstruturaLotacaoNiveis, whose new key is
    ''' (cdTipoIntegracao, cdNivelEstruturaLancamento, cdNivelLotacao, cdTpRegistro).
    ''' </summary>
    Private Sub AtualizaTabela_ICEstruturaLotacaoNiveis()
        If Not AuditaBaseDados("GP", "ICEstruturaLotacaoNiveis", "cdTpRegistro", " ", 0) Then

            '*********************************************************************************************************
            'Tentar apagar qualquer chave primária e/ou índice que possa fazer referência com o campo a ser criado
            '*********************************************************************************************************
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICEstruturaLotacaoNiveis", "", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            supBeginTrans()

            'Adicionando campo cdTpRegistro 
            If glbPlataforma = PFW_BANCO_SQLServer2000 Then
                glbSQL = "ALTER TABLE ICEstruturaLotacaoNiveis ADD cdTpRegistro SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE ICEstruturaLotacaoNiveis ADD COLUMN cdTpRegistro INTEGER"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            '***************************************************************************************************************************
            '                       Zerando valores para o contador de código de tipos de registro
            '***************************************************************************************************************************

            glbSQL = "UPDATE ICEstruturaLotacaoNiveis SET cdTpRegistro = 0"

            ' After this update every row has cdTpRegistro 0, so the key built next is unique
            ' exactly when rows are already distinct on the other three key columns.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            '***************************************************************************************************************************
            '                       Alterando Tabela ICEstruturaLotacaoNiveis a primaryKey com os campos cdTpRegistro
            '***************************************************************************************************************************
            Select Case glbPlataforma
                Case PFW_BANCO_SQLServer2000
                    glbSQL = "ALTER TABLE ICEstruturaLotacaoNiveis WITH NOCHECK ADD"
                    glbSQL += " CONSTRAINT PK_ICEstruturaLotacaoNiveis PRIMARY KEY CLUSTERED"
                    glbSQL += "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdNivelLotacao, cdTpRegistro)"
                    glbSQL += " ON [PRIMARY]"
                Case PFW_BANCO_SQLServer2005
                    glbSQL = "ALTER TABLE ICEstruturaLotacaoNiveis ADD Primary Key (cdTipoIntegracao, cdNivelEstruturaLancamento, cdNivelLotacao, cdTpRegistro)"
                Case Else
                    glbSQL = "CREATE INDEX PrimaryKey ON ICEstruturaLotacaoNiveis"
                    glbSQL += "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdNivelLotacao, cdTpRegistro) WITH PRIMARY"
            End Select

            ' Creating the key is the last statement before the commit; if it fails, supRollback
            ' is called and the transaction is not committed.
            If Not supCreateRecordset(glbSQL, DAO_CRIAR_TABELA_INDICE_PRIMARIO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Each of the three lotação tables is handled in its own transaction. A failure in
            ' this one does not undo the two tables already committed by the earlier steps.
            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Adds nrNivelOrganograma to IndicadorFuncionalInstalacao and sets it to 0 on every row. It
    ''' follows the same guarded add-then-zero pattern as IndicadorFuncional.
    ''' </summary>
    Private Sub AtualizaTabelaIndicadorFuncionalInstalacao()
        If Not AuditaBaseDados("GP", "IndicadorFuncionalInstalacao", "nrNivelOrganograma", " ", 0) Then
            If glbPlataforma = PFW_BANCO_ACCESS Then
                glbSQL = "ALTER TABLE IndicadorFuncionalInstalacao ADD COLUMN nrNivelOrganograma SMALLINT"
            Else
                glbSQL = "ALTER TABLE IndicadorFuncionalInstalacao ADD nrNivelOrganograma  SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            '****************************************************************************************************
            'Inicializar tabela com 0
            '****************************************************************************************************
            glbSQL = "UPDATE IndicadorFuncionalInstalacao"
            glbSQL += " SET nrNivelOrganograma = 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes tpReabilitacao from VinculoEmpregaticio after AtualizaTabelaFuncionario has copied
    ''' its values to Funcionario. Table dependencies are handled on every run, before the column
    ''' check. A failure there stops the method before anything is dropped.
    ''' </summary>
    Private Sub AtualizaTabelaVinculoEmpresa()

        '*********************************************************************************************************
        'Tentar apagar qualquer chave primária e/ou índice que possa fazer referência com o campo a ser criado
        '*********************************************************************************************************
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "VinculoEmpregaticio", "", 2) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            supRollback()
            Exit Sub
        End If

        ' Here the AuditaBaseDados result is used without Not, so the drop is attempted only when
        ' the check returns True for the column.
        If AuditaBaseDados("GP", "VinculoEmpregaticio", "TpReabilitacao", " ", 0) Then
            '****************************************************************************************************
            'DROPANDO COLUNA ANTIGA
            '****************************************************************************************************
            glbSQL = "ALTER TABLE VinculoEmpregaticio Drop COLUMN tpReabilitacao"
            ' Dropping the column deletes the values it held; they remain only in
            ' Funcionario.tpReabilitacao, where the earlier step in the same upgrade copied them.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' Exit Sub after a failed drop ends the method, and the failure stays recorded
                ' through glbRelatorioCancelado.
                Exit Sub
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds movement type 20 to AtoTipoMovimento with inTabelaMovimento 1. No existence check is
    ''' made before the insert.
    ''' </summary>
    Private Sub AtualizaValorTabelaAtoTipoMovimento()
        'INCLUI NOVO TIPO DE EVENTO 20 - 'ALTERAÇÃO SALARIAL'

        glbSQL = "INSERT INTO AtoTipoMovimento ("
        glbSQL += " cdTipoMovimentoAto,"
        glbSQL += " dsTipoMovimentoAto,"
        glbSQL += " inTabelaMovimento)"
        glbSQL += " Values (20, 'Alteração Salarial', 1)"

        ' The outcome of the insert is ignored. A False return writes nothing to locFile and
        ' leaves glbRelatorioCancelado unchanged, so a failed insert does not mark the upgrade as
        ' failed.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' This is the entry point of the upgrade. It runs each step in sequence and then records
    ''' VERSAO_5080400 through supAtualizaVersao and AtualizaVersaoEmpresa. Steps report trouble
    ''' only through locFile and glbRelatorioCancelado and do not stop the sequence. This method
    ''' does not read glbRelatorioCancelado, so the version is recorded even if some statements were
    ''' logged as failed.
    ''' </summary>
    Public Sub AtualizaVersao5080400()
        ' glbDtRef is loaded before anything else; none of the steps in this module read it.
        glbDtRef = LeDataReferencia()

        ' From here on, a runtime error raised by any step jumps to trataErro. That skips the
        ' remaining steps and the version recording.
        On Error GoTo trataErro

        AtualizaTabelaIndicadorFuncional()

        AtualizaTabelaICEventoVerba()

        AtualizaTabelaIndicadorFuncionalInstalacao()

        ' The three lotação steps run in this order, each in its own transaction. A step that
        ' rolls back does not stop the next one from running.
        AtualizaTabela_ICLotacao()

        AtualizaTabela_ICEstruturaLotacao()

        AtualizaTabela_ICEstruturaLotacaoNiveis()

        AtualizaTabela_Instalacao_Ferias()

        AtualizaTabela_Periodo_Aquisicao()

        'cria tabela icestruturaLancamentoRegistro
        Cria_Tabela_ICEstruturaLancamentoRegistro()

        'Atualiza a tabela estruturalançamentoCodigo para que esta gere valores dinamicamente 
        'na tela de Escrituração
        AtualizaTabelaICEstruturaLancamentoCodigo()

        'Altera(Insere) VALOR NA TABELA AtoTipoMovimento
        AtualizaValorTabelaAtoTipoMovimento()

        'Atualiza a noe do tipo de integração
        AtualizaTabelaICTIPO()

        ' Must stay before AtualizaTabelaVinculoEmpresa, because it copies tpReabilitacao out of
        ' VinculoEmpregaticio and the next call drops that column.
        AtualizaTabelaFuncionario()

        AtualizaTabelaVinculoEmpresa()

        'cria coluna nrDias na tabela movimentoAtoLegal
        AtualizaTabelaMovimentoAtoLegal()

        'cria novas tabelas para parametrizações na importação de verbas
        CriaTabelaConversaoVerbas()

        ' Neither this step nor ZerarOrganogramaTipoIntegracao touches the tables or columns
        ' created earlier in this method, so their position at the end carries no dependency.
        AtualizaTabelaEscala5080400()

        ' ZerarOrganogramaTipoIntegracao sets fixed zeros, so calling it on every upgrade changes
        ' nothing on a database where every cdOrganogramaContabil already matches an Organograma
        ' row.
        ZerarOrganogramaTipoIntegracao()

        ' The version is written in two places. The method returns normally only when both
        ' supAtualizaVersao and AtualizaVersaoEmpresa return True.
        If supAtualizaVersao(VERSAO_5080400, VERSAO_5080400) Then
            If AtualizaVersaoEmpresa(VERSAO_5080400, VERSAO_5080400) Then
                Exit Sub
            End If
        End If

' Reached either by a runtime error or by falling through when one of the version calls returned
' False. In the latter case the message box shows whatever the current Err object holds, as
' translated by supRetornaErroTraduzido.
trataErro:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub

    ''' <summary>
    ''' Creates VerbasFormadorasPermitidasConversao with a single cdVerba key and seeds it with ten
    ''' codes. The whole method runs only when AuditaBaseDados, called with a blank column name,
    ''' returns False for the table. The seed rows are therefore written only in the run that
    ''' creates the table.
    ''' </summary>
    Private Sub CriaTabelaConversaoVerbas()
        If Not AuditaBaseDados("GP", "VerbasFormadorasPermitidasConversao", " ", " ", 0) Then

            ' Both branches build the identical CREATE TABLE statement; only the key creation
            ' below differs between platforms.
            Select Case glbPlataforma
                Case PFW_BANCO_SQLServer2000

                    '*********************************************************************************************
                    'Tabela VerbasFormadorasPermitidasConversao
                    '*********************************************************************************************
                    glbSQL = "CREATE TABLE VerbasFormadorasPermitidasConversao ("
                    glbSQL += "cdVerba SMALLINT not null)"
                Case Else
                    '*********************************************************************************************
                    'Tabela VerbasFormadorasPermitidasConversao
                    '*********************************************************************************************
                    glbSQL = "CREATE TABLE VerbasFormadorasPermitidasConversao ("
                    glbSQL += "cdVerba SMALLINT not null)"
            End Select
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' cdVerba becomes the primary key. Access creates an index named PrimaryKey WITH
            ' PRIMARY, SQL Server 2000 a named clustered constraint, and other platforms an
            ' unnamed PRIMARY KEY. With the key in place, inserting the same cdVerba twice is
            ' rejected.
            Select Case glbPlataforma
                Case PFW_BANCO_ACCESS
                    glbSQL = "CREATE INDEX PrimaryKey ON VerbasFormadorasPermitidasConversao"
                    glbSQL += "(cdVerba) WITH PRIMARY"
                Case PFW_BANCO_SQLServer2000
                    glbSQL = "ALTER TABLE VerbasFormadorasPermitidasConversao WITH NOCHECK ADD"
                    glbSQL += " CONSTRAINT PK_VerbasFormadorasPermitidasConversao PRIMARY KEY CLUSTERED"
                    glbSQL += "(cdVerba)"
                    glbSQL += " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE VerbasFormadorasPermitidasConversao ADD PRIMARY KEY (cdVerba)"
            End Select

            If Not supCreateRecordset(glbSQL, DAO_CRIAR_TABELA_INDICE_PRIMARIO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The ten seed codes 1003, 1005, 1006, 1007, 1008, 1076, 1158, 1358, 1377 and 2100 are
            ' inserted one per statement. None of these results are checked, so a failed insert is
            ' neither logged nor flagged.
            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1003)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1005)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1006)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1007)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1008)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1076)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1158)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1358)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (1377)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO VerbasFormadorasPermitidasConversao (cdVerba) Values (2100)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            End If
        End If

    End Sub

    'cria tabela icestruturaLancamentoRegistro

    Public Sub Cria_Tabela_ICEstruturaLancamentoRegistro()
        'Cria a tabela ICEstruturaLancamentoRegistro

        If Not AuditaBaseDados("GP", "ICEstruturaLancamentoRegistro", " ", " ", 0) Then

            ' This method has two parts. Inside the AuditaBaseDados check, run only when it
            ' returns False for the table, it creates ICEstruturaLancamentoRegistro with a
            ' three-column key and rebuilds the level definitions in ICEstruturalancamento for
            ' integration types 1 and 2. After that block, on every call, it deletes and rewrites
            ' all ICEstruturaLancamentoRegistro rows for both types through
            ' GravaEstruturaLancamentoRegistro.
            Select Case glbPlataforma
                Case PFW_BANCO_SQLServer2000

                    '*********************************************************************************************
                    'Tabela ICEstruturaLancamentoRegistro
                    '*********************************************************************************************
                    glbSQL = "CREATE TABLE ICEstruturaLancamentoRegistro ("
                    ' SQL Server 2000 stores the two description columns as VARCHAR; the other
                    ' branch declares TEXT with a length. Lengths 10 and 5 bound dsSituacao and
                    ' dsConteudo, so the codes passed later, such as 'OS' and 'Não', must fit
                    ' within them.
                    glbSQL += "cdTipoIntegracao SMALLINT NOT NULL ,"
                    glbSQL += "cdNivelEstruturaLancamento SMALLINT NOT NULL ,"
                    glbSQL += "cdTpRegistro SMALLINT NOT NULL ,"
                    glbSQL += "dsSituacao VARCHAR (10),"
                    glbSQL += "dsConteudo VARCHAR (5))"
                Case Else
                    '*********************************************************************************************
                    'Tabela ICEstruturaLancamentoRegistro
                    '*********************************************************************************************
                    glbSQL = "CREATE TABLE ICEstruturaLancamentoRegistro ("
                    glbSQL += "cdTipoIntegracao SMALLINT NOT NULL ,"
                    glbSQL += "cdNivelEstruturaLancamento SMALLINT NOT NULL ,"
                    glbSQL += "cdTpRegistro SMALLINT NOT NULL ,"
                    glbSQL += "dsSituacao TEXT (10),"
                    glbSQL += "dsConteudo TEXT (5))"
            End Select
            ' A failed CREATE TABLE is logged, but the key creation and the ICEstruturalancamento
            ' rewrite still run afterwards.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The key (cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro) means each
            ' combination of those three values can appear only once among the rows written below.
            Select Case glbPlataforma
                Case PFW_BANCO_ACCESS
                    glbSQL = "CREATE INDEX PrimaryKey ON ICEstruturaLancamentoRegistro"
                    glbSQL += "(cdTipoIntegracao,cdNivelEstruturaLancamento,cdTpRegistro) WITH PRIMARY"
                Case PFW_BANCO_SQLServer2000
                    glbSQL = "ALTER TABLE ICEstruturaLancamentoRegistro WITH NOCHECK ADD"
                    glbSQL += " CONSTRAINT PK_ICEstruturaLancamentoRegistro PRIMARY KEY CLUSTERED"
                    glbSQL += "(cdTipoIntegracao,cdNivelEstruturaLancamento,cdTpRegistro)"
                    glbSQL += " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE ICEstruturaLancamentoRegistro ADD PRIMARY KEY (cdTipoIntegracao,cdNivelEstruturaLancamento,cdTpRegistro)"
            End Select

            If Not supCreateRecordset(glbSQL, DAO_CRIAR_TABELA_INDICE_PRIMARIO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = PFW_BANCO_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The level definitions for integration type 1 are deleted and inserted again as
            ' levels 1 to 21. Rows of other integration types are not touched by this delete.
            glbSQL = "DELETE * from ICEstruturalancamento WHERE cdTipoIntegracao = 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            ' Each VALUES tuple lists, in order: the integration type; the level number; the same
            ' name repeated as description, screen legend and report legend; field type 'A' or
            ' 'N'; size; decimals; minimum and maximum; and inGeralEvento. In most rows vlMaximo
            ' is the largest number with vlTamanhoCampo digits; for example, size 5 gives 99999
            ' and size 2 gives 99.
            glbSQL += " VALUES(1,1, 'dtMovimento', 'dtMovimento', 'dtMovimento', 'A', 10, 0, 0, 9999999999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,2, 'tpRegistro', 'tpRegistro', 'tpRegistro', 'N', 2, 0, 0, 99,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,3, 'tpLancamento', 'tpLancamento', 'tpLancamento', 'N', 1, 0, 0, 9,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,4, 'cdContaContabil', 'cdContaContabil', 'cdContaContabil', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,5, 'cdDespesa', 'cdDespesa', 'cdDespesa', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,6, 'cdFornecedor (Credor)', 'cdFornecedor (Credor)', 'cdFornecedor (Credor)', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,7, 'cdUnidadeFinanceira', 'cdUnidadeFinanceira', 'cdUnidadeFinanceira', 'N', 4, 0, 0, 9999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,8, 'cdObjetoDespesa', 'cdObjetoDespesa', 'cdObjetoDespesa', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,9, 'cdContaExercicioAPagar', 'cdContaExercicioAPagar', 'cdContaExercicioAPagar', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,10, 'cdBancoCaixa', 'cdBancoCaixa', 'cdBancoCaixa', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            ' vlMovimento is the only type-1 level with decimals, with size 15 and 2 decimal
            ' places. Its maximum of seventeen nines does not follow the size-equals-digits
            ' pattern of the other rows.
            glbSQL += " VALUES(1,11, 'vlMovimento', 'vlMovimento', 'vlMovimento', 'N', 15, 2, 0, 99999999999999999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,12, 'cdFonteRecurso', 'cdFonteRecurso', 'cdFonteRecurso', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,13, 'cdContraFonteRecurso', 'cdContraFonteRecurso', 'cdContraFonteRecurso', 'N', 4, 0, 0, 9999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,14, 'cdCentroCusto', 'cdCentroCusto', 'cdCentroCusto', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,15, 'cdFornecedorRetencao', 'cdFornecedorRetencao', 'cdFornecedorRetencao', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,16, 'cdUnidadeGestora', 'cdUnidadeGestora', 'cdUnidadeGestora', 'N', 4, 0, 0, 9999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            ' cdConvenio and nrContrato are alphanumeric ('A') levels, yet they still carry
            ' all-nines maximums in their vlMaximo values.
            glbSQL += " VALUES(1,17, 'cdConvenio', 'cdConvenio', 'cdConvenio', 'A', 30, 0, 0, 999999999999999999999999999999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,18, 'idEducacao', 'idEducacao', 'idEducacao', 'N', 2, 0, 0, 99,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,19, 'nrContrato', 'nrContrato', 'nrContrato', 'A', 16, 0, 0, 9999999999999999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,20, 'cdAplicacao', 'cdAplicacao', 'cdAplicacao', 'N', 6, 0, 0, 999999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(1,21, 'cdTCE (RS)', 'cdTCE (RS)', 'cdTCE (RS)', 'N', 3, 0, 0, 999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            ' Integration type 2 definitions are replaced the same way, with three levels.
            ' inGeralEvento is -1 for levels 1 and 3 and 0 for level 2, while every type-1 level
            ' above uses 0.
            glbSQL = "DELETE * from ICEstruturalancamento WHERE cdTipoIntegracao = 2"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(2,1, 'Conta Contábil', 'Conta Contábil', 'Conta Contábil', 'N', 10, 0, 0, 9999999999,-1)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(2,2, 'Hist.Contábil', 'Hist.Contábil', 'Hist.Contábil', 'N', 10, 0, 0, 9999999999,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL += ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL += ") "
            glbSQL += " VALUES(2,3, 'C.Custo', 'C.Custo', 'C.Custo', 'N', 10, 0, 0, 9999999999,-1)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If
        '*********************************************************************************************
        'dsSituacao:
        'N=Normal 
        'O=Obrigatorio 
        'OS=Obrigatorio Suspenso 
        'R=Reservado 
        'RZ=Reservado para uso do Sistema
        'NO=Não Obrigatório
        '*********************************************************************************************
        'Delete all dos registros da tabela ICEstruturaLancamentoRegistro (cdTipoIntegracao =1) 
        '*********************************************************************************************

        glbSQL = "Delete * from ICEstruturaLancamentoRegistro where cdTipoIntegracao = 1"
        ' From here the method runs on every call, whether or not the table was just created. The
        ' type-1 rows are deleted first, so the 210 inserts below (21 levels times 10 register
        ' types) do not meet existing keys on a rerun.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        '*********************************************************************************************
        'dsSituacao:
        'N=Normal 
        'O=Obrigatorio 
        'OS=Obrigatorio Suspenso 
        'R=Reservado 
        'RZ=Reservado para uso do Sistema
        'NO=Não Obrigatório
        '*********************************************************************************************
        'C=Conta de Resultado 
        'E=Estrutura Orcamentária 
        'ED-Estrutura de Despesa
        'EC-Estrutura de Cronograma
        'F=FIXADO 
        'O=Obrigatório 
        'OS=Obrigatório Suspenso 
        'OC=Obrigatório Calculado
        'R=Reservado 
        'RZ=Reservado para uso do Sistema
        'SIM = Sim
        'NAO = Não
        '*********************************************************************************************

        'InSERÇÃO DE REGISTROS PARA TIPO DE intEGRAÇÃO 1 
        GravaEstruturaLancamentoRegistro(1, 1, 1, "OS", "Não")
        ' Levels 1, 2, 3 and 11 share one pattern: every register type except 7 is 'OS' with
        ' 'Não', and type 7 gets no codes.
        GravaEstruturaLancamentoRegistro(1, 1, 2, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 1, 3, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 1, 4, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 1, 5, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 1, 6, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 1, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 1, 8, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 1, 9, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 1, 10, "OS", "Não")

        GravaEstruturaLancamentoRegistro(1, 2, 1, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 2, 2, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 2, 3, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 2, 4, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 2, 5, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 2, 6, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 2, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 2, 8, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 2, 9, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 2, 10, "OS", "Não")

        GravaEstruturaLancamentoRegistro(1, 3, 1, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 3, 2, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 3, 3, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 3, 4, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 3, 5, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 3, 6, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 3, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 3, 8, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 3, 9, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 3, 10, "OS", "Não")

        ' Level 4 is the first with mandatory entries. Types 3, 4, 5 and 8 are 'O' with 'Sim',
        ' types 1 and 2 are 'N', types 9 and 10 are 'OS', and types 6 and 7 carry no codes.
        GravaEstruturaLancamentoRegistro(1, 4, 1, "N", "Não")
        GravaEstruturaLancamentoRegistro(1, 4, 2, "N", "Não")
        GravaEstruturaLancamentoRegistro(1, 4, 3, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 4, 4, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 4, 5, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 4, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 4, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 4, 8, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 4, 9, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 4, 10, "OS", "Não")

        ' Levels 5 and 6 mix mandatory ('O' with 'Sim') and reserved ('R' with 'Não') types. For
        ' level 5, types 1 and 2 are mandatory and types 4, 5, 9 and 10 are reserved.
        GravaEstruturaLancamentoRegistro(1, 5, 1, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 5, 2, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 5, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 5, 4, "R", "Não")
        GravaEstruturaLancamentoRegistro(1, 5, 5, "R", "Não")
        GravaEstruturaLancamentoRegistro(1, 5, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 5, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 5, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 5, 9, "R", "Não")
        GravaEstruturaLancamentoRegistro(1, 5, 10, "R", "Não")

        GravaEstruturaLancamentoRegistro(1, 6, 1, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 6, 2, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 6, 3, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 6, 4, "R", "Não")
        GravaEstruturaLancamentoRegistro(1, 6, 5, "R", "Não")
        GravaEstruturaLancamentoRegistro(1, 6, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 6, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 6, 8, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 6, 9, "R", "Não")
        GravaEstruturaLancamentoRegistro(1, 6, 10, "R", "Não")

        ' Levels 7, 8, 9, 12, 13, 14 and 21 share one pattern: types 1, 2, 4 and 5 are 'NO' with
        ' 'Não', and all other types carry no codes.
        GravaEstruturaLancamentoRegistro(1, 7, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 7, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 7, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 7, 4, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 7, 5, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 7, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 7, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 7, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 7, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 7, 10, "", "")

        GravaEstruturaLancamentoRegistro(1, 8, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 8, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 8, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 8, 4, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 8, 5, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 8, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 8, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 8, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 8, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 8, 10, "", "")

        GravaEstruturaLancamentoRegistro(1, 9, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 9, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 9, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 9, 4, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 9, 5, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 9, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 9, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 9, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 9, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 9, 10, "", "")

        ' Level 10 matches level 4 except that type 3 is 'N' instead of 'O' and type 8 is 'N' with
        ' 'Não'.
        GravaEstruturaLancamentoRegistro(1, 10, 1, "N", "Não")
        GravaEstruturaLancamentoRegistro(1, 10, 2, "N", "Não")
        GravaEstruturaLancamentoRegistro(1, 10, 3, "N", "Não")
        GravaEstruturaLancamentoRegistro(1, 10, 4, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 10, 5, "O", "Sim")
        GravaEstruturaLancamentoRegistro(1, 10, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 10, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 10, 8, "N", "Não")
        GravaEstruturaLancamentoRegistro(1, 10, 9, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 10, 10, "OS", "Não")

        GravaEstruturaLancamentoRegistro(1, 11, 1, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 11, 2, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 11, 3, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 11, 4, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 11, 5, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 11, 6, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 11, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 11, 8, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 11, 9, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 11, 10, "OS", "Não")

        GravaEstruturaLancamentoRegistro(1, 12, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 12, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 12, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 12, 4, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 12, 5, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 12, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 12, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 12, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 12, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 12, 10, "", "")

        GravaEstruturaLancamentoRegistro(1, 13, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 13, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 13, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 13, 4, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 13, 5, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 13, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 13, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 13, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 13, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 13, 10, "", "")

        GravaEstruturaLancamentoRegistro(1, 14, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 14, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 14, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 14, 4, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 14, 5, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 14, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 14, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 14, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 14, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 14, 10, "", "")

        ' Level 15 is the only one that uses 'RZ', on types 4, 5, 9 and 10.
        GravaEstruturaLancamentoRegistro(1, 15, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 15, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 15, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 15, 4, "RZ", "Não")
        GravaEstruturaLancamentoRegistro(1, 15, 5, "RZ", "Não")
        GravaEstruturaLancamentoRegistro(1, 15, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 15, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 15, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 15, 9, "RZ", "Não")
        GravaEstruturaLancamentoRegistro(1, 15, 10, "RZ", "Não")

        ' Level 16 differs from level 1 only in type 6, which carries no codes here.
        GravaEstruturaLancamentoRegistro(1, 16, 1, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 16, 2, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 16, 3, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 16, 4, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 16, 5, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 16, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 16, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 16, 8, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 16, 9, "OS", "Não")
        GravaEstruturaLancamentoRegistro(1, 16, 10, "OS", "Não")

        ' Levels 17 to 20 mark only types 1 and 2, as 'NO' with 'Não'.
        GravaEstruturaLancamentoRegistro(1, 17, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 17, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 17, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 17, 4, "", "")
        GravaEstruturaLancamentoRegistro(1, 17, 5, "", "")
        GravaEstruturaLancamentoRegistro(1, 17, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 17, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 17, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 17, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 17, 10, "", "")

        GravaEstruturaLancamentoRegistro(1, 18, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 18, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 18, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 18, 4, "", "")
        GravaEstruturaLancamentoRegistro(1, 18, 5, "", "")
        GravaEstruturaLancamentoRegistro(1, 18, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 18, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 18, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 18, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 18, 10, "", "")

        GravaEstruturaLancamentoRegistro(1, 19, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 19, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 19, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 19, 4, "", "")
        GravaEstruturaLancamentoRegistro(1, 19, 5, "", "")
        GravaEstruturaLancamentoRegistro(1, 19, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 19, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 19, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 19, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 19, 10, "", "")

        GravaEstruturaLancamentoRegistro(1, 20, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 20, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 20, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 20, 4, "", "")
        GravaEstruturaLancamentoRegistro(1, 20, 5, "", "")
        GravaEstruturaLancamentoRegistro(1, 20, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 20, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 20, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 20, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 20, 10, "", "")

        GravaEstruturaLancamentoRegistro(1, 21, 1, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 21, 2, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 21, 3, "", "")
        GravaEstruturaLancamentoRegistro(1, 21, 4, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 21, 5, "NO", "Não")
        GravaEstruturaLancamentoRegistro(1, 21, 6, "", "")
        GravaEstruturaLancamentoRegistro(1, 21, 7, "", "")
        GravaEstruturaLancamentoRegistro(1, 21, 8, "", "")
        GravaEstruturaLancamentoRegistro(1, 21, 9, "", "")
        GravaEstruturaLancamentoRegistro(1, 21, 10, "", "")

        '*********************************************************************************************
        '  Alguns dados foram gravados na tabela ICEstruturalancamentoRegistro por ASO o código
        'presente na parte anterior do procediemnto inValidaOs mesmo
        '*********************************************************************************************
        glbSQL = "Delete * from ICEstruturaLancamentoRegistro where cdTipoIntegracao = 2"
        ' Type-2 rows are cleared the same way before their three inserts. Each of levels 1 to 3
        ' then ends with exactly one row, keyed with cdTpRegistro 0.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
        '*****************************************************************************************************************
        'InSERÇÃO DE REGISTROS PARA TIPO DE intEGRAÇÃO 2 
        '*****************************************************************************************************************
        GravaEstruturaLancamentoRegistro(2, 1, 0, "O", "SIM")
        ' Type 2 writes 'SIM' in capitals, whereas type-1 rows use 'Sim'. A case-sensitive
        ' comparison on dsConteudo would treat the two spellings as different.
        GravaEstruturaLancamentoRegistro(2, 2, 0, "O", "SIM")
        GravaEstruturaLancamentoRegistro(2, 3, 0, "O", "SIM")
    End Sub

    ''' <summary>
    ''' Builds and runs one INSERT into ICEstruturaLancamentoRegistro from its five arguments, and
    ''' logs and flags a failure like the other steps. It is the only writer of that table in this
    ''' module and does not check for an existing row, so its callers delete first.
    ''' </summary>
    Private Sub GravaEstruturaLancamentoRegistro(ByVal cdTipoIntegracao As Short, ByVal cdNivelEstruturaLancamento As Short, ByVal cdTipoRegistro As Short, ByVal dsSituacao As String, ByVal dsConteudo As String)
        'Grava as informações sobre as configurações de escriturações
        glbSQL = "INSERT INTO ICEstruturaLancamentoRegistro (cdTipoIntegracao, cdNivelEstruturaLancamento, cdTpRegistro, dsSituacao, dsConteudo "
        glbSQL += ") "
        glbSQL += " VALUES("
        ' The Short codes are concatenated as plain integers. For the call (1, 4, 3, "O", "Sim"),
        ' the statement ends with VALUES(1,4,3,"O","Sim").
        glbSQL &= cdTipoIntegracao & ","
        glbSQL &= cdNivelEstruturaLancamento & ","
        glbSQL += CStr(cdTipoRegistro) & ","
        ' Both text values pass through supDuplicaAspas and are wrapped in double-quote
        ' characters, which is how every string in this statement is delimited.
        glbSQL += """" & supDuplicaAspas(dsSituacao) & ""","
        glbSQL += """" & supDuplicaAspas(dsConteudo) & """"
        glbSQL += ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End Sub

    ''' <summary>
    ''' Essa inconsistencia foi levantada na Edicao 0009/2010, pois os organogramas dos tipos de integração inconsistentes estavam como 0, por 
    ''' esta razão o sistema sempre trazia as contas da primeira integração, deixando de trazer as outras.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ZerarOrganogramaTipoIntegracao()

        '***************************************************************************************************************************
        '                             Zerar dados iO organograma contábil e nível de integração
        '***************************************************************************************************************************
        glbSQL = "Update TipoIntegracao set cdOrganogramaContabil = 0, nrNivelIntegracao = 0"
        ' The NOT IN filter picks rows whose cdOrganogramaContabil matches no cdOrganograma in
        ' Organograma. For example, with organograms 1 and 3 present, a row holding 5 is reset to
        ' 0 with nrNivelIntegracao 0, while a row holding 3 is left alone. A row with NULL in
        ' cdOrganogramaContabil is not matched by NOT IN and stays unchanged.
        glbSQL += " where cdOrganogramaContabil not in(Select cdOrganograma from Organograma)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' The same reset is applied to ICTipo. The two tables are updated independently, so one
        ' can succeed while the other is logged as failed.
        glbSQL = "Update ICTipo set cdOrganogramaContabil = 0, nrNivelIntegracao = 0"
        glbSQL += " where cdOrganogramaContabil not in(Select cdOrganograma from Organograma)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PFW_SOMENTE_LEITURA, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

    End Sub

End Module
