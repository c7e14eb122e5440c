' Upgrades a payroll database to schema version 5180104, with AtualizaVersao5180104 as the entry
' point that calls the other routines in a fixed order. Each step first probes the schema or data
' before issuing DDL or DML through supExecutaSQL or supCreateRecordset, so a rerun skips finished
' work. The probes are AuditaBaseDados_AuditaDB, supExisteSQL, sys.objects or a marker row. Steps
' share the global glbSQL, the last statement built, so error paths can write it with the Err
' details to locFile. Many helpers log and swallow their own failures. An error raised up to the
' entry point, a False from Atualiza_eSocial or a failed version record rolls the work back and
' sets glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Module SchemaVersionUpgrader

    ''' <summary>
    ''' Shared instance whose populaCamposObrigatoriosPessoa is called from AtualizaVersao5180104
    ''' after the eSocial field updates.
    ''' </summary>
    Dim gblCampoObrigPessoa As New clsCampoObrigPessoa

    ''' <summary>
    ''' Steps run strictly in the order listed. The version number is written only after every step
    ''' has returned, and the commit happens only if both version records succeed.
    ''' </summary>
    Sub AtualizaVersao5180104()

        Dim bVersaoAtualizada As Boolean
        Dim objTriggerVersao As clsTriggerTCE_DB
        ' Runs before On Error and supBeginTrans, so glbDtRef is set outside the transaction.
        glbDtRef = LeDataReferencia()

        ' From here any runtime error jumps to ErrorHandler and rolls back. This includes the
        ' Err.Raise in zzzThrowErr reached through CriarColunaFilaeSocial.
        On Error GoTo ErrorHandler

        supBeginTrans()

        Dim bAtualizaEsocialVersao0201 As New clsNotificador
        Dim oAtualizador As New clseSocialAtualiza
        ' A False result from the eSocial 02.04.00 update is treated like a runtime error:
        ' rollback and cancellation flag.
        If oAtualizador.Atualiza_eSocial(bAtualizaEsocialVersao0201, "02.04.00") = False Then
            GoTo ErrorHandler
        End If

        'Starta tabela nova do esocial da 02.04.00 e 02.04.01
        Dim esocialEstrutura As New clseSocialEstrutura
        ' Both layout versions 02.04.00 and 02.04.01 must populate. On failure glbSQL and the Err
        ' details are logged and the routine returns before any version is recorded.
        If esocialEstrutura.PopulaTabela("02.04.00") = False Then
            subTrataErro()
            Exit Sub
        End If
        If esocialEstrutura.PopulaTabela("02.04.01") = False Then
            subTrataErro()
            Exit Sub
        End If

        ' Picks and runs a trigger update that depends on the company's state code; see
        ' VI_Atualiza_TCE.
        VI_Atualiza_TCE()

        VI_eSocial_tpProv()
        VI_eSocial_ORDENACAO()
        gblCampoObrigPessoa.populaCamposObrigatoriosPessoa()

        ' The sequence and the two eSocial_Fila columns each check for existence first, so on a
        ' database already at this schema these calls change nothing.
        CriaSequence_IdEventoEsocial()


        CriaColuna_CHAVE_EVENTO_5180104()

        CriaColuna_HASH_5180104()

        VI_AtualizaDadosExtincaoAtoLegal()

        VI_AtualizaVerba1377()

        CriarColunaFilaeSocial()

        'Remove os campos da verba - Eles estão duplicados no relacionamento VerbaeSocial
        RemoveCamposVerbaeSocial20401()

        'destravando as insercao na tabela ProcessoAdmJud para omitir o erro de conversao para INT do campo IdVara
        Atualiza_ProcessoAdmJud()

        ' The log table can be missing, in the old layout or in the new one, and each case is
        ' handled differently.
        VI_Reestruturacao_eSocial_Extrator_Log()

        VI_AdicionaParametrosExtrator()

        Cria_CONFIG_CC_FEBRABAN()

        'Aqui você deve escolher um tipo de trigger a ser executada
        objTriggerVersao = New clsTriggerSIOPE_Versao()

        ' Unlike VI_Atualiza_TCE, this trigger class is fixed and does not depend on the company's
        ' state.
        Call objTriggerVersao.AtualizaVersao()

        ' Inclui versao na relacao somente depois de executar tudo sem erro
        bVersaoAtualizada = supAtualizaVersao(5180104, 5180104)
        If bVersaoAtualizada Then
            'Atualiza versao da Empresa
            bVersaoAtualizada = AtualizaVersaoEmpresa(5180104, 5180104)
        End If

        If bVersaoAtualizada Then
            supCommitTrans()
        Else
            supRollback()
            glbRelatorioCancelado = True
        End If

        Exit Sub

