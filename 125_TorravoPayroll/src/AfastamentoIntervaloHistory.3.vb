' Creates two company-database tables, HistoricoLotacaoLog and EmpresaLogotipo, but only when
' AuditaBaseDados returns 0 for them, and then gives each one a primary key. Both subs follow the
' same order. They build DDL into the shared glbSQL according to glbPlataforma and run it through
' supCreateRecordset against glbDataBaseEmpresa or glbDatabaseEmpresaODBC. They then repeat this
' for the key, which needs the table to exist first. On any failure they write the statement and
' the current error to locFile and set glbRelatorioCancelado.
Partial Module AfastamentoIntervaloHistory
#Region "Atualiza Estrutura"

    ''' <summary>
    ''' The three NOT NULL columns, CdMatricula, SqContrato and DtLog, are exactly the columns used
    ''' as the primary key below, so every row must supply all three and no two rows may share that
    ''' combination.
    ''' </summary>
    Private Sub CriaTabelaHistoricoLotacaoLog()
        ' Any result other than 0 skips both the create statement and the key statement, so this
        ' sub does nothing for that table.
        If AuditaBaseDados("GP", "HistoricoLotacaoLog", " ", " ", 0) = 0 Then
            Select Case glbPlataforma
                ' The column list matches the Case Else branch, but here strings are declared as
                ' VARCHAR(n) instead of TEXT(n), so a new column has to be added to both branches
                ' with matching types.
                Case 2
                    glbSQL = "CREATE TABLE HistoricoLotacaoLog ("
                    glbSQL = glbSQL & " CdUsuario SMALLINT ,"
                    glbSQL = glbSQL & " DtLog DATETIME NOT NULL,"
                    glbSQL = glbSQL & " NmCompletoUsuario VARCHAR(50),"
                    glbSQL = glbSQL & " inOrigemLog SMALLINT ,"

                    glbSQL = glbSQL & " CdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & " inServico VARCHAR(1),"
                    glbSQL = glbSQL & " SqContrato  SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " DtTransferencia   DATETIME NOT NULL,"
                    glbSQL = glbSQL & " TpTransferencia VARCHAR(1),"
                    glbSQL = glbSQL & " CdMatriculaTransf INT,"
                    glbSQL = glbSQL & " SqContratoTransf  SMALLINT,"
                    glbSQL = glbSQL & " CdTipoAdmissao  SMALLINT,"
                    glbSQL = glbSQL & " CdTipoDesligamento  SMALLINT,"
                    glbSQL = glbSQL & " CdEmpresaTransf  SMALLINT,"
                    glbSQL = glbSQL & " CdFilialTransf  SMALLINT,"
                    glbSQL = glbSQL & " CdLocalTransf  SMALLINT,"
                    glbSQL = glbSQL & " inTransferencia VARCHAR(1),"
                    glbSQL = glbSQL & " cdAgenteNocivo SMALLINT,"
                    glbSQL = glbSQL & " dsFilialTransf VARCHAR(50),"
                    glbSQL = glbSQL & " dsLocalTransf  VARCHAR(50),"
                    glbSQL = glbSQL & " dsAgenteNocivo VARCHAR(50),"
                    glbSQL = glbSQL & " inStatus VARCHAR(1),"
                    glbSQL = glbSQL & " dtHistorico DATETIME,"
                    glbSQL = glbSQL & " dtGravacao  DATETIME"
                    glbSQL = glbSQL & " )"

                ' Every other glbPlataforma value, including 1, gets TEXT(n) strings; the key
                ' statement below still treats value 1 separately from the rest.
                Case Else
                    glbSQL = "CREATE TABLE HistoricoLotacaoLog ("
                    glbSQL = glbSQL & " CdUsuario SMALLINT ,"
                    glbSQL = glbSQL & " DtLog DATETIME NOT NULL,"
                    glbSQL = glbSQL & " NmCompletoUsuario TEXT(50),"
                    glbSQL = glbSQL & " inOrigemLog SMALLINT ,"

                    glbSQL = glbSQL & " CdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & " inServico TEXT(1),"
                    glbSQL = glbSQL & " SqContrato  SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " DtTransferencia   DATETIME NOT NULL,"
                    glbSQL = glbSQL & " TpTransferencia TEXT(1),"
                    glbSQL = glbSQL & " CdMatriculaTransf INT,"
                    glbSQL = glbSQL & " SqContratoTransf  SMALLINT,"
                    glbSQL = glbSQL & " CdTipoAdmissao  SMALLINT,"
                    glbSQL = glbSQL & " CdTipoDesligamento  SMALLINT,"
                    glbSQL = glbSQL & " CdEmpresaTransf  SMALLINT,"
                    glbSQL = glbSQL & " CdFilialTransf  SMALLINT,"
                    glbSQL = glbSQL & " CdLocalTransf  SMALLINT,"
                    glbSQL = glbSQL & " inTransferencia TEXT(1),"
                    glbSQL = glbSQL & " cdAgenteNocivo SMALLINT, "
                    glbSQL = glbSQL & " dsFilialTransf TEXT(50),"
                    glbSQL = glbSQL & " dsLocalTransf  TEXT(50),"
                    glbSQL = glbSQL & " dsAgenteNocivo TEXT(50),"
                    glbSQL = glbSQL & " inStatus TEXT(1),"
                    glbSQL = glbSQL & " dtHistorico DATETIME,"
                    glbSQL = glbSQL & " dtGravacao  DATETIME"
                    glbSQL = glbSQL & " )"


            End Select
            ' A failed create is logged with the SQL text and Err details and marks the run
            ' cancelled, but the sub does not exit, so the key statement below is still attempted.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, uCreateReplicaResult, glbPlataforma) Then
                VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    ' After a successful statement on platform value 1, the TableDefs collection
                    ' of glbDataBaseEmpresa is refreshed so the new table shows up in it.
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Value 1 creates an index named PrimaryKey marked WITH PRIMARY, value 2 adds a named
            ' clustered constraint on the PRIMARY filegroup without checking existing rows, and
            ' any other value uses a plain ALTER TABLE ADD PRIMARY KEY.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON HistoricoLotacaoLog"
                glbSQL = glbSQL & "(CdMatricula, SqContrato, DtLog) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE HistoricoLotacaoLog WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoLotacaoLog PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(CdMatricula, SqContrato, DtLog)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE HistoricoLotacaoLog ADD PRIMARY KEY (CdMatricula, SqContrato, DtLog)"
            End If

            ' Unlike the create step, a failure here leaves the sub at once after logging; since
            ' nothing follows for this table, the outcome matches falling through to the end.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, uCreateReplicaResult, glbPlataforma) Then
                VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' One create statement serves every platform here, so the IMAGE column type is sent unchanged
    ''' whatever glbPlataforma holds, while the key statement still varies by platform.
    ''' </summary>
    Private Sub CriaTabelaEmpresaLogotipo()

        If AuditaBaseDados("GP", "EmpresaLogotipo", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE EmpresaLogotipo ("
            glbSQL = glbSQL & "cdSequencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsBrasao IMAGE)"

            ' Same handling as the history table: a failed create is logged and flags
            ' cancellation, but the key step below still runs.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, uCreateReplicaResult, glbPlataforma) Then
                VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' cdSequencia is declared NOT NULL above, which lets it serve as the primary key; the
            ' three branches mirror the key syntax used for HistoricoLotacaoLog.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON EmpresaLogotipo"
                glbSQL = glbSQL & "(cdSequencia) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE EmpresaLogotipo WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_EmpresaLogotipo PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdSequencia)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE EmpresaLogotipo ADD PRIMARY KEY (cdSequencia)"
            End If

            ' A key failure is logged and ends the sub; on success, platform value 1 refreshes
            ' TableDefs again so the new index is reflected in the collection.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, uCreateReplicaResult, glbPlataforma) Then
                VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

    End Sub

#End Region

End Module
