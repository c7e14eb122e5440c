' Applies the schema upgrade for version 5150100 and then records that version for the system and
' the company databases. AtualizaVersao5150100 calls each upgrade step in a fixed order, and any
' error raised along the way is shown to the user in translated form. The steps share the global
' glbSQL buffer and the connection globals passed to supCreateRecordset. Each step checks the
' catalog with AuditaBaseDados_AuditaDB before creating anything, and ignores failures of the DROP
' and default-constraint statements, so the upgrade can be run again over a partly upgraded
' database.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades2

    ''' <summary>
    ''' Runs the steps in order, then stamps 5150100 first through supAtualizaVersao and then
    ''' through AtualizaVersaoEmpresa; only when both return True does it leave without a message.
    ''' </summary>
    Public Sub AtualizaVersao5150100()

        ' Any error raised by a step jumps to Sair, which skips the remaining steps and the
        ' version stamping.
        On Error GoTo Sair

        SubAtualizaFerias()
        subCriaTabelasImagemBotao()
        zzz_subAtualizaRotinasAnuais()
        zzz_subCriavlComplemento()
        zzz_CorrigeConverteTS()
        zzz_subAjustaTempoAnterior()
        zzz_subAjusta_HISTORICO_TEMPO_SERVICO_CONTR_FAIXA()
        VI_SubDeParaVerbasHomologanet()

        ' If either stamping call returns False, control falls through to Sair just as if an error
        ' had been raised.
        If supAtualizaVersao(5150100, 5150100) Then
            If AtualizaVersaoEmpresa(5150100, 5150100) Then
                Exit Sub
            End If
        End If

