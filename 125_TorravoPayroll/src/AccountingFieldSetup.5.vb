' Upgrades the company database's accounting-integration tables: it adds any missing columns to
' MovimentoIntegracaoGPCP and TipoClassificacaoContabilCampo, fills them with default or derived
' values, and on platform 2 rebuilds the movement table's unique index. Both procedures share
' module-level state: glbSQL holds each statement, and supCreateRecordset runs it, leaving its
' result in glbSnapShot unless another recordset is passed. Most failures are written to locFile
' and set glbRelatorioCancelado, but execution goes on to the next step. Column presence is tested
' with AuditaBaseDados before each ALTER, and on platform 1 TableDefs is refreshed after each
' change. The integration procedure first derives glbUFPrefeitura and GlbCdUGCriacao, which its
' back-fill UPDATE then writes into the existing rows.
Imports SULibrary
Imports VBLibrary

Partial Module AccountingFieldSetup

    ''' <summary>
    ''' Columns are added and rows back-filled only when the cdCentroCusto probe fails, so a run
    ''' after a successful upgrade skips everything after Pulo.
    ''' </summary>
    Public Sub AtualizaTabelaIntegracaoGPCP50305()

        Dim ssnpUnidadeGestora As VBLibrary.DAORecordset

        ' Reset so that a company with no matching Empresa/Filial row keeps an empty value, which
        ' selects the quoted-blank branch of the later UPDATE.
        glbUFPrefeitura = ""

        glbSQL = "Select * from Empresa,Filial"
        glbSQL = glbSQL + " where Filial.cdFilial = Empresa.cdFilial"
        glbSQL = glbSQL + "   and cdPais = 1 and cdUf = 41"

        ' The return value is ignored; the EOF test below reads glbSnapShot, where this call
        ' leaves its rows because no recordset argument is passed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If
        If Not glbSnapShot.EOF Then
            glbUFPrefeitura = "PR"
        End If
        glbSnapShot.Close()

        ' 0 is what the UPDATE writes into cdUnidadeGestora when idIntegracao is not 2, no
        ' parameter row exists, no UnidadeGestora row is found, or the user chooses to skip.
        GlbCdUGCriacao = 0
        glbSQL = " Select * from ParametrosIntegracaoGPCP"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
        End If
        If Not snpWork.EOF Then
            If (snpWork("idIntegracao").Value = 2) Then
                If Not funAbreBancoDadosCP("GPCETIL", Year(glbDtRef)) Then
                    ' vbDefaultButton2 makes No the default answer. No logs the failure and sets
                    ' the cancel flag, and execution still reaches the UnidadeGestora query; Yes
                    ' jumps to Pulo and leaves GlbCdUGCriacao at 0.
                    If supFMsgBox("Continua Processo de Atualização?, Algumas Tabelas no CPcetil não serão Atualizadas!", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then
                        VB6FileMethods.FilePrintLine6(locFile, "Erro Abertura do Banco de Dados do CPcetil (funAbreBancoDadosCP)")
                        glbRelatorioCancelado = True
                    Else
                        GoTo Pulo
                    End If
                End If
                ' TOP 1 with ORDER BY selects the lowest cdUnidadeGestora.
                glbSQL = "SELECT TOP 1 * FROM UnidadeGestora ORDER BY cdUnidadeGestora "
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, ssnpUnidadeGestora) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                If Not ssnpUnidadeGestora.EOF Then
                    ' The "0000" mask pads the code to four digits, so 7 becomes "0007".
                    GlbCdUGCriacao = VB6Methods.Format6(ssnpUnidadeGestora("cdUnidadeGestora").Value, "0000", 0, 0)
                End If
                ssnpUnidadeGestora.Close()
                ' If closing fails, the procedure returns before Pulo, so no columns are added in
                ' this run.
                If Not funFechaBanco(True, True) Then
                    Exit Sub
                End If
            End If
        End If
        snpWork.Close()
