' Upgrades a payroll installation's databases to version 5100200. AtualizaVersao5100200 reads the
' reference date into glbDtRef, calls each schema and seed step in a fixed order and, if none of
' them raises a runtime error, stamps the version through supAtualizaVersao and then
' AtualizaVersaoEmpresa. All steps share the globals glbSQL (the statement being built,
' overwritten by every step), glbPlataforma (chooses VARCHAR or TEXT column syntax and whether DAO
' TableDefs is refreshed), the connections glbDatabase and glbDataBaseEmpresa, and the log file
' locFile. Each step except the report 155 rewrite is gated on a SELECT or an AuditaBaseDados
' result before it changes anything. Most SQL failures are written to locFile with the statement
' and error and set glbRelatorioCancelado rather than raising, so later steps still run.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

''' <summary>
''' Every member is reached from AtualizaVersao5100200; only that sub and
''' AtualizaTabelaOrganograma_Campos_IntegracaoContabilNovo are Public, so the others can be
''' reordered or changed without affecting code outside this module.
''' </summary>
Module VersionUpdate5100200

    ''' <summary>
    ''' Runs every step of this version in sequence. Any runtime error raised by a called step that
    ''' has no handler of its own jumps to L0 here, which skips every remaining step and both
    ''' version calls. Steps that only log a failed statement do not stop the sequence.
    ''' </summary>
    Public Sub AtualizaVersao5100200()

    ' Read before On Error is set, so an exception from LeDataReferencia is not caught by L0 and
    ' leaves this sub at once, before any step runs.
    glbDtRef = modComum.LeDataReferencia()

    ' From here on, an error in this sub or in any step without its own handler lands at L0.
    ' VI_EtiquetadeTrabalho and VI_EtiquetadeTrabalhoHistoricoSalarial have their own handlers, so
    ' their errors return here normally and the next step still runs.
    On Error GoTo L0
    ' Table code 4 is added to MovimentoAtoLegalTipoTabela first, so it is in place before
    ' AtoTipoMovimento 66 (inTabelaMovimento 4) and the field row for cdTabela 4 are inserted by
    ' the next calls.
    Call AtualizaMovimentoAtoLegalTipoTabela()
    Call AtualizaAtoTipoMovimento()

    ' Adds the field row for cdTabela 4, after both the table row and the movement type that
    ' points at it.
    Call AtualizaMovimentoAtoLegalTipoTabCampo()
    ' Resizes and adds columns on Organograma, Lotacao and ICMovimento; it can leave early after
    ' supRollback, but that only ends its own work, and the steps below still run.
    Call AtualizaTabelaOrganograma_Campos_IntegracaoContabilNovo()
    ' Rewrites report 155 columns 13 to 19 on every run, whatever their current content.
    Call subAtualizaRelatorioMovimentacaoPessoal155()

    ' Adds Ausencia.qtLimiteFaltasMes and fills existing rows with 0.
    Call subCriaCampo_Ausencia_QtLimiteFaltasMes_SOL_74883()

    'Task #93970 - Remoção de Parametrização antiga do Gerador de Relatórios
    Call funDeletaParamArquivoXMLGeradorRelatorio()

    'Task #102778 - Inserindo No APP o Campo Funcao Cargo  
    Call VI_EtiquetadeTrabalho()


    'Task #108374 Indicador Fixo / Terceira Casa - Cotação ao Invés de Incide
    Call VI_EtiquetadeTrabalhoHistoricoSalarial()

    'Task #107660	Vantagem 4% - Código 4116 para somar valor indicador fixo
    Call VI_IncidenciaCalculo()

        ' Reached only when no step raised a runtime error. glbRelatorioCancelado, which the steps
        ' set on logged failures, is not consulted here, so the version is still stamped after a
        ' logged SQL failure. The company stamp is attempted only when supAtualizaVersao returns
        ' True, and its own result is not used.
        If supAtualizaVersao(5100200, 5100200) Then
            If AtualizaVersaoEmpresa(5100200, 5100200) Then
            End If
        End If
        ' Keeps the normal path from falling into the error handler below.
        Exit Sub
