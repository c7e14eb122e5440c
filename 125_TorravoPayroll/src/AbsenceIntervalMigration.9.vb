' Creates and seeds a posting-structure table in the company database, but only when the
' AuditaBaseDados check on that table name returns False. The single routine issues a CREATE
' TABLE, then an ALTER TABLE that adds a composite primary key, then one INSERT per level row. The
' rows are 20 levels for integration type 1 and 3 for type 2. Every statement is built in the
' shared global glbSQL and run through supCreateRecordset. Each failure is written to locFile and
' raises the module-wide glbRelatorioCancelado flag, and execution always continues with the next
' statement.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceIntervalMigration

    ''' <summary>
    ''' Runs each statement in a fixed order: table, then key, then rows. It returns nothing, so
    ''' callers learn of a failure only through glbRelatorioCancelado and the lines written to
    ''' locFile. It reads and overwrites the shared glbSQL, so any caller holding a statement there
    ''' loses it. If the table was created but seeding failed partway, a second call does nothing,
    ''' because the guard below skips the whole body.
    ''' </summary>
    Private Sub CriaTabelaEstruturaLancamento()

        ' Every statement in the routine sits inside this If, so when the check returns True
        ' nothing is created and no row is inserted. The arguments are fixed literals, so the
        ' result depends only on this table name.
        If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTO", " ", " ", 0) Then
            ' Each statement starts with a plain assignment, not an append, so no text left over
            ' from earlier use of the global glbSQL reaches the database. Every column is NOT
            ' NULL, so each INSERT below must supply all eleven values.
            glbSQL = "CREATE TABLE ICESTRUTURALANCAMENTO ("
            ' These two SMALLINT columns become the composite primary key added after the CREATE.
            ' Every seeded pair below is distinct, for example (1,1) to (1,20) and (2,1) to (2,3).
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNivelEstruturaLancamento SMALLINT NOT NULL,"
            ' The three description columns each hold up to 50 characters. In every seeded row
            ' they carry the same text, so any new label must fit all three.
            glbSQL = glbSQL & "dsNivelEstruturaLancamento VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "dsLegendalTela VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "dsLegendaRelatorio VARCHAR(50) NOT NULL,"
            ' The single-character type column takes only 'N' or 'A' in the seeded rows. The 'A'
            ' rows use a different sizing pattern from the 'N' rows, as noted at those rows.
            glbSQL = glbSQL & "tpCampo VARCHAR(1) NOT NULL,"
            ' Size and decimal count are stored per level. Every seeded row uses 0 decimals, and
            ' size ranges from 2 to 30.
            glbSQL = glbSQL & "vlTamanhoCampo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "vlDecimaisCampo SMALLINT NOT NULL,"
            ' Minimum and maximum are FLOAT. The largest seeded maximum has 15 nines, which a
            ' double-precision float holds exactly, and every seeded minimum is 0.
            glbSQL = glbSQL & "vlMinimo FLOAT NOT NULL,"
            glbSQL = glbSQL & "vlMaximo FLOAT NOT NULL,"
            ' The seeded rows store 0 here, except (2,1) and (2,3), which store -1, the numeric
            ' value VB uses for True.
            glbSQL = glbSQL & "inGeralEvento SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"
            ' A False result does not exit the routine. The SQL text and the current error number
            ' and message are written to locFile, and execution falls through to the next
            ' statement. A failed CREATE is therefore still followed by the ALTER and every
            ' INSERT, and each of those failures is logged separately.
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                ' Err.Number and ErrorToString report whatever error state is current when this
                ' line runs. The line therefore depends on supCreateRecordset leaving its failure
                ' in Err.
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                ' The flag is only ever set to True here, never cleared. After one failure it
                ' stays raised for the rest of the routine, whatever the later statements return.
                glbRelatorioCancelado = True
            End If

            ' The key is added before any row is inserted. As a result, a repeated
            ' (cdTipoIntegracao, cdNivelEstruturaLancamento) pair in a later INSERT is rejected
            ' and logged on its own. If the key came after the rows, one duplicate pair would make
            ' the key itself fail.
            glbSQL = "ALTER TABLE  ICEstruturalancamento WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturalancamento PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento)"
            ' WITH NOCHECK, CLUSTERED and ON [PRIMARY] are SQL Server syntax, so this statement
            ' ties the routine to that platform.
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' This is the only call in the routine that passes 512 as the second argument; every
            ' other call passes False. Keep that distinction if the call is copied.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            ' Every INSERT repeats the same explicit column list. The VALUES tuple must follow
            ' that order: type, level, three labels, field type, size, decimals, minimum, maximum,
            ' flag.
            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' For the 'N' rows, the maximum is the largest number with as many digits as the size,
            ' that is 10^size minus 1. Here size 2 gives 10^2 - 1 = 99.
            glbSQL = glbSQL & " VALUES(1,1, 'Tipo Despesa', 'Tipo Despesa', 'Tipo Despesa', 'N', 2, 0, 0, 99,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' Size 5 gives 10^5 - 1 = 99999, the pattern shared by most type 1 levels.
            glbSQL = glbSQL & " VALUES(1,2, 'Despesa', 'Despesa', 'Despesa', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,3, 'Credor', 'Credor', 'Credor', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,4, 'Despesa Extra', 'Despesa Extra', 'Despesa Extra', 'N', 5, 0, 0, 99999,0)"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,5, 'Receita Extra', 'Receita Extra', 'Receita Extra', 'N', 5, 0, 0, 99999,0)"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,6, 'Receita', 'Receita', 'Receita', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' Accented labels such as this one are written as plain quoted literals into VARCHAR
            ' columns. How they are stored therefore depends on the database's character set.
            glbSQL = glbSQL & " VALUES(1,7, 'Líquido', 'Líquido', 'Líquido', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,8, 'Banco/Caixa', 'Banco/Caixa', 'Banco/Caixa', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,9, 'Objeto Despesa', 'Objeto Despesa', 'Objeto Despesa', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,10, 'Unidade Financeira', 'Unidade Financeira', 'Unidade Financeira', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,11, 'Montagem do a Pagar', 'Montagem do a Pagar', 'Montagem do a Pagar', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' Size 4 gives 10^4 - 1 = 9999, as at (1,13) and (1,15).
            glbSQL = glbSQL & " VALUES(1,12, 'Fonte de Recurso', 'Fonte de Recurso', 'Fonte de Recurso', 'N', 4, 0, 0, 9999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,13, 'Contrap. Fonte Rec.', 'Contrap. Fonte Rec.', 'Contrap. Fonte Rec.', 'N', 4, 0, 0, 9999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,14, 'Centro de Custo', 'Centro de Custo', 'Centro de Custo', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,15, 'Unidade Gestora', 'Unidade Gestora', 'Unidade Gestora', 'N', 4, 0, 0, 9999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,16, 'Fornecedor Retenção', 'Fornecedor Retenção', 'Fornecedor Retenção', 'N', 5, 0, 0, 99999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' The 'A' rows do not follow the 10^size minus 1 pattern. Size 30 here and size 16 at
            ' (1,18) both store the same 15-nine maximum.
            glbSQL = glbSQL & " VALUES(1,17, 'Convênio', 'Convênio', 'Convênio', 'A', 30, 0, 0, 999999999999999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,18, 'Nr. Contrato', 'Nr. Contrato', 'Nr. Contrato', 'A', 16, 0, 0, 999999999999999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,19, 'Id Educação', 'Id Educação', 'Id Educação', 'N', 2, 0, 0, 99,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' Size 6 gives 10^6 - 1 = 999999.
            glbSQL = glbSQL & " VALUES(1,20, 'Código de Aplicação', 'Código de Aplicação', 'Código de Aplicação', 'N', 6, 0, 0, 999999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' The rows for integration type 2 start here, with level numbering restarting at 1.
            ' Under the composite key, (2,1) does not collide with (1,1). All three type 2 rows
            ' use size 10, so 10^10 - 1 = 9999999999.
            glbSQL = glbSQL & " VALUES(2,1, 'Tipo de Despesa', 'Tipo de Despesa', 'Tipo de Despesa', 'N', 10, 0, 0, 9999999999,-1)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' Unlike its two type 2 neighbours, this level stores 0 in inGeralEvento.
            glbSQL = glbSQL & " VALUES(2,2, 'Hist.Contábil', 'Hist.Contábil', 'Hist.Contábil', 'N', 10, 0, 0, 9999999999,0)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamento (cdTipoIntegracao, cdNivelEstruturaLancamento, dsNivelEstruturaLancamento"
            glbSQL = glbSQL & ",dsLegendalTela, dsLegendaRelatorio, tpCampo,  vlTamanhoCampo, vlDecimaisCampo, vlMinimo, vlMaximo, inGeralEvento"
            glbSQL = glbSQL & ") "
            ' This is the last seeded row. After it, control leaves the guarded block, and the
            ' routine ends without checking the flag or counting how many rows succeeded.
            glbSQL = glbSQL & " VALUES(2,3, 'C.Custo', 'C.Custo', 'C.Custo', 'N', 10, 0, 0, 9999999999,-1)"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If
    End Sub

End Module
