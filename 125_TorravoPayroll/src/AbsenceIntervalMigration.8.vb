' Creates two integration tables in the company database if they are missing, and seeds one of
' them with fixed rows. Each routine asks AuditaBaseDados whether its table exists. It then builds
' every statement in the shared glbSQL and runs it through supCreateRecordset. On failure it
' writes the statement and the current Err details to locFile and sets glbRelatorioCancelado. A
' failed step never stops the steps after it, so the flag is the only sign that something went
' wrong.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceIntervalMigration

    ''' <summary>
    ''' Creates ICESTRUTURALANCAMENTOCODIGO, adds its primary key, then inserts eight rows with
    ''' integration type 1, level 1 and codes 1 to 8. The key and the inserts sit inside the
    ''' existence check. A table that already exists is left untouched and gets no duplicate rows,
    ''' and a row that failed on an earlier run is not retried.
    ''' </summary>
    Private Sub CriaTabelaCodigoContabilNivel()

        Dim xlConta As Integer
        ' Everything down to the matching End If runs only when the check returns False, meaning
        ' the table was not found.
        If Not AuditaBaseDados("GP", "ICESTRUTURALANCAMENTOCODIGO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ICESTRUTURALANCAMENTOCODIGO ("
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNivelEstruturaLancamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCodigoNivel VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "dsCodigoNivel VARCHAR(50) NOT NULL"
            glbSQL = glbSQL & ")"
            ' The key is added later by ALTER, which only succeeds once this CREATE has worked.
            ' Because the CREATE statement ends without a trailing comma, the closing parenthesis
            ' can follow directly.
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            ' Not on an Integer is bitwise, so only a result of -1 (True) skips logging. A 0, or
            ' any other value, is logged as a failure.
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                ' Setting the flag does not exit the routine; the ALTER and every insert below
                ' still run against a table that may not exist.
                glbRelatorioCancelado = True
            End If

            ' The clustered key makes (cdTipoIntegracao, cdNivelEstruturaLancamento,
            ' cdCodigoNivel) unique, so each seed row below needs a different code within type 1,
            ' level 1. WITH NOCHECK skips validating existing rows, and the table is empty at this
            ' point anyway.
            glbSQL = "ALTER TABLE  ICEstruturalancamentoCodigo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturalancamentoCodigo PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' This ALTER passes 512 as the second argument, while the CREATE and the inserts pass
            ' 0.
            xlConta = supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            ' cdCodigoNivel is VARCHAR(50), but the values are written as numeric literals. SQL
            ' Server converts them, so this row's key becomes (1, 1, '1').
            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
            glbSQL = glbSQL & ") "
            ' The description must fit in VARCHAR(50) and cannot be empty of a value, because
            ' dsCodigoNivel is NOT NULL.
            glbSQL = glbSQL & " VALUES(1,1,1,'Despesa Orçamentária')"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,1,2,'Obrigação Patronal')"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,1,3,'Despesa Extra-Orçamentária')"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,1,4,'Receita Extra-Orçamentária')"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,1,5,'Receita Orçamentária')"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,1,6,'Líquido')"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & " VALUES(1,1,7,'Banco/Caixa')"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO ICEstruturalancamentoCodigo (cdTipoIntegracao, cdNivelEstruturaLancamento, cdCodigoNivel, dsCodigoNivel"
            glbSQL = glbSQL & ") "
            ' Last of the eight seed rows. A new row must use an unused code, for example 9, or
            ' the primary key rejects it and the flag is set.
            glbSQL = glbSQL & " VALUES(1,1,8,'Obrigação Patronal Extra(RPPS)')"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub


    ''' <summary>
    ''' Creates ICEVENTORATEIOGPS and its primary key when the table is absent. It inserts no rows,
    ''' so the table starts empty.
    ''' </summary>
    Private Sub CriaTabelaContasRateioGPS()
        Dim xlConta As Integer
        If Not AuditaBaseDados("GP", "ICEVENTORATEIOGPS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ICEVENTORATEIOGPS ("
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdEvento SMALLINT NOT NULL,"
            ' The three indicator columns are single-character and NOT NULL, so every insert
            ' elsewhere must supply a value for each of them.
            glbSQL = glbSQL & "inPatronal VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inSegurado VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inOperacao VARCHAR(1) NOT NULL"
            glbSQL = glbSQL & ")"
            xlConta = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The key (cdTipoIntegracao, cdEvento) allows one row per event for each integration
            ' type. For example, event 10 can appear once under type 1 and once under type 2.
            glbSQL = "ALTER TABLE  ICEVENTORATEIOGPS WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICEVENTORATEIOGPS PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdTipoIntegracao,cdEvento)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' As in the first routine, the key step passes 512 where the CREATE passes 0. A failed
            ' CREATE still lets this ALTER run and log its own error.
            xlConta = supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetTransaction, glbPlataforma)
            If Not xlConta Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub


End Module
