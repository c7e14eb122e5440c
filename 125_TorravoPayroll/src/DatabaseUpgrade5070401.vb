' Upgrades the payroll databases to schema level 5070401 by running a fixed sequence of steps,
' most of which first check whether their table, column or row already exists (through
' AuditaBaseDados, an EOF probe on glbSnapShot, or the two funExiste helpers) and only then issue
' DDL or DML through supCreateRecordset. The steps share module-wide globals: glbSQL holds the
' statement being run, glbSnapShot and snpWork hold query results, locFile receives the text and
' error of each logged failure, and glbRelatorioCancelado is raised when a failure is logged while
' the sequence carries on. Some steps work on the connection in glbDatabase and others on the
' company connection in glbDataBaseEmpresa. Several branch on glbPlataforma to pick DDL syntax and
' to decide whether the DAO TableDefs collection must be refreshed. The version number is stamped
' only after every step has returned without raising a runtime error.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Module DatabaseUpgrade5070401


    ''' <summary>
    ''' Entry point of this upgrade level: runs every step in a fixed order, then stamps version
    ''' 5070401 in two places. A step that merely logs a failed statement does not stop the sequence
    ''' or the stamp; only a raised runtime error does.
    ''' </summary>
    Public Sub AtualizaVersao5070401()

        ' The reference date is loaded first because AtualizaTabelaPeriodoConcessao_5070401 builds
        ' its one-month date window from glbDtRef; this call sits before the error handler, so an
        ' error raised here is not routed to L0.
        glbDtRef = LeDataReferencia()
        ' From here on any runtime error jumps to L0, which skips every remaining step and both
        ' version stamps; failures that supCreateRecordset reports by returning False do not jump
        ' and are handled inside each step.
        On Error GoTo L0

        ' The steps run in this order; the TipoProcesso rows for codes 32 to 34 are inserted
        ' earlier in the sequence than AtualizaTabelaVerbaTipoProcesso5070401 copies verbas under
        ' those same codes.
        Call AtualizaTabelaMotivoAfastamento5070401()
        Call IncluiCampoTabelaCampoBaseDados_5070401()
        ' Works on the glbDatabase connection, unlike most steps below, which target
        ' glbDataBaseEmpresa.
        Call AtualizaTabelaTipoProcesso5070401()
        Call AtualizaTabelaMvtoImportacao()
        Call AtualizaTabelaHistoricoRescisao()
        Call AtualizaTabelaPeriodoConcessao_5070401()
        ' Deletes verba links and old FichaFinanceira rows; it runs after
        ' AtualizaTabelaPeriodoConcessao_5070401 has already read FichaFinanceira for verbas 1060
        ' and 1077, which are not in the deleted list.
        Call ExcluiVerbasnaFicha_5070401()
        Call AtualizaTabelaEmpresaTransporte5070401()
        Call AtualizaTabelaMovtoTransporte5070401()
        ' Copies verbas into process types 32 to 34; it runs after
        ' AtualizaTabelaTipoProcesso5070401 so those process types are already present when the
        ' copy happens.
        Call AtualizaTabelaVerbaTipoProcesso5070401()
        Call IncluiCamposIpreville5070400()
        ' The last schema step; after it returns without a runtime error the version stamps below
        ' are attempted.
        Call CriaTabelaConsultaFichaFinanceira()

        '----Final de CadaVersao---------------------------------------------------------------------
        If supAtualizaVersao(5070401, 5070401) Then
            ' Both stamps must succeed for a normal exit: supAtualizaVersao is tried first, and
            ' AtualizaVersaoEmpresa is called only if it returns True.
            If AtualizaVersaoEmpresa(5070401, 5070401) Then
                ' The only normal way out of the routine; it keeps control from falling into L0.
                Exit Sub
            End If
        End If

' L0 is reached either through a raised runtime error or by falling through when either stamp
' function returned False.
L0:
        ' Shows the current Err translated by supRetornaErroTraduzido in a critical message box;
        ' when L0 was reached by falling through, the message reflects whatever Err holds at that
        ' moment.
        Call MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True when a CampoBaseDados row with the given cdCampo exists, read through the
    ''' snpWork recordset on the glbDatabase connection.
    ''' </summary>
    Public Function funExisteCampoBaseDados(parCdCampo As Short) As Boolean

        ' The code is concatenated as a number, so cdCampo 313 yields "where cdCampo = 313" with
        ' no quotes.
        glbSQL = "Select * from CampoBaseDados "
        glbSQL &= " where cdCampo = " & parCdCampo

        ' If the query cannot be opened the function exits with its default result False, so a
        ' caller treats the field as missing and goes on to attempt the insert.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
            Exit Function
        End If

        ' Any row at all counts as existing; the row contents are not read.
        If Not snpWork.EOF Then
            funExisteCampoBaseDados = True
        Else
            funExisteCampoBaseDados = False
        End If

        ' snpWork is a shared recordset, so this helper must not be called while a caller is still
        ' stepping through snpWork.
        Call snpWork.Close()

    End Function

    ''' <summary>
    ''' Returns True when report type parTipoRelatorio is already linked to field parCampo in
    ''' TipoRelatorioXCampo; it follows the same snpWork pattern as funExisteCampoBaseDados.
    ''' </summary>
    Public Function funExisteTipoRelatorioXCampo(parTipoRelatorio As Short, parCampo As Short) As Boolean

        glbSQL = "Select * from TipoRelatorioXCampo "
        glbSQL &= " where cdTipoRelatorio = " & parTipoRelatorio
        ' Both codes must match, so the pair (2, 313) is found only when that exact combination is
        ' present.
        glbSQL &= " AND cdCampo = " & parCampo

        ' On a failed query the result stays False, which makes the caller attempt the link
        ' insert.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            funExisteTipoRelatorioXCampo = True
        Else
            funExisteTipoRelatorioXCampo = False
        End If

        ' Closes the shared snpWork before returning so the next helper call can reopen it.
        Call snpWork.Close()

    End Function

    ''' <summary>
    ''' Adds four one-character flag columns to HistoricoTempoServico on the company connection,
    ''' each handled on its own, and backfills existing rows with 'N'.
    ''' </summary>
    Public Sub IncluiCamposIpreville5070400()


        ' AuditaBaseDados returning False means the column is not present yet, so the block runs
        ' only on a database that lacks it; on a rerun the whole block is skipped.
        If Not AuditaBaseDados("GP", "HistoricoTempoServico", "inMagisterio", " ", 0) Then
            ' TEXT(1) leaves the new column null on existing rows, which is why the UPDATE below
            ' follows.
            glbSQL = "ALTER TABLE HistoricoTempoServico ADD COLUMN inMagisterio TEXT(1)"
            ' A failed ALTER is written to locFile as the statement plus the error number and
            ' text, and glbRelatorioCancelado is set, but the routine does not stop.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                ' On platform 1 the DAO TableDefs collection is refreshed after a successful
                ' ALTER; here the refresh is called on glbDatabase.
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Only rows still null are set, so values already present are kept; this UPDATE is
            ' attempted whether or not the ALTER above succeeded.
            glbSQL = "UPDATE HistoricoTempoServico SET inMagisterio = 'N' WHERE inMagisterio is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Same guarded add-and-backfill pattern for inSalaAula.
        If Not AuditaBaseDados("GP", "HistoricoTempoServico", "inSalaAula", " ", 0) Then

            glbSQL = "ALTER TABLE HistoricoTempoServico ADD COLUMN inSalaAula TEXT(1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE HistoricoTempoServico SET inSalaAula = 'N' WHERE inSalaAula is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Same guarded add-and-backfill pattern for inRegimeINSS.
        If Not AuditaBaseDados("GP", "HistoricoTempoServico", "inRegimeINSS", " ", 0) Then

            glbSQL = "ALTER TABLE HistoricoTempoServico ADD COLUMN inRegimeINSS TEXT(1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE HistoricoTempoServico SET inRegimeINSS = 'N' WHERE inRegimeINSS is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Same guarded add-and-backfill pattern for inServicoPublico.
        If Not AuditaBaseDados("GP", "HistoricoTempoServico", "inServicoPublico", " ", 0) Then

            glbSQL = "ALTER TABLE HistoricoTempoServico ADD COLUMN inServicoPublico TEXT(1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE HistoricoTempoServico SET inServicoPublico = 'N' WHERE inServicoPublico is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Seeds the verba lists of process types 32, 33 and 34 in the company database by copying
    ''' every verba currently linked to process type 17.
    ''' </summary>
    Public Sub AtualizaTabelaVerbaTipoProcesso5070401()

        ' Only type 32 is probed; if any type 32 row exists, types 33 and 34 are left untouched as
        ' well.
        glbSQL = "Select * from VerbaTipoProcesso where cdTipoProcesso = 32"
        ' The result of this query is read from glbSnapShot; a failure is logged and the EOF test
        ' below still runs.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' Worked example: if type 17 lists verbas 10 and 20 and type 32 lists none, the three
        ' INSERT ... SELECT statements add six rows (32,10), (32,20), (33,10), (33,20), (34,10),
        ' (34,20). If type 17 has no rows nothing is inserted, and a later run will probe and try
        ' again.
        If glbSnapShot.EOF Then
            glbSQL = "Insert into VerbaTipoProcesso (cdTipoProcesso, cdVerba)"
            ' The constant 32 is selected as the process type, so each row inserted keeps the
            ' cdVerba from the type 17 row and receives the new type.
            glbSQL &= " Select 32 as cdTipoProcesso, cdVerba from verbatipoprocesso where cdTipoProcesso = 17"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Insert into VerbaTipoProcesso (cdTipoProcesso, cdVerba)"
            glbSQL &= " Select 33 as cdTipoProcesso, cdVerba from verbatipoprocesso where cdTipoProcesso = 17"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "Insert into VerbaTipoProcesso (cdTipoProcesso, cdVerba)"
            glbSQL &= " Select 34 as cdTipoProcesso, cdVerba from verbatipoprocesso where cdTipoProcesso = 17"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' glbSnapShot is closed after the inserts, whether or not the probe found rows.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Registers process types 32, 33 and 34 with their descriptions in TipoProcesso on the
    ''' glbDatabase connection when code 32 is absent.
    ''' </summary>
    Public Sub AtualizaTabelaTipoProcesso5070401()

        glbSQL = "Select * from TipoProcesso where cdTipoProcesso = 32"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' As in the verba copy, the presence of code 32 alone decides whether all three rows are
        ' inserted.
        If glbSnapShot.EOF Then
            glbSQL = "INSERT INTO TipoProcesso (cdTipoProcesso,dsTipoProcesso) "
            glbSQL &= " VALUES(32,'Mvto Fixo Automático(Férias)')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO TipoProcesso (cdTipoProcesso,dsTipoProcesso) "
            glbSQL &= " VALUES(33,'Mvto Fixo Automático(13º Slr)')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO TipoProcesso (cdTipoProcesso,dsTipoProcesso) "
            glbSQL &= " VALUES(34,'Mvto Fixo Automático(Rescisão)')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Closes the probe recordset opened above so glbSnapShot is free for the next step.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Adds data-dictionary entries to CampoBaseDados for new Dirf fields and for acquisition and
    ''' concession dates, then links six fields to report type 2 in TipoRelatorioXCampo.
    ''' </summary>
    Public Sub IncluiCampoTabelaCampoBaseDados_5070401()

        glbSQL = "Select * from CampoBaseDados "
        glbSQL &= " where cdCampo = 304"

        ' The probe on field 304 is the single guard for the whole block of fields 304 to 312.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        ' When 304 is missing all nine inserts are attempted; when 304 exists none of 305 to 312
        ' are checked or inserted.
        If glbSnapShot.EOF Then

            ' Inserindo os novos campos da tabela DIRF

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(304,'Tipo Declarante','GP','Dirf','Tipo Declarante','N',1,0,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            ' Fields 305 to 312 share the same layout with nrTamanho 15 and nrDecimais 2.
            glbSQL &= " VALUES(305,'Cont.Previdência Oficial','GP','Dirf','Cont.Previdência Oficial','N',15,2,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(306,'Cont.Prev.Privada - FAPI','GP','Dirf','Cont.Prev.Privada - FAPI','N',15,2,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(307,'Pensão Alimentícia','GP','Dirf','Pensão Alimentícia','N',15,2,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(308,'Dependentes','GP','Dirf','Dependentes','N',15,2,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(309,'Dependentes 13°','GP','Dirf','Dependentes','N',15,2,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(310,'Cont.Previdência Oficial 13°','GP','Dirf','Cont.Previdência Oficial 13°','N',15,2,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(311,'Cont.Prev.Privada - FAPI 13°','GP','Dirf','Cont.Prev.Privada - FAPI 13°','N',15,2,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(312,'Pensão Alimentícia 13°','GP','Dirf','Pensão Alimentícia 13°','N',15,2,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' The probe for 304 is closed here; the following checks use funExisteCampoBaseDados,
        ' which reads through snpWork instead of glbSnapShot.
        glbSnapShot.Close()

        ' Fields 313 to 316 are each checked on their own, so a run where some of them already
        ' exist inserts only the missing ones.
        If funExisteCampoBaseDados(313) = False Then
            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            ' tpCampo 'D' with size 10 maps field 313 onto column DtInicioPeriodo of
            ' PeriodoAquisicao.
            glbSQL &= " VALUES(313,'Data Início Aquisição Férias','GP','PeriodoAquisicao','DtInicioPeriodo','D',10,0,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If funExisteCampoBaseDados(314) = False Then
            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            ' Field 314 maps onto DtFimPeriodo of the same table.
            glbSQL &= " VALUES(314,'Data Fim Aquisição Férias','GP','PeriodoAquisicao','DtFimPeriodo','D',10,0,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If funExisteCampoBaseDados(315) = False Then
            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            ' Fields 315 and 316 map onto DtInicioConcessao and DtFimConcessao of
            ' PeriodoConcessao.
            glbSQL &= " VALUES(315,'Data Início Concessão Férias','GP','PeriodoConcessao','DtInicioConcessao','D',10,0,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If funExisteCampoBaseDados(316) = False Then
            glbSQL = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
            glbSQL &= " VALUES(316,'Data Fim Concessão Férias','GP','PeriodoConcessao','DtFimConcessao','D',10,0,0,' ',' ','N',0,0)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' Each report link is checked by its own (report type, field) pair, so the six links for
        ' report type 2 (fields 123, 124 and 313 to 316) are inserted independently.
        If funExisteTipoRelatorioXCampo(2, 123) = False Then
            ' The leading space in the statement text has no effect on the insert.
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,123)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If funExisteTipoRelatorioXCampo(2, 124) = False Then
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,124)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If funExisteTipoRelatorioXCampo(2, 313) = False Then
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,313)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If funExisteTipoRelatorioXCampo(2, 314) = False Then
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,314)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If funExisteTipoRelatorioXCampo(2, 315) = False Then
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,315)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If funExisteTipoRelatorioXCampo(2, 316) = False Then
            glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) values (2,316)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the inInterrompeFerias flag to MotivoAfastamento, choosing the company database when
    ''' the table exists there and otherwise the glbDatabase connection.
    ''' </summary>
    Public Sub AtualizaTabelaMotivoAfastamento5070401()

        ' A blank column name makes AuditaBaseDados check for the table itself, which decides
        ' which connection receives the ALTER.
        If AuditaBaseDados("GP", "MotivoAfastamento", " ", " ", 0) Then

            If Not AuditaBaseDados("GP", "MotivoAfastamento", "inInterrompeFerias", " ", 0) Then

                glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inInterrompeFerias TEXT (1)"
                ' Option value 0 is passed here where most other steps pass 128.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    ' A failed ALTER stops this routine, so the backfill UPDATE is not attempted.
                    Exit Sub
                Else
                    glbSQL = "UPDATE MotivoAfastamento set inInterrompeFerias = 'N'"
                    glbSQL &= " where inInterrompeFerias is null"
                    ' A failed backfill takes the empty branch: nothing is logged and
                    ' glbRelatorioCancelado is left unchanged.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

                    End If
                End If

            End If
        Else
            ' The "GPG" audit checks the column on the other database, and the ALTER and UPDATE
            ' below run through glbDatabase instead of the company connection.
            If Not AuditaBaseDados("GPG", "MotivoAfastamento", "inInterrompeFerias", " ", 0) Then

                glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inInterrompeFerias TEXT (1)"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    glbSQL = "UPDATE MotivoAfastamento set inInterrompeFerias = 'N'"
                    glbSQL &= " where inInterrompeFerias is null"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then

                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates two tables used by movement import blocking when they are missing, gives each a
    ''' primary key, seeds the limits table, and adds blocking flags to MotivoAfastamento and
    ''' Ausencia.
    ''' </summary>
    Private Sub AtualizaTabelaMvtoImportacao()

        ' An empty column argument makes this a table-existence check, so the create, key and seed
        ' steps run only when the table is absent.
        If Not AuditaBaseDados("GP", "ImportacaoParLimitesBloqueio", "", " ", 0) Then

            'nrLimiteBloqueioFalta,nrLimiteBloqueioAfast

            If glbPlataforma = 2 Then

                ' Platform 2 gets SMALLINT NOT NULL columns; other platforms get INTEGER columns
                ' without NOT NULL.
                glbSQL = "CREATE TABLE IMPORTACAOPARLIMITESBLOQUEIO ("
                glbSQL &= "nrLimiteBloqueioFalta SMALLINT NOT NULL,"
                glbSQL &= "nrLimiteBloqueioAfast SMALLINT NOT NULL"
                glbSQL &= ")"

            Else

                glbSQL = "CREATE TABLE IMPORTACAOPARLIMITESBLOQUEIO ("
                glbSQL &= "nrLimiteBloqueioFalta INTEGER,"
                glbSQL &= "nrLimiteBloqueioAfast INTEGER"
                glbSQL &= ")"

            End If

            ' The create statement runs on the company connection; a failure is logged and the key
            ' step is still attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    ' On platform 1 the code waits 200 through supDelay before refreshing
                    ' TableDefs so the new table is seen by the following statements.
                    Call supDelay(200)
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' supTrataDependenciaTabela is called with mode 2 on the new table before the key is
            ' added; a False result is logged as a failure to drop the table's indexes.
            If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "IMPORTACAOPARLIMITESBLOQUEIO", "", 2) = False Then
                FilePrintLine6(locFile, "Erro ao excluir índices da tabela Importação limites Bloqueio")
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The key is written in three syntaxes: a clustered constraint added WITH NOCHECK on
            ' platform 2, a CREATE INDEX ... WITH PRIMARY on platform 1, and a plain ADD PRIMARY
            ' KEY elsewhere.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ImportacaoParLimitesBloqueio WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ImpMvto PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(nrLimiteBloqueioFalta,nrLimiteBloqueioAfast)"
            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey_ImpMvto ON ImportacaoParLimitesBloqueio"
                glbSQL = glbSQL & "(nrLimiteBloqueioFalta,nrLimiteBloqueioAfast) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE ImportacaoParLimitesBloqueio ADD PRIMARY KEY (nrLimiteBloqueioFalta,nrLimiteBloqueioAfast)"
            End If

            ' Key creation passes option 512, unlike the create and insert statements around it.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    Call supDelay(200)
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The seed row (0,0) is inserted only inside the creation block, so a rerun does not
            ' add a second row; with both columns in the primary key a second (0,0) would be
            ' refused anyway.
            glbSQL = " INSERT INTO ImportacaoParLimitesBloqueio (nrLimiteBloqueioFalta, nrLimiteBloqueioAfast)"
            glbSQL &= " values (0,0)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' The verba list table is created the same way but with a single cdVerba column and no
        ' seed row.
        If Not AuditaBaseDados("GP", "ImportacaoVerbasProcBloqueio", "", " ", 0) Then

            'cdVerba 

            If glbPlataforma = 2 Then

                ' Platform 2 declares cdVerba SMALLINT NOT NULL so it can carry the primary key;
                ' other platforms use INTEGER.
                glbSQL = "CREATE TABLE IMPORTACAOVERBASPROCBLOQUEIO ("
                glbSQL &= "cdVerba SMALLINT NOT NULL"
                glbSQL &= ")"

            Else

                glbSQL = "CREATE TABLE IMPORTACAOVERBASPROCBLOQUEIO ("
                glbSQL &= "cdVerba INTEGER"
                glbSQL &= ")"

            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    Call supDelay(200)
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' Same index handling as for the limits table, with its own log message.
            If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "IMPORTACAOVERBASPROCBLOQUEIO", "", 2) = False Then
                FilePrintLine6(locFile, "Erro ao excluir índices da tabela Importação Verbas Participa Bloqueio")
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' cdVerba alone forms the key, so each verba can appear at most once in the table.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ImportacaoVerbasProcBloqueio WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_Imp_VerbasBloqueio PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdVerba)"
            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey_Imp_VerbasBloqueio ON ImportacaoVerbasProcBloqueio"
                glbSQL = glbSQL & "(cdVerba) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE ImportacaoVerbasProcBloqueio ADD PRIMARY KEY (cdVerba)"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    Call supDelay(200)
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

        ' The company database is checked for MotivoAfastamento first, as in
        ' AtualizaTabelaMotivoAfastamento5070401, to choose where inBloqueioMvtoAfast is added.
        If AuditaBaseDados("GP", "MotivoAfastamento", " ", " ", 0) Then

            ' This column check passes "A" and 1 as the last two arguments instead of the blank
            ' and 0 used elsewhere in the file.
            If Not AuditaBaseDados("GP", "MotivoAfastamento", "inBloqueioMvtoAfast", "A", 1) Then

                glbSQL = "ALTER TABLE motivoafastamento " & _
                         "ADD COLUMN inBloqueioMvtoAfast text(1)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                ' The backfill runs even when the ALTER above failed, and then fails and is logged
                ' in turn.
                glbSQL = "UPDATE MotivoAfastamento set inBloqueioMvtoAfast = 'N'"
                glbSQL = glbSQL & " where inBloqueioMvtoAfast is null"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If

        Else

            ' Fallback branch: the column is checked with "GPG" and added through glbDatabase.
            If Not AuditaBaseDados("GPG", "MotivoAfastamento", "inBloqueioMvtoAfast", "A", 1) Then

                glbSQL = "ALTER TABLE motivoafastamento " & _
                         "ADD COLUMN inBloqueioMvtoAfast text(1)"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                glbSQL = "UPDATE MotivoAfastamento set inBloqueioMvtoAfast = 'N'"
                glbSQL = glbSQL & " where inBloqueioMvtoAfast is null"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If

        End If

        ' Ausencia gets inBloqueioMvtoFalta on the company connection with no check for the table
        ' itself.
        If Not AuditaBaseDados("GP", "Ausencia", "inBloqueioMvtoFalta", "A", 1) Then

            glbSQL = "ALTER TABLE Ausencia ADD COLUMN inBloqueioMvtoFalta text(1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The TableDefs refresh here runs on platform 1 whether or not the ALTER succeeded.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Existing absences are set to 'N'; rows that already hold a value are left as they
            ' are.
            glbSQL = "UPDATE Ausencia set inBloqueioMvtoFalta = 'N'"
            glbSQL = glbSQL & " where inBloqueioMvtoFalta is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds a SMALLINT cdVerbaDesconto column to EmpresaTransporte and sets it to 0 on existing
    ''' rows.
    ''' </summary>
    Public Sub AtualizaTabelaEmpresaTransporte5070401()

        If Not AuditaBaseDados("GP", "EmpresaTransporte", "cdVerbaDesconto", " ", 0) Then
            glbSQL = "ALTER TABLE EmpresaTransporte ADD COLUMN cdVerbaDesconto SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' Exiting on a failed ALTER keeps the UPDATE from running against a column that
                ' does not exist.
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                ' Null values become 0 so existing rows end up with a number in the new column.
                glbSQL = "UPDATE EmpresaTransporte set cdVerbaDesconto = 0"
                glbSQL = glbSQL & " where cdVerbaDesconto is null"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    ' A failed backfill is logged and ends the routine; the refresh below runs
                    ' only after a successful UPDATE.
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        Call glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same add-and-backfill-with-0 change to MovimentoTransporte.
    ''' </summary>
    Public Sub AtualizaTabelaMovtoTransporte5070401()

        If Not AuditaBaseDados("GP", "MovimentoTransporte", "cdVerbaDesconto", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoTransporte ADD COLUMN cdVerbaDesconto SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                ' Backfills 0 only where the new column is still null.
                glbSQL = "UPDATE MovimentoTransporte set cdVerbaDesconto = 0"
                glbSQL = glbSQL & " where cdVerbaDesconto is null"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    If glbPlataforma = 1 Then
                        Call glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes thirteen verba codes from every process type and deletes FichaFinanceira entries for
    ''' those codes dated before the cutoff in the queries.
    ''' </summary>
    Public Sub ExcluiVerbasnaFicha_5070401()

        ' The list holds thirteen codes, 1315 to 1323 and 1221 to 1224; the same list is repeated
        ' in the probe and delete below and must stay in step with them.
        glbSQL = "Delete * from VerbaTipoProcesso"
        glbSQL &= " where cdVerba in(1315,1316,1317,1318,1319,1320,1321,1322,1323,1221,1222,1223,1224)"

        ' A failed delete ends the routine silently, without a log entry or the cancel flag.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If

        ' The TOP 1 probe only needs to know whether at least one matching row exists, so the
        ' delete below is skipped when there is nothing to remove.
        glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
        glbSQL &= " and cdVerba in(1315,1316,1317,1318,1319,1320,1321,1322,1323,1221,1222,1223,1224)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            Exit Sub
        End If

        ' With no matching rows the probe is closed and the routine ends before issuing the
        ' delete.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Sub
        End If

        ' The probe must be closed before the delete reuses glbSQL and the connection.
        glbSnapShot.Close()

        ' The delete uses the same date and verba filter as the probe, so it removes exactly the
        ' rows the probe found.
        glbSQL = "delete * from FichaFinanceira"
        glbSQL &= " where dtCompetencia < #01/01/2005#"
        glbSQL &= " and cdVerba in(1315,1316,1317,1318,1319,1320,1321,1322,1323,1221,1222,1223,1224)"


        ' The delete result is not checked: a failure is neither logged nor flagged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Adds the SMALLINT flag inSemPagtoFer13s to HistoricoRescisao and sets it to 0 on existing
    ''' rows.
    ''' </summary>
    Public Sub AtualizaTabelaHistoricoRescisao()

        If Not AuditaBaseDados("GP", "HistoricoRescisao", "inSemPagtoFer13s", " ", 0) Then

            ' The ALTER runs on the company connection, while the refresh below on platform 1 is
            ' called on glbDatabase.
            glbSQL = "ALTER TABLE HistoricoRescisao ADD COLUMN inSemPagtoFer13s  SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' A failed ALTER ends the routine so the backfill is not attempted.
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' The backfill result is ignored, and the refresh after it runs either way.
            glbSQL = "UPDATE HistoricoRescisao set inSemPagtoFer13s  = 0"
            glbSQL = glbSQL & " where inSemPagtoFer13s  is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If

            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If


        End If


    End Sub

    ''' <summary>
    ''' Adds inTipoPeriodo to PeriodoConcessao with default 'F', then adds inTipoPeriodoAuxTemp and
    ''' marks with 'A' concession periods in the reference month whose payroll entry carries verba
    ''' 1077.
    ''' </summary>
    Public Sub AtualizaTabelaPeriodoConcessao_5070401()

        ' The whole routine, including the marking pass, runs only while inTipoPeriodo is missing,
        ' so a successful run is not repeated.
        If Not AuditaBaseDados("GP", "PeriodoConcessao", "inTipoPeriodo", " ", 0) Then

            glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN inTipoPeriodo TEXT(1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    Call glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                ' Existing periods get 'F'; any failure from here on is logged and ends the
                ' routine.
                glbSQL = "UPDATE PeriodoConcessao set inTipoPeriodo = 'F'"
                glbSQL = glbSQL & " where inTipoPeriodo is null"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                Else
                    'Vai buscar períodos que são abono
                    glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN inTipoPeriodoAuxTemp TEXT(1)"
                    ' The helper column is created inside the same guard, so it is added only once
                    ' together with inTipoPeriodo.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        FilePrintLine6(locFile, glbSQL)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        Exit Sub
                    Else
                        If glbPlataforma = 1 Then
                            Call glbDataBaseEmpresa.TableDefs.Refresh()
                        End If
                        glbSQL = "select * from PeriodoConcessao"
                        ' The window runs from glbDtRef to one day before glbDtRef plus one month;
                        ' with glbDtRef on the 1st of a 30-day month it covers the 1st to the
                        ' 30th, and with glbDtRef on the 15th it covers the 15th to the 14th of
                        ' the next month. A period is selected when either its start or its end
                        ' falls in that window.
                        glbSQL = glbSQL & " where (dtInicioConcessao between #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " or dtFimConcessao between #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
                        ' Only periods with InTipoConcessao 'N' are considered; the parentheses
                        ' keep this filter applied to both date conditions.
                        glbSQL = glbSQL & " and InTipoConcessao = 'N'"
                        ' Periods are read into snpWork because glbSnapShot is reused for each
                        ' per-period lookup inside the loop.
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
                            FilePrintLine6(locFile, glbSQL)
                            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                            Exit Sub
                        Else
                            ' For each selected period the matching payroll entries are looked up
                            ' and the period is marked when verba 1077 is found; an error inside
                            ' the loop exits at once.
                            Do While Not snpWork.EOF
                                glbSQL = "Select * from FichaFinanceira"
                                glbSQL = glbSQL & " where cdMatricula = " & snpWork("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & snpWork("Sqcontrato").Value
                                ' The competence literal is built by prefixing "01/" to the month
                                ' and year of the concession start.
                                glbSQL = glbSQL & " and dtCompetencia = #01/" & Format6(snpWork("dtInicioConcessao").Value, "mm/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and tpCalculo = 3"
                                ' sqHabilitacao is matched against the period's nrPeriodo, and
                                ' tpCalculo 3 restricts the lookup to that calculation type.
                                glbSQL = glbSQL & " and sqHabilitacao =" & snpWork("nrPeriodo").Value
                                glbSQL = glbSQL & " and cdVerba in(1060,1077)"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                                    FilePrintLine6(locFile, glbSQL)
                                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                                    glbRelatorioCancelado = True
                                    Exit Sub
                                Else
                                    ' Only the first returned row is inspected, so when both 1060
                                    ' and 1077 are present the outcome depends on which row the
                                    ' query returns first.
                                    If glbSnapShot.EOF = False Then
                                        If glbSnapShot("cdVerba").Value = 1077 Then
                                            glbSQL = "update PeriodoConcessao set inTipoPeriodoAuxTemp = 'A'"
                                            glbSQL = glbSQL & " where cdMatricula = " & snpWork("cdMatricula").Value
                                            glbSQL = glbSQL & " and sqContrato = " & snpWork("Sqcontrato").Value
                                            glbSQL = glbSQL & " and nrPeriodo = " & snpWork("nrPeriodo").Value
                                            ' The period is identified by matrícula, contract,
                                            ' period number and both start dates, so only the row
                                            ' being processed is marked.
                                            glbSQL = glbSQL & " and dtInicioPeriodo =#" & Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " and dtInicioConcessao =#" & Format6(snpWork("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"

                                            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                                FilePrintLine6(locFile, glbSQL)
                                                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                                                glbRelatorioCancelado = True
                                                Exit Sub
                                            End If

                                        End If
                                    End If
                                    ' glbSnapShot is closed once per pass before the next period's
                                    ' lookup reopens it.
                                    glbSnapShot.Close()
                                End If
                                ' Advancing snpWork only after the lookup and update keeps the
                                ' field values read above valid for this pass.
                                Call snpWork.MoveNext()
                            Loop
                            Call snpWork.Close()
                        End If
                    End If

                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates ConsultaFichaFinanceira in the company database with a five-column primary key when
    ''' the table does not exist.
    ''' </summary>
    Public Sub CriaTabelaConsultaFichaFinanceira()

        ' The blank column argument makes this a table-existence check, so nothing is altered on a
        ' database that already has the table.
        If Not AuditaBaseDados("GP", "ConsultaFichaFinanceira", " ", " ", 0) Then

            ' Platform 2 declares the five key columns NOT NULL and uses SMALLINT, FLOAT and
            ' VARCHAR; other platforms use INTEGER, DOUBLE and TEXT.
            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE ConsultaFichaFinanceira ("
                glbSQL &= "cdUsuario SMALLINT NOT NULL,"
                glbSQL &= "inModulo VARCHAR(30) NOT NULL,"
                glbSQL &= "cdMatricula FLOAT NOT NULL,"
                glbSQL &= "sqContrato SMALLINT NOT NULL,"
                glbSQL &= "tpCalculo SMALLINT NOT NULL,"
                glbSQL &= "SqHabilitacao SMALLINT,"
                glbSQL &= "inTodasMatriculas VARCHAR(1))"

            Else

                glbSQL = "CREATE TABLE ConsultaFichaFinanceira ("
                glbSQL &= "cdUsuario INTEGER,"
                glbSQL &= "inModulo TEXT(30),"
                glbSQL &= "cdMatricula DOUBLE,"
                glbSQL &= "sqContrato INTEGER,"
                glbSQL &= "tpCalculo INTEGER,"
                glbSQL &= "SqHabilitacao INTEGER,"
                glbSQL &= "inTodasMatriculas TEXT(1))"

            End If

            ' A failed create is logged but the key step is still attempted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' The key spans cdUsuario, inModulo, cdMatricula, sqContrato and tpCalculo, so one
            ' user and module can hold only one row per matrícula, contract and calculation type;
            ' SqHabilitacao and inTodasMatriculas are outside the key.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE  ConsultaFichaFinanceira WITH NOCHECK ADD"
                glbSQL &= " CONSTRAINT PK_ConsultaFichaFinanceira PRIMARY KEY CLUSTERED "
                glbSQL &= "(cdUsuario,inModulo,cdMatricula,sqContrato,tpCalculo)"
                glbSQL &= " ON [PRIMARY]"
            ElseIf glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON  ConsultaFichaFinanceira "
                glbSQL &= "(cdUsuario,inModulo,cdMatricula,sqContrato,tpCalculo) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE ConsultaFichaFinanceira ADD PRIMARY KEY (cdUsuario,inModulo,cdMatricula,sqContrato,tpCalculo)"
            End If

            ' The key statement is sent with option 512, as in the import tables above; on failure
            ' it is logged and the routine ends.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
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
