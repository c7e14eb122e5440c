' Upgrades a payroll company database to schema level 5080100. AtualizaVersao5080100 runs each
' step in a fixed order and then records the new version number. Most steps first check, through
' AuditaBaseDados or a metadata query, whether their table, column or field is already present,
' and only then send DDL and seed rows through supCreateRecordset, so a rerun skips work already
' done. SQL text is built in the shared glbSQL, and glbPlataforma selects the dialect: 2 gets
' T-SQL constraints and NOT NULL defaults, 1 gets CREATE INDEX ... WITH PRIMARY plus a DAO
' TableDefs refresh, and any other value gets a plain ALTER TABLE ADD PRIMARY KEY. Where a
' statement's failure is checked, the SQL and error are written to locFile and
' glbRelatorioCancelado is set, with no error raised.
Imports SULibrary
Imports VBLibrary

Module PayrollSchemaUpgrade5

    ''' <summary>
    ''' Runs three independent guarded blocks: it adds cdCritica to SequenciaImportacao, then
    ''' creates SequenciaImportacaoAfastamento and SequenciaImportacaoFalta, each with a two-column
    ''' primary key that starts with cdCritica. Only a failure in the first block exits early, and
    ''' that exit also skips both table creations. Failures in the later blocks are logged and
    ''' flagged, but execution carries on.
    ''' </summary>
    Private Sub CriaTabelaImportacao()

        If Not AuditaBaseDados("GP", "SequenciaImportacao", "cdCritica", " ", 0) Then
            ' Platform 2 adds the column as NOT NULL DEFAULT 0 in one statement. The other
            ' platforms add it as nullable, so existing rows stay NULL until the UPDATE below
            ' fills them.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SequenciaImportacao ADD COLUMN cdCritica SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE SequenciaImportacao ADD COLUMN cdCritica SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                ' On platform 1 the DAO TableDefs collection is refreshed after the schema change,
                ' so it reflects the new column.
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            
            ' There is no WHERE clause because the column was just added, so every row is set to
            ' 0. With three existing rows on platform 1, all three go from NULL to 0. On platform
            ' 2 they already hold the default.
            glbSQL = "UPDATE SequenciaImportacao SET cdCritica = 0 "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        ' The column argument is blank here, so the check is on the table alone.
        If Not AuditaBaseDados("GP", "SequenciaImportacaoAfastamento", " ", " ", 0) Then
            
            glbSQL = "CREATE TABLE SequenciaImportacaoAfastamento ("
            glbSQL = glbSQL & " cdCritica SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdAfastamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdOcorrencia varchar (15) NOT NULL,"
            glbSQL = glbSQL & " nrDias SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"
            
            ' A failed CREATE TABLE is logged and flagged, but there is no Exit Sub, so the key
            ' statement below is still attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            
            ' The key (cdCritica, cdAfastamento) allows only one row per pair; for example,
            ' cdCritica 1 can hold cdAfastamento 3 once but not twice. Platform 1 uses CREATE
            ' INDEX ... WITH PRIMARY, platform 2 adds the named clustered constraint
            ' PK_SeqImpAfast WITH NOCHECK, and any other platform uses ADD PRIMARY KEY.
            Select Case glbPlataforma
                Case 1
                    glbSQL = "CREATE INDEX PrimaryKey ON SequenciaImportacaoAfastamento "
                    glbSQL = glbSQL & "(cdCritica,cdAfastamento) WITH PRIMARY"

                Case 2
                    glbSQL = "ALTER TABLE  SequenciaImportacaoAfastamento WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_SeqImpAfast PRIMARY KEY CLUSTERED "
                    glbSQL = glbSQL & "(cdCritica,cdAfastamento)"
                    glbSQL = glbSQL & " ON [PRIMARY]"

                Case Else
                    glbSQL = "ALTER TABLE SequenciaImportacaoAfastamento ADD PRIMARY KEY (cdCritica,cdAfastamento)"
            End Select
            
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If

        End If
        
        ' Uses the same layout and key pattern as the table above, with cdFalta in place of
        ' cdAfastamento. On platform 2 the separate constraint name PK_SeqImpFalta keeps the two
        ' keys apart.
        If Not AuditaBaseDados("GP", "SequenciaImportacaoFalta", " ", " ", 0) Then

            glbSQL = "CREATE TABLE SequenciaImportacaoFalta ("
            glbSQL = glbSQL & " cdCritica SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdFalta SMALLINT NOT NULL,"
            glbSQL = glbSQL & " cdOcorrencia varchar (15) NOT NULL,"
            glbSQL = glbSQL & " nrDias SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"
            
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            
            Select Case glbPlataforma
                Case 1
                    glbSQL = "CREATE INDEX PrimaryKey ON SequenciaImportacaoFalta "
                    glbSQL = glbSQL & "(cdCritica,cdFalta) WITH PRIMARY"

                Case 2
                    glbSQL = "ALTER TABLE  SequenciaImportacaoFalta WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_SeqImpFalta PRIMARY KEY CLUSTERED "
                    glbSQL = glbSQL & "(cdCritica,cdFalta)"
                    glbSQL = glbSQL & " ON [PRIMARY]"

                Case Else
                    glbSQL = "ALTER TABLE SequenciaImportacaoFalta ADD PRIMARY KEY (cdCritica,cdFalta)"
            End Select
            
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds CdVerbaVantagem to MovimentoAtoLegalTabela and fills existing rows with 0. Unlike the
    ''' other column additions, the ALTER is the same on every platform, so the column is always
    ''' nullable, and the backfill's WHERE clause limits it to rows that are still NULL.
    ''' </summary>
    Public Sub AtualizaTabelaMovtoAtoLegalTabela508()

        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "CdVerbaVantagem", " ", 0) Then

            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN CdVerbaVantagem  SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            
            glbSQL = "UPDATE MovimentoAtoLegalTabela set CdVerbaVantagem  = 0"
            glbSQL = glbSQL & " where CdVerbaVantagem  is null"
            ' The backfill's result goes into a Select Case whose only branch is empty, so a
            ' failure here is neither logged nor flagged.
            Select Case supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma)
                Case Is < 0

                End Select

            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Seeds MovimentoAtoLegalTipoTabela with table code 2. No existence check comes first, so each
    ''' run tries the insert again. Because the Case body is empty, the outcome is dropped: a
    ''' duplicate or failed insert leaves nothing in locFile and does not set glbRelatorioCancelado.
    ''' </summary>
    Public Sub AtualizaTabelaMovtoAtoLegalTipoTabela508()

        glbSQL = " INSERT INTO MovimentoAtoLegalTipoTabela (cdTabela, dsTabela)"
        glbSQL = glbSQL & " values (2, 'Tipo Cargo')"
        Select Case supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma)
            Case Is < 0

        End Select

    End Sub

    ''' <summary>
    ''' Adds field 1 of table code 2, the code seeded just before, and describes it by cdTipoCargo
    ''' and dsTipoCargo in TipoCargo with tpCampo 'N'. AtualizaVersao5080100 calls it right after
    ''' that seeding. Like that step, it has no existence check and discards its outcome.
    ''' </summary>
    Public Sub AtualizaTabelaMovtoAtoLegalTipoTabCampo508()

        glbSQL = " INSERT INTO MovimentoAtoLegalTipoTabCampo (cdTabela, cdCampo, dsCampo, nmCampo, nmDescricaoCampo, nmTabelaOrigem, tpCampo)"
        glbSQL = glbSQL & " values (2, 1, 'Tipo Cargo', 'cdTipoCargo', 'dsTipoCargo', 'TipoCargo', 'N')"
        Select Case supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma)
            Case Is < 0

        End Select

    End Sub

    ''' <summary>
    ''' Adds field 20 of variable type 2. Whether the field exists is judged by a VariavelCampo row,
    ''' not by AuditaBaseDados, so once the metadata insert below succeeds, a rerun skips this whole
    ''' block. The Variavel2 column itself is never checked.
    ''' </summary>
    Public Sub AtualizaTabelaVariavel2()

        glbSQL = "Select * from VariavelCampo"
        glbSQL = glbSQL & " where cdVariavelTipo = 2"
        glbSQL = glbSQL & "   and nrVariavelCampo = 20"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, glbPlataforma, snpWork) = SUCESSO Then

            ' EOF means no metadata row exists for type 2, field 20, and that is the only case in
            ' which anything is changed.
            If snpWork.EOF Then

                ' The column is added as nullable on every platform, and the UPDATE that follows
                ' sets existing NULLs to 0.
                glbSQL = "ALTER TABLE Variavel2 ADD Campo20 LONG "
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                glbSQL = "Update Variavel2 set Campo20 = 0 where Campo20 is null"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                ' Describes a numeric ('N') field of size 3 with 0 decimals and range 0 to 999,
                ' tied to Variavel2.Campo20 in both identification columns. The 2 and 20 here must
                ' match the lookup above; otherwise the next run finds no row and tries to add
                ' Campo20 again.
                glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
                glbSQL = glbSQL & " values (2,20,100,'V',0,'Caracter. Peculiar','Caracter. Peculiar','N',3,0,'N','S','N',0"
                glbSQL = glbSQL & ",999,' ',0,0,'Variavel','Variavel2.Campo20','Variavel2.Campo20')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                'Popula tabela TipoClassificaoContabilCampo
                glbSQL = "Select Filial.* from Empresa, Filial"
                glbSQL = glbSQL & " where Filial.cdFilial = Empresa.cdFilial"
                glbSQL = glbSQL & " and cdPais = 1 and cdUF = 43"

                ' Classification and option rows are added only when the company's branch row has
                ' cdPais = 1 and cdUF = 43. For any other branch, field 20 and its metadata exist
                ' but get none of these rows. The EOF test below reads glbSnapShot because this
                ' call passes no recordset argument.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, glbPlataforma) = SUCESSO Then

                    If Not glbSnapShot.EOF Then
                        ' Adds two rows, with cdTipoClassificacao '1' and '2', each naming field
                        ' 20 in nrCampoObrigatorio. A failure on the second exits after the first
                        ' row has already been written.
                        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdIndicadorContabil,inDados,cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,InContaContabil)"
                        glbSQL = glbSQL & " values (0,-1,'1',2,20,0)"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                            Exit Sub
                        End If

                        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdIndicadorContabil,inDados,cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,InContaContabil)"
                        glbSQL = glbSQL & " values (0,-1,'2',2,20,0)"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                            Exit Sub
                        End If

                        'Popula tabela VariavelTabelaCampo
                        glbSQL = " INSERT INTO VariavelTabelaCampo (cdVariavelTipo,nrVariavelCampo,cdTabelaCampo,dsTabelaCampo,vlTabelaCampo,vlTabelaPeso)"
                        ' Adds two option codes for field 20, '501' and '502', each with
                        ' vlTabelaCampo and vlTabelaPeso set to 0. They are inserted in sequence,
                        ' and the first failure exits before the rest.
                        glbSQL = glbSQL & " values (2,20,'501','60% FUNDEB',0,0)"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                            Exit Sub
                        End If

                        glbSQL = " INSERT INTO VariavelTabelaCampo (cdVariavelTipo,nrVariavelCampo,cdTabelaCampo,dsTabelaCampo,vlTabelaCampo,vlTabelaPeso)"
                        glbSQL = glbSQL & " values (2,20,'502','Art. 21 Lei FUNDEB',0,0)"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                            Exit Sub
                        End If

                    End If

                End If


            End If
            ' snpWork is closed here for both the EOF and non-EOF outcomes of the lookup.
            snpWork.Close()
        End If


    End Sub

    ''' <summary>
    ''' Follows the same pattern as the cdCritica addition in CriaTabelaImportacao, applied to cdTCE
    ''' on MovimentoIntegracaoGPCP: NOT NULL DEFAULT 0 on platform 2, nullable elsewhere, then every
    ''' row set to 0.
    ''' </summary>
    Public Sub AtualizaTabelaMovimentoIntegracaoGPCP()

        If Not AuditaBaseDados("GP", "MovimentoIntegracaoGPCP", "cdTCE", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdTCE SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdTCE SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
     
            glbSQL = "UPDATE MovimentoIntegracaoGPCP SET cdTCE = 0 "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

    End Sub


    Public Sub AtualizaVersao5080100()

        ' glbDtRef is loaded before the error handler is armed, so an error from LeDataReferencia
        ' is not handled by the label below.
        glbDtRef = LeDataReferencia()

        ' From here on, a runtime error raised inside any step jumps to the label below, skipping
        ' the remaining steps and the version recording, because the steps in this module set no
        ' handler of their own. Statement failures that supCreateRecordset reports do not raise an
        ' error; they only log and set glbRelatorioCancelado, which this sub does not consult.
        On Error GoTo Atualiza5080100_Error

        Call AtualizaTabelaMovtoAtoLegalTabela508()
        Call AtualizaTabelaMovtoAtoLegalTipoTabela508()
        Call AtualizaTabelaMovtoAtoLegalTipoTabCampo508()
        Call AtualizaTabelaVariavel2()
        Call AtualizaTabelaMovimentoIntegracaoGPCP()
        Call CriaTabelasTCSP()
        Call CriaTabelaHistoricoQuadroVagas()

        ' CriaTabelaImportacao runs last. It is private, and this is the only call to it.
        Call CriaTabelaImportacao()

        ' The version 5080100 is recorded through supAtualizaVersao and then through
        ' AtualizaVersaoEmpresa. Exit Sub is reached only when both return True; otherwise
        ' execution continues into the handler label and the message box is shown.
        If supAtualizaVersao(5080100, 5080100) Then
            If AtualizaVersaoEmpresa(5080100, 5080100) Then
                Exit Sub
            End If
        End If
Atualiza5080100_Error:
        ' Shows the translated text of the current Err in a critical message box.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Creates TCSPSISInstalacao, which has no key, and TCSPSISVerbas, keyed on cdTipo and cdVerba.
    ''' Column types depend on the platform: platform 2 gets VARCHAR and SMALLINT NOT NULL, while
    ''' the others get TEXT(n) and INTEGER with no NOT NULL, so those columns accept nulls.
    ''' </summary>
    Private Sub CriaTabelasTCSP()
        If Not AuditaBaseDados("GP", "TCSPSISInstalacao", " ", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE TCSPSISInstalacao ("
                glbSQL = glbSQL + "nmResponsavelInformacao VARCHAR(70) NOT NULL,"
                glbSQL = glbSQL + "nmResponsavelGeracao VARCHAR(70) NOT NULL,"
                glbSQL = glbSQL + "cdSituacaoContrato SMALLINT NOT NULL,"
                glbSQL = glbSQL + "dsCaminho VARCHAR(150) NOT NULL,"
                glbSQL = glbSQL + ")"
            Else
                glbSQL = "CREATE TABLE TCSPSISInstalacao ("
                glbSQL = glbSQL + "nmResponsavelInformacao TEXT(70),"
                glbSQL = glbSQL + "nmResponsavelGeracao TEXT(70),"
                glbSQL = glbSQL + "cdSituacaoContrato INTEGER,"
                glbSQL = glbSQL + "dsCaminho TEXT(150)"

                glbSQL = glbSQL + ")"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
        ' This check runs independently of the previous table, so a failure creating
        ' TCSPSISInstalacao does not prevent this one.
        If Not AuditaBaseDados("GP", "TCSPSISVerbas", " ", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE TCSPSISVerbas ("
                glbSQL = glbSQL + "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL + "cdVerba SMALLINT NOT NULL"

                glbSQL = glbSQL + ")"
            Else
                glbSQL = "CREATE TABLE TCSPSISVerbas ("
                glbSQL = glbSQL + "cdTipo INTEGER,"
                glbSQL = glbSQL + "cdVerba INTEGER"

                glbSQL = glbSQL + ")"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Platform 1 gets a primary index, platform 2 a named clustered constraint, and any
            ' other platform ADD PRIMARY KEY. In every case each (cdTipo, cdVerba) pair can be
            ' stored only once.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE  TCSPSISVerbas WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_TCSPSISVerbas PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL & "(cdTipo,cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON  TCSPSISVerbas "
                glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE TCSPSISVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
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
    ''' Creates HistoricoQuadroVagas with the same column DDL on every platform and a five-column
    ''' primary key. The key includes both DtCompetencia and DtHistorico, so one cdCargo,
    ''' nrNivelCargo and cdLotacao combination can hold several rows as long as the pair of dates
    ''' differs. Unlike the other creators in this module, it is Public.
    ''' </summary>
    Public Sub CriaTabelaHistoricoQuadroVagas()
        If Not AuditaBaseDados("GP", "HistoricoQuadroVagas", " ", " ", 0) Then
            glbSQL = "CREATE TABLE HistoricoQuadroVagas ("
            glbSQL = glbSQL + " cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL + " nrNivelCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL + " cdLotacao varchar (50) NOT NULL,"
            glbSQL = glbSQL + " DtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL + " DtHistorico DATETIME NOT NULL,"
            glbSQL = glbSQL + " qtVagasOrcadas SMALLINT,"
            glbSQL = glbSQL + " DtInicioValidade DATETIME,"
            glbSQL = glbSQL + " cdTipoMovimentoAto SMALLINT,"
            glbSQL = glbSQL + " CdTipoDocumentoLegal SMALLINT,"
            glbSQL = glbSQL + " DtAnoDocumentoLegal INT,"
            glbSQL = glbSQL + " NrDocumentoLegal INT,"
            glbSQL = glbSQL + " sqMovimento SMALLINT,"
            glbSQL = glbSQL + " DtGeracao DATETIME"
            glbSQL = glbSQL + ")"

            ' As in the other creators, a failed CREATE TABLE is logged and flagged, but the key
            ' statement below still runs.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE  HistoricoQuadroVagas WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoQuadroVagas PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL & "(cdCargo,nrNivelCargo,cdLotacao,DtCompetencia,DtHistorico)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON  HistoricoQuadroVagas "
                glbSQL = glbSQL & "(cdCargo,nrNivelCargo,cdLotacao,DtCompetencia,DtHistorico) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE HistoricoQuadroVagas ADD PRIMARY KEY (cdCargo,nrNivelCargo,cdLotacao,DtCompetencia,DtHistorico)"
            End If

            ' This is the last statement, so its Exit Sub ends the sub at the same point it would
            ' end anyway, after logging and flagging the failure.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.constSQLExecute, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub


End Module
