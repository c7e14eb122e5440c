' Upgrades a payroll database schema to version 5110203 by adding missing columns, creating and
' seeding one table, and inserting one report field definition. Each step first asks
' AuditaBaseDados whether the target table or column is already there, so running the upgrade
' again skips finished work. DDL and DML go through supCreateRecordset in execution mode against
' either the company database (glbDataBaseEmpresa) or the general one (glbDatabase). Failed
' statements are written to locFile with their error text and set glbRelatorioCancelado rather
' than raising. AtualizaVersao5110203 runs the steps in a fixed order and then stamps the version
' number on both databases.
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Module VersionUpgrade5110203

    Public Sub AtualizaTabelaBaseEncargos()

        ' Both the ALTER and the backfill run only when AuditaBaseDados returns False for this
        ' table and column, so a second run leaves BaseEncargos untouched.
        If Not AuditaBaseDados("GP", "BaseEncargos", "cdTipoVerba", " ", 0) Then
            glbSQL = "ALTER TABLE BaseEncargos ADD cdTipoVerba SMALLINT "
            ' On failure the exact SQL and the current Err number and text go to locFile, and
            ' glbRelatorioCancelado is raised; execution then continues with the backfill below.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                ' When glbPlataforma is 1, TableDefs is refreshed after the ALTER so the open
                ' database object sees the new column.
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If

            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh

            ' Rows that existed before the upgrade receive cdTipoVerba 0. Only NULLs are touched,
            ' so any value already written by another path is kept.
            glbSQL = "UPDATE BaseEncargos set cdTipoVerba = 0 WHERE cdTipoVerba is Null "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    Public Sub AtualizaTabelaMovimentoFixo()

        ' Same guard-alter-backfill pattern as AtualizaTabelaBaseEncargos, applied to
        ' MovimentoFixo.
        If Not AuditaBaseDados("GP", "MovimentoFixo", "inRescisao", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoFixo ADD inRescisao SMALLINT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If

            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh

            ' Existing rows are backfilled with inRescisao -1, not 0; for example, a fixed
            ' movement created before this version ends up at -1 after the upgrade.
            glbSQL = "UPDATE MovimentoFixo set inRescisao = -1 WHERE inRescisao is Null "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    Public Sub AtualizaTabelaTipoFundoPrevidencia()
        ' Adds cdTipoPlano to TipoFundoPrevidencia against the company database, using the same
        ' logging and refresh rules as the other column steps.
        If Not AuditaBaseDados("GP", "TipoFundoPrevidencia", "cdTipoPlano", " ", 0) Then
            glbSQL = "ALTER TABLE TipoFundoPrevidencia ADD cdTipoPlano SMALLINT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If

            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh

            ' Pre-existing plans default to cdTipoPlano 1 wherever the column is still NULL.
            glbSQL = "UPDATE TipoFundoPrevidencia set cdTipoPlano = 1 WHERE cdTipoPlano is Null "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    Public Sub VI_AtualizaTabelaContrachequeParametro()

        ' These columns live in the general database, so the audit uses "GPG" and the statements
        ' run on glbDatabase and glbDataBaseODBC instead of the company connection.
        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "inConsideraDemitidos", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN inConsideraDemitidos SMALLINT "

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then glbDatabase.TableDefs.Refresh
            End If

            If glbPlataforma = 1 Then glbDatabase.TableDefs.Refresh

            ' With no WHERE clause, every row is set to 0. Because this runs only while the column
            ' is missing, settings saved later survive a rerun.
            glbSQL = "UPDATE ContraChequeIntranetParametro SET inConsideraDemitidos = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If


        ' The date column is checked and added on its own, so it can still be added when
        ' inConsideraDemitidos already exists.
        If Not AuditaBaseDados("GPG", "ContraChequeIntranetParametro", "dtConsideraDemitidos", " ", 0) Then
            glbSQL = "ALTER TABLE ContraChequeIntranetParametro ADD COLUMN dtConsideraDemitidos DATETIME "

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then glbDatabase.TableDefs.Refresh
            End If

            If glbPlataforma = 1 Then glbDatabase.TableDefs.Refresh

            ' Sets dtConsideraDemitidos explicitly to NULL for every row, again only on the run
            ' that creates the column.
            glbSQL = "UPDATE ContraChequeIntranetParametro SET dtConsideraDemitidos = NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Registers field 1051 in CampoBaseDados and links it to report type 2 in TipoRelatorioXCampo,
    ''' but only when no row with cdCampo 1051 exists yet.
    ''' </summary>
    Private Sub VI_EtiquetaPonto()

        glbSQL = "SELECT * FROM CampoBaseDados"
        glbSQL = glbSQL & " WHERE cdCampo = 1051"

        ' A failed lookup ends the routine silently, without logging and without touching
        ' glbRelatorioCancelado.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If

        ' The snapshot opened above is read through the shared glbSnapShot; an empty result means
        ' the field is not registered yet.
        If glbSnapShot.RecordCount = 0 Then
            glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
            ' The field points at column DsCargo of table HISTORICOSALARIAL in database GP, with
            ' type 'A', size 30 and no decimals.
            glbSQL = glbSQL & " values (1051, 'Descrição do Cargo HS','GP','HISTORICOSALARIAL','DsCargo', 'A', 30, 0, 0, ' ', ' ', 'N', 0, 0)"
            ' The return values of both INSERTs are ignored, so a failure here is neither logged
            ' nor flagged.
            supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
            glbSQL = glbSQL & " values (2, 1051)"
            supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' The snapshot is closed on both paths, whether or not the inserts ran.
        glbSnapShot.Close

    End Sub

    Private Sub VI_IncidenciaCalculo()

        ' Adds inAvosProporcional13 to IncidenciaCalculo. Unlike the public column steps, this one
        ' has no second TableDefs refresh between the ALTER and the UPDATE.
        If Not AuditaBaseDados("GP", "IncidenciaCalculo", "inAvosProporcional13", "", 0) Then
            glbSQL = " ALTER TABLE IncidenciaCalculo ADD COLUMN inAvosProporcional13 SMALLINT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If

            ' Every existing row starts at 0, and this happens only on the run that creates the
            ' column.
            glbSQL = " UPDATE IncidenciaCalculo SET inAvosProporcional13 = 0 "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    Private Sub AtualizaSeguro_Desemprego()

        ' The table is created and seeded only when AuditaBaseDados returns False for
        ' InstalacaoSeguroDesemprego.
        If Not AuditaBaseDados("GP", "InstalacaoSeguroDesemprego", " ", " ", 0) Then
            ' Both platform branches build the same CREATE TABLE text.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE InstalacaoSeguroDesemprego  ("
                glbSQL = glbSQL & "cdVerbaUltimoSalario  SMALLINT,"
                glbSQL = glbSQL & "cdVerbaPenUltimoSalario  SMALLINT,"
                glbSQL = glbSQL & "cdVerbaAntePenUltimoSalario  SMALLINT,"
                glbSQL = glbSQL & "InTamanhoCNAE integer)"
            Else
                glbSQL = "CREATE TABLE InstalacaoSeguroDesemprego ("
                glbSQL = glbSQL & "cdVerbaUltimoSalario  SMALLINT,"
                glbSQL = glbSQL & "cdVerbaPenUltimoSalario  SMALLINT,"
                glbSQL = glbSQL & "cdVerbaAntePenUltimoSalario  SMALLINT,"
                glbSQL = glbSQL & "InTamanhoCNAE integer)"
            End If
            ' A failed CREATE is not logged. The seed INSERT below still runs, and its own failure
            ' is what reaches locFile.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then
                If glbPlataforma = 1 Then glbDatabase.TableDefs.Refresh
            End If

            glbSQL = " INSERT INTO InstalacaoSeguroDesemprego (cdVerbaUltimoSalario, cdVerbaPenUltimoSalario, cdVerbaAntePenUltimoSalario, InTamanhoCNAE)"
            ' Seeds a single row: the last three salary verba codes all set to 2200, and
            ' InTamanhoCNAE set to 5.
            glbSQL = glbSQL & " values (2200, 2200, 2200, 5)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    Private Sub AtualizaSequenciaValeTransporte()
        ' NrInicioValeTransporte and NrFinalValeTransporte are audited and added independently,
        ' with no backfill, so existing rows keep NULL in both.
        If Not AuditaBaseDados("GP", "MovimentoTransporte", "NrInicioValeTransporte", "", 0) Then
            glbSQL = " ALTER TABLE MovimentoTransporte ADD COLUMN NrInicioValeTransporte Integer "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If
        End If
        If Not AuditaBaseDados("GP", "MovimentoTransporte", "NrFinalValeTransporte", "", 0) Then
            glbSQL = " ALTER TABLE MovimentoTransporte ADD COLUMN NrFinalValeTransporte Integer "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
                ' Leaving here skips nothing, because this is already the last step of the
                ' routine.
                Exit Sub
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If
        End If
    End Sub

    Private Sub AtualizaMovimentosCPF()
        ' Adds nrCPF as FLOAT to MovimentoVariavel and then to MovimentoFixo, each behind its own
        ' audit check and with no backfill.
        If Not AuditaBaseDados("GP", "MovimentoVariavel", "nrCPF", "", 0) Then
            glbSQL = " ALTER TABLE MovimentoVariavel ADD COLUMN nrCPF FLOAT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If
        End If
        If Not AuditaBaseDados("GP", "MovimentoFixo", "nrCPF", "", 0) Then
            glbSQL = " ALTER TABLE MovimentoFixo ADD COLUMN nrCPF FLOAT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
                ' A failure on MovimentoFixo ends the routine after logging, although no statement
                ' follows it anyway.
                Exit Sub
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If
        End If
    End Sub

    Private Sub AtualizaParametrosCTC()
        ' Only dtLeiRPPS is audited, but one ALTER adds all four columns. If dtLeiRPPS is present,
        ' none of the other three is checked or added.
        If Not AuditaBaseDados("GP", "CTCParametro", "dtLeiRPPS", "", 0) Then
            ' When glbPlataforma is 2, cdOrganograma and nrNivel are declared SMALLINT; on any
            ' other platform they are INTEGER.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE CTCParametro ADD COLUMN nrLeiRPPS Varchar(20), dtLeiRPPS DateTime, " & _
                          " cdOrganograma SMALLINT, nrNivel SMALLINT"
            Else
                glbSQL = " ALTER TABLE CTCParametro ADD COLUMN nrLeiRPPS Varchar(20), dtLeiRPPS DateTime, " & _
                          " cdOrganograma INTEGER, nrNivel INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
                ' A failed ALTER is logged and flagged, then the routine returns before the
                ' refresh.
                Exit Sub
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If
        End If
    End Sub

    Private Sub AtualizaVerbasHomologNet()

        If Not AuditaBaseDados("GP", "VerbasHomologanet", "nrPercentual", "", 0) Then
            ' The column type depends on the platform: FLOAT when glbPlataforma is 2, DOUBLE
            ' otherwise.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE VerbasHomologanet ADD COLUMN nrPercentual FLOAT"
            Else
                glbSQL = " ALTER TABLE VerbasHomologanet ADD COLUMN nrPercentual DOUBLE"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
            End If

            ' NULL percentages become 0. This runs even when the ALTER above failed, and a second
            ' failure is logged the same way.
            glbSQL = "UPDATE VerbasHomologanet SET nrPercentual = 0 WHERE nrPercentual IS NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub


    ''' <summary>
    ''' Entry point for the 5110203 upgrade. It loads the reference date, runs every schema step in
    ''' order, and then records the new version.
    ''' </summary>
    Public Sub AtualizaVersao5110203()

        ' glbDtRef is filled before the error handler is armed, so an error raised by
        ' LeDataReferencia is not handled by TrataErro.
        glbDtRef = LeDataReferencia()
        'Esta funcao cria novos campos nas tabelas
        On Error GoTo TrataErro

        ' The report field registration runs first; its lookup and inserts use the general
        ' database.
        VI_EtiquetaPonto

        VI_IncidenciaCalculo
        VI_AtualizaTabelaContrachequeParametro
        AtualizaTabelaTipoFundoPrevidencia
        AtualizaTabelaBaseEncargos
        AtualizaTabelaMovimentoFixo
        ' Steps that fail through supCreateRecordset return normally after logging, so the
        ' sequence always continues to the next step. Only raised runtime errors jump to
        ' TrataErro.
        AtualizaMovimentosCPF
        AtualizaSequenciaValeTransporte
        AtualizaSeguro_Desemprego
        AtualizaParametrosCTC
        AtualizaVerbasHomologNet
        ' supAtualizaVersao is called first and AtualizaVersaoEmpresa only after it succeeds.
        ' glbRelatorioCancelado is not read here before either call.
        If supAtualizaVersao(5110203, 5110203) = True Then
            If AtualizaVersaoEmpresa(5110203, 5110203) Then
                ' This is the only normal exit. If either version call returns False, control
                ' falls through to TrataErro and the message box is shown.
                Exit Sub
            End If
        End If

TrataErro:
        ' Shows the error returned by supRetornaErroTraduzido for the current Err as a critical
        ' message box, then the routine ends.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub
End Module
