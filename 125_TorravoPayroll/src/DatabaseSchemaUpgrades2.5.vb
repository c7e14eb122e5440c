' Upgrades the company payroll database schema, with each routine first asking AuditaBaseDados
' about a table or column and changing the schema only when the call returns False. Every
' statement is built in the shared global glbSQL and run through supCreateRecordset against
' glbDataBaseEmpresa, so each routine overwrites whatever SQL text was left there before. Only the
' vacation history routine wraps its work in supBeginTrans and supCommitTrans and reports failures
' through subTrataErro. The other routines either ignore a statement's result or use it only to
' decide whether the next statement runs.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT

Partial Module DatabaseSchemaUpgrades2

    ' Criação de tabela para registro de verbas de férias vencidas/vencidas em dobro executadas
    Public Sub subCriaTabelaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO()

        ' The transaction opens before the existence check, so the commit step below is reached
        ' even when the table already exists and no statement ran.
        supBeginTrans()

        ' The table and its unique index are created only when AuditaBaseDados returns False for
        ' this table name; otherwise control goes straight to the commit check.
        If Not AuditaBaseDados("GP", "VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO", "", "", 0) Then

            glbSQL = "CREATE TABLE VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO( "
            ' PKID is an identity surrogate key that starts at 1 and steps by 1. The remaining
            ' integer columns are nullable, and no foreign key ties FK_CALENDARIO or the CD_VERBA
            ' columns to other tables.
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " FK_CALENDARIO INTEGER,"
            glbSQL = glbSQL & " CD_VINCULO_EMPREGATICIO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS1TERCO_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA1TERCO_DOBRO INTEGER,"
            glbSQL = glbSQL & " CONSTRAINT PK_VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            ' A failed CREATE calls subTrataErro and leaves the sub, so neither the index
            ' statement nor the commit runs.
            If Not supCreateRecordset(glbSQL, _
                                      128, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Recordset, _
                                      glbPlataforma) Then

                Call subTrataErro()

                Exit Sub

            End If

            ' The index must follow the CREATE TABLE, which is why it sits behind the success
            ' check above. Afterwards any insert that repeats an existing (FK_CALENDARIO,
            ' CD_VINCULO_EMPREGATICIO) pair is rejected, so there is at most one history row per
            ' calendar and employment link.
            glbSQL = "CREATE UNIQUE INDEX UX_VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO on VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_HISTORICO (FK_CALENDARIO,CD_VINCULO_EMPREGATICIO)"

            If Not supCreateRecordset(glbSQL, _
                                      128, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Recordset, _
                                      glbPlataforma) Then

                Call subTrataErro()

                Exit Sub

            End If

        End If

        ' Committing depends on the global glbRelatorioCancelado; when it is True the sub ends
        ' without committing.
        If Not glbRelatorioCancelado Then

            supCommitTrans()

        End If

    End Sub

    Public Sub subAlteraVinculoAddCategoriaESocial()

        ' The check names a column of VINCULOEMPREGATICIO rather than a table. No transaction is
        ' opened here, so this routine does not group the ALTER and the UPDATE.
        If Not AuditaBaseDados("GP", "VINCULOEMPREGATICIO", "cdCategoriaTrabalhador_eSocial", "", 0) Then

            glbSQL = "ALTER TABLE VINCULOEMPREGATICIO ADD cdCategoriaTrabalhador_eSocial INT"

            ' With a Boolean result, success gives Not True = False, which compares equal to 0, so
            ' the UPDATE runs. Failure gives Not False = True, which is -1 as a number and not 0,
            ' so the UPDATE is skipped.
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                ' Backfills every row. The correlated subquery finds the CategoriaTrabalhador row
                ' whose CdCategoria equals the row's cdCategoriaTrabalhador and copies its eSocial
                ' code. COALESCE stores 0 when no row matches or the matched value is NULL; for
                ' example, a row with cdCategoriaTrabalhador 5 and no category 5 gets 0. The
                ' subquery must return at most one row per code or the UPDATE fails.
                glbSQL = "UPDATE VINCULOEMPREGATICIO SET cdCategoriaTrabalhador_eSocial = COALESCE((SELECT cdCategoriaTrabalhador_eSocial FROM CategoriaTrabalhador CT WHERE CT.CdCategoria = cdCategoriaTrabalhador),0)"

                ' The UPDATE's result is not checked, so a failed backfill leaves the new column
                ' NULL with nothing reported here.
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)

            End If

        End If

    End Sub

    Private Sub VI_AtualizaMotivosDesligamentoHomologanet()

        ' 130151
        ' CRIA TABELA E CARREGA DADOS

        If Not AuditaBaseDados("GP", "MotivoDesligamentoHomologanet", " ", " ", 0) Then
            ' Reason codes are VARCHAR(3), sized for the three-character values inserted below.
            ' The CREATE result is ignored, so the later steps run whether or not it succeeded.
            glbSQL = "CREATE TABLE MotivoDesligamentoHomologanet ("
            glbSQL = glbSQL & "cdMotivoDesligamento  VARCHAR(3) NOT NULL,"
            glbSQL = glbSQL & "dscMotivoDesligamento VARCHAR(150))"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)

            ' The primary key is added by a separate ALTER once the table exists. From then on a
            ' second row with the same cdMotivoDesligamento is rejected, and such a rejection
            ' would halt the insert chain below.
            glbSQL = "ALTER TABLE MotivoDesligamentoHomologanet WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_MotivoDesligamentoHomologanet PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMotivoDesligamento)"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)

            ' The twelve reference rows load as a chain in which each INSERT runs only if the
            ' previous one passed the same "= 0" success test described earlier. The first failure
            ' therefore skips every later row and leaves the table partly loaded.
            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
            glbSQL = glbSQL & " values ('SJ2','Despedida sem justa causa, pelo empregador')"

            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                glbSQL = glbSQL & " values ('JC2','Despedida por justa causa, pelo empregador')"
                If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                    glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                    glbSQL = glbSQL & " values ('RA2','Rescisão antecipada, pelo empregador, do contrato de trabalho por prazo determinado')"
                    If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                        glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                        glbSQL = glbSQL & " values ('FE2','Rescisão do Contrato de trabalho por falecimento do empregador individual sem continuidade da atividade da empresa')"
                        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                            glbSQL = glbSQL & " values ('FE1','Rescisão do Contrato de trabalho por falecimento do empregador individual por opção do empregado')"
                            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                                glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                                glbSQL = glbSQL & " values ('RA1','Rescisão antecipada, pelo empregado, do contrato de trabalho por prazo determinado')"
                                If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                                    glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                                    glbSQL = glbSQL & " values ('SJ1','Rescisão contratual a pedido do empregado')"
                                    If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                                        glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                                        glbSQL = glbSQL & " values ('FT1','Rescisão do contrato de trabalho por falecimento do empregado')"
                                        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                                            glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                                            glbSQL = glbSQL & " values ('PD0','Extinção normal do contrato de trabalho por prazo determinado')"
                                            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                                                glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                                                glbSQL = glbSQL & " values ('Rl2','Rescisão indireta')"
                                                If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                                                    glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                                                    glbSQL = glbSQL & " values ('CR0','Rescisão por culpa recíproca')"
                                                    If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)) = 0 Then

                                                        glbSQL = " INSERT INTO MotivoDesligamentoHomologanet (CdMotivoDesligamento, DscMotivoDesligamento)"
                                                        glbSQL = glbSQL & " values ('FM0','Rescisão por força maior')"
                                                        ' The result of the final insert is unused because
                                                        ' nothing follows it.
                                                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

    Private Sub VI_AtualizaDeParaDesligamentoHomologanet()

        ' 130151
        ' CRIA TABELA DEPARA DESLIGAMENTO X MOTIVO DE DESLIGAMENTO NO HOMOLOGANET

        If Not AuditaBaseDados("GP", "DeParaDesligamentoHomologanet", " ", " ", 0) Then
            ' Pairs a SMALLINT CdDesligamento with a cdMotivoDesligamento of the same VARCHAR(3)
            ' type as the reason table's key. No foreign key is declared, so the link is not
            ' enforced, and the table is left empty.
            glbSQL = "CREATE TABLE DeParaDesligamentoHomologanet  ("
            glbSQL = glbSQL & "CdDesligamento  SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdMotivoDesligamento VARCHAR(3) NOT NULL)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)

            glbSQL = "ALTER TABLE DeParaDesligamentoHomologanet WITH NOCHECK ADD"
            ' The composite key lets one CdDesligamento map to several reason codes, and one
            ' reason to several CdDesligamento values, but stores each pair only once. Neither
            ' statement's result is checked.
            glbSQL = glbSQL & " CONSTRAINT PK_DEPARADesligHomologanet PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(CdDesligamento,cdMotivoDesligamento)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)
        End If

    End Sub

    Private Sub VI_AtualizaDeParaVerbasHomologanet()

        ' 136135
        ' CRIA TABELA DEPARA X VERBAS X MOTIVO DE HOMOLOGANET

        If Not AuditaBaseDados("GP", "DeParaVerbasHomologanet", " ", " ", 0) Then
            ' Pairs a Homologanet item code of up to six characters with a SMALLINT CdVerba. Like
            ' the dismissal mapping, this table is created empty and without foreign keys.
            glbSQL = "CREATE TABLE DeParaVerbasHomologanet  ("
            glbSQL = glbSQL & "CdVerbaHomologanet  VARCHAR(6) NOT NULL,"
            glbSQL = glbSQL & "CdVerba SMALLINT NOT NULL)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)

            glbSQL = "ALTER TABLE DeParaVerbasHomologanet  WITH NOCHECK ADD"
            ' The key spans both columns, so the same CdVerba may appear under several Homologanet
            ' codes while each pair is stored once. The results of both statements are ignored.
            glbSQL = glbSQL & " CONSTRAINT PK_DeParaVerbasHomologanet PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(CdVerbaHomologanet,CdVerba)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma)
        End If
    End Sub

End Module
