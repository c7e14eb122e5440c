' Brings the payroll company database's TCE support tables up to a newer layout, building DDL and
' DML in the dialect chosen by glbPlataforma: Access, SQL Server, Oracle or any other platform.
' Every statement goes through the shared glbSQL buffer and is run by supCreateRecordset against
' glbDataBaseEmpresa and its ODBC counterpart, and most results are not checked. The InControle
' column of TCPR2Instalacao serves as a run-once flag: it is added and zeroed when missing, and it
' is set to 1 only after InstalacaoTCEColunasPCA has been copied, emptied, keyed and refilled.
' Later steps add or rebuild columns and tables when AuditaBaseDados returns False, then seed
' report and column rows for 'PR'.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerTCEPR_Versao
    Implements clsTriggerTCE_DB
    ''' <summary>
    ''' Callers learn of an aborted run only through glbRelatorioCancelado. The method leaves as
    ''' soon as it sets that flag, so the later steps are not done. Every step uses
    ''' glbDataBaseEmpresa and glbDatabaseEmpresaODBC, so both must be set before the call.
    ''' </summary>
    Private Sub AtualizaTabelasTCE()
        ''Tabela de Instalação
        If Not AuditaBaseDados("GP", "TCPR2Instalacao ", "InControle", " ", 0) Then
            ' Access gets ADD COLUMN with Integer. The other platforms get ADD without the COLUMN
            ' keyword and with Smallint.
            If glbPlataforma = Plataforma.Access Then
                glbSQL = "ALTER TABLE TCPR2Instalacao ADD COLUMN InControle Integer "
            Else
                glbSQL = "ALTER TABLE TCPR2Instalacao ADD InControle Smallint "
            End If
            ' A failed ALTER is not reported. Only a successful one leads to the Access TableDefs
            ' refresh inside the Else branch.
            If Not supCreateRecordset(glbSQL, _
                             0, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             TipoRecordset.SNAPSHOT, _
                             glbPlataforma) Then
            Else
                If glbPlataforma = Plataforma.Access Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If
            ' The refresh runs again whether or not the ALTER succeeded, so on Access the UPDATE
            ' below runs against the current schema.
            If glbPlataforma = Plataforma.Access Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Existing rows get 0 instead of null. The flag test below therefore treats them as
            ' not yet migrated, and the column-table rebuild runs.
            glbSQL = "UPDATE TCPR2Instalacao set InControle = 0"
            glbSQL = glbSQL & " where InControle is null"
            If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.SNAPSHOT, _
                              glbPlataforma) Then

            End If
        End If
        ' Everything after this point, including the later table work and the seed rows, sits in
        ' this select's Else branch. If the select fails, none of it runs.
        glbSQL = "select * from TCPR2Instalacao "
        If Not supCreateRecordset(glbSQL, _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.FORWARD_ONLY, _
                                glbPlataforma) Then
        Else
            ' AndAlso keeps the field from being read when the recordset is at EOF. The rebuild is
            ' skipped only when the first row has InControle = 1. An empty table also leads into
            ' the rebuild, and because the final UPDATE then changes no rows, the rebuild repeats
            ' on every call while the table stays empty.
            If Not glbSnapShot.EOF AndAlso glbSnapShot("incontrole").Value = 1 Then
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                ' If the dependency handling for INSTALACAOTCECOLUNASPCA fails, the run is marked
                ' cancelled and ends before any row is copied or deleted.
                If Not supTrataDependenciaTabela(glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            glbPlataforma, _
                            "INSTALACAOTCECOLUNASPCA", "", 2) Then
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
                ' The current rows are loaded into snpWork before the DELETE below empties the
                ' table. snpWork stays open until those rows have been written back.
                glbSQL = " SELECT * FROM InstalacaoTCEColunasPCA "
                If Not supCreateRecordset(glbSQL, _
                                128, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.FORWARD_ONLY, _
                                glbPlataforma, _
                                snpWork) Then
                End If
                '' DELETA TUDO SELECIONADO
                glbSQL = " DELETE FROM InstalacaoTCEColunasPCA "
                ' With the table empty, neither the column change nor the new key can be blocked
                ' by existing rows, such as nulls or repeated key triples.
                If Not supCreateRecordset(glbSQL, _
                                128, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.FORWARD_ONLY, _
                                glbPlataforma) Then
                End If

                ' Only SQL Server gets a new statement here. On Access, Oracle and other
                ' platforms, glbSQL still holds the DELETE, so the call below runs that DELETE a
                ' second time against the already empty table.
                Select Case glbPlataforma
                    Case Plataforma.SqlServer
                        glbSQL = "ALTER TABLE INSTALACAOTCECOLUNASPCA ALTER COLUMN cdRelatorioArquivo int NOT NULL"
                End Select

                ' If this step or the key step fails, the code writes the statement and the error
                ' number and text to locFile, marks the run cancelled and calls supRollback before
                ' leaving. The rows saved in snpWork are not written back in that case.
                If Not supCreateRecordset(glbSQL, _
                                  512, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.SNAPSHOT, _
                                  glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    supRollback()
                    Exit Sub
                End If
                ' The key covers sgUF, cdRelatorioArquivo and cdColuna. SQL Server adds a
                ' clustered constraint WITH NOCHECK, Oracle adds an unnamed primary key, and
                ' Access or any other platform gets a primary index named PrimaryKey.
                Select Case glbPlataforma
                    Case Plataforma.SqlServer
                        glbSQL = "ALTER TABLE INSTALACAOTCECOLUNASPCA WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoTCEColPCA PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo, cdColuna)"
                        glbSQL = glbSQL & " ON [PRIMARY]"
                    Case Plataforma.Oracle
                        glbSQL = "ALTER TABLE INSTALACAOTCECOLUNASPCA ADD Primary Key (sgUF,cdRelatorioArquivo, cdColuna)"
                    Case Else
                        glbSQL = "CREATE INDEX PrimaryKey ON INSTALACAOTCECOLUNASPCA"
                        glbSQL = glbSQL & "(sgUF,cdRelatorioArquivo, cdColuna) WITH PRIMARY"
                End Select

                If Not supCreateRecordset(glbSQL, _
                                  512, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.SNAPSHOT, _
                                  glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    supRollback()
                    Exit Sub
                End If
                ' Access refreshes TableDefs so the new index is visible before the saved rows are
                ' inserted.
                If glbPlataforma = Plataforma.Access Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                ' Each saved row is written back with its original values. Single quotes in sgUF
                ' and dsColuna are doubled for the SQL literal, so a dsColuna of Base d'obra
                ' becomes 'Base d''obra'. cdRelatorioArquivo and cdColuna are concatenated as bare
                ' numbers.
                Do Until snpWork.EOF
                    glbSQL = "INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna) values ('" & _
                                Replace(Convert.ToString(snpWork("sgUF").Value), "'", "''") & "', " & _
                                snpWork("cdRelatorioArquivo").Value & ", " & _
                                snpWork("cdColuna").Value & ", '" & _
                                Replace(Convert.ToString(snpWork("dsColuna").Value), "'", "''") & "')"

                    ' An insert that fails, for example because two saved rows share a key triple,
                    ' is passed over without notice.
                    If Not supCreateRecordset(glbSQL, _
                                    128, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.SNAPSHOT, _
                                    glbPlataforma) Then
                    End If
                    ' MoveNext sits outside the If, so a failed insert does not stall the loop.
                    snpWork.MoveNext()
                Loop
                snpWork.Close()
                ' Setting the flag on every row is the last step of the rebuild. An abort above
                ' leaves the flag at 0, so the rebuild is tried again on the next call.
                glbSQL = "UPDATE TCPR2Instalacao set InControle = 1"
                If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.SNAPSHOT, _
                              glbPlataforma) Then

                End If
            End If
            ''Tabela de Cargos
            If Not AuditaBaseDados("GP", "TCPR4CARGOPCA ", "cdRegime", " ", 0) Then
                ' When AuditaBaseDados returns False for cdRegime, the code adds it as a
                ' one-character text column: TEXT(1) on Access and nullable VARCHAR(1) elsewhere.
                If glbPlataforma = Plataforma.Access Then
                    glbSQL = "ALTER TABLE TCPR4CARGOPCA ADD COLUMN cdRegime TEXT(1) "
                Else
                    glbSQL = "ALTER TABLE TCPR4CARGOPCA ADD cdRegime VARCHAR(1) NULL "
                End If
                If Not supCreateRecordset(glbSQL, _
                                 0, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then
                Else
                    If glbPlataforma = Plataforma.Access Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If
                If glbPlataforma = Plataforma.Access Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                ' Rows without a regime receive a single space. The space is passed through
                ' supDuplicaAspas and wrapped in double-quote characters as the string delimiter,
                ' so no existing row keeps a null cdRegime.
                glbSQL = "UPDATE TCPR4CARGOPCA set cdRegime = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                glbSQL = glbSQL & " where cdRegime is null"
                If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.SNAPSHOT, _
                                  glbPlataforma) Then

                End If
            End If
            ' Called with blank column arguments, AuditaBaseDados decides whether
            ' TCPRNaturezaSelecao is created. The table has one column: SMALLINT NOT NULL on SQL
            ' Server and INTEGER elsewhere.
            If Not AuditaBaseDados("GP", "TCPRNaturezaSelecao", " ", " ", 0) Then
                If glbPlataforma = Plataforma.SqlServer Then
                    glbSQL = "CREATE TABLE TCPRNaturezaSelecao ("
                    glbSQL = glbSQL & "cdTipoNatureza SMALLINT NOT NULL)"
                Else
                    glbSQL = "CREATE TABLE TCPRNaturezaSelecao ("
                    glbSQL = glbSQL & "cdTipoNatureza INTEGER)"
                End If


                If Not supCreateRecordset(glbSQL, _
                                 128, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then
                Else
                    If glbPlataforma = Plataforma.Access Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                ' The key is added after the table exists, with the same platform split as the
                ' column table: an index WITH PRIMARY on Access, a clustered constraint on SQL
                ' Server, and ALTER TABLE ADD PRIMARY KEY otherwise.
                If glbPlataforma = Plataforma.Access Then
                    glbSQL = "CREATE INDEX PrimaryKey ON TCPRNaturezaSelecao"
                    glbSQL = glbSQL & "(cdTipoNatureza) WITH PRIMARY"
                Else
                    If glbPlataforma = Plataforma.SqlServer Then
                        glbSQL = "ALTER TABLE TCPRNaturezaSelecao WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_TCPRNaturezaSelecao PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipoNatureza)"
                        glbSQL = glbSQL & " ON [PRIMARY]"
                    Else
                        glbSQL = "ALTER TABLE TCPRNaturezaSelecao ADD PRIMARY KEY (cdTipoNatureza)"
                    End If
                End If

                ' Failures of either the CREATE TABLE or the key are not reported. On Access,
                ' TableDefs is refreshed after each success.
                If Not supCreateRecordset(glbSQL, _
                              640, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.SNAPSHOT, _
                                glbPlataforma) Then
                Else
                    If glbPlataforma = Plataforma.Access Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

            End If

            ' TCPRTipoDocTipoAto follows the same pattern, with a small integer type code and a
            ' one-character act code. Both columns are declared NOT NULL only on SQL Server.
            If Not AuditaBaseDados("GP", "TCPRTipoDocTipoAto", " ", " ", 0) Then
                If glbPlataforma = Plataforma.SqlServer Then
                    glbSQL = "CREATE TABLE TCPRTipoDocTipoAto ("
                    glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "cdAto Varchar(1) NOT NULL)"
                Else
                    glbSQL = "CREATE TABLE TCPRTipoDocTipoAto ("
                    glbSQL = glbSQL & "cdTipo INTEGER,"
                    glbSQL = glbSQL & "cdAto TEXT(1))"
                End If
                If Not supCreateRecordset(glbSQL, _
                                 128, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then
                Else
                    If glbPlataforma = Plataforma.Access Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                If glbPlataforma = Plataforma.Access Then
                    glbSQL = "CREATE INDEX PrimaryKey ON TCPRTipoDocTipoAto"
                    glbSQL = glbSQL & "(cdTipo,cdAto) WITH PRIMARY"
                Else
                    If glbPlataforma = Plataforma.SqlServer Then
                        glbSQL = "ALTER TABLE TCPRTipoDocTipoAto WITH NOCHECK ADD"
                        glbSQL = glbSQL & " CONSTRAINT PK_TCPRTipoDocTipoAto PRIMARY KEY CLUSTERED"
                        glbSQL = glbSQL & "(cdTipo,cdAto)"
                        glbSQL = glbSQL & " ON [PRIMARY]"
                    Else
                        glbSQL = "ALTER TABLE TCPRTipoDocTipoAto ADD PRIMARY KEY (cdTipo,cdAto)"
                    End If
                End If

            End If
            '--> Altera o tipo da coluna dsCargoPCA para ter o mesmo tamanho do campo do cargo
            If Not AuditaBaseDados("GP", "TCPR4CARGOPCA", "dsCargoPCA", "A", 0) Then
                'Adiciona um Campo CampoWork
                If glbPlataforma = Plataforma.Access Then
                    ' The block rebuilds dsCargoPCA rather than altering it in place. Values are
                    ' copied into the temporary CampoWork, dsCargoPCA is dropped and re-added as
                    ' TEXT(30) or VARCHAR(30), the column is filled again, and CampoWork is
                    ' dropped. Each step runs whatever the result of the one before it.
                    glbSQL = "ALTER TABLE TCPR4CARGOPCA ADD COLUMN CampoWork INTEGER"
                Else
                    glbSQL = "ALTER TABLE TCPR4CARGOPCA ADD CampoWork SMALLINT"
                End If
                If Not supCreateRecordset(glbSQL, _
                                 128, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then
                Else
                    If glbPlataforma = Plataforma.Access Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If

                'Atualiza o campoWork 
                glbSQL = " update TCPR4CARGOPCA set CampoWork = dsCargoPCA"
                ' This copy has to come before the drop below. Once dsCargoPCA is dropped, its old
                ' values exist only in CampoWork.
                If Not supCreateRecordset(glbSQL, _
                                 128, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then

                End If
                'Exclui a coluna dsCargoPCA
                glbSQL = "ALTER TABLE TCPR4CARGOPCA Drop Column dsCargoPCA"
                If Not supCreateRecordset(glbSQL, _
                                 128, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then
                Else
                    If glbPlataforma = Plataforma.Access Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If
                'Cria uma coluna dsCargoPCA
                If glbPlataforma = Plataforma.Access Then
                    ' The re-added column starts out null in every row until it is filled.
                    glbSQL = "ALTER TABLE TCPR4CARGOPCA ADD COLUMN dsCargoPCA TEXT(30)"
                Else
                    glbSQL = "ALTER TABLE TCPR4CARGOPCA ADD dsCargoPCA VARCHAR(30) "
                End If
                If Not supCreateRecordset(glbSQL, _
                                 128, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then
                Else
                    If glbPlataforma = Plataforma.Access Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If

                'Atualiza a coluna CargoPCA 
                glbSQL = " update TCPR4CARGOPCA set dsCargoPCA = """" & supDuplicaAspas(CampoWork) & """""
                If Not supCreateRecordset(glbSQL, _
                                 128, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then

                End If

                'Exclui a coluna CampoWork
                glbSQL = "ALTER TABLE TCPR4CARGOPCA Drop Column CampoWork"
                If Not supCreateRecordset(glbSQL, _
                                 128, _
                                 glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.SNAPSHOT, _
                                 glbPlataforma) Then
                Else
                    If glbPlataforma = Plataforma.Access Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If

                End If
                ' Rows still null at this point get an empty string, so dsCargoPCA ends up with no
                ' nulls.
                glbSQL = "UPDATE TCPR4CARGOPCA set dsCargoPCA = ''"
                glbSQL = glbSQL & " where dsCargoPCA is null"
                If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.SNAPSHOT, _
                                  glbPlataforma) Then

                End If
            End If


            ' The seed rows run on every call that gets this far, not only after a rebuild. Each
            ' insert's result is ignored, so the method carries on whether the row is new or
            ' already present. Reports 2 and 3 for 'PR' are registered here.
            glbSQL = " INSERT INTO INSTALACAOTCERELATORIOSPCA (cdRelatorioArquivo,dsRelatorioArquivo, sgUF)"
            glbSQL = glbSQL & " values (2,'Remuneração Agente Político', 'PR')"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO INSTALACAOTCERELATORIOSPCA (cdRelatorioArquivo,dsRelatorioArquivo, sgUF)"
            glbSQL = glbSQL & " values (3,'Valores Recolhidos à Previdência', 'PR')"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If

            ' These are the column definitions for report 2 in 'PR', numbered 1 to 7 in cdColuna.
            ' Under the key built above, each combination of sgUF, cdRelatorioArquivo and cdColuna
            ' can exist only once.
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 2, 1, 'Valor subsídio' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 2, 2, 'Valor adicional' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 2, 3, 'Valor sessão extraordinária' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 2, 4, 'Valor décimo terceiro' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 2, 5, 'Valor imposto de renda' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 2, 6, 'Valor previdência' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 2, 7, 'Valor previdência particular' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If

            ' Report 3 gets columns 1 to 3: the contribution base, the employee contribution and
            ' the employer contribution.
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 3, 1, 'Base Encargo Previdência' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 3, 2, 'Encargo Previdência (Funcionário)' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)"
            glbSQL = glbSQL & " values ('PR', 3, 3, 'Encargo Previdência (Patronal)' )"
            If Not supCreateRecordset(glbSQL, _
                            128, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.SNAPSHOT, _
                            glbPlataforma) Then
            End If
        End If
    End Sub

End Class
