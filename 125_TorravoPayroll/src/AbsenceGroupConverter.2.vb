' Brings database schema up to a required shape: text columns are widened to varchar(40), missing
' columns are added and back-filled with 0, two HistoricoFaixaTempo counters are altered to Int,
' and two tables are created with unique indexes. Most steps first ask AuditaBaseDados whether the
' table or column is already present, and issue DDL only when it is not, so a repeated call mostly
' does nothing. Every statement is built in the shared glbSQL buffer and run through
' supCreateRecordset. On a False result the statement and the current Err number and message are
' written to locFile, glbRelatorioCancelado is set to True, and the routine returns, skipping its
' remaining steps. locFile is written on any such failure, so it must be ready for output before
' these routines run.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter

    ''' <summary>
    ''' Widens eight columns to varchar(40) NULL: five in CampoBaseDadosGerador, reached through
    ''' glbDataBaseODBC with Nothing where the other routines pass glbDataBaseEmpresa, then three in
    ''' filtrocondicao. The first failing ALTER stops the routine, so columns later in the list stay
    ''' unchanged until the next call.
    ''' </summary>
    Private Sub subAjusta_CamposGerador()
        'CampoBaseDadosGerador
        If (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "dsCampo", "", 0) <> 0) Then
            If (Not (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "dsCampo", "A", 40))) Then
                glbSQL = "ALTER TABLE CampoBaseDadosGerador ALTER COLUMN dsCampo varchar(40) NULL"
                ' The failure handling here is repeated for every statement in the module. glbSQL
                ' is logged first, so the failing text sits just above its error line. Then
                ' glbRelatorioCancelado is raised and the routine leaves before any later column
                ' is examined.
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        ' The same two-stage check is applied to nmBanco. This point is reached only if dsCampo
        ' needed no change or was altered successfully.
        If (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmBanco", "", 0) <> 0) Then
            If (Not (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmBanco", "A", 40))) Then
                glbSQL = "ALTER TABLE CampoBaseDadosGerador ALTER COLUMN nmBanco varchar(40) NULL"
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        If (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmTabela", "", 0) <> 0) Then
            If (Not (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmTabela", "A", 40))) Then
                glbSQL = "ALTER TABLE CampoBaseDadosGerador ALTER COLUMN nmTabela varchar(40) NULL"
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        If (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmTabelaDB", "", 0) <> 0) Then
            If (Not (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmTabelaDB", "A", 40))) Then
                glbSQL = "ALTER TABLE CampoBaseDadosGerador ALTER COLUMN nmTabelaDB varchar(40) NULL"
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        If (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmCampo", "", 0) <> 0) Then
            If (Not (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmCampo", "A", 40))) Then
                glbSQL = "ALTER TABLE CampoBaseDadosGerador ALTER COLUMN nmCampo varchar(40) NULL"
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        'FiltroCondicao
        If (AuditaBaseDados("GP", "filtrocondicao", "dsCampo", "", 0) <> 0) Then
            ' filtrocondicao is audited under "GP" rather than "GPG", and it is altered through
            ' glbDatabaseEmpresaODBC instead of glbDataBaseODBC.
            If (Not (AuditaBaseDados("GP", "filtrocondicao", "dsCampo", "A", 40))) Then
                glbSQL = "ALTER TABLE filtrocondicao ALTER COLUMN dsCampo varchar(40) NULL"
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        If (AuditaBaseDados("GP", "filtrocondicao", "nmCampo", "", 0) <> 0) Then
            If (Not (AuditaBaseDados("GP", "filtrocondicao", "nmCampo", "A", 40))) Then
                glbSQL = "ALTER TABLE filtrocondicao ALTER COLUMN nmCampo varchar(40) NULL"
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        If (AuditaBaseDados("GP", "filtrocondicao", "nmTabela", "", 0) <> 0) Then
            If (Not (AuditaBaseDados("GP", "filtrocondicao", "nmTabela", "A", 40))) Then
                glbSQL = "ALTER TABLE filtrocondicao ALTER COLUMN nmTabela varchar(40) NULL"
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    ' No Exit Sub is needed after this last failure, because the routine ends
                    ' right after it anyway.
                    glbRelatorioCancelado = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds two SMALLINT columns, inPerdePeriodo and inSuspendePeriodo, to FAIXATEMPOGRUPOFXA when
    ''' they are missing. Each ADD is followed by an UPDATE that turns the NULL every existing row
    ''' receives into 0, so rows that predate the column read 0 rather than NULL.
    ''' </summary>
    Private Sub subAjusta_FAIXATEMPOGRUPOFXA()
        ' Here the audit result is read as a Boolean, and False means the column is absent.
        If Not AuditaBaseDados("GP", "FAIXATEMPOGRUPOFXA", "inPerdePeriodo", "", 0) Then
            glbSQL = "ALTER TABLE FAIXATEMPOGRUPOFXA ADD inPerdePeriodo SMALLINT "
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' Runs only after the ADD succeeded; for example, 200 existing rows all holding
                ' NULL all become 0. Once the column exists, the whole block is skipped, so values
                ' written later are never reset by this step.
                glbSQL = "UPDATE FAIXATEMPOGRUPOFXA SET inPerdePeriodo = 0 WHERE inPerdePeriodo IS NULL "
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        ' Reached only when the first column's block was skipped or fully succeeded.
        If Not AuditaBaseDados("GP", "FAIXATEMPOGRUPOFXA", "inSuspendePeriodo", "", 0) Then
            glbSQL = "ALTER TABLE FAIXATEMPOGRUPOFXA ADD inSuspendePeriodo SMALLINT "
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                glbSQL = "UPDATE FAIXATEMPOGRUPOFXA SET inSuspendePeriodo = 0 WHERE inSuspendePeriodo IS NULL "
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Public, unlike the other routines here, so it can be called from outside this module. Adds
    ''' dtPrescricao without a back-fill and nrDiasPrescricaoLicenca with a back-fill of 0. Then it
    ''' alters nrDiasFaltaAfastSuspende and nrDiasFaltaAfastPeriodo to Int.
    ''' </summary>
    Public Sub subAjusta_HistoricoFaixaTempo()

        If Not AuditaBaseDados("GP", "HistoricoFaixaTempo", "dtPrescricao", "", 0) Then
            ' dtPrescricao stays NULL on existing rows, since no UPDATE follows for this column.
            glbSQL = "ALTER TABLE HistoricoFaixaTempo ADD dtPrescricao DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "HistoricoFaixaTempo", "nrDiasPrescricaoLicenca", "", 0) Then
            glbSQL = "ALTER TABLE HistoricoFaixaTempo ADD nrDiasPrescricaoLicenca FLOAT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            ' The back-fill runs only in the call that added the column, because the enclosing
            ' block is skipped once the audit finds it.
            glbSQL = "UPDATE HistoricoFaixaTempo SET nrDiasPrescricaoLicenca = 0 WHERE nrDiasPrescricaoLicenca IS NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If
        'Tipo do campo nrDiasFaltaAfastSuspende e nrDiasFaltaAfastPeriodo retificados de smallint para integer
        If (supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "HistoricoFaixaTempo", "nrDiasFaltaAfastSuspende", 2) = False) Then
            glbSQL = "supTrataDependenciaTabela nrDiasFaltaAfastSuspende"
            Exit Sub
        End If
        glbSQL = "ALTER TABLE HistoricoFaixaTempo"
        ' Int holds values up to 2147483647 against SMALLINT's 32767, so a count such as 40000
        ' days fits after this statement.
        glbSQL = glbSQL & " ALTER COLUMN nrDiasFaltaAfastSuspende Int"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If
        ' Reached only after nrDiasFaltaAfastSuspende was altered successfully, because any
        ' earlier failure has already returned.
        If (supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "HistoricoFaixaTempo", "nrDiasFaltaAfastPeriodo", 2) = False) Then
            glbSQL = "supTrataDependenciaTabela nrDiasFaltaAfastPeriodo"
            Exit Sub
        End If
        'Alteração para tratar a tabela HistoricoFaixaTempo - nrDiasFaltaAfastPeriodo
        glbSQL = " ALTER TABLE HistoricoFaixaTempo"
        glbSQL = glbSQL & " ALTER COLUMN nrDiasFaltaAfastPeriodo Int"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Adds nrPeriodosAnteriorGP to MOVIMENTOFAIXATEMPO as a nullable SMALLINT, then sets existing
    ''' rows to 0 in the same call.
    ''' </summary>
    Private Sub subAjusta_MOVIMENTOFAIXATEMPO()

        If Not AuditaBaseDados("GP", "MOVIMENTOFAIXATEMPO", "nrPeriodosAnteriorGP", "", 0) Then
            glbSQL = "ALTER TABLE MOVIMENTOFAIXATEMPO ADD nrPeriodosAnteriorGP SMALLINT NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                glbSQL = "UPDATE MOVIMENTOFAIXATEMPO SET nrPeriodosAnteriorGP = 0 WHERE nrPeriodosAnteriorGP IS NULL"
                ' This UPDATE passes 0 where the ADD passed 512; the other arguments are the same.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    ' No Exit Sub follows, because the routine ends here.
                    glbRelatorioCancelado = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates GRUPO_EVENTO when the audit, called with an empty column name, reports the table
    ''' absent. PKID has no IDENTITY, so every insert must supply its own unique BIGINT key.
    ''' </summary>
    Private Sub subAjusta_GRUPO_EVENTO()

        If Not AuditaBaseDados("GP", "GRUPO_EVENTO", "", "", 0) Then
            glbSQL = "CREATE TABLE GRUPO_EVENTO ("
            glbSQL = glbSQL & "PKID                     BIGINT  NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_GRUPO_EVENTO PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "NRSEQ                 INT NULL, "
            glbSQL = glbSQL & "CD_EVENTO             INT NOT NULL,  "
            glbSQL = glbSQL & "CD_OCORRENCIA         INT NOT NULL,  "
            glbSQL = glbSQL & "CD_NIVEL              INT NOT NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' The unique index rejects a second row with the same CD_EVENTO, CD_OCORRENCIA and
                ' CD_NIVEL, for example two rows with (5, 1, 2). It is built only in the call that
                ' creates the table; once GRUPO_EVENTO exists, the whole block is skipped.
                glbSQL = "CREATE UNIQUE INDEX UX_GRUPO_EVENTO_EVENTO ON GRUPO_EVENTO "
                glbSQL = glbSQL & "(CD_EVENTO, CD_OCORRENCIA, CD_NIVEL)"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates FAIXA_TEMPO_PARCELA_ANUAL with an IDENTITY(1,1) key, so the database numbers rows 1,
    ''' 2, 3 and inserts leave PKID out. Only CD_FAIXA is required; SQ_FAIXA, VL_DE, VL_ATE,
    ''' QT_PARCELAS and VL_LIMITE accept NULL.
    ''' </summary>
    Private Sub subAjusta_FAIXA_TEMPO_PARCELA_ANUAL()
        If Not AuditaBaseDados("GP", "FAIXA_TEMPO_PARCELA_ANUAL", "", "", 0) Then
            glbSQL = "CREATE TABLE FAIXA_TEMPO_PARCELA_ANUAL ("
            glbSQL = glbSQL & "PKID                     BIGINT   IDENTITY (1,1) NOT NULL,   "
            glbSQL = glbSQL & "CONSTRAINT PK_FAIXA_TEMPO_PARCELA_ANUAL PRIMARY KEY (PKID),"
            glbSQL = glbSQL & "CD_FAIXA              SMALLINT NOT NULL,  "
            glbSQL = glbSQL & "SQ_FAIXA              SMALLINT,  "
            glbSQL = glbSQL & "VL_DE                 FLOAT,  "
            glbSQL = glbSQL & "VL_ATE                FLOAT,  "
            glbSQL = glbSQL & "QT_PARCELAS           SMALLINT,  "
            glbSQL = glbSQL & "VL_LIMITE             FLOAT  "
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' Makes each (CD_FAIXA, SQ_FAIXA) pair unique, so a second row with CD_FAIXA 3 and
                ' SQ_FAIXA 1 is refused. Like the other index, it is created only in the call that
                ' created the table.
                glbSQL = "CREATE UNIQUE INDEX UX_FAIXA_TEMPO_PARCELA_ANUAL_FAIXA ON FAIXA_TEMPO_PARCELA_ANUAL "
                glbSQL = glbSQL & "(CD_FAIXA, SQ_FAIXA)"
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    ' This is the last step in the module, and its failure is logged and cancels
                    ' the run like the others.
                    glbRelatorioCancelado = True
                End If
            End If
        End If
    End Sub

End Module
