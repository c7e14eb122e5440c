' Schema-upgrade routines for the payroll company database, with every statement run through
' supCreateRecordset using the global connection settings. A drop routine names two work tables
' stamped with today's date, stores the names in glbTabelaWork1 and glbTabelaWork2, and drops both
' tables. The history routine reads those same globals, so they must already hold these names when
' it runs. The two column-conversion routines first remove the table's indexes, statistics and
' non-PK constraints through funRemoveStatisticsConstraintsTabela, then alter the columns and
' recreate the keys or indexes they need.
Imports VBLibrary
Imports SULibrary
Partial Module SchemaUpgrades3
	
	
    ''' <summary>
    ''' Runs two passes, one for MotivoAfastamento against work table 1 and one for
    ''' motivoafastamentointervalo against work table 2. Each pass selects the rows whose
    ''' cdAfastamento has no work-table row for the given validity date and hands the shared snpWork
    ''' recordset to the insert helper.
    ''' </summary>
    Public Sub RefazHistoricoAfastamentoIntervalo_VIGENCIA_ANTERIOR_5160103(ByVal parData As String)
        Dim sql As String
        sql = "Select * from MotivoAfastamento"
        sql = sql & " where cdAfastamento not in"
        ' The work table is qualified as database.DBO.table, so the subquery reads the work
        ' database while the outer query runs on the company connection.
        sql = sql & " (select cdAfastamento from " & NomeDatabaseGPWork & ".DBO." & glbTabelaWork1
        ' Single quotes in parData are doubled before it is embedded as a literal, so O'X becomes
        ' O''X.
        sql = sql & " Where dt_vigencia = '" & Replace(parData, "'", "''") & "')"
        If Not supCreateRecordset(sql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeForwardOnly,
                             glbPlataforma, snpWork) Then
            ' If the first query fails, the routine returns and the interval table is never
            ' processed.
            Exit Sub
        End If
        Call RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(snpWork, "MotivoAfastamento", parData)
        snpWork.Close()

        sql = "Select * from motivoafastamentointervalo"
        sql = sql & " where cdAfastamento not in"
        sql = sql & " (select cdAfastamento from " & NomeDatabaseGPWork & ".DBO." & glbTabelaWork2
        sql = sql & " Where dt_vigencia = '" & Replace(parData, "'", "''") & "')"
        If Not supCreateRecordset(sql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeForwardOnly,
                             glbPlataforma, snpWork) Then
            Exit Sub
        End If
        Call RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(snpWork, "MotivoAfastamentoIntervalo", parData)
        snpWork.Close()
    End Sub
	
    Public Sub RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP_5160103()
        ' The names embed the current day as ddMMyyyy, so only work tables stamped with today's
        ' date are targeted.
        glbTabelaWork1 = "WORK_" & Now.ToString("ddMMyyyy") & "_MOTIVOAFASTAMENTO_VIGENCIA"
        glbTabelaWork2 = "WORK_" & Now.ToString("ddMMyyyy") & "_MOTIVOAFASTAMENTOINTERVALO_VIGENCIA"
        glbSQL = "DROP TABLE " & glbTabelaWork1
        ' The result is ignored, so a failed drop, for example of an absent table, does not stop
        ' the second drop.
        If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseWorkODBC, TipoRecordset.snpTypeSnapshot, glbPlataforma) Then
        End If
        glbSQL = "DROP TABLE " & glbTabelaWork2
        If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseWorkODBC, TipoRecordset.snpTypeSnapshot, glbPlataforma) Then
        End If
    End Sub

    Private Sub VI_Altera_ComprovanteRendimentos_cdPessoa_Int_para_Float()
        ' The conversion runs only when the audit call returns True.
        If AuditaBaseDados_AuditaDB("GP", "COMPROVANTERENDIMENTOS", "cd_Pessoa", "N", 4) Then

            ' SQL Server rejects ALTER COLUMN on a column that an index, statistic or constraint
            ' depends on, so these objects are removed first. If the removal reports failure, the
            ' routine stops before altering anything.
            If Not funRemoveStatisticsConstraintsTabela("COMPROVANTERENDIMENTOS") Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE COMPROVANTERENDIMENTOS ALTER COLUMN cd_Pessoa FLOAT NOT NULL"
            ' The result is ignored, and the routine goes on to recreate the foreign key even if
            ' the column change failed.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                              glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE COMPROVANTERENDIMENTOS WITH CHECK "
            glbSQL = glbSQL & " ADD CONSTRAINT FK_COMPROVANTERENDIMENTOS_MODELOS FOREIGN KEY (CD_MODELO_COMPROVANTERENDIMENTOS) "
            glbSQL = glbSQL & " REFERENCES COMPROVANTERENDIMENTOS_MODELOS (ID)"
            ' The foreign key was dropped by the removal step and is added back here. A failure
            ' sets glbRelatorioCancelado and skips the unique index.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                              glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Restores uniqueness per company, person and base year, since the removal step
            ' dropped the table's indexes.
            glbSQL = "CREATE UNIQUE INDEX UX_COMPROVANTERENDIMENTOS ON COMPROVANTERENDIMENTOS (CD_EMPRESA, CD_PESSOA, NR_ANOBASE)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                              glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True only after every listed object has been handled. It returns False when the
    ''' catalog query fails, when a constraint drop fails, or when an exception occurs. Failures to
    ''' drop an index or statistic are ignored.
    ''' </summary>
    Private Function funRemoveStatisticsConstraintsTabela(ByVal parnmTabela As String) As Boolean
        Dim sql As String
        Dim snpRecordset As DAORecordset
        Dim strExecutar As String

        strExecutar = ""
        funRemoveStatisticsConstraintsTabela = False

        Try
            '-- Verificar os índices é statisticas existentes para remove-es
            sql = "SELECT"
            ' Each index row gets a label: CONSTRAINT when a PK, FK or unique object of the same
            ' name belongs to the table, STATISTICS when either status bit tested below is set,
            ' otherwise INDEX.
            sql = sql & "   CASE"
            sql = sql & "     WHEN EXISTS (SELECT"
            sql = sql & "                    '*'"
            sql = sql & "                  FROM"
            sql = sql & "                     Sysobjects AS Sysobjects "
            sql = sql & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
            sql = sql & "                     AND Sysobjects.Parent_obj =  Object_Id('" & parnmTabela & " ')"
            sql = sql & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
            sql = sql & "       THEN 'CONSTRAINT'"
            sql = sql & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
            sql = sql & "       THEN 'STATISTICS'"
            sql = sql & "     ELSE 'INDEX'"
            sql = sql & "   END             AS TYPE,"
            sql = sql & "   Sysindexes.Name AS Name"
            sql = sql & " FROM"
            sql = sql & "   Sysindexes AS Sysindexes,"
            sql = sql & "   Sysindexkeys AS Sysindexkeys"
            sql = sql & " WHERE  Sysindexes.Id = Object_Id('" & parnmTabela & " ')"
            ' Indid 0 (heap) and 255 (text/image) are not real indexes, so only ids 1 to 254 are
            ' kept.
            sql = sql & "    AND Sysindexes.Indid > 0"
            sql = sql & "    AND Sysindexes.Indid < 255"
            sql = sql & "    AND Sysindexes.Id = Sysindexkeys.Id"
            sql = sql & " GROUP  BY"
            sql = sql & "   Sysindexes.Id,"
            sql = sql & "   Sysindexes.Name,"
            sql = sql & "   Sysindexes.Status"
            ' Adds the table's foreign keys by constraint id. Foreign keys have no sysindexes row,
            ' so the first query would not find them.
            sql = sql & " UNION"
            sql = sql & " SELECT"
            sql = sql & "   'CONSTRAINT',"
            sql = sql & "   Object_Name(Sysconstraints.Constid)"
            sql = sql & " FROM"
            sql = sql & "   Sysconstraints AS Sysconstraints,"
            sql = sql & "   Sysforeignkeys AS Sysforeignkeys"
            sql = sql & " WHERE  Sysconstraints.Id = Object_Id('" & parnmTabela & " ')"
            sql = sql & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
            sql = sql & " GROUP  BY Sysconstraints.Constid "

            If Not supCreateRecordset(sql, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpTypeForwardOnly, _
                                  glbPlataforma, _
                                  snpRecordset) Then
                Exit Function
            End If

            While Not snpRecordset.EOF

                strExecutar = ""

                ' The Type column decides which kind of DROP statement is built.
                Select Case snpRecordset("Type").Value
                    Case "CONSTRAINT"
                        '-- Não é permitido remover a PK
                        If Left(UCase(snpRecordset("Name").Value), 3) = "PK_" Then
                            ' The row must be advanced here because Continue While bypasses the
                            ' MoveNext at the end of the loop, and without it the loop would never
                            ' end.
                            snpRecordset.MoveNext()
                            Continue While
                        End If

                        sql = "ALTER TABLE " & UCase(parnmTabela) & " DROP CONSTRAINT " & UCase(snpRecordset("Name").Value)
                        strExecutar = sql

                        If strExecutar <> "" Then
                            If Not supCreateRecordset(strExecutar, 512, _
                                                  glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                                  glbPlataforma) Then
                                ' Closes the open recordset before returning False, leaving any
                                ' objects already dropped still removed.
                                snpRecordset.Close()
                                Exit Function
                            End If
                        End If
                    Case "INDEX", "STATISTICS"
                        ' Both DROP INDEX and DROP STATISTICS are tried for every INDEX or
                        ' STATISTICS row. Their results are ignored, so whichever statement does
                        ' not apply cannot stop the loop.
                        sql = " DROP INDEX " & "dbo." & UCase(parnmTabela) & "." & UCase(snpRecordset("Name").Value)
                        strExecutar = sql
                        If supCreateRecordset(strExecutar, _
                                              640, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                              glbPlataforma) Then
                        End If

                        sql = " DROP STATISTICS " & "dbo." & UCase(parnmTabela) & "." & UCase(snpRecordset("Name").Value)
                        strExecutar = sql
                        If supCreateRecordset(strExecutar, _
                                              640, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                              glbPlataforma) Then
                        End If
                End Select

                snpRecordset.MoveNext()
            End While
            snpRecordset.Close()
            funRemoveStatisticsConstraintsTabela = True
        Catch ex As Exception
            ' Shows the translated error with style 16. The function result stays False, so
            ' callers stop.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
	
    Private Sub VI_Altera_PlanoBeneficiarioDep_cdPessoa_Int_para_FLOAT()
        ' Same audit gate as the other conversion, for cdPessoa on this table.
        If AuditaBaseDados_AuditaDB("GP", "PlanoBeneficiarioDep", "cdPessoa", _
                                     "N", 4) Then
            If Not funRemoveStatisticsConstraintsTabela("PlanoBeneficiarioDep") Then
                Exit Sub
            End If
            ' The removal helper keeps PK_ constraints, so the primary key is dropped explicitly
            ' here. This is required before its columns can be altered.
            glbSQL = " ALTER TABLE PlanoBeneficiarioDep DROP CONSTRAINT PK_PlanoBeneficiarioDep "
            If Not supCreateRecordset(glbSQL, 640, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                  glbPlataforma) Then
            End If
            ' cdPessoa and cdPessoaDep both become FLOAT because both are part of the primary key
            ' rebuilt below. The results are ignored.
            glbSQL = "ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPessoa FLOAT NOT NULL"
            If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                  glbPlataforma) Then
            End If
            glbSQL = "ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPessoaDep FLOAT NOT NULL"
            If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                  glbPlataforma) Then
            End If
            glbSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPlano SMALLINT NOT NULL "
            ' Every primary-key column must be NOT NULL. A failure here or on dtInclusao exits
            ' early, leaving the table without a primary key.
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                  glbPlataforma) Then
                Exit Sub
            End If
            glbSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN dtInclusao DATETIME NOT NULL "
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                  glbPlataforma) Then
                Exit Sub
            End If
            ' Recreates the clustered primary key over eight columns. WITH NOCHECK and the ignored
            ' result mean a failure here goes unreported.
            glbSQL = "ALTER TABLE PlanoBeneficiarioDep WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_PlanoBeneficiarioDep PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep, cdPlano, dtInclusao )"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, _
                                  glbPlataforma) Then
            End If
        End If
    End Sub
End Module
