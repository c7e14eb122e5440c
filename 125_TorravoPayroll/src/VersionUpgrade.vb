' Applies the database changes for version 5130501 and then records that version.
' AtualizaVersao5130501 first adjusts report fields on the glbDatabase connection, then runs three
' guarded schema changes on the company connection, and only then calls supAtualizaVersao and
' AtualizaVersaoEmpresa. Each helper checks the current structure with AuditaBaseDados or a lookup
' query before changing it, so rerunning skips additions already made. Statement failures are
' written to locFile and flagged through glbRelatorioCancelado rather than raised, with SQL passed
' through the shared glbSQL or a local string.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade

    Public Sub AtualizaVersao5130501()

        ' A runtime error raised in any helper below jumps to TrataErro, which shows the
        ' translated error in a message box.
        On Error GoTo TrataErro
        VI_Ajusta_Etiqueta_CartaoPonto()

        subEntidadeExternaPagamento()
        subEntidadeExternaContrato()
        subCONC_Concurso()

        ' Exit Sub is reached only when both supAtualizaVersao and AtualizaVersaoEmpresa return
        ' True for 5130501; otherwise control continues into TrataErro and the message box is
        ' shown.
        If supAtualizaVersao(5130501, 5130501) Then

            If AtualizaVersaoEmpresa(5130501, 5130501) Then
                Exit Sub

            End If

        End If