' Reached by On Error or by the explicit GoTo after Atualiza_eSocial. It undoes the transaction
' and flags the run as cancelled through glbRelatorioCancelado.
ErrorHandler:
        supRollback()
        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Creates CONFIG_CC_FEBRABAN when the "GP" check reports it absent. The table has an identity
    ''' ID as clustered key, two required integer codes and an optional 4-character CD_OPERACAO.
    ''' Unlike the eSocial tables, it is created on the company connection through
    ''' supCreateRecordset with a direct ODBC recordset type.
    ''' </summary>
    Private Sub Cria_CONFIG_CC_FEBRABAN()

        If Not AuditaBaseDados_AuditaDB("GP", "CONFIG_CC_FEBRABAN", " ", " ", 0) Then
            glbSQL = " CREATE TABLE [dbo].[CONFIG_CC_FEBRABAN]("
            glbSQL = glbSQL & "  [ID] [bigint] IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  [CD_BANCO] [int] NOT NULL, "
            glbSQL = glbSQL & "  [CD_TIPO_CONTA_CORRENTE] [int] NOT NULL, "
            glbSQL = glbSQL & "  [CD_OPERACAO] [VARCHAR](4),"
            glbSQL = glbSQL & " CONSTRAINT [PK_CONFIG_CC_FEBRABAN] PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "( "
            glbSQL = glbSQL & "  [ID] ASC "
            glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]) "
            supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCDireto, glbPlataforma)
        End If

    End Sub


    ''' <summary>
    ''' Builds the current layout of eSocial_Extrator_Log, with Callsite and Exception and no Thread
    ''' or Application column. TabelaESocialLogEstaNaVersaoAntiga reports this layout as not old. It
    ''' is used both for a fresh database and right after the old table is dropped.
    ''' </summary>
    Private Sub CriaTabela_eSocial_Extrator_Log()
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "", "", 0) Then

            glbSQL = " CREATE TABLE eSocial_Extrator_Log ( "

            glbSQL = glbSQL & " Id int IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & " Logged datetime NOT NULL, "
            glbSQL = glbSQL & " Level nvarchar(50) NOT NULL, "
            glbSQL = glbSQL & " Message nvarchar(max) NOT NULL, "
            glbSQL = glbSQL & " ServerName nvarchar(max) NULL, "
            glbSQL = glbSQL & " Logger nvarchar(250) NULL, "
            glbSQL = glbSQL & " Callsite nvarchar(max) NULL, "
            glbSQL = glbSQL & " Exception nvarchar(max) NULL,"
            glbSQL = glbSQL & " PRIMARY KEY(Id) "
            glbSQL = glbSQL & " ) "
            supExecutaSQL(glbSQL, 0, glbDataBaseODBC)
        End If
    End Sub

    ''' <summary>
    ''' Creates the key/value table eSocial_Parametros_Extrator, keyed on Chave, if it is absent.
    ''' Any exception is written to locFile together with glbSQL and swallowed, so the upgrade goes
    ''' on without the table.
    ''' </summary>
    Private Sub VI_AdicionaParametrosExtrator()
        Try

            If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Parametros_Extrator", "", "", 0) Then

                glbSQL = " CREATE TABLE eSocial_Parametros_Extrator( "
                glbSQL = glbSQL & " Chave varchar(200) NOT NULL, "
                glbSQL = glbSQL & " Valor varchar(max) NOT NULL, "
                glbSQL = glbSQL & " Observacao varchar(max) NULL, "
                glbSQL = glbSQL & " CONSTRAINT PK_Chave PRIMARY KEY CLUSTERED(Chave)  "
                glbSQL = glbSQL & " ) "
                supExecutaSQL(glbSQL, 0, glbDataBaseODBC)
            End If

        Catch ex As Exception
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' There are three outcomes. A missing table is created, a table in the old layout is dropped
    ''' and recreated, and a table in any other layout is left untouched.
    ''' </summary>
    Private Sub VI_Reestruturacao_eSocial_Extrator_Log()

        'Sabe-se que há alterações em duas ocasiões: adição e exclusão de colunas acerca do log
        'Nesta primeira versão o script de reestruturação dropa a tabela e recria
        'Em versões futuras, o script de reestruturação irá adicionar/remover colunas e adaptar os valores existentes da tabela para atender os requisitos das colunas
        Try
            If AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "", "", 0) Then
                If TabelaESocialLogEstaNaVersaoAntiga() = True Then ReestruturarTabelaESocialLog()
            Else
                CriaTabela_eSocial_Extrator_Log()
            End If

        Catch ex As Exception
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' DROP discards every existing log row. The existence recheck keeps DROP from running when the
    ''' table is already gone.
    ''' </summary>
    Private Sub ReestruturarTabelaESocialLog()
        If AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "", "", 0) Then
            glbSQL = " DROP TABLE eSocial_Extrator_Log "
            supExecutaSQL(glbSQL, 0, glbDataBaseODBC)
            CriaTabela_eSocial_Extrator_Log()
        End If
    End Sub

    ''' <summary>
    ''' The result starts as True, so a missing table reads as old. When the table exists, the
    ''' result is True only if Thread exists and neither Callsite nor Application does. For example,
    ''' with Thread and Callsite both present, ColunasDeOrigem is False and the table is kept.
    ''' </summary>
    Private Function TabelaESocialLogEstaNaVersaoAntiga() As Boolean
        TabelaESocialLogEstaNaVersaoAntiga = True
        Dim ColunasDeOrigem As Boolean

        If AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "", "", 0) Then
            ColunasDeOrigem = (AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "Thread", "", 0) And
                              Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "Callsite", "", 0) And
                              Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "Application", "", 0))
            If ColunasDeOrigem = True Then
                'Se as colunas de origens existem e as colunas finais não, neste caso está na versão antiga
                TabelaESocialLogEstaNaVersaoAntiga = True
            Else
                'Nas outras 3 possibilidades restantes, está na versão nova
                TabelaESocialLogEstaNaVersaoAntiga = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Chooses the trigger class from the company's state code. SP, ES, PE, PR and RS have their
    ''' own classes, and SC uses clsTriggerFENRETEC_Versao. Any other value, including no state
    ''' found, falls to clsTriggerTCE_DBClass.
    ''' </summary>
    Private Sub VI_Atualiza_TCE()
        Dim objTriggerVersao As clsTriggerTCE_DB
        Dim sufUF As String

        sufUF = RetornaSiglaUFEmpresa()

        Select Case sufUF
            Case "SP"
                objTriggerVersao = New clsTriggerTCESP_Versao()
            Case "ES"
                objTriggerVersao = New clsTriggerTCEES_Versao()
            Case "PE"
                objTriggerVersao = New clsTriggerTCEPE_Versao()
            Case "PR"
                objTriggerVersao = New clsTriggerTCEPR_Versao()
            Case "SC"
                objTriggerVersao = New clsTriggerFENRETEC_Versao()
            Case "RS"
                objTriggerVersao = New clsTriggerTCERS_Versao()
            Case Else
                objTriggerVersao = New clsTriggerTCE_DBClass()
        End Select

        Call objTriggerVersao.AtualizaVersao()
        objTriggerVersao = Nothing

    End Sub

    ''' <summary>
    ''' Reads the first Empresa/Filial row from the company database and looks up its cdPais and
    ''' cdUF in UnidadeFederacao on glbDatabase. It returns that row's sgUF. When either query finds
    ''' nothing, the function returns Nothing.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String
        Dim snpEmpresa As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDAO, glbPlataforma, snpEmpresa) = True Then
            If snpEmpresa.EOF = False Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                ' cdPais and cdUF are concatenated without quotes, so they act as numeric literals
                ' in the WHERE clause.
                glbSQL = glbSQL & " WHERE cdPais = " & snpEmpresa("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & snpEmpresa("cdUF").Value
                ' No recordset is passed here, and the result is read from the shared glbSnapShot,
                ' which the code expects this call to fill.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDAO, glbPlataforma) = True Then
                    If glbSnapShot.EOF = False Then
                        RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
                    End If
                    glbSnapShot.Close()
                End If
            End If
            snpEmpresa.Close()
        End If

    End Function

    ''' <summary>
    ''' Sets cdNaturezaRubrica 9938 on verba 1377 only when that pair is not already present. If
    ''' verba 1377 does not exist, the UPDATE changes no rows.
    ''' </summary>
    Sub VI_AtualizaVerba1377()

        If supExisteSQL("Select cdVerba From VERBA Where cdNaturezaRubrica = 9938 and cdVerba = 1377", 0, glbDatabaseEmpresaODBC) = False Then
            glbSQL = "UPDATE VERBA SET cdNaturezaRubrica = 9938 WHERE cdVerba = 1377"

            supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Targets each Cargo with a dtDesativacao and at least one empty extinction field, and fills
    ''' only the empty ones, since COALESCE keeps existing values. Values come from the
    ''' MovimentoAtoLegalTabela row with cdTabela = 1, cdChave = cdCargo and dtInicioValidade equal
    ''' to the deactivation date. With no such row the fields stay NULL. If several rows match, the
    ''' scalar subqueries make SQL Server fail and the error is logged at sai.
    ''' </summary>
    Private Sub VI_AtualizaDadosExtincaoAtoLegal()
        On Error GoTo sai
        glbSQL = "Update Cargo Set cdTipoDocumentoLegalExtincao = (COALESCE(cdTipoDocumentoLegalExtincao, (SELECT CdTipoDocumentoLegal "
        glbSQL = glbSQL & "                                                                                  FROM MovimentoAtoLegalTabela"
        glbSQL = glbSQL & "                                                                                 WHERE cdChave = Cargo.cdCargo"
        glbSQL = glbSQL & "                                                                                   AND cdTabela = 1"
        glbSQL = glbSQL & "                                                                                   AND dtInicioValidade = Cargo.dtDesativacao))),"
        glbSQL = glbSQL & "        dtAnoDocumentoLegalExtincao = (COALESCE(dtAnoDocumentoLegalExtincao, (SELECT DtAnoDocumentoLegal "
        glbSQL = glbSQL & "                                                                                FROM MovimentoAtoLegalTabela"
        glbSQL = glbSQL & "                                                                               WHERE cdChave = Cargo.cdCargo"
        glbSQL = glbSQL & "                                                                                 AND cdTabela = 1"
        glbSQL = glbSQL & "                                                                                 AND dtInicioValidade = Cargo.dtDesativacao))),"
        glbSQL = glbSQL & "        nrDocumentoLegalExtincao = (COALESCE(nrDocumentoLegalExtincao, (SELECT nrDocumentoLegal "
        glbSQL = glbSQL & "                                                                          FROM MovimentoAtoLegalTabela"
        glbSQL = glbSQL & "                                                                         WHERE cdChave = Cargo.cdCargo"
        glbSQL = glbSQL & "                                                                           AND cdTabela = 1"
        glbSQL = glbSQL & "                                                                           AND dtInicioValidade = Cargo.dtDesativacao))),"
        glbSQL = glbSQL & "        sqMovimentoAtoExtincao = (COALESCE(sqMovimentoAtoExtincao, (SELECT sqMovimento "
        glbSQL = glbSQL & "                                                                      FROM MovimentoAtoLegalTabela"
        glbSQL = glbSQL & "                                                                     WHERE cdChave = Cargo.cdCargo"
        glbSQL = glbSQL & "                                                                       AND cdTabela = 1"
        glbSQL = glbSQL & "                                                                       AND dtInicioValidade = Cargo.dtDesativacao)))"
        glbSQL = glbSQL & "WHERE dtDesativacao IS NOT NULL"
        glbSQL = glbSQL & "  AND (cdTipoDocumentoLegalExtincao IS NULL"
        glbSQL = glbSQL & "   OR  dtAnoDocumentoLegalExtincao IS NULL"
        glbSQL = glbSQL & "   OR  nrDocumentoLegalExtincao IS NULL"
        glbSQL = glbSQL & "   OR  sqMovimentoAtoExtincao IS NULL)"

        ' On success the routine exits. A False return falls through to sai, so both raised errors
        ' and failed executions log glbSQL.
        If supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC) Then Exit Sub

sai:
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Adds the nullable 200-character HASH column to eSocial_Fila once; later runs see the column
    ''' and do nothing.
    ''' </summary>
    Public Sub CriaColuna_HASH_5180104()

        'Cria coluna HASH na tabela eSocial_Fila
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "HASH", "", 0) Then
            glbSQL = " ALTER TABLE eSocial_Fila ADD HASH VARCHAR(200) NULL "
            supExecutaSQL(glbSQL, 0, glbDataBaseODBC)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the HASH column, for CHAVE_EVENTO as VARCHAR(MAX).
    ''' </summary>
    Public Sub CriaColuna_CHAVE_EVENTO_5180104()

        'Cria coluna CHAVE_EVENTO na tabela eSocial_Fila
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "CHAVE_EVENTO", "", 0) Then
            glbSQL = " ALTER TABLE eSocial_Fila ADD CHAVE_EVENTO VARCHAR(MAX) NULL "
            supExecutaSQL(glbSQL, 0, glbDataBaseODBC)
        End If
    End Sub

    ''' <summary>
    ''' Looks the sequence up in sys.objects with type 'SO' and creates it only when that query
    ''' succeeds and returns no rows, so a failed lookup skips creation. The sequence yields 1, 2
    ''' and so on up to 99999, then returns to 1 because of CYCLE. CACHE 3 preallocates three values
    ''' at a time.
    ''' </summary>
    Private Sub CriaSequence_IdEventoEsocial()
        Dim strSql As String
        Dim blnCriaSequence As Boolean

        strSql = "SELECT * From sys.objects WHERE object_id = OBJECT_ID('Sequence_IdEventoESocial') AND type = 'SO'"

        blnCriaSequence = False

        If supCreateRecordset(strSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.tpDAO, glbPlataforma, snpWork) Then
            If snpWork.RecordCount = 0 Then
                blnCriaSequence = True
            Else
                blnCriaSequence = False
            End If
        End If

        If blnCriaSequence = True Then
            supCreateRecordset("          CREATE SEQUENCE Sequence_IdEventoESocial " & _
                               "     AS [bigint] " & _
                               "     START WITH 1 " & _
                               "     INCREMENT BY 1 " & _
                               "     MINVALUE 1 " & _
                               "     MAXVALUE 99999 " & _
                               "     CYCLE " & _
                               "     CACHE  3 ", 0, Nothing, glbDataBaseODBC, TipoRecordset.tpODBCDireto, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Recreates eSocial field 85000 (tpProv) and its items only when the marker row with that
    ''' exact DS_CAMPO text is absent. If the row is found, the routine returns at once, so reruns
    ''' do nothing.
    ''' </summary>
    Private Sub VI_eSocial_tpProv()
        Dim rs As DAORecordset

        On Error GoTo VI_ERRO

        glbSQL = "Select ID From eSocial_Campo Where ID = 85000 AND DS_CAMPO = 'Preencher com o tipo de provimento'"

        If supConsultaSQL(glbSQL, 128, glbDataBaseODBC, rs) = False Then
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
            Exit Sub
        End If

        If rs.EOF = False Then
            rs.Close()
            Exit Sub
        End If
        rs.Close()

        ' The deletes, the inserts and the Cargo remap are bracketed by their own
        ' supBeginTrans/supCommitTrans. Any failed statement jumps to VI_ERRO, which rolls back
        ' and logs the failing glbSQL.
        supBeginTrans()

        ' Items are removed before the field row they point at through ID_CAMPO.
        glbSQL = "DELETE FROM eSocial_CampoItem Where ID_CAMPO = 85000"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If

        glbSQL = "DELETE FROM eSocial_Campo Where ID = 85000"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If


        glbSQL = "INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (85000,'tpProv','Preencher com o tipo de provimento','Os valores [3, 4, 5, 6] só são permitidos se natureza jurídica do declarante for da Administração Pública (grupo 1).Valores Válidos: 1, 2, 3, 4, 5, 6, 99.')"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If

        ' Item IDs are 85000 plus the item code (85001 for '1', up to 85099 for '99'), and
        ' CD_ORDEM repeats the code. This matches the ID - ID_CAMPO rule in VI_eSocial_ORDENACAO:
        ' 85099 - 85000 gives 99.
        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (85001,85000, '1', 'Nomeação em cargo efetivo','', '1')"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (85002,85000, '2', 'Nomeação em cargo em comissão','', '2')"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If
        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (85003,85000, '3', 'Incorporação (militar)','', '3')"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If
        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (85004,85000, '4', 'Matrícula (militar)','', '4')"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (85005,85000, '5', 'Reinclusão (militar)','', '5')"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (85006,85000, '6', 'Diplomação','', '6')"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (85099,85000, '99', 'Outros','', '99')"
        If zzzExecutaSqlGPG(glbSQL) = False Then
            GoTo VI_ERRO
        End If

        ' Cargo rows pointing at item 85006 are moved to 85099 ('Outros'). This statement runs on
        ' the company connection, unlike the eSocial tables above.
        glbSQL = "UPDATE CARGO set CdTpProvimento = 85099 Where CdTpProvimento = 85006"
        If supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC) = False Then
            GoTo VI_ERRO
        End If
        supCommitTrans()
        Exit Sub

VI_ERRO:
        supRollback()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Adds CD_ORDEM to eSocial_CampoItem only when it is missing. The column starts nullable and
    ''' is filled with ID - ID_CAMPO, so ID 88003 under ID_CAMPO 88000 gives 3. Only then is it made
    ''' NOT NULL, since that ALTER fails while any row still holds NULL.
    ''' </summary>
    Public Sub VI_eSocial_ORDENACAO()

        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_CampoItem", "CD_ORDEM", "", 0) Then
            glbSQL = "ALTER TABLE eSocial_CampoItem ADD CD_ORDEM INTEGER null"
            supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = (ID - ID_CAMPO)"
            supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "ALTER TABLE eSocial_CampoItem ALTER COLUMN CD_ORDEM INTEGER NOT NULL"
            supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            ' For fields 141000, 88000, 136000 and 18000, the order is taken from CD_ITEM instead,
            ' which SQL Server converts to the integer column.
            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = CD_ITEM WHERE ID_CAMPO = 141000"
            supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = CD_ITEM WHERE ID_CAMPO = 88000"
            supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = CD_ITEM WHERE ID_CAMPO = 136000"
            supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = CD_ITEM WHERE ID_CAMPO = 18000"
            supExecutaSQL(glbSQL, 512, glbDataBaseODBC)
        End If
    End Sub

    ''' <summary>
    ''' Writes the statement in glbSQL and the current Err number and description to locFile. It
    ''' neither stops nor rolls back anything itself.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Drops these six VERBA columns from the "GP" database, the same check code used with the
    ''' company connection elsewhere in this module, through ExcluiCampoComDependencias.
    ''' </summary>
    Private Sub RemoveCamposVerbaeSocial20401()
        ExcluiCampoComDependencias("VERBA", "repDSR", "GP")
        ExcluiCampoComDependencias("VERBA", "rep13", "GP")
        ExcluiCampoComDependencias("VERBA", "repFerias", "GP")
        ExcluiCampoComDependencias("VERBA", "repResc", "GP")
        ExcluiCampoComDependencias("VERBA", "ID_PROCESSO_SUSPENSAO_FGTS", "GP")
        ExcluiCampoComDependencias("VERBA", "ID_PROCESSO_SUSPENSAO_CS", "GP")
    End Sub

    ''' <summary>
    ''' Each eSocial_Fila column is added only when missing. The first four go through
    ''' zzzExecutaSql, which raises on failure and so reaches the ErrorHandler of
    ''' AtualizaVersao5180104. The last uses zzzExecutaSqlGPG, whose Boolean result is discarded
    ''' here, so its failure does not stop the upgrade.
    ''' </summary>
    Private Sub CriarColunaFilaeSocial()

        'Cria ID_XML_EVENTO
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "ID_XML_EVENTO", " ", 0) Then
            zzzExecutaSql(" ALTER TABLE eSocial_Fila ADD ID_XML_EVENTO VARCHAR(MAX) NULL")
        End If

        'Cria OPERACAO_EVENTO
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "OPERACAO_EVENTO", " ", 0) Then
            ' Because the column is NOT NULL with DEFAULT 0, SQL Server writes 0 into every
            ' existing row. In_Carga_Inicial below is nullable, so its existing rows get NULL and
            ' only new rows get 0.
            zzzExecutaSql(" ALTER TABLE eSocial_Fila ADD OPERACAO_EVENTO SMALLINT NOT NULL DEFAULT 0 ")
        End If

        'Cria ID_EVENTO_ORIGEM
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "ID_EVENTO_ORIGEM", " ", 0) Then
            zzzExecutaSql(" ALTER TABLE eSocial_Fila ADD ID_EVENTO_ORIGEM BIGINT NULL ")
        End If

        'Cria DT_COMPETENCIA
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "DT_COMPETENCIA", " ", 0) Then
            zzzExecutaSql(" ALTER TABLE eSocial_Fila ADD DT_COMPETENCIA DATETIME NULL ")
        End If

        'Cria In_Carga_Inicial
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "In_Carga_Inicial", " ", 0) Then
            zzzExecutaSqlGPG(" ALTER TABLE eSocial_Fila ADD In_Carga_Inicial SMALLINT NULL DEFAULT 0  ")
        End If
    End Sub

    ''' <summary>
    ''' Converts ProcessoAdmJud.idVara from text to int, guarded by the absence of old_idVara so it
    ''' runs once. The old values are copied into old_idVara varchar(4), then idVara is dropped,
    ''' re-added as int and refilled row by row. Returns True after the work or when nothing was
    ''' needed, and False when a step fails after subTrataErro logs it.
    ''' </summary>
    Private Function Atualiza_ProcessoAdmJud() As Boolean
        Dim snpIdVara As DAORecordset

        Dim strProcesso As String = ""

        If AuditaBaseDados_AuditaDB("GPG", "ProcessoAdmJud", "idVara", "", 0) Then

            If Not AuditaBaseDados_AuditaDB("GPG", "ProcessoAdmJud", "old_idVara", "", 0) Then

                glbSQL = "ALTER TABLE ProcessoAdmJud ADD old_idVara varchar(4) NULL "
                If zzzExecutaSqlGPG(glbSQL) = False Then
                    subTrataErro()
                    Exit Function
                End If

                glbSQL = "UPDATE ProcessoAdmJud set old_idVara = idVara"
                If zzzExecutaSqlGPG(glbSQL) = False Then
                    subTrataErro()
                    Exit Function
                End If

                glbSQL = "ALTER TABLE ProcessoAdmJud DROP COLUMN idVara"
                If zzzExecutaSqlGPG(glbSQL) = False Then
                    subTrataErro()
                    Exit Function
                End If

                glbSQL = "ALTER TABLE ProcessoAdmJud ADD idVara int "
                If zzzExecutaSqlGPG(glbSQL) = False Then
                    subTrataErro()
                    Exit Function
                End If

                ' ISNUMERIC marks the rows whose old value can be copied. For example, old_idVara
                ' '12' becomes idVara 12, while 'A1' leaves idVara NULL and produces a warning.
                glbSQL = "select isnumeric(old_idvara) as ehNumerico, * from ProcessoAdmJud"
                If supConsultaSQL(glbSQL, 128, glbDataBaseODBC, snpIdVara) = False Then
                    subTrataErro()
                    Exit Function
                End If


                While snpIdVara.EOF = False

                    strProcesso = ""

                    If snpIdVara("ehNumerico").Value = 1 Then
                        glbSQL = "UPDATE ProcessoAdmJud set idVara =  " & snpIdVara("old_idVara").Value
                        glbSQL = glbSQL & " Where id = " & snpIdVara("ID").Value
                        If zzzExecutaSqlGPG(glbSQL) = False Then
                            subTrataErro()
                            Exit Function
                        End If
                    End If

                    ' The warning text is chosen by tpprocesso 8001, 8002 or 8003, and any other
                    ' value leaves strProcesso empty, so no warning is written. Warnings go to
                    ' locFileAdvertencia, not locFile.
                    If snpIdVara("ehNumerico").Value = 0 Then
                        If snpIdVara("tpprocesso").Value = 8001 Then
                            strProcesso = "Empresa " & glbCdEmpresa & " o processo Administrativo, Número " & snpIdVara("nrProcesso").Value & " deve ser ajustado o código de Identificação da Vara, não permitido código alfanumérico " & snpIdVara("old_idVara").Value
                        ElseIf snpIdVara("tpprocesso").Value = 8002 Then
                            strProcesso = "Empresa " & glbCdEmpresa & " o processo Judicial, Número " & snpIdVara("nrProcesso").Value & " deve ser ajustado o código de Identificação da Vara, não permitido código alfanumérico " & snpIdVara("old_idVara").Value
                        ElseIf snpIdVara("tpprocesso").Value = 8003 Then
                            strProcesso = "Empresa " & glbCdEmpresa & " o processo Número Benefício INSS, Número " & snpIdVara("nrProcesso").Value & " deve ser ajustado o código de Identificação da Vara, não permitido código alfanumérico " & snpIdVara("old_idVara").Value
                        End If
                    End If

                    If Trim(strProcesso) <> "" Then
                        VB6FileMethods.FilePrintLine6(locFileAdvertencia, strProcesso)
                    End If

                    snpIdVara.MoveNext()

                End While

                snpIdVara.Close()

            End If

        End If

        Atualiza_ProcessoAdmJud = True

    End Function

    ''' <summary>
    ''' Runs a statement on glbDataBaseODBC and reports the outcome as a Boolean, leaving error
    ''' handling to the caller.
    ''' </summary>
    Private Function zzzExecutaSqlGPG(parSQL As String) As Boolean
        zzzExecutaSqlGPG = False

        If supExecutaSQL(parSQL, 128, glbDataBaseODBC) = False Then
            Exit Function
        End If
        zzzExecutaSqlGPG = True

    End Function

    ''' <summary>
    ''' Uses the same connection, but a failed statement raises through zzzThrowErr instead of
    ''' returning a value.
    ''' </summary>
    Private Sub zzzExecutaSql(parSQL As String)

        If supExecutaSQL(parSQL, 128, glbDataBaseODBC) = False Then
            Call zzzThrowErr()
        End If

    End Sub

    ''' <summary>
    ''' Raises vbObjectError with glbMensagemErroODBC as the description. The error goes to the
    ''' nearest active On Error handler or Catch up the call chain.
    ''' </summary>
    Private Sub zzzThrowErr()
        Err.Raise(vbObjectError, "", glbMensagemErroODBC)
    End Sub

End Module
