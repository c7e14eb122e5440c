Imports SULibrary
Imports VBLibrary.VB6FileMethods

Partial Module AfastamentoIntervaloHistory

    '	ATUALIZACOES DA VERSAO 5.10.01.00 ANTERIOR A TODAS
    Public Sub AtualizaVersaoAnteriorCorretivaEvolutiva()

        ' The whole TCSPEntidadeAudesp block depends on this check. It passes an empty column
        ' name, so it tests the table alone. If the table is missing, none of its four columns are
        ' added and none of its NULL fills run, and control goes straight to the
        ' AtualizaAtoTipoMovimento calls below.
        If AuditaBaseDados("GP", "TCSPEntidadeAudesp", "", " ", 0) Then

            ' A column is added only when AuditaBaseDados returns False for it. That is why the
            ' whole update can be run again on a database that already has the column without the
            ' ALTER failing on a duplicate column name.
            If Not AuditaBaseDados("GP", "TCSPEntidadeAudesp", "inTipoPrefeitura", " ", 0) Then

                ' Access (Jet) needs the ADD COLUMN form and takes no NULL keyword. Other
                ' platforms get the ADD form with an explicit NULL, so existing rows can take the
                ' new column before the back-fill below gives them a value.
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD COLUMN inTipoPrefeitura SMALLINT"
                Else
                    glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD inTipoPrefeitura SMALLINT NULL"
                End If

                ' A False from supCreateRecordset is taken as failure. The SQL text and the
                ' current Err number and message go to locFile, and glbRelatorioCancelado is set
                ' so the caller can see the update stopped. Exit Sub then skips every later step,
                ' so the schema is left partly updated up to this point.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        ' On Access the DAO TableDefs collection is refreshed so that the added
                        ' column shows in the cached table definitions. Later checks and DAO
                        ' access to the table in this same run then see it.
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

            End If

            ' The other three TCSPEntidadeAudesp columns follow the same add-if-missing pattern,
            ' each checked on its own. A database that already has some of them gets only the ones
            ' it lacks, and a failure on any one stops the update at that column.
            If Not AuditaBaseDados("GP", "TCSPEntidadeAudesp", "inTipoCamara", " ", 0) Then

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD COLUMN inTipoCamara SMALLINT"
                Else
                    glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD inTipoCamara SMALLINT NULL"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

            End If

            If Not AuditaBaseDados("GP", "TCSPEntidadeAudesp", "inTipoPrevidencia", " ", 0) Then

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD COLUMN inTipoPrevidencia SMALLINT"
                Else
                    glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD inTipoPrevidencia SMALLINT NULL"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

            End If

            If Not AuditaBaseDados("GP", "TCSPEntidadeAudesp", "inTipoOutros", " ", 0) Then

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD COLUMN inTipoOutros SMALLINT"
                Else
                    glbSQL = "ALTER TABLE TCSPEntidadeAudesp ADD inTipoOutros SMALLINT NULL"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

            End If

            ' These four NULL fills run every time the table exists, not only right after a column
            ' was added. Rows written later with NULL in these flags are reset to 0 on every run.
            ' They come after all four ALTERs, because an UPDATE on a column that does not exist
            ' yet would fail.
            glbSQL = "Update TCSPEntidadeAudesp set inTipoOutros = 0 where inTipoOutros is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            glbSQL = "Update TCSPEntidadeAudesp set inTipoPrevidencia = 0 where inTipoPrevidencia is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            glbSQL = "Update TCSPEntidadeAudesp set inTipoCamara = 0 where inTipoCamara is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            glbSQL = "Update TCSPEntidadeAudesp set inTipoPrefeitura = 0 where inTipoPrefeitura is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        ' These routines run in this fixed order whether or not TCSPEntidadeAudesp exists. They
        ' come after that block and before the Empresa, FaixaTempo and CONC_ changes below.
        AtualizaAtoTipoMovimento()

        AtualizaMovimentoAtoLegalTipoTabela()

        AtualizaMovimentoAtoLegalTipoTabCampo()

        AtualizaTabelaCargos()

        AtualizaTabelaPessoa()

        ' Unlike the TCSPEntidadeAudesp fills, this back-fill sits inside the success branch of
        ' the ALTER. It runs only in the run that adds the column, and NULLs written later are not
        ' reset by this routine.
        If Not AuditaBaseDados("GP", "Empresa", "inControlaVagas", " ", 0) Then

            If glbPlataforma = enumPlataforma.pAccess Then
                glbSQL = "ALTER TABLE Empresa ADD COLUMN inControlaVagas SMALLINT"
            Else
                glbSQL = "ALTER TABLE Empresa ADD inControlaVagas SMALLINT NULL"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                ' Fills the new flag for the company rows already present, so a row that existed
                ' before the column was added reads 0 rather than NULL. A row with the flag
                ' already set, for example 1, is untouched because of the "is null" filter.
                glbSQL = "Update Empresa set inControlaVagas = 0 where inControlaVagas is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If

        End If

        ' FaixaTempo gets two SMALLINT flags, inDeduzirDiasFaltaLP and then
        ' inNaoAlterarDataPeriodo. Each is added and back-filled to 0 in the same run, using the
        ' same pattern as inControlaVagas.
        If Not AuditaBaseDados("GP", "FaixaTempo", "inDeduzirDiasFaltaLP", " ", 0) Then

            If glbPlataforma = enumPlataforma.pAccess Then
                glbSQL = "ALTER TABLE FaixaTempo ADD COLUMN inDeduzirDiasFaltaLP SMALLINT"
            Else
                glbSQL = "ALTER TABLE FaixaTempo ADD inDeduzirDiasFaltaLP SMALLINT NULL"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                glbSQL = "Update FaixaTempo set inDeduzirDiasFaltaLP = 0 where inDeduzirDiasFaltaLP is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If

        End If

        If Not AuditaBaseDados("GP", "FaixaTempo", "inNaoAlterarDataPeriodo", " ", 0) Then

            If glbPlataforma = enumPlataforma.pAccess Then
                glbSQL = "ALTER TABLE FaixaTempo ADD COLUMN inNaoAlterarDataPeriodo SMALLINT"
            Else
                glbSQL = "ALTER TABLE FaixaTempo ADD inNaoAlterarDataPeriodo SMALLINT NULL"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                glbSQL = "Update FaixaTempo set inNaoAlterarDataPeriodo = 0 where inNaoAlterarDataPeriodo is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If

        End If

        ' This flag is a one-character text column rather than a SMALLINT: TEXT(1) on Access and
        ' VARCHAR(1) elsewhere. Its default is a letter, not 0.
        If Not AuditaBaseDados("GP", "InstalacaoFerias", "inPgtoDifFeriasProporcAberto", " ", 0) Then

            If glbPlataforma = enumPlataforma.pAccess Then
                glbSQL = "ALTER TABLE InstalacaoFerias ADD COLUMN inPgtoDifFeriasProporcAberto TEXT(1)"
            Else
                glbSQL = "ALTER TABLE InstalacaoFerias ADD inPgtoDifFeriasProporcAberto VARCHAR(1)"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                ' Existing InstalacaoFerias rows receive 'P' so they have a defined value. Rows
                ' added later keep whatever value is inserted, because this fill runs only when
                ' the column is created.
                glbSQL = "Update InstalacaoFerias set inPgtoDifFeriasProporcAberto = 'P' where inPgtoDifFeriasProporcAberto is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If

        End If

        ' RetiraCamposConversao is called once for each of these six table names, in this order.
        ' It runs between the FaixaTempo and InstalacaoFerias column additions and the
        ' ContraChequeIntranetParametro step.
        Call RetiraCamposConversao("DocumentoLegal")

        Call RetiraCamposConversao("Cargo")

        Call RetiraCamposConversao("HistoricoQuadroVagas")

        Call RetiraCamposConversao("HistoricoCargo")

        Call RetiraCamposConversao("MovimentoAtoLegal")

        Call RetiraCamposConversao("MovimentoAtoLegalTabela")

        ' This check passes "GPG" instead of "GP", and both the ALTER and the back-fill use
        ' glbDatabase and glbDataBaseODBC rather than the company connections. This column
        ' therefore lives in the general database, not in the per-company one.
        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "inMargemConsignavel", " ", 0) Then

            If glbPlataforma = enumPlataforma.pAccess Then
                glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN inMargemConsignavel SMALLINT"
            Else
                glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD inMargemConsignavel SMALLINT NULL"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "Update ContraChequeIntranetParametro set inMargemConsignavel = 0 where inMargemConsignavel is null"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "nrTipoDocumentoLegal", " ", 0) Then

            ' The CONC_Concurso additions use the ADD COLUMN form on every platform, with no
            ' Access branch. Each one is followed by a back-fill to 0 for nrTipoDocumentoLegal and
            ' nrTipoCargo.
            glbSQL = "ALTER TABLE CONC_Concurso ADD COLUMN nrTipoDocumentoLegal SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                ' The UPDATE is built in two parts. The space at the start of the WHERE fragment
                ' keeps it separate from the value 0.
                glbSQL = "UPDATE CONC_Concurso set nrTipoDocumentoLegal = 0"
                glbSQL &= " where nrTipoDocumentoLegal is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If
        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "nrTipoCargo", " ", 0) Then

            glbSQL = "ALTER TABLE CONC_Concurso ADD COLUMN nrTipoCargo SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set nrTipoCargo = 0"
                glbSQL &= " where nrTipoCargo is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If

        '..Cargo Concurso
        If Not AuditaBaseDados("GP", "CONC_Cargo", "CdNivelCargo", "", 0) Then

            ' On non-Access platforms the new CdNivelCargo is created NOT NULL with a default of
            ' '0'. Existing CONC_Cargo rows receive 0 as the column is created. On Access it is a
            ' plain SMALLINT, and existing rows stay NULL until the fill below.
            If glbPlataforma = enumPlataforma.pAccess Then
                glbSQL = "ALTER TABLE CONC_Cargo ADD COLUMN CdNivelCargo SMALLINT"
            Else
                glbSQL = "ALTER TABLE CONC_Cargo ADD CdNivelCargo SMALLINT NOT NULL DEFAULT '0'"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        '..Cargo Concurso
        If AuditaBaseDados("GP", "CONC_Cargo", "CdNivelCargo", "", 0) Then
            ' This second check runs whenever the column exists, whether it was just added or was
            ' already there. A row still NULL, for example one on Access after the plain ADD
            ' COLUMN, becomes 0. The later NOT NULL change and the primary key both need every
            ' CdNivelCargo to have a value.
            glbSQL = "UPDATE CONC_Cargo set CdNivelCargo = 0"
            glbSQL &= " where CdNivelCargo is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If


        ' On non-Access platforms the column is set to NOT NULL on every run. This must come after
        ' the NULL fill above, because a remaining NULL row would make the ALTER fail. It must
        ' also come before the key below, since a primary key column cannot allow NULL.
        If glbPlataforma <> enumPlataforma.pAccess Then

            glbSQL = "ALTER TABLE CONC_Cargo ALTER COLUMN CdNivelCargo SMALLINT NOT NULL"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        ' OK becomes True only when the dependency scan below finds an INDEX or CONSTRAINT row for
        ' CdNivelCargo. In that case the key rebuild is skipped. On Access the scan is not made at
        ' all, so OK stays False there.
        Dim OK As Boolean = False

        If glbPlataforma <> enumPlataforma.pAccess Then

            ' With mode 1, a True result leaves glbSnapShot positioned on the dependency rows for
            ' CONC_Cargo.CdNivelCargo. The loop stops at the first row whose Type is INDEX or
            ' CONSTRAINT. If no row matches, the loop runs to EOF and OK stays False.
            If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "CONC_Cargo", "CdNivelCargo", 1) Then

                While Not glbSnapShot.EOF
                    If glbSnapShot("Type").Value = "INDEX" Or glbSnapShot("Type").Value = "CONSTRAINT" Then
                        OK = True
                        Exit While
                    End If
                    glbSnapShot.MoveNext()
                End While

                ' glbSnapShot is closed only in the branch where the dependency call succeeded and
                ' opened it.
                glbSnapShot.Close()

            End If

        End If

        ' The key is rebuilt when no index or constraint on CdNivelCargo was found. The
        ' supTrataDependenciaTabela call with mode 2 and an empty column name is made on the table
        ' before the new key is created. On Access this branch is taken on every run, because OK
        ' is never set there.
        If Not OK Then

            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "CONC_Cargo", "", 2)

            If glbPlataforma = enumPlataforma.pAccess Then
                ' Jet syntax for a primary key: an index named PrimaryKey created WITH PRIMARY
                ' over the same four columns used on the other platforms.
                glbSQL = "CREATE INDEX PrimaryKey ON CONC_Cargo"
                glbSQL = glbSQL & "(cdTipoConcurso,cdNroAno,cdCargo,cdNivelCargo) WITH PRIMARY"
            Else
                ' SQL Server receives a named clustered constraint, PK_CONC_Cargo, placed on the
                ' [PRIMARY] filegroup. Other non-Access platforms take the generic ADD PRIMARY KEY
                ' below.
                If glbPlataforma = enumPlataforma.pSQLServer Then
                    glbSQL = "ALTER TABLE CONC_Cargo WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_CONC_Cargo PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdTipoConcurso,cdNroAno,cdCargo,cdNivelCargo)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    ' The key covers cdTipoConcurso, cdNroAno, cdCargo and cdNivelCargo. The same
                    ' cargo in the same concurso and year can appear once per level: levels 0 and
                    ' 1 of one cargo are two rows, while a second row at level 0 is rejected.
                    glbSQL = "ALTER TABLE CONC_Cargo ADD PRIMARY KEY (cdTipoConcurso,cdNroAno,cdCargo,cdNivelCargo)"
                End If
            End If

            ' Key creation is passed 512 where the column ALTERs pass 0 or 128. A False result is
            ' logged and stops the update in the same way as the other steps.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoDocumentoDigital", " ", 0) Then

            ' Path columns for CONC_Concurso are TEXT(50) and description columns are MEMO, and
            ' they are added in pairs. This SQL string starts with a space and uses the ADD COLUMN
            ' form on every platform.
            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsCaminhoDocumentoDigital TEXT(50)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                ' Existing rows get the value built from supDuplicaAspas("") in place of NULL. The
                ' WHERE clause leaves rows that already have a path alone.
                glbSQL = "UPDATE CONC_Concurso set dsCaminhoDocumentoDigital = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsCaminhoDocumentoDigital is null"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma)
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoTextoLeiEspecial", " ", 0) Then

            ' dsCaminhoTextoLeiEspecial follows the same add-then-fill pattern as the path column
            ' above, and its fill is checked and logged like the other steps.
            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsCaminhoTextoLeiEspecial TEXT(50)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set dsCaminhoTextoLeiEspecial = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsCaminhoTextoLeiEspecial is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsDescricaoTextoLeiEspecial", " ", 0) Then

            ' The description column of each pair is MEMO, so its text is not bound by the
            ' 50-character limit of the path column beside it.
            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsDescricaoTextoLeiEspecial MEMO"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set dsDescricaoTextoLeiEspecial = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsDescricaoTextoLeiEspecial is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoTextoLeiLDO", " ", 0) Then

            ' The LDO, LOA and PPA pairs repeat the path and description pattern of the
            ' LeiEspecial pair. Each column is checked, added and filled on its own, so a failure
            ' stops the update at that exact column.
            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsCaminhoTextoLeiLDO TEXT(50)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set dsCaminhoTextoLeiLDO = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsCaminhoTextoLeiLDO is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsDescricaoTextoLeiLDO", " ", 0) Then

            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsDescricaoTextoLeiLDO MEMO"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set dsDescricaoTextoLeiLDO = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsDescricaoTextoLeiLDO is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoTextoLeiLOA", " ", 0) Then

            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsCaminhoTextoLeiLOA TEXT(50)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set dsCaminhoTextoLeiLOA = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsCaminhoTextoLeiLOA is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsDescricaoTextoLeiLOA", " ", 0) Then

            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsDescricaoTextoLeiLOA MEMO"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set dsDescricaoTextoLeiLOA = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsDescricaoTextoLeiLOA is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoTextoLeiPPA", " ", 0) Then

            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsCaminhoTextoLeiPPA TEXT(50)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set dsCaminhoTextoLeiPPA = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsCaminhoTextoLeiPPA is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        End If

        '..Concurso
        If Not AuditaBaseDados("GP", "CONC_Concurso", "dsDescricaoTextoLeiPPA", " ", 0) Then

            glbSQL = " ALTER TABLE CONC_Concurso ADD COLUMN " & "dsDescricaoTextoLeiPPA MEMO"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
                glbSQL = "UPDATE CONC_Concurso set dsDescricaoTextoLeiPPA = """ & supDuplicaAspas("") & """"
                glbSQL &= " where dsDescricaoTextoLeiPPA is null"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If
            End If

        End If


        '--CONC_Classificacao
        If Not AuditaBaseDados("GP", "CONC_Classificacao", "nrCPF", " ", 0) Then

            ' nrCPF is added as FLOAT on every platform and back-filled to 0 for classification
            ' rows already present.
            glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN " & "nrCPF FLOAT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE CONC_Classificacao set nrCPF = 0"
                glbSQL = glbSQL & " where nrCPF is null"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

            End If

        End If

        '--CONC_Classificacao
        If Not AuditaBaseDados("GP", "CONC_Classificacao", "inHomologado", " ", 0) Then

            ' inHomologado, inDeferido, inConvocado, inAprovado and inAdmitido are five
            ' independent SMALLINT flags on CONC_Classificacao. Each one is added only if missing
            ' and set to 0 for existing rows, in that order.
            glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN " & "inHomologado SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE CONC_Classificacao set inHomologado = 0"
                glbSQL = glbSQL & " where inHomologado is null"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

            End If

        End If

        '--CONC_Classificacao
        If Not AuditaBaseDados("GP", "CONC_Classificacao", "inDeferido", " ", 0) Then

            glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN " & "inDeferido SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE CONC_Classificacao set inDeferido = 0"
                glbSQL = glbSQL & " where inDeferido is null"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

            End If

        End If

        '--CONC_Classificacao
        If Not AuditaBaseDados("GP", "CONC_Classificacao", "inConvocado", " ", 0) Then

            glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN " & "inConvocado SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE CONC_Classificacao set inConvocado = 0"
                glbSQL = glbSQL & " where inConvocado is null"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

            End If

        End If

        '--CONC_Classificacao
        If Not AuditaBaseDados("GP", "CONC_Classificacao", "inAprovado", " ", 0) Then

            glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN " & "inAprovado SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE CONC_Classificacao set inAprovado = 0"
                glbSQL = glbSQL & " where inAprovado is null"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

            End If

        End If

        '--CONC_Classificacao
        If Not AuditaBaseDados("GP", "CONC_Classificacao", "inAdmitido", " ", 0) Then

            glbSQL = "ALTER TABLE CONC_Classificacao ADD COLUMN " & "inAdmitido SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE CONC_Classificacao set inAdmitido = 0"
                glbSQL = glbSQL & " where inAdmitido is null"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

            End If

        End If

        '.Parametros para os valores do relatorio estadual de verbas RPPS
        If Not AuditaBaseDados("GP", "ParamVerbasBaseRelatorioRPPS", " ", " ", 0) Then

            ' When ParamVerbasBaseRelatorioRPPS is missing, a blank column argument makes
            ' AuditaBaseDados test for the table alone. SQL Server gets nullable int columns;
            ' every other platform gets LONG, which is Jet's long integer type.
            Select Case glbPlataforma
                Case enumPlataforma.pSQLServer
                    glbSQL = "CREATE TABLE ParamVerbasBaseRelatorioRPPS ("
                    glbSQL += "nrVerbaBaseFolha int NULL,"
                    glbSQL += "nrVerbaBaseDecimo int NULL,"
                    glbSQL += "nrVerbaBaseFerias int NULL,"
                    glbSQL += "nrVerbaDescontoFolha int NULL,"
                    glbSQL += "nrVerbaDescontoDecimo int NULL,"
                    glbSQL += "nrVerbaDescontoFerias int NULL,"
                    glbSQL += "nrVerbaSFamilia int NULL,"
                    glbSQL += "nrVerbaContribuicaoEmpresaNormal int NULL,"
                    glbSQL += "nrVerbaContribuicaoEmpresaRecuperacao int NULL"
                    glbSQL += ")"
                Case Else
                    glbSQL = "CREATE TABLE ParamVerbasBaseRelatorioRPPS ("
                    glbSQL += "nrVerbaBaseFolha LONG,"
                    glbSQL += "nrVerbaBaseDecimo LONG,"
                    glbSQL += "nrVerbaBaseFerias LONG,"
                    glbSQL += "nrVerbaDescontoFolha LONG,"
                    glbSQL += "nrVerbaDescontoDecimo LONG,"
                    glbSQL += "nrVerbaDescontoFerias LONG,"
                    glbSQL += "nrVerbaSFamilia LONG,"
                    glbSQL += "nrVerbaContribuicaoEmpresaNormal LONG,"
                    glbSQL += "nrVerbaContribuicaoEmpresaRecuperacao LONG"
                    glbSQL += ")"
            End Select

            ' This table is created with no primary key, unlike the two RPPS tables below. Its
            ' nine columns can all hold NULL.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            '.Codigos das verbas dos encargos e patronal
        End If

        ' The discount table has a verba code plus two one-character fields. On SQL Server cdVerba
        ' is declared NOT NULL, which the primary key added right after requires.
        If Not AuditaBaseDados("GP", "ParamVerbasDescontosLegaisRPPS", " ", " ", 0) Then

            Select Case glbPlataforma
                Case enumPlataforma.pSQLServer
                    glbSQL = "CREATE TABLE ParamVerbasDescontosLegaisRPPS ("
                    glbSQL += "cdVerba int NOT NULL,"
                    glbSQL += "InOperacao VARCHAR (1),"
                    glbSQL += "InValor VARCHAR (1)"
                    glbSQL += ")"
                Case Else
                    glbSQL = "CREATE TABLE ParamVerbasDescontosLegaisRPPS ("
                    glbSQL += "cdVerba LONG,"
                    glbSQL += "InOperacao TEXT (1),"
                    glbSQL += "InValor TEXT (1)"
                    glbSQL += ")"
            End Select

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The key can only be added once the CREATE TABLE has succeeded, which the Exit Sub
            ' above ensures. The syntax follows the CONC_Cargo key: a Jet index WITH PRIMARY, a
            ' named clustered constraint on SQL Server, or a generic ADD PRIMARY KEY.
            Select Case glbPlataforma
                Case enumPlataforma.pAccess
                    glbSQL = "CREATE INDEX PrimaryKey ON ParamVerbasDescontosLegaisRPPS"
                    glbSQL = glbSQL & "(cdVerba) WITH PRIMARY"
                Case enumPlataforma.pSQLServer
                    glbSQL = "ALTER TABLE ParamVerbasDescontosLegaisRPPS WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_ParamVerbasDescontosLegaisRPPS PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE ParamVerbasDescontosLegaisRPPS ADD PRIMARY KEY (cdVerba)"
            End Select

            ' A False result here leaves the table created but without a key. The next run finds
            ' the table and skips this whole block, so the key is not attempted again by this
            ' routine.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

        ' ParamVerbasSalarioMaternidadeRPPS has the same shape and key as
        ' ParamVerbasDescontosLegaisRPPS: cdVerba is the primary key and two one-character columns
        ' sit beside it.
        If Not AuditaBaseDados("GP", "ParamVerbasSalarioMaternidadeRPPS", " ", " ", 0) Then

            Select Case glbPlataforma
                Case enumPlataforma.pSQLServer
                    glbSQL = "CREATE TABLE ParamVerbasSalarioMaternidadeRPPS ("
                    glbSQL += "cdVerba int NOT NULL,"
                    glbSQL += "InOperacao VARCHAR (1),"
                    glbSQL += "InValor VARCHAR (1)"
                    glbSQL += ")"
                Case Else
                    glbSQL = "CREATE TABLE ParamVerbasSalarioMaternidadeRPPS ("
                    glbSQL += "cdVerba LONG,"
                    glbSQL += "InOperacao TEXT (1),"
                    glbSQL += "InValor TEXT (1)"
                    glbSQL += ")"
            End Select

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            Select Case glbPlataforma
                Case enumPlataforma.pAccess
                    glbSQL = "CREATE INDEX PrimaryKey ON ParamVerbasSalarioMaternidadeRPPS"
                    glbSQL = glbSQL & "(cdVerba) WITH PRIMARY"
                Case enumPlataforma.pSQLServer
                    glbSQL = "ALTER TABLE ParamVerbasSalarioMaternidadeRPPS WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_ParamVerbasSalarioMaternidadeRPPS PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE ParamVerbasSalarioMaternidadeRPPS ADD PRIMARY KEY (cdVerba)"
            End Select

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

        ' Runs on every non-Access platform on every run, against the general database. Once the
        ' rows have been renamed, later runs match nothing and change nothing.
        If glbPlataforma <> enumPlataforma.pAccess Then

            ' The case-sensitive collation limits the match to chOpcao exactly equal to 'menuCP'.
            ' A stored 'MENUCP' or 'menucp' is not renamed, even under a case-insensitive database
            ' collation.
            glbSQL = "UPDATE permissaonegada set chOpcao = 'menuConcursoPublico' WHERE chopcao COLLATE SQL_Latin1_General_CP1_CS_AS = 'menuCP'"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        ' Empresa gets inPermitePagtoFeriasAposIni as a SMALLINT. It is added with the ADD COLUMN
        ' form on every platform, and existing rows are set to 0.
        If Not AuditaBaseDados("GP", "Empresa", "inPermitePagtoFeriasAposIni", " ", 0) Then

            glbSQL = "ALTER TABLE Empresa ADD COLUMN " & "inPermitePagtoFeriasAposIni SMALLINT"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else

                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE Empresa set inPermitePagtoFeriasAposIni = 0"
                glbSQL = glbSQL & " where inPermitePagtoFeriasAposIni is null"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = enumPlataforma.pAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

            End If

        End If

        ' Looks for the Local row by its description rather than by code, because the code it
        ' received may be lower than 9999 if that number was already taken.
        glbSQL = "Select * from Local"
        glbSQL = glbSQL & " where dsLocal = 'DESATIVADOS-9999'"

        ' The lookup result goes into snpWork. OK only records whether the call failed; the EOF
        ' test below is what decides whether a Local row must be created.
        OK = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork)

        ' When no 'DESATIVADOS-9999' row exists, the loop probes cdLocal values downward from 9999
        ' and inserts the row at the first free one. For example, if 9999 and 9998 are taken and
        ' 9997 is free, the row is inserted with cdLocal 9997.
        If snpWork.EOF Then
            glbParametro = "9999"
            Do
                glbSQL = "Select * from Local"
                glbSQL = glbSQL & " where cdLocal = " & glbParametro
                OK = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)
                ' An empty result for this cdLocal means the code is free, so the row is inserted
                ' here and the loop ends.
                If glbSnapShot.EOF Then
                    glbSQL = "insert into local (cdLocal,cdLocalDestino,dsLocal,dtDesativacaoLocal, cdLocalContabil)"
                    ' The description is always 'DESATIVADOS-9999' whatever code was chosen. On
                    ' the next run the description lookup above finds the row and no second row is
                    ' inserted.
                    glbSQL = glbSQL & " values (" & glbParametro & ",0,'DESATIVADOS-9999',null,0)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                        FilePrintLine6(locFile, glbSQL)
                        FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        Exit Sub
                    Else
                        Exit Do
                    End If
                Else
                    ' glbParametro is kept as a string because it is concatenated into the SQL. It
                    ' is converted to a number, decremented, and turned back into text, so "9999"
                    ' becomes "9998".
                    glbParametro = CStr(CDbl(glbParametro) - 1)
                    ' The probe stops once the code reaches "0". If every value from 9999 down to
                    ' 1 is taken, no Local row is inserted.
                    If glbParametro = "0" Then
                        Exit Do
                    End If
                End If
                ' The probe recordset for a taken code is closed before the next, lower code is
                ' tried.
                glbSnapShot.Close()
            Loop
        End If
        ' snpWork is closed both when the row already existed and after the insert loop.
        snpWork.Close()

        ' Flag value 1 is rewritten as -1 in both retification columns. Rows holding 0 or -1 are
        ' left as they are, so running this again makes no change.
        glbSQL = "Update Formula set inRetificacaoMovtoCompl = -1 where inRetificacaoMovtoCompl = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        glbSQL = "Update Formula set inRetificacaoMovto = -1 where inRetificacaoMovto = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' VerbasDiferencaEncargos is created with integer verba codes, int on SQL Server and LONG
        ' elsewhere. It then gets a primary key on cdVerba and is seeded with rows.
        If Not AuditaBaseDados("GP", "VerbasDiferencaEncargos", " ", " ", 0) Then

            Select Case glbPlataforma
                Case enumPlataforma.pSQLServer
                    glbSQL = "CREATE TABLE VerbasDiferencaEncargos ("
                    glbSQL += "cdVerba INT NOT NULL,"
                    glbSQL += "cdVerbaDestino INT"
                    glbSQL += ")"
                Case Else
                    glbSQL = "CREATE TABLE VerbasDiferencaEncargos ("
                    glbSQL += "cdVerba LONG,"
                    glbSQL += "cdVerbaDestino LONG"
                    glbSQL += ")"
            End Select

            ' In this block a failed statement is logged and glbRelatorioCancelado is set, but the
            ' Sub keeps going. The key creation and the seed inserts that follow are still
            ' attempted.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True

            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            Select Case glbPlataforma
                Case enumPlataforma.pAccess
                    glbSQL = "CREATE INDEX PrimaryKey ON VerbasDiferencaEncargos"
                    glbSQL = glbSQL & "(cdVerba) WITH PRIMARY"
                Case enumPlataforma.pSQLServer
                    glbSQL = "ALTER TABLE VerbasDiferencaEncargos WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_VerbasDiferencaEncargos PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE VerbasDiferencaEncargos ADD PRIMARY KEY (cdVerba)"
            End Select

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = enumPlataforma.pAccess Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Seven rows are seeded: 1111, 1110, 1160, 1116, 1114, 1115 and 1004, each with
            ' cdVerbaDestino 0. The codes are all different, so they fit the cdVerba key. The
            ' inserts run only in the run that creates the table, so they are not repeated later.
            glbSQL = "Insert into VerbasDiferencaEncargos (cdVerba,cdVerbaDestino) values(" & "1111,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Insert into VerbasDiferencaEncargos (cdVerba,cdVerbaDestino) values(" & "1110,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Insert into VerbasDiferencaEncargos (cdVerba,cdVerbaDestino) values(" & "1160,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Insert into VerbasDiferencaEncargos (cdVerba,cdVerbaDestino) values(" & "1116,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Insert into VerbasDiferencaEncargos (cdVerba,cdVerbaDestino) values(" & "1114,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Insert into VerbasDiferencaEncargos (cdVerba,cdVerbaDestino) values(" & "1115,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Insert into VerbasDiferencaEncargos (cdVerba,cdVerbaDestino) values(" & "1004,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        '.Cartao Ponto
        If Not AuditaBaseDados("GP", "Funcionario", "sqCartaoPonto", "A", 12) Then

            ' This check passes "A" and 12 for sqCartaoPonto. When it returns False,
            ' supTrataDependenciaTabela is called with mode 2 on the column before its type is
            ' changed, since SQL Server rejects ALTER COLUMN while an index or constraint depends
            ' on the column.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Funcionario", "sqCartaoPonto", 2) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            If glbPlataforma = enumPlataforma.pAccess Then
                glbSQL = "ALTER TABLE Funcionario ALTER COLUMN " & "sqCartaoPonto VARCHAR(12)"
            Else
                glbSQL = "ALTER TABLE Funcionario ALTER COLUMN " & "sqCartaoPonto VARCHAR(12)"
            End If

            ' The column is changed to VARCHAR(12). A failure is logged and the cancel flag set,
            ' and the Sub then ends as usual because this is its last step.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If


    End Sub

End Module
