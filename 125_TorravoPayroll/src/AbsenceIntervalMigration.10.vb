' Creates two company-database tables when AuditaBaseDados returns False for their names. Each
' routine builds a CREATE TABLE statement in the shared glbSQL buffer and runs it. It then
' overwrites glbSQL with an ALTER TABLE that adds a clustered primary key. A failed statement is
' written to locFile with the error, and glbRelatorioCancelado is set, but the next statement
' still runs.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSUDialog
Imports SULibrary.modSUEnum
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL

Partial Module AbsenceIntervalMigration

    Private Sub CriaTabelaEstruturaLotacao()

        ' The table and its key are both built only inside this check, so a True result leaves the
        ' database untouched.
        If Not AuditaBaseDados("GP", "ICESTRUTURALOTACAO", " ", " ", 0) Then

            glbSQL = "CREATE TABLE ICESTRUTURALOTACAO ("

            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNivelEstruturaLancamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrNiveisLotacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdOrganograma SMALLINT NOT NULL"

            glbSQL = glbSQL & ")"

            ' If this fails, the SQL text and Err's number and message are logged, and the cancel
            ' flag is set; the ALTER TABLE below is still attempted.
            If Not supCreateRecordset(glbSQL, TSDefault, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSPadrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE  ICEstruturaLotacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturaLotacao PRIMARY KEY CLUSTERED "
            ' With this key, each pair of integration type and posting level can hold only one
            ' row.
            glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If Not supCreateRecordset(glbSQL, TSTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSPadrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    Private Sub CriaTabelaEstruturaLotacaoNiveis()

        ' Same pattern as CriaTabelaEstruturaLotacao, adding per-level columns keyed by the same
        ' pair.
        If Not AuditaBaseDados("GP", "ICESTRUTURALOTACAONIVEIS", " ", " ", 0) Then

            glbSQL = "CREATE TABLE ICESTRUTURALOTACAONIVEIS ("

            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNivelEstruturaLancamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNivelLotacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "tpReferencia VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "cdReferencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inMascara VARCHAR(1) NOT NULL"

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, TSDefault, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSPadrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE  ICEstruturaLotacaoNiveis WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturaLotacaoNiveis PRIMARY KEY CLUSTERED "
            ' cdNivelLotacao is the third key column, giving one row per level for each pair, such
            ' as levels 1, 2 and 3 under type 1, level 1.
            glbSQL = glbSQL & "(cdTipoIntegracao, cdNivelEstruturaLancamento, cdNivelLotacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If Not supCreateRecordset(glbSQL, TSTabela, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSPadrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
