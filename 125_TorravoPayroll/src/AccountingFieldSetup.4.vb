' Adds an integer cdAplicacao column to MovimentoIntegracaoGPCP and a Campo19 column to Variavel2
' inside one transaction, then registers the new field in TipoClassificacaoContabilCampo and
' VariavelCampo. All SQL is built in the shared glbSQL and run through supCreateRecordset against
' glbDataBaseEmpresa, with glbPlataforma choosing the platform-specific steps. Every failed
' statement except the Campo19 null update writes the SQL and the error text to locFile and sets
' glbRelatorioCancelado. That flag alone decides between commit and rollback at the end.
Imports SULibrary
Imports VBLibrary

Partial Module AccountingFieldSetup

    Public Sub IncluiCampoIntegracaoContabil()

        ' The whole change runs only when AuditaBaseDados returns False for cdAplicacao on
        ' MovimentoIntegracaoGPCP under "GP"; otherwise nothing is touched.
        If Not AuditaBaseDados("GP", "MovimentoIntegracaoGPCP", "cdAplicacao", " ", 0) Then

            supBeginTrans()

            ' Selecting the column works as a probe. If the query fails, the column is treated as
            ' absent and the schema branch runs; if it succeeds, the Else branch only closes the
            ' snapshot the query opened.
            glbSQL = "SELECT top 1 cdAplicacao "
            glbSQL = glbSQL & " FROM MovimentoIntegracaoGPCP"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoTable, glbPlataforma) Then
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdAplicacao INTEGER"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                ' Existing rows get 0, so no row carries a null in cdAplicacao once that column
                ' becomes part of the key rebuilt below.
                glbSQL = "UPDATE MovimentoIntegracaoGPCP SET cdAplicacao = 0"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                AtualizaTabelaIntegracaoGPCP50305()

                ' On every platform except 1, objects that depend on dtMovimento are removed
                ' before the key is recreated. Err.Number is cleared first so that a logged error
                ' number comes only from this call.
                If glbPlataforma <> 1 Then
                    Err.Number = 0
                    If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                     glbPlataforma, "MovimentoIntegracaoGPCP", "dtMovimento", 1) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If

                    Err.Number = 0
                    ' Each row of glbSnapShot names a dependent object. Constraints are dropped
                    ' through ALTER TABLE, and any other type becomes a plain DROP; for example,
                    ' Type INDEX with Name ixA gives DROP INDEX MovimentoIntegracaoGPCP.ixA.
                    Do While Not glbSnapShot.EOF
                        If glbSnapShot("Type").Value = "CONSTRAINT" Then
                            glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP DROP CONSTRAINT " & glbSnapShot("Name").Value
                        Else
                            glbSQL = "DROP " & glbSnapShot("Type").Value & " MovimentoIntegracaoGPCP." & glbSnapShot("Name").Value
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                End If

                ' The key is rebuilt with cdAplicacao added as its fifteenth column. Platform 3
                ' gets a primary key constraint, platform 2 gets a unique index with the same
                ' name, and any other platform value gets neither.
                If glbPlataforma = 3 Then
                    glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD CONSTRAINT chMovimentoIntegracaoGPCP PRIMARY KEY (idAtualizacao, dtMovimento, idMovimento, cdContaContabil, cdDespesa, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa, idTipoLancamento, cdFonteRecurso, nrEmpenho, cdCentroCusto, cdUnidadeGestora, cdFornecedorRetencao, cdAplicacao)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If

                ElseIf glbPlataforma = 2 Then

                    glbSQL = "CREATE UNIQUE INDEX chMovimentoIntegracaoGPCP ON MovimentoIntegracaoGPCP (idAtualizacao, dtMovimento, idMovimento, cdContaContabil, cdDespesa, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa, idTipoLancamento, cdFonteRecurso, nrEmpenho, cdCentroCusto, cdUnidadeGestora, cdFornecedorRetencao, cdAplicacao)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If
                End If
            Else
                glbSnapShot.Close()
            End If
            ' This step and all the ones after it run on both branches of the column probe above.
            glbSQL = "ALTER TABLE Variavel2 ADD Campo19 LONG "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' On platform 1 the DAO TableDefs collection is refreshed, so the collection includes
            ' the newly added Campo19 before the following statements run.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Only rows where Campo19 is still null are set to 0. A failure of this update is not
            ' logged and does not mark the run as cancelled.
            glbSQL = "Update Variavel2 set Campo19 = 0 where Campo19 is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
            End If

            AtualizaTabelaTipoClassificacaoContabil()

            AlteraTipoClassificacaoContabilCampo()

            AtualizaCamposContabilizacao()

            ' Two rows, one for cdTipoClassificacao '1' and one for '2', link field number 19 with
            ' cdTipoIntegracao 2. They are inserted after the three helper routines above have
            ' run.
            glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdIndicadorContabil,inDados,cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio)"
            glbSQL = glbSQL & " values (0,-1,'1',2,19)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdIndicadorContabil,inDados,cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio)"
            glbSQL = glbSQL & " values (0,-1,'2',2,19)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Registers field 19 of variable type 2 at sequence 95. It is numeric, 6 wide, with no
            ' decimals, an allowed range of 0 to 999999, and the label 'Código de Aplicação'.
            glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
            glbSQL = glbSQL & " values (2,19,95,'V',0,'Código de Aplicação','Cód.Apl.','N',6"
            glbSQL = glbSQL & ",0,'N','N','N',0,999999,' ',0,0,'Variavel','Variavel2.Campo19','Variavel2.Campo1"
            ' This split literal joins the previous line into 'Variavel2.Campo19' for
            ' dsIdentificacaoCampoCP, the same value as dsIdentificacaoCampo.
            glbSQL = glbSQL & "9')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoExecSQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' glbRelatorioCancelado is not reset anywhere in this routine, so a True value left by
            ' an earlier step also leads to the rollback.
            If glbRelatorioCancelado Then
                supRollback()
            Else
                supCommitTrans()
            End If

        End If

    End Sub

End Module