Sair:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)

    End Sub

    ''' <summary>
    ''' Drops every constraint, index and statistics object on the given table and returns True once
    ''' the loop finishes, or False if the catalog query or a DROP CONSTRAINT fails.
    ''' </summary>
    Private Function funRemovePKTabela(ByVal parnmTabela As String) As Boolean

        Dim rs As DAORecordset = Nothing
        Dim szSQL As String = ""

        ' Stays False on every early exit, so callers only see True after all rows are processed.
        funRemovePKTabela = False

        Try

            ' Quotes in the table name are doubled before being embedded, so a name such as O'X
            ' becomes O''X inside Object_Id.
            szSQL = "SELECT"
            szSQL = szSQL & "   CASE"
            szSQL = szSQL & "     WHEN EXISTS (SELECT"
            szSQL = szSQL & "                    '*'"
            szSQL = szSQL & "                  FROM"
            szSQL = szSQL & "                     Sysobjects AS Sysobjects "
            szSQL = szSQL & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
            szSQL = szSQL & "                     AND Sysobjects.Parent_obj =  Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
            szSQL = szSQL & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
            szSQL = szSQL & "       THEN 'CONSTRAINT'"
            ' A row is STATISTICS when its Status has bit 64 or bit 8388608 set; for example
            ' Status 64 gives 64 & 8388672 = 64 > 0, while Status 0 gives 0 and falls through to
            ' INDEX.
            szSQL = szSQL & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
            szSQL = szSQL & "       THEN 'STATISTICS'"
            szSQL = szSQL & "     ELSE 'INDEX'"
            szSQL = szSQL & "   END             AS TYPE,"
            szSQL = szSQL & "   Sysindexes.Name AS Name"
            szSQL = szSQL & " FROM"
            szSQL = szSQL & "   Sysindexes AS Sysindexes,"
            szSQL = szSQL & "   Sysindexkeys AS Sysindexkeys"
            szSQL = szSQL & " WHERE  Sysindexes.Id = Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
            szSQL = szSQL & "    AND Sysindexes.Indid > 0"
            szSQL = szSQL & "    AND Sysindexes.Indid < 255"
            szSQL = szSQL & "    AND Sysindexes.Id = Sysindexkeys.Id"
            szSQL = szSQL & " GROUP  BY"
            szSQL = szSQL & "   Sysindexes.Id,"
            szSQL = szSQL & "   Sysindexes.Name,"
            szSQL = szSQL & "   Sysindexes.Status"
            ' The second branch adds foreign-key constraints defined on the table, and UNION
            ' removes duplicate (type, name) rows, so a constraint found by both branches is
            ' dropped once.
            szSQL = szSQL & " UNION"
            szSQL = szSQL & " SELECT"
            szSQL = szSQL & "   'CONSTRAINT',"
            szSQL = szSQL & "   Object_Name(Sysconstraints.Constid)"
            szSQL = szSQL & " FROM"
            szSQL = szSQL & "   Sysconstraints AS Sysconstraints,"
            szSQL = szSQL & "   Sysforeignkeys AS Sysforeignkeys"
            szSQL = szSQL & " WHERE  Sysconstraints.Id = Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
            szSQL = szSQL & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
            szSQL = szSQL & " GROUP  BY Sysconstraints.Constid "

            ' Opened as a snapshot, so the loop reads a fixed result set while the rows it lists
            ' are being dropped.
            If Not supCreateRecordset(szSQL, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.tpSNAPSHOT, _
                                      glbPlataforma, _
                                      rs) Then

                Exit Function

            End If

            With rs

                .MoveFirst()

                While .EOF = False

                    szSQL = ""

                    Select Case rs("Type").Value

                        ' A name that matches a PK, FK or unique constraint must be removed with
                        ' ALTER TABLE, because DROP INDEX is not accepted for constraint-backed
                        ' indexes.
                        Case Is = "CONSTRAINT"

                            szSQL = "ALTER TABLE " & UCase(parnmTabela) & " DROP CONSTRAINT " & UCase(rs("Name").Value)

                            If szSQL = "" Then

                            Else

                                If Not supCreateRecordset(szSQL, _
                                                          512, _
                                                          glbDataBaseEmpresa, _
                                                          glbDatabaseEmpresaODBC, _
                                                          TipoRecordset.NonQuery, _
                                                          glbPlataforma) Then

                                    ' A failed constraint drop closes the recordset and returns
                                    ' False, leaving any later rows untouched.
                                    .Close()

                                    Exit Function

                                End If

                            End If

                        ' Both DROP INDEX and DROP STATISTICS are sent for each name, and their
                        ' results are ignored, since only the one matching the object's real kind
                        ' can succeed.
                        Case Is = "INDEX", "STATISTICS"

                            '-- Drop index
                            szSQL = " DROP INDEX dbo." & UCase(parnmTabela) & "." & UCase(rs("Name").Value)

                            supCreateRecordset(szSQL, _
                                               640, _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, _
                                               TipoRecordset.NonQuery, _
                                               glbPlataforma)

                            '-- Drop statistics
                            szSQL = " DROP STATISTICS dbo." & UCase(parnmTabela) & "." & UCase(rs("Name").Value)

                            supCreateRecordset(szSQL, _
                                               640, _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, _
                                               TipoRecordset.NonQuery, _
                                               glbPlataforma)

                    End Select

                    .MoveNext()

                End While

                .Close()

            End With

            ' Reached only after every row was handled; failed INDEX or STATISTICS drops do not
            ' change this result.
            funRemovePKTabela = True

        Catch ex As Exception

            ' Any exception is reported through the translated error text and the function returns
            ' False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Gives MOVIMENTOFIXO, HISTORICOAFASTAMENTO and PERIODOCONCESSAO a DsObservacoes column in
    ''' turn, using the same three steps for each table.
    ''' </summary>
    Private Sub SubAtualizaFerias()

        ' Adding the column and back-filling it share one transaction for each table.
        supBeginTrans()

        ' The column is only added when the audit call reports it missing, so a second run skips
        ' straight to the back-fill.
        If Not AuditaBaseDados_AuditaDB("GP", "MOVIMENTOFIXO", "DsObservacoes", " ", 0) Then
            glbSQL = "ALTER TABLE MOVIMENTOFIXO ADD COLUMN DsObservacoes VARCHAR(255)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma) Then
                supRollback()
            End If
        End If

        ' Existing rows get an empty string instead of NULL, so code reading DsObservacoes on
        ' older rows does not meet NULL.
        glbSQL = "UPDATE MOVIMENTOFIXO SET DsObservacoes = '' WHERE DsObservacoes IS NULL"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma) Then
            supRollback()
        End If

        ' Committed before the default is added, so the default-constraint statement runs outside
        ' the transaction.
        supCommitTrans()

        ' The result is not checked, so when DefaultObsMF already exists on a repeat run the
        ' failure does not stop the next table.
        glbSQL = "Alter Table MOVIMENTOFIXO ADD CONSTRAINT DefaultObsMF DEFAULT ' ' FOR DsObservacoes"
        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma)

        supBeginTrans()
        If Not AuditaBaseDados_AuditaDB("GP", "HISTORICOAFASTAMENTO", "DsObservacoes", " ", 0) Then
            glbSQL = "ALTER TABLE HISTORICOAFASTAMENTO ADD COLUMN DsObservacoes VARCHAR(255)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma) Then
                supRollback()
            End If
        End If

        glbSQL = "UPDATE HISTORICOAFASTAMENTO SET DsObservacoes = '' WHERE DsObservacoes IS NULL"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma) Then
            supRollback()
        End If

        supCommitTrans()

        glbSQL = "Alter Table HISTORICOAFASTAMENTO ADD CONSTRAINT DefaultObsHF DEFAULT ' ' FOR DsObservacoes"
        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma)

        supBeginTrans()
        If Not AuditaBaseDados_AuditaDB("GP", "PERIODOCONCESSAO", "DsObservacoes", " ", 0) Then
            glbSQL = "ALTER TABLE PERIODOCONCESSAO ADD COLUMN DsObservacoes VARCHAR(255)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma) Then
                supRollback()
            End If
        End If

        glbSQL = "UPDATE PERIODOCONCESSAO SET DsObservacoes = '' WHERE DsObservacoes IS NULL"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma) Then
            supRollback()
        End If

        supCommitTrans()

        glbSQL = "Alter Table PERIODOCONCESSAO ADD CONSTRAINT DefaultObsPC DEFAULT ' ' FOR DsObservacoes"
        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.NonQuery, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Rebuilds the button image tables IMAGEM, BOTAO and BOTAO_IMAGEM in the glbDatabase
    ''' connection rather than the company database.
    ''' </summary>
    Public Sub subCriaTabelasImagemBotao()

        ' A BOTAO table without NM_BOTAO, or no BOTAO at all, makes all three tables be dropped
        ' and rebuilt.
        If Not AuditaBaseDados_AuditaDB("GPG", "BOTAO", "NM_BOTAO", "", 0) Then
            ' BOTAO_IMAGEM is dropped first because its foreign keys reference IMAGEM and BOTAO;
            ' results are ignored so a missing table does not halt the rebuild.
            glbSQL = "DROP TABLE BOTAO_IMAGEM"
            supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, TipoRecordset.NonQuery, glbPlataforma)

            glbSQL = "DROP TABLE IMAGEM"
            supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, TipoRecordset.NonQuery, glbPlataforma)

            glbSQL = "DROP TABLE BOTAO"
            supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, TipoRecordset.NonQuery, glbPlataforma)
        End If

        ' Every create and the seeding below share one transaction, so any failure rolls all of
        ' them back at Sair.
        supBeginTrans()

        ' Creation is nested: BOTAO is only created in a run that also creates IMAGEM, and
        ' BOTAO_IMAGEM only in a run that also creates BOTAO.
        If Not AuditaBaseDados_AuditaDB("GPG", "IMAGEM", "", "", 0) Then
            glbSQL = "CREATE TABLE IMAGEM ("
            glbSQL = glbSQL & "ID INT IDENTITY(1,1) PRIMARY KEY, "
            glbSQL = glbSQL & "NM_IMAGEM VARCHAR(60) NOT NULL, "
            glbSQL = glbSQL & "IMAGEM IMAGE NOT NULL); "

            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.NonQuery, glbPlataforma) Then
                GoTo Sair

            End If

            ' For example, after the drop above none of the tables exist, so all three are created
            ' and then seeded.
            If Not AuditaBaseDados_AuditaDB("GPG", "BOTAO", "", "", 0) Then
                glbSQL = "CREATE TABLE BOTAO ("
                glbSQL = glbSQL & "ID INT IDENTITY(1,1) PRIMARY KEY, "
                glbSQL = glbSQL & "NM_BOTAO VARCHAR(100) NOT NULL, "
                glbSQL = glbSQL & "DS_TOOLTIP VARCHAR(100) NOT NULL, "
                glbSQL = glbSQL & "NM_MENU VARCHAR(50), "
                glbSQL = glbSQL & "NM_FORMULARIO VARCHAR(60) NOT NULL, "
                glbSQL = glbSQL & "NM_MODULO VARCHAR(60) NOT NULL, "
                glbSQL = glbSQL & "NM_EXE VARCHAR(25) NOT NULL); "

                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.NonQuery, glbPlataforma) Then
                    GoTo Sair

                End If

                ' BOTAO_IMAGEM links a button and an image for each ID_USUARIO, and its two
                ' foreign keys need BOTAO and IMAGEM to exist first.
                If Not AuditaBaseDados_AuditaDB("GPG", "BOTAO_IMAGEM", "", "", 0) Then

                    glbSQL = "CREATE TABLE BOTAO_IMAGEM ("
                    glbSQL = glbSQL & "ID_BOTAO INT NOT NULL, "
                    glbSQL = glbSQL & "ID_IMAGEM INT NOT NULL, "
                    glbSQL = glbSQL & "ID_USUARIO INT NOT NULL, "
                    glbSQL = glbSQL & "CONSTRAINT FK_BBOTAO_IMAGEM FOREIGN KEY (ID_BOTAO) REFERENCES BOTAO (ID), "
                    glbSQL = glbSQL & "CONSTRAINT FK_IBOTAO_IMAGEM FOREIGN KEY (ID_IMAGEM) REFERENCES IMAGEM (ID));"

                    If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.NonQuery, glbPlataforma) Then
                        GoTo Sair
                    Else
                        ' Seeding runs only right after BOTAO_IMAGEM is created, and a False
                        ' result undoes the whole transaction.
                        If Not subInsereBotaoImagem() Then
                            GoTo Sair
                        End If
                    End If

                End If
            End If
        End If

        ' Reached when all three tables already exist or were all created and seeded.
        supCommitTrans()
        Exit Sub

' Every failed create or failed seeding lands here and rolls back the open transaction.
Sair:
        supRollback()

    End Sub

End Module