L0:
        ' Shows the translated error and returns without stamping either version, so neither
        ' version number is written.
        Call MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)

    End Sub

    'Task #102778 - Inserindo No APP o Campo Funcao Cargo
    Private Sub VI_EtiquetadeTrabalho()

        ' This handler catches runtime errors only inside this sub: the label message is shown and
        ' control returns normally to AtualizaVersao5100200.
        On Error GoTo L0
        Dim rs As DAORecordset

        ' Looks up report type 2, field 138 in TIPORELATORIOXCAMPO through glbDatabase, not the
        ' company connection.
        glbSQL = "Select * from TIPORELATORIOXCAMPO"
        glbSQL = glbSQL & " WHERE cdTipoRelatorio = 2 AND Cdcampo = 138"

        ' Each field check sits inside the previous one, so the checks for 139 and the later
        ' fields are reached only when every earlier query succeeded and returned a row.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma, rs) = ERRO_SUCESSO Then

            ' glbSQL becomes the INSERT only when the recordset is not at EOF yet RecordCount is
            ' 0; in every other case it still holds the SELECT text built above.
            If Not rs.EOF Then
                If rs.RecordCount = 0 Then

                    glbSQL = "INSERT INTO TIPORELATORIOXCAMPO (cdTipoRelatorio, cdCampo)"
                    glbSQL = glbSQL & " VALUES (2, 138)"

                End If

                ' subSqlExecute runs whatever glbSQL holds at this moment through glbDatabase, and
                ' a failure is logged to locFile rather than raised.
                Call subSqlExecute(glbSQL)
                ' Closed before rs is reused by the next supCreateRecordset call.
                Call rs.Close

                ' Same pattern for field 139, reached only when the 138 check returned a row.
                glbSQL = "Select * from TIPORELATORIOXCAMPO"
                glbSQL = glbSQL & " WHERE cdTipoRelatorio = 2 AND Cdcampo = 139"

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma, rs) = ERRO_SUCESSO Then

                    If Not rs.EOF Then
                        If rs.RecordCount = 0 Then

                            glbSQL = "INSERT INTO TIPORELATORIOXCAMPO (cdTipoRelatorio, cdCampo)"
                            glbSQL = glbSQL & " VALUES (2, 139)"

                        End If

                        Call subSqlExecute(glbSQL)
                        Call rs.Close

                        ' Same pattern for field 150.
                        glbSQL = "Select * from TIPORELATORIOXCAMPO"
                        glbSQL = glbSQL & " WHERE cdTipoRelatorio = 2 AND Cdcampo = 150"

                        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma, rs) = ERRO_SUCESSO Then

                            If Not rs.EOF Then
                                If rs.RecordCount = 0 Then

                                    glbSQL = "INSERT INTO TIPORELATORIOXCAMPO (cdTipoRelatorio, cdCampo)"
                                    glbSQL = glbSQL & " VALUES (2, 150)"

                                End If

                                Call subSqlExecute(glbSQL)
                                Call rs.Close

                                glbSQL = "Select * from TIPORELATORIOXCAMPO"
                                glbSQL = glbSQL & " WHERE cdTipoRelatorio = 2 AND Cdcampo = 150"

                                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma, rs) = ERRO_SUCESSO Then

                                    If Not rs.EOF Then
                                        If rs.RecordCount = 0 Then

                                            glbSQL = "INSERT INTO TIPORELATORIOXCAMPO (cdTipoRelatorio, cdCampo)"
                                            glbSQL = glbSQL & " VALUES (2, 151)"

                                        End If

                                        Call subSqlExecute(glbSQL)
                                        Call rs.Close

                                        ' The only exit that skips L0: leaving any If block above
                                        ' without reaching this line falls through to the message
                                        ' below, even when no runtime error occurred.
                                        Exit Sub

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
L0:
        ' Shown both for runtime errors and for the fall-through described above; the caller
        ' cannot tell which happened.
        Call supSMsgBox("Ocorreu erro na atualização das etiquetas!", MSGBOX_EXCLAMACAO)
    End Sub

    'Task #107660	Vantagem 4% - Código 4116 para somar valor indicador fixo
    '''' <summary>
    '''' Task106732 - Settar campo inAvosProporcional13 na tabela IncidenciaCalculo com 0.
    '''' </summary>
    Private Sub VI_IncidenciaCalculo()

        ' Both statements run only when AuditaBaseDados returns False for
        ' IncidenciaCalculo.inAvosProporcional13, with no type or size given. The column is added
        ' as SMALLINT and then set to 0 on every existing row, so after a successful UPDATE no row
        ' holds null in it.
        If Not AuditaBaseDados("GP", "IncidenciaCalculo", "inAvosProporcional13", "", 0) Then

            glbSQL = " ALTER TABLE IncidenciaCalculo ADD COLUMN inAvosProporcional13 SMALLINT "

            ' On platform 1 the DAO TableDefs collection is refreshed after the ALTER so the
            ' UPDATE below and later steps see the new column.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = ERRO_SUCESSO Then

                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            Else

                ' A failed ALTER is logged with its SQL and error and the run is flagged, but the
                ' UPDATE below is still attempted.
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            End If

            ' No WHERE clause: every existing row of IncidenciaCalculo gets 0, whether or not it
            ' already had a value.
            glbSQL = " UPDATE IncidenciaCalculo SET inAvosProporcional13 = 0 "

            ' A failed UPDATE is logged and flagged the same way; nothing is raised to the caller.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then

                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            End If

        End If

    End Sub

    'Task #108374 Indicador Fixo / Terceira Casa - Cotação ao Invés de Incide
    Private Sub VI_EtiquetadeTrabalhoHistoricoSalarial()

        ' Own handler: a runtime error in any insert below shows the label message and returns
        ' normally, leaving the rows inserted before it in place.
        On Error GoTo L0
        Dim rs As DAORecordset

        ' The gate reads CAMPOBASEDADOS through glbDatabase and looks for cdCampo 1050.
        glbSQL = "Select * from CAMPOBASEDADOS"
        glbSQL = glbSQL & " WHERE cdCampo = 1050"

        ' If this lookup fails, the whole insert block is skipped and the sub exits at Exit Sub
        ' without a message.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma, rs) = ERRO_SUCESSO Then

            If Not rs.EOF Then
                ' Taken only when the recordset is not at EOF and RecordCount is 0; it shows the
                ' error message and skips every insert.
                If rs.RecordCount = 0 Then
                    GoTo L0
                End If
            End If


            ' Fields 1025 through 1051 are each inserted as one CampoBaseDados row followed by one
            ' TipoRelatorioXCampo row for report type 2, 27 pairs in all, through
            ' glbDataBaseEmpresa. Values follow the column list; for example 1025 maps database
            ' GP, table HISTORICOSALARIAL, column vlCotacaoIndicadorFaixa as type 'N', size 6, 0
            ' decimals, no foreign key, blank dsArgumento and dsCamposSql, idRepeticao 'S'.
            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1025, 'Valor Indicador Faixa HS','GP','HISTORICOSALARIAL','vlCotacaoIndicadorFaixa', 'N', 6, 0, 0, ' ', ' ', 'S', 0, 0)"
            ' Return codes of these calls are discarded, so a failure reported through the return
            ' value does not stop the inserts that follow.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            ' Links field 1025 to report type 2; every field below gets the same kind of link
            ' right after its own row.
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1025)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1026, 'Valor Indicador Fixo Cotação HS','GP','HISTORICOSALARIAL','vlCotacaoIndicadorFixo', 'N', 6, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1026)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' First row with a non-zero cdChaveEstrangeira (99); the other two are 1040 with 1011
            ' and 1042 with 1043.
            glbSQL = glbSQL & " values (1027, 'Código do Cargo HS','GP','HISTORICOSALARIAL','CdCargo', 'N', 4, 0, 99, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1027)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' Date fields in this list use tpCampo 'D' with size 10 and 0 decimals.
            glbSQL = glbSQL & " values (1028, 'Data do Histórico HS','GP','HISTORICOSALARIAL','DtHistorico', 'D', 10, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1028)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1029, 'Data de Início da Validade do Salário HS','GP','HISTORICOSALARIAL','dtInicioValidadeSalario', 'D', 10, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1029)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1030, 'Data de Término da Validade do Salário HS','GP','HISTORICOSALARIAL','dtFinalValidadeSalario ', 'D', 10, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1030)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1031, 'Data Alteração de Salário','GP','HISTORICOSALARIAL','dtValidade ', 'D', 10, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1031)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1032, 'Data de Término da Validade HS','GP','HISTORICOSALARIAL','dtFinalValidade ', 'D', 10, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1032)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1033, 'Data de Gravação HS','GP','HISTORICOSALARIAL','dtGravacao ', 'D', 10, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1033)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1034, 'Data de Geração HS','GP','HISTORICOSALARIAL','DtGeracao', 'D', 10, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1034)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' Flag-style columns such as inSimulado and the indicator codes below are numeric with
            ' size 4 and 0 decimals.
            glbSQL = glbSQL & " values (1035, 'Histórico Simulado HS','GP','HISTORICOSALARIAL','inSimulado', 'N', 4, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1035)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1036, 'Indicador de salário Fixo HS','GP','HISTORICOSALARIAL','cdIndicadorSalarioFixo', 'N', 4, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1036)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1037, 'Indicador de salário Faixa HS','GP','HISTORICOSALARIAL','cdIndicadorSalarioFaixa', 'N', 4, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1037)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1038, 'Horas de salário Faixa HS','GP','HISTORICOSALARIAL','nrHorasSalarioFaixa', 'N', 4, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1038)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1039, 'Código Grupo Faixa Salarial HS','GP','HISTORICOSALARIAL','cdGrupoFaixaSalarial', 'N', 4, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1039)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1040, 'Código Estrutura Salarial HS','GP','HISTORICOSALARIAL','cdEstruturaSalarial', 'N', 4, 0, 1011, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1040)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1041, 'Movimento de Função HS','GP','HISTORICOSALARIAL','inMovtoFuncao', 'N', 4, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1041)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' cdChaveEstrangeira 1043 is the same number as the cdCampo of the next row.
            glbSQL = glbSQL & " values (1042, 'Código do Motivo HS','GP','HISTORICOSALARIAL','cdMotivo', 'N', 4, 0, 1043, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1042)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' The only row here outside GP and HISTORICOSALARIAL: it reads DsMotivo from
            ' MOTIVOEVOLUCAO in GPG as text of size 20. It and 1051 are the only rows with
            ' idRepeticao 'N'.
            glbSQL = glbSQL & " values (1043, 'Descrição do Motivo HS','GPG','MOTIVOEVOLUCAO','DsMotivo', 'A', 20, 0, 0, ' ', ' ', 'N', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1043)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1044, 'Nível do Cargo HS','GP','HISTORICOSALARIAL','nrNivelCargo', 'N', 4, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1044)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' TpPagamento is text of size 1.
            glbSQL = glbSQL & " values (1045, 'Tipo de Pagamento HS','GP','HISTORICOSALARIAL','TpPagamento', 'A', 1, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1045)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' cdFuncaoCargo is text of size 6, unlike the numeric code columns above.
            glbSQL = glbSQL & " values (1046, 'Função Cargo HS','GP','HISTORICOSALARIAL','cdFuncaoCargo', 'A', 6, 0, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1046)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' 1047 and 1048 are the only numeric fields in this list with size 15 and 2 decimals.
            glbSQL = glbSQL & " values (1047, 'Valor Salário Faixa HS','GP','HISTORICOSALARIAL','VlSalarioFaixa', 'N', 15, 2, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1047)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            glbSQL = glbSQL & " values (1048, 'Valor Salário HS','GP','HISTORICOSALARIAL','VlSalario', 'N', 15, 2, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1048)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' Reuses column VlSalario of 1048, but as type 'A' with size 100 and 2 decimals; 1050
            ' does the same for VlSalarioFaixa of 1047.
            glbSQL = glbSQL & " values (1049, 'Valor Salário - Extenso HS','GP','HISTORICOSALARIAL','VlSalario', 'A', 100, 2, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1049)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' 1050 is the cdCampo the lookup at the top of this sub tests for.
            glbSQL = glbSQL & " values (1050, 'Valor Salário Faixa- Extenso','GP','HISTORICOSALARIAL','VlSalarioFaixa', 'A', 100, 2, 0, ' ', ' ', 'S', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1050)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' DsCargo is text of size 30 and, like 1043, uses idRepeticao 'N'.
            glbSQL = glbSQL & " values (1051, 'Descrição do Cargo HS','GP','HISTORICOSALARIAL','DsCargo', 'A', 30, 0, 0, ' ', ' ', 'N', 0, 0)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1051)"

            ' Only this final call has its result tested, and the test leads nowhere.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = ERRO_SUCESSO Then

            End If
        End If
        ' Skips the message at L0 on the normal path.
        Exit Sub

L0:
        ' Reached by a runtime error or by the GoTo above; either way no further insert runs.
        Call supSMsgBox("Ocorreu erro na atualização das etiquetas!", MSGBOX_EXCLAMACAO)

    End Sub

    ''' <summary>
    ''' Adds table code 4, described as 'SIPREV', to MovimentoAtoLegalTipoTabela in the company
    ''' database when a lookup for cdTabela 4 finds nothing.
    ''' </summary>
    Private Sub AtualizaMovimentoAtoLegalTipoTabela()

        glbSQL = " SELECT * from MovimentoAtoLegalTipoTabela  "
        glbSQL = glbSQL & " WHERE cdTabela = 4 "

        ' When the lookup itself fails, nothing is inserted and nothing is logged.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) = ERRO_SUCESSO Then

            ' The existence test reads glbSnapShot rather than a local recordset, so it relies on
            ' the supCreateRecordset call just above having left its result there.
            If glbSnapShot.EOF Then

                glbSQL = "INSERT INTO MovimentoAtoLegalTipoTabela (cdTabela,dsTabela)"
                glbSQL = glbSQL & "Values (4,'SIPREV')"

                ' A failed insert is logged with its SQL and error and flagged; the caller goes on
                ' to the next step.
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                    Call FilePrintLine6(locFile, glbSQL)
                    Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds field 1 for cdTabela 4 (display name 'Código da Lotação', value column cdLotacao,
    ''' description column nmLotacao, source table Lotacao, type 'A') only when table 4 has no field
    ''' rows at all, so a table 4 that already has any field keeps its rows unchanged.
    ''' </summary>
    Private Sub AtualizaMovimentoAtoLegalTipoTabCampo()

        glbSQL = " SELECT * from MovimentoAtoLegalTipoTabCampo  "
        glbSQL = glbSQL & " WHERE cdTabela = 4 "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) = ERRO_SUCESSO Then

            ' Same reliance on glbSnapShot as the other lookups in this module.
            If glbSnapShot.EOF Then

                glbSQL = " INSERT INTO MovimentoAtoLegalTipoTabCampo (cdTabela, cdCampo, dsCampo, nmCampo, nmDescricaoCampo, nmTabelaOrigem, tpCampo)"
                glbSQL = glbSQL & " values (4, 1, 'Código da Lotação', 'cdLotacao', 'nmLotacao', 'Lotacao', 'A')"

                ' A failed insert is logged and flagged, not raised.
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                    Call FilePrintLine6(locFile, glbSQL)
                    Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds movement type 66 'Órgao/Lotação' with inTabelaMovimento 4, tying it to the table
    ''' inserted by AtualizaMovimentoAtoLegalTipoTabela, when no row with code 66 is found.
    ''' </summary>
    Private Sub AtualizaAtoTipoMovimento()

        glbSQL = " SELECT * from AtoTipoMovimento  "
        glbSQL = glbSQL & " WHERE CdTipoMovimentoAto = 66 "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) = ERRO_SUCESSO Then

            If glbSnapShot.EOF Then

                glbSQL = "INSERT INTO AtoTipoMovimento (CdTipoMovimentoAto,DsTipoMovimentoAto, inTabelaMovimento)"
                glbSQL = glbSQL & "Values (66,'Órgao/Lotação',4)"

                ' A failed insert is logged and flagged, not raised.
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                    Call FilePrintLine6(locFile, glbSQL)
                    Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs four independent schema blocks on the company database, each gated by AuditaBaseDados:
    ''' resize Organograma.dsMascara, add Organograma.inOrganogramaContabil, add and seed
    ''' Lotacao.dsLotacao, and resize ICMovimento.nmLotacao. A dependency-removal failure in either
    ''' resize exits the whole sub, skipping every block after it.
    ''' </summary>
    Public Sub AtualizaTabelaOrganograma_Campos_IntegracaoContabilNovo()

        ' Runs when the audit for dsMascara with type "A" and size 60 returns False. The size is
        ' changed by a round trip: copy the data into CampoWork, drop dsMascara, add it back at
        ' 60, copy the data back and drop CampoWork. Each step needs the one before it, since
        ' dropping the column before the copy would lose its data.
        If Not AuditaBaseDados("GP", "Organograma", "dsMascara", "A", 60) Then

            ' Platform 2 gets VARCHAR; every other platform gets TEXT(n).
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE Organograma ADD COLUMN CampoWork VARCHAR(50) "
            Else
                glbSQL = " ALTER TABLE Organograma ADD COLUMN CampoWork TEXT(50) "
            End If

            ' A failed ALTER is logged and flagged, but the following steps still run; on success
            ' platform 1 refreshes TableDefs so the UPDATE sees CampoWork.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            '/// Passo os dados para o campo de trabalho dsMascara => CampoWork
            glbSQL = " UPDATE Organograma SET CampoWork = dsMascara "

            ' Copies every row's dsMascara into CampoWork before the original column is dropped.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '/// Retiro a Dependencia da Chave
            If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Organograma", "dsMascara", 2) = False Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Call supRollback()
                Exit Sub
            End If

            '/// Apago o Campo
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE Organograma DROP COLUMN dsMascara"
            Else
                glbSQL = " ALTER TABLE Organograma DROP COLUMN dsMascara"
            End If

            ' After a successful drop, platform 1 refreshes TableDefs so the re-add below does not
            ' find a stale column.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            '/// Crio o Campo nas duas plataformas com o tamanho e o tipo correto
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE Organograma ADD COLUMN dsMascara VARCHAR(60) "
            Else
                glbSQL = " ALTER TABLE Organograma ADD COLUMN dsMascara TEXT(60) "
            End If

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            '/// Passo os dados do campo de trabalho para o campo definitivo CampoWork => dsMascara
            glbSQL = " UPDATE Organograma SET dsMascara = CampoWork "

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '/// Apago o Campo de trabalho
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE Organograma DROP COLUMN CampoWork"
            Else
                glbSQL = " ALTER TABLE Organograma DROP COLUMN CampoWork"
            End If

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        '/// Criando o Campo inOrganogramaContabil
        If Not AuditaBaseDados("GP", "Organograma", "inOrganogramaContabil", "", 0) Then

            glbSQL = " ALTER TABLE Organograma ADD COLUMN inOrganogramaContabil SMALLINT "

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Every existing Organograma row gets 0, so none is left null.
            glbSQL = " UPDATE Organograma SET inOrganogramaContabil = 0 "

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Audit passes no type or size. TEXT(100) is used on every platform, unlike the
        ' platform-dependent column types elsewhere in this sub.
        If Not AuditaBaseDados("GP", "Lotacao", "dsLotacao", "", 0) Then

            glbSQL = " ALTER TABLE Lotacao ADD COLUMN dsLotacao TEXT(100) "

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Seeds the new column from nmLotacao; a row with nmLotacao 'Centro' ends with
            ' dsLotacao 'Centro'.
            glbSQL = " UPDATE Lotacao SET dsLotacao = nmLotacao "

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        '/// Excluindo o campo nmLotacao da Tabela ICMovimento
        If Not AuditaBaseDados("GP", "ICMovimento", "nmLotacao", "A", 60) Then

            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE ICMovimento ADD COLUMN CampoWork VARCHAR(50) "
            Else
                glbSQL = " ALTER TABLE ICMovimento ADD COLUMN CampoWork TEXT(50) "
            End If

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            '/// Passo os dados para o campo de trabalho nmLotacao => CampoWork
            glbSQL = " UPDATE ICMovimento SET CampoWork = nmLotacao "

            ' Saves every row's nmLotacao into CampoWork before the drop.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '/// Retiro a Dependencia da Chave
            If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "ICMovimento", "nmLotacao", 2) = False Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Call supRollback()
                Exit Sub
            End If

            '/// Apago o Campo
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE ICMovimento DROP COLUMN nmLotacao"
            Else
                glbSQL = " ALTER TABLE ICMovimento DROP COLUMN nmLotacao"
            End If

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            '/// Crio o Campo nas duas plataformas com o tamanho e o tipo correto
            If glbPlataforma = 2 Then
                ' Re-added at size 60, VARCHAR on platform 2 and TEXT elsewhere.
                glbSQL = " ALTER TABLE ICMovimento ADD COLUMN nmLotacao VARCHAR(60) "
            Else
                glbSQL = " ALTER TABLE ICMovimento ADD COLUMN nmLotacao TEXT(60) "
            End If

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            '/// Passo os dados do campo de trabalho para o campo definitivo CampoWork => nmLotacao
            glbSQL = " UPDATE ICMovimento SET nmLotacao = CampoWork "

            ' Restores the saved values into the resized nmLotacao.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            '/// Apago o Campo de trabalho
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE ICMovimento DROP COLUMN CampoWork"
            Else
                glbSQL = " ALTER TABLE ICMovimento DROP COLUMN CampoWork"
            End If

            ' On success, platform 1 refreshes TableDefs so later steps see the final schema.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Runs one statement against glbDatabase and glbDataBaseODBC. On a non-success return it
    ''' writes the SQL and error to locFile and sets glbRelatorioCancelado instead of raising, so a
    ''' caller cannot tell from the call whether it worked.
    ''' </summary>
    Private Sub subSqlExecute(ByVal parSQL As String)
        If supCreateRecordset(parSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
            Call FilePrintLine6(locFile, parSQL)
            Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End Sub

    ''' <summary>
    ''' Rewrites columns 13 through 19 of report 155 in COLUNASRELATORIO through glbDatabase. Each
    ''' column is deleted and inserted again, so repeated runs leave one row per column number,
    ''' provided each DELETE succeeds. Widths for 13 to 19 are 17, 2, 8, 2, 30, 1 and 25, 85 in all.
    ''' </summary>
    Private Sub subAtualizaRelatorioMovimentacaoPessoal155()

        'Deleta a coluna 13
        glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 13"

        ' The DELETE is issued even when no row exists; removing nothing is not a failure.
        Call subSqlExecute(glbSQL)

        ' Values line up with the column list: for column 13 that is inColunaVisivel "S",
        ' dsTituloColuna 'Opção Selecionada', inAlinhamentoTitulo 0, tmColuna 17,
        ' inAlinhamentoDados 0, inFormato " " and inTraduzValores "N".
        glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
        ' Text values pass through supDuplicaAspas and are wrapped in double quotes; numbers are
        ' concatenated as literals.
        glbSQL = glbSQL & " VALUES (155, 13, " & _
                            """" & supDuplicaAspas("S") & """" & ", " & _
                            """" & supDuplicaAspas("Opção Selecionada") & """" & ", " & _
                            "0" & ", " & _
                            "17" & ", " & _
                            "0" & ", " & _
                            """" & supDuplicaAspas(" ") & """" & ", " & _
                             """" & supDuplicaAspas("N") & """" & ")"

        Call subSqlExecute(glbSQL)

        'deleta a coluna 14
        glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 14"
        Call subSqlExecute(glbSQL)

        glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
        ' Column 14 has an empty title and width 2.
        glbSQL = glbSQL & " VALUES (155, 14, " & _
                            """" & supDuplicaAspas("S") & """" & ", " & _
                            """" & supDuplicaAspas("") & """" & ", " & _
                            "0" & ", " & _
                            "2" & ", " & _
                            "0" & ", " & _
                            """" & supDuplicaAspas(" ") & """" & ", " & _
                             """" & supDuplicaAspas("N") & """" & ")"

        Call subSqlExecute(glbSQL)

        'deleta a coluna 15
        glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 15"
        Call subSqlExecute(glbSQL)

        glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
        ' Column 15, titled 'Ônus', is the first whose inFormato is an empty string rather than a
        ' single space.
        glbSQL = glbSQL & " VALUES (155, 15, " & _
                            """" & supDuplicaAspas("S") & """" & ", " & _
                            """" & supDuplicaAspas("Ônus") & """" & ", " & _
                            "0" & ", " & _
                            "8" & ", " & _
                            "0" & ", " & _
                            """" & supDuplicaAspas("") & """" & ", " & _
                             """" & supDuplicaAspas("N") & """" & ")"

        Call subSqlExecute(glbSQL)

        'Deleta a coluna 16
        glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 16"
        Call subSqlExecute(glbSQL)

        glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
        ' Column 16 has both an empty title and an empty inFormato.
        glbSQL = glbSQL & " VALUES (155, 16, " & _
                            """" & supDuplicaAspas("S") & """" & ", " & _
                            """" & supDuplicaAspas("") & """" & ", " & _
                            "0" & ", " & _
                            "2" & ", " & _
                            "0" & ", " & _
                            """" & supDuplicaAspas("") & """" & ", " & _
                             """" & supDuplicaAspas("N") & """" & ")"

        Call subSqlExecute(glbSQL)

        'Deleta a coluna 17
        glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 17"
        Call subSqlExecute(glbSQL)

        glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
        ' Column 17 is the widest at 30.
        glbSQL = glbSQL & " VALUES (155, 17, " & _
                            """" & supDuplicaAspas("S") & """" & ", " & _
                            """" & supDuplicaAspas("Tipo de Movimentação") & """" & ", " & _
                            "0" & ", " & _
                            "30" & ", " & _
                            "0" & ", " & _
                            """" & supDuplicaAspas(" ") & """" & ", " & _
                             """" & supDuplicaAspas("N") & """" & ")"

        Call subSqlExecute(glbSQL)

        'Deleta a coluna 18
        glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 18"
        Call subSqlExecute(glbSQL)

        glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
        ' Column 18 uses a single space as its title and has width 1.
        glbSQL = glbSQL & " VALUES (155, 18, " & _
                            """" & supDuplicaAspas("S") & """" & ", " & _
                            """" & supDuplicaAspas(" ") & """" & ", " & _
                            "0" & ", " & _
                            "1" & ", " & _
                            "0" & ", " & _
                            """" & supDuplicaAspas(" ") & """" & ", " & _
                             """" & supDuplicaAspas("N") & """" & ")"

        Call subSqlExecute(glbSQL)

        'Deleta a coluna 19
        glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 19"
        Call subSqlExecute(glbSQL)

        glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
        ' Column 19, 'Detalhes', has width 25 and is the last one rewritten.
        glbSQL = glbSQL & " VALUES (155, 19, " & _
                            """" & supDuplicaAspas("S") & """" & ", " & _
                            """" & supDuplicaAspas("Detalhes") & """" & ", " & _
                            "0" & ", " & _
                            "25" & ", " & _
                            "0" & ", " & _
                            """" & supDuplicaAspas(" ") & """" & ", " & _
                             """" & supDuplicaAspas("N") & """" & ")"

        Call subSqlExecute(glbSQL)

    End Sub
    Private Sub subCriaCampo_Ausencia_QtLimiteFaltasMes_SOL_74883()
        'SOL-74883 - Inclusão de “Limite de Faltas no Mês” no Cadastro de Ausência
        'Cria o campo novo no BD EMPRESA.

        If Not AuditaBaseDados("GP", "Ausencia", "qtLimiteFaltasMes", "I", 0) Then

            glbSQL = " ALTER TABLE Ausencia ADD COLUMN qtLimiteFaltasMes INTEGER "

            ' A return of 0 logs the ALTER and exits; any other value goes on to refresh TableDefs
            ' on platform 1 and fill the new column.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = 0 Then
                Call FilePrintLine6(locFile, glbSQL)
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                'Já existe no cadastro registros a serem atualizados com valor 0 (zero).
                glbSQL = "Update Ausencia set qtLimiteFaltasMes = 0 where qtLimiteFaltasMes is null "

                ' A failed fill is logged and flagged before leaving.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                    Call FilePrintLine6(locFile, glbSQL)
                    Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True

                    Exit Sub

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes a report-generator layout whose GeradorCampo.dsCampo contains the tag
    ''' &lt;SubsidioVereadores&gt;. Rows with its cdFormatacao are deleted from Gerador,
    ''' GeradorCampo, GeradorPermissaoUsuario and GeradorUsuario in the company database, and the
    ''' matching ParametrosRelatorio row from glbDatabase, inside one transaction. Returns the
    ''' failing SQL after a rollback, or Nothing when no layout was found or every delete succeeded;
    ''' AtualizaVersao5100200 discards the result.
    ''' </summary>
    Private Function funDeletaParamArquivoXMLGeradorRelatorio() As String

        Dim rs As DAORecordset
        ' A Short: a cdFormatacao above 32767 raises an overflow on assignment, which has no
        ' handler here and so lands at L0 in AtualizaVersao5100200.
        Dim npCdFormatacao As Short

        'Verifica se ainda existe o registro para deletar
        glbSQL = " SELECT TOP 1 cdFormatacao FROM GeradorCampo WHERE dsCampo LIKE " & """" & supDuplicaAspas("%<SubsidioVereadores>%") & """"

        ' If the lookup fails, nothing is deleted and the function returns Nothing.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.Recordset, glbPlataforma, rs) = ERRO_SUCESSO Then
            If Not rs.EOF Then

                'Registro ainda existe, deleta
                npCdFormatacao = rs("cdFormatacao").Value

                ' The transaction starts only after the layout is found, so the read is not part
                ' of it.
                supBeginTrans()

                ' Gerador is cleared first, then the dependent tables; any failure rolls back and
                ' returns that statement's text.
                glbSQL = "DELETE FROM Gerador"
                glbSQL &= " WHERE cdFormatacao = " & npCdFormatacao

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                    funDeletaParamArquivoXMLGeradorRelatorio = glbSQL
                    supRollback()
                    Exit Function
                End If

                ' Also removes the GeradorCampo row that matched the search, along with every
                ' other field of the layout.
                glbSQL = "DELETE FROM GeradorCampo"
                glbSQL &= " WHERE cdFormatacao = " & npCdFormatacao

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then

                    funDeletaParamArquivoXMLGeradorRelatorio = glbSQL
                    supRollback()
                    Exit Function
                End If

                glbSQL = "DELETE FROM GeradorPermissaoUsuario"
                glbSQL &= " WHERE cdFormatacao = " & npCdFormatacao

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                    funDeletaParamArquivoXMLGeradorRelatorio = glbSQL
                    supRollback()
                    Exit Function
                End If

                glbSQL = "DELETE FROM GeradorUsuario"
                glbSQL &= " WHERE cdFormatacao = " & npCdFormatacao

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                    funDeletaParamArquivoXMLGeradorRelatorio = glbSQL
                    supRollback()
                    Exit Function
                End If

                glbSQL = "DELETE FROM ParametrosRelatorio"
                ' Report parameters are keyed by cdFormatacao plus 10000, for example layout 37
                ' gives cdRelatorio 10037. The sum is computed as Integer, so it does not overflow
                ' the Short.
                glbSQL &= " WHERE cdRelatorio = " & (npCdFormatacao + 10000)

                ' Unlike the deletes above, this one goes through glbDatabase.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                                    TipoRecordset.Snapshot, glbPlataforma) <> ERRO_SUCESSO Then
                    funDeletaParamArquivoXMLGeradorRelatorio = glbSQL
                    supRollback()
                    Exit Function
                End If

                ' Commits only after all five deletes have succeeded; on this path the function
                ' returns Nothing.
                supCommitTrans()

            End If
        End If

    End Function

End Module