Pulo:
        ' The outcome of this first probe is not checked; the test that decides the upgrade is the
        ' identical query below.
        glbSQL = "SELECT TOP 1 cdCentroCusto FROM MovimentoIntegracaoGPCP"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        ' Cleared so that the error number logged later reflects only the statements that follow.
        Err.Number = 0
        glbSQL = "SELECT TOP 1 cdCentroCusto FROM MovimentoIntegracaoGPCP "
        ' A failure here is taken to mean that cdCentroCusto is absent, which marks a table that
        ' has not been upgraded yet.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            ' From here on, runtime errors do not abort; each step is judged only by
            ' supCreateRecordset's return value.
            On Error Resume Next
            ' Closes whatever glbSnapShot still holds before the ALTER reuses the shared
            ' recordset.
            glbSnapShot.Close()
            glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdCentroCusto LONG"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                ' On platform 1 the TableDefs collection is refreshed so that later
                ' AuditaBaseDados checks and the UPDATE see the new column.
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' A False result is taken to mean the column is missing. Each column is added only if
            ' absent, so a table left half-upgraded by an earlier run is completed without
            ' duplicate ALTERs.
            If Not AuditaBaseDados("GP", "MovimentoIntegracaoGPCP", "cdUnidadeGestora", " ", 0) Then
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdUnidadeGestora SMALLINT"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If

            If Not AuditaBaseDados("GP", "MovimentoIntegracaoGPCP", "cdFornecedorRetencao", " ", 0) Then
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdFornecedorRetencao LONG"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If

            If Not AuditaBaseDados("GP", "MovimentoIntegracaoGPCP", "cdConvenio", " ", 0) Then
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdConvenio TEXT(30)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If

            If Not AuditaBaseDados("GP", "MovimentoIntegracaoGPCP", "nrContrato", " ", 0) Then
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN nrContrato TEXT(16)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If

            If Not AuditaBaseDados("GP", "MovimentoIntegracaoGPCP", "idEducacao", " ", 0) Then
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN idEducacao SMALLINT"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If


            ' The UPDATE has no WHERE clause, so every existing row receives these values. With
            ' GlbCdUGCriacao "0007" the text reads "cdUnidadeGestora = 0007".
            glbSQL = "UPDATE MovimentoIntegracaoGPCP SET "
            glbSQL = glbSQL & (" cdCentroCusto = 0, cdUnidadeGestora = " & GlbCdUGCriacao)
            glbSQL = glbSQL & ", cdFornecedorRetencao = 0"
            glbSQL = glbSQL & ", idEducacao = 1"


            ' "PR" companies get the text '0' in both columns. All others get a single space
            ' wrapped in double quotes, producing cdConvenio = " ".
            If glbUFPrefeitura = "PR" Then
                glbSQL = glbSQL + ", cdConvenio = '0'"
                glbSQL = glbSQL + ", nrContrato = '0'"
            Else
                glbSQL = glbSQL + ", cdConvenio = " + Chr(34) + supDuplicaAspas(" ") + Chr(34)
                glbSQL = glbSQL + ", nrContrato = " + Chr(34) + supDuplicaAspas(" ") + Chr(34)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Only platform 2 rebuilds the unique index so that its key includes the newly added
            ' columns.
            If glbPlataforma = 2 Then

                Err.Number = 0

                ' The loop below reads rows with Type and Name fields from glbSnapShot, which this
                ' call leaves populated for the dtMovimento dependencies of the table.
                supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoIntegracaoGPCP", "dtMovimento", 1)

                Err.Number = 0

                While Not glbSnapShot.EOF

                    ' Constraints are removed through ALTER TABLE. Any other type is dropped by
                    ' qualified name; for example, Type INDEX and Name IX1 gives "DROP INDEX
                    ' MovimentoIntegracaoGPCP.IX1".
                    If glbSnapShot("Type").Value = "CONSTRAINT" Then
                        glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP DROP CONSTRAINT " & glbSnapShot("Name").Value
                    Else
                        glbSQL = "DROP " & glbSnapShot("Type").Value & " MovimentoIntegracaoGPCP." & glbSnapShot("Name").Value
                    End If

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If

                    ' A failed drop is logged, but the loop still advances to the next dependency.
                    glbSnapShot.MoveNext()
                End While

                glbSnapShot.Close()

                ' The key has fourteen columns and now includes cdCentroCusto, cdUnidadeGestora
                ' and cdFornecedorRetencao, which the back-fill above has already set. Adding
                ' columns to a key that was already unique cannot create duplicates in the
                ' existing rows.
                glbSQL = "CREATE UNIQUE INDEX PK_MovimentoIntegracaoGPCP ON dbo.MovimentoIntegracaoGPCP (idAtualizacao, dtMovimento, idMovimento, cdContaContabil, cdDespesa, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa, idTipoLancamento, cdFonteRecurso, nrEmpenho, cdCentroCusto, cdUnidadeGestora, cdFornecedorRetencao)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Moves the inDebito/inCredito flags into the single inDados column, adds cdIndicadorContabil,
    ''' and then drops the two old columns.
    ''' </summary>
    Public Sub AtualizaTabelaTipoClassificacaoContabil()

        If Not AuditaBaseDados("GP", "TipoClassificacaoContabilCampo", "inDados", "", 0) Then

            glbSQL = "ALTER TABLE TipoClassificacaoContabilCampo ADD COLUMN inDados SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' The refresh runs even when the ALTER above failed.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Two steps: every row is set to 0 first, then rows flagged on either side are set to
            ' -1. A row with inDebito -1 and inCredito 0 ends with inDados -1.
            glbSQL = "UPDATE TipoClassificacaoContabilCampo set inDados = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' This must run before the drops at the end of the procedure, because this is the only
            ' statement that reads the old flags.
            glbSQL = "UPDATE TipoClassificacaoContabilCampo set inDados = -1 WHERE (inDebito = -1 or inCredito = -1)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' This check is independent of the inDados block, so either column can be added on its own
        ' in a later run.
        If Not AuditaBaseDados("GP", "TipoClassificacaoContabilCampo", "cdIndicadorContabil", "", 0) Then

            glbSQL = "ALTER TABLE TipoClassificacaoContabilCampo ADD COLUMN cdIndicadorContabil SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Every existing row starts with cdIndicadorContabil 0.
            glbSQL = "UPDATE TipoClassificacaoContabilCampo set cdIndicadorContabil = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' VerificaRelacionamentoCampo is called with the same table and column before each drop.
        ' The drops run on every call and their results are ignored, so once the columns are gone
        ' the failing DROP passes silently.
        VerificaRelacionamentoCampo("TipoClassificacaoContabilCampo", "inDebito", "GP")
        glbSQL = "Alter Table TipoClassificacaoContabilCampo Drop Column inDebito"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
        End If

        ' If inDados already existed, the migration above was skipped, but this column is still
        ' dropped.
        VerificaRelacionamentoCampo("TipoClassificacaoContabilCampo", "inCredito", "GP")
        glbSQL = "Alter Table TipoClassificacaoContabilCampo Drop Column inCredito"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Table, glbPlataforma) Then
        End If

    End Sub

End Module