TrataErro:
        MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)

    End Sub

    ''' <summary>
    ''' Creates ENTIDADEEXTERNACONTRATO on the company database only when AuditaBaseDados reports it
    ''' absent, so an existing table is left as it is.
    ''' </summary>
    Public Sub subEntidadeExternaContrato()

        If Not AuditaBaseDados("GP", "ENTIDADEEXTERNACONTRATO", "", "", 0) Then

            glbSQL = "CREATE TABLE ENTIDADEEXTERNACONTRATO ("
            glbSQL = glbSQL & " cdEntidade  SMALLINT, "
            glbSQL = glbSQL & " nrContrato  FLOAT, "
            glbSQL = glbSQL & " dtIniContrato  DATETIME, "
            glbSQL = glbSQL & " dtFimContrato  DATETIME, "
            glbSQL = glbSQL & " dsServicos  VARCHAR(100), "
            ' The key is the pair of entity code and contract number, so the same contract number
            ' may appear under different entities.
            glbSQL = glbSQL & " CONSTRAINT PK_EntidadeExternaContrato PRIMARY KEY "
            glbSQL = glbSQL & "(cdEntidade,nrContrato))"

            ' A failed statement is not raised: the SQL and the current Err details go to locFile,
            ' glbRelatorioCancelado is set, and the caller carries on with the next step.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds tpEnviado only when CONC_Concurso exists and lacks that column; if the table is absent
    ''' nothing happens, unlike the contract table, which is created.
    ''' </summary>
    Public Sub subCONC_Concurso()

        Dim objSQL As String = ""

        If AuditaBaseDados("GP", "CONC_Concurso", "", "", 0) Then

            If Not AuditaBaseDados("GP", "CONC_Concurso", "tpEnviado", "", 0) Then

                objSQL = "ALTER TABLE CONC_Concurso ADD tpEnviado SMALLINT "

                If Not supCreateRecordset(objSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                    FilePrintLine6(locFile, objSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True

                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds nrContrato under the same two checks, table present and column missing; FLOAT matches
    ''' the nrContrato column of ENTIDADEEXTERNACONTRATO.
    ''' </summary>
    Public Sub subEntidadeExternaPagamento()

        Dim objSQL As String = ""

        If AuditaBaseDados("GP", "EntidadeExternaPagamento", "", "", 0) Then

            If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "nrContrato", "", 0) Then

                objSQL = "ALTER TABLE EntidadeExternaPagamento ADD nrContrato FLOAT "

                If Not supCreateRecordset(objSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                    FilePrintLine6(locFile, objSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Links fields 123, 124 and 313 to 316 to report type 2 in TipoRelatorioXCampo, then deletes
    ''' layout rows of type 2 whose field is no longer linked, all after one supBeginTrans.
    ''' </summary>
    Private Sub VI_Ajusta_Etiqueta_CartaoPonto()

        Dim objSQL As String = ""
        On Error GoTo TrataErro

        supBeginTrans()

        ' Each insert is guarded by an existence check, so a rerun adds no duplicate link; a
        ' failed insert jumps to TrataErro without reaching the commit.
        If Not funExisteTipoRelatorioXCampo(2, 123) Then

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,123)"

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                GoTo TrataErro

            End If

        End If

        If Not funExisteTipoRelatorioXCampo(2, 124) Then

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,124)"

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                GoTo TrataErro

            End If

        End If

        If Not funExisteTipoRelatorioXCampo(2, 313) Then

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,313)"

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                GoTo TrataErro

            End If

        End If

        If Not funExisteTipoRelatorioXCampo(2, 314) Then

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,314)"

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                GoTo TrataErro

            End If

        End If

        If Not funExisteTipoRelatorioXCampo(2, 315) Then

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,315)"

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                GoTo TrataErro

            End If

        End If

        If Not funExisteTipoRelatorioXCampo(2, 316) Then

            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,316)"

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetDB, glbPlataforma) Then

                GoTo TrataErro

            End If

        End If

        ' The correlated subquery lists the fields linked to the row's own report type, and a row
        ' is deleted when its nrCampoBoletim is not in that list. Example: a type 2 row with
        ' nrCampoBoletim 50 is removed unless field 50 is linked to type 2; rows at 1000 or above
        ' are kept.
        glbSQL = "DELETE FROM PosicaoCampoRelatorio"
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & " nrCampoBoletim NOT IN "
        glbSQL = glbSQL & "  ( "
        glbSQL = glbSQL & "     SELECT CampoBaseDados.cdCampo"
        glbSQL = glbSQL & "     FROM TipoRelatorio, TipoRelatorioXCampo, CampoBaseDados"
        glbSQL = glbSQL & "     WHERE TipoRelatorio.cdTipoRelatorio = TipoRelatorioXCampo.cdTipoRelatorio"
        glbSQL = glbSQL & "     AND TipoRelatorioXCampo.cdCampo = CampoBaseDados.cdCampo"
        glbSQL = glbSQL & "     AND TipoRelatorio.cdTipoRelatorio = PosicaoCampoRelatorio.cdTipoRelatorio"
        glbSQL = glbSQL & "  )"

        glbSQL = glbSQL & " AND PosicaoCampoRelatorio.cdTipoRelatorio = 2"

        glbSQL = glbSQL & " AND nrCampoBoletim < 1000"

        ' supCommitTrans is called only on this path; every other exit passes through TrataErro,
        ' which logs and sets glbRelatorioCancelado.
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetDB, glbPlataforma)) = 0 Then

            supCommitTrans()

            Exit Sub

        End If

TrataErro:

        FilePrintLine6(locFile, objSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

        glbRelatorioCancelado = True


    End Sub
    ''' <summary>
    ''' Returns True when at least one TipoRelatorioXCampo row matches the report type and field
    ''' pair; a failed query also yields False, so the caller then tries the insert.
    ''' </summary>
    Private Function funExisteTipoRelatorioXCampo(parTipoRelatorio As Short, parCampo As Short) As Boolean

        funExisteTipoRelatorioXCampo = False

        glbSQL = "Select * from TipoRelatorioXCampo "
        glbSQL = glbSQL & " where cdTipoRelatorio = " & Val(parTipoRelatorio)
        glbSQL = glbSQL & " AND cdCampo = " & Val(parCampo)

        If (Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetSnapshot, glbPlataforma, snpWork)) = 0 Then

            If Not snpWork.EOF Then
                funExisteTipoRelatorioXCampo = True
            End If

            ' snpWork is not declared here and is reused by every lookup, so it is closed before
            ' the next call opens it again.
            snpWork.Close()

        End If

    End Function
End Module
