' Applies update 5180101 to the reference database (glbDataBaseODBC) and the company database
' (glbDatabaseEmpresaODBC), then records the new version number. AtualizaVersao5180101 runs eight
' steps in a fixed order inside an outer transaction, and commits only when both version-record
' calls succeed. On failure it rolls back and sets glbRelatorioCancelado. Most steps first look
' for a marker (a row, index or table) and change nothing when it already exists, so a rerun skips
' finished work. Steps build their SQL in the shared glbSQL string. Steps that have their own
' handler log through subTrataErro and roll back themselves.
Imports SULibrary
Imports VBLibrary

Module SchemaUpdate5180101

    Public Sub AtualizaVersao5180101()

        ' Runs before On Error is armed, so a failure reading the reference date is not caught by
        ' Trata_Erro here and goes straight to the caller.
        glbDtRef = LeDataReferencia()

        ' Steps without their own handler (VI_Atualiza_TCE, VI_AtualizaFormula1161, and the audit
        ' call in VI_Cria_Tabela_PORTAL_LOG) raise runtime errors up to this label. Steps with a
        ' handler log, roll back and return normally, so execution continues with the next step.
        On Error GoTo Trata_Erro

        ' Outer transaction around all steps; several steps also call supBeginTrans and
        ' supCommitTrans themselves.
        Call supBeginTrans()

        Call VI_Atualiza_TCE()

        Call VI_eSocial_tpProv()

        Call VI_AtualizaDadosExtincaoAtoLegal()

        Call VI_Atualiza_eSocial_CampoItem()

        Call VI_CriaIndice_PortalServidor()

        Call VI_Insert_PORTAL_CAMPOBASEDADOS_CAMPO()

        Call VI_AtualizaFormula1161()

        Call VI_Cria_Tabela_PORTAL_LOG()

        ' Both calls get 5180101 as both arguments; the commit happens only when the reference and
        ' company version records both update, and any False lands in Trata_Erro.
        If supAtualizaVersao(5180101, 5180101) = True Then
            If AtualizaVersaoEmpresa(5180101, 5180101) Then
                Call supCommitTrans()
            Else
                GoTo Trata_Erro
            End If
        Else
            GoTo Trata_Erro
        End If

        Exit Sub

Trata_Erro:

        Call supRollback()

        ' Set only on the failure path, so the caller can tell the update did not complete.
        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Adds item '5' to the eSocial field tpavprevio, removes item '3', rewords item '4', and moves
    ''' company employee notice records off code 3; the presence of item '5' marks the work as
    ''' already done.
    ''' </summary>
    Public Sub VI_Atualiza_eSocial_CampoItem()

        Dim locIDCampo As Integer

        Dim locValida As clseSocialValida
        locValida = New clseSocialValida

        ' The field ID is looked up before On Error is armed, so a failure here propagates to the
        ' caller's handler.
        locIDCampo = locValida.RetornaCampoID("tpavprevio")

        On Error GoTo Trata_Erro

        glbSQL = "Select ID from eSocial_CampoItem"
        glbSQL = glbSQL & " where ID_CAMPO = " & locIDCampo
        glbSQL = glbSQL & " and CD_ITEM = '5'"

        If supConsultaSQL(glbSQL, 0, glbDataBaseODBC, snpWork) Then
            ' Item 5 already exists, so every change below is skipped on reruns.
            If snpWork.EOF = False Then
                snpWork.Close()
            Else

                Call supBeginTrans()

                'Cadastra item
                glbSQL = "INSERT INTO [dbo].[eSocial_CampoItem]"
                glbSQL = glbSQL & "       ([ID]"
                glbSQL = glbSQL & "       ,[ID_CAMPO]"
                glbSQL = glbSQL & "       ,[CD_ITEM]"
                glbSQL = glbSQL & "       ,[DS_ITEM]"
                glbSQL = glbSQL & "       ,[DS_OBS])"
                glbSQL = glbSQL & " Values"
                ' Fixed row ID 119005 with item code '5'; for a field ID of N the values become
                ' (119005, N, '5', description, ' ').
                glbSQL = glbSQL & "       (119005,"
                glbSQL = glbSQL & locIDCampo
                glbSQL = glbSQL & "       ," & "'" & 5 & "'"
                glbSQL = glbSQL & "       ," & Chr(34) & supDuplicaAspas("Aviso prévio trabalhado dado pelo empregador rural ao empregado, com redução de um dia por semana ( art. 15 da Lei nº 5889/73).") & Chr(34)
                glbSQL = glbSQL & "       ," & "' ')"

                If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
                    GoTo Trata_Erro
                End If

                snpWork.Close()

                'Delete item simular
                glbSQL = "Delete * from eSocial_CampoItem"
                glbSQL = glbSQL & " where ID_CAMPO = " & locIDCampo
                glbSQL = glbSQL & " and CD_ITEM = '3'"

                If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
                    GoTo Trata_Erro
                End If

                'Ajusta o texto do item pedido de demissão
                glbSQL = "update eSocial_CampoItem"
                glbSQL = glbSQL & " set DS_ITEM = 'Aviso prévio dado pelo empregado (pedido de demissão), não dispensado de seu cumprimento, sob pena de desconto, pelo empregador, dos salários correspondentes ao prazo respectivo (2º do art. 487 da CLT)'"
                glbSQL = glbSQL & " where ID_CAMPO = " & locIDCampo
                glbSQL = glbSQL & " and CD_ITEM = '4'"

                If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
                    GoTo Trata_Erro
                End If

                ' Runs on the company database; employee notice rows still using code 3 are reset
                ' to 0, so none keep pointing at the deleted item.
                glbSQL = "Update FuncionarioAvisoPrevio"
                glbSQL = glbSQL & " set cdTipoAvisoPrevio = 0 "
                glbSQL = glbSQL & " where cdTipoAvisoPrevio = 3"

                If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then
                    GoTo Trata_Erro
                End If

                Call supCommitTrans()

            End If
        Else
            GoTo Trata_Erro
        End If

        Exit Sub

Trata_Erro:

        ' The failing SQL text is logged before the rollback, because glbSQL still holds the last
        ' statement built.
        Call subTrataErro()

        Call supRollback()

    End Sub
    ''' <summary>
    ''' Picks the trigger-update class for the company's state abbreviation and runs its
    ''' AtualizaVersao.
    ''' </summary>
    Private Sub VI_Atualiza_TCE()

        Dim locUF As String
        Dim locDB As clsTriggerTCE_DB

        locUF = RetornaSiglaUFEmpresa()

        ' SC maps to the FENRETEC class. Any other value, including an empty or Nothing
        ' abbreviation, falls to clsTriggerTCE_DBClass.
        If locUF = "SP" Then
            locDB = New clsTriggerTCESP_Versao
        ElseIf locUF = "ES" Then
            locDB = New clsTriggerTCEES_Versao
        ElseIf locUF = "PE" Then
            locDB = New clsTriggerTCEPE_Versao
        ElseIf locUF = "PR" Then
            locDB = New clsTriggerTCEPR_Versao
        ElseIf locUF = "SC" Then
            locDB = New clsTriggerFENRETEC_Versao
        ElseIf locUF = "RS" Then
            locDB = New clsTriggerTCERS_Versao
        Else
            locDB = New clsTriggerTCE_DBClass
        End If

        locDB.AtualizaVersao()

        locDB = Nothing

    End Sub
    ''' <summary>
    ''' Returns the state abbreviation (sgUF) of the company's branch, or Nothing when any lookup
    ''' finds no row.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim locUF As String
        Dim rs As DAORecordset

        ' Only the first row of the Empresa/Filial join is used to find the country and state
        ' codes.
        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rs) = True Then

            If rs.EOF = False Then

                glbSQL = "SELECT * FROM UnidadeFederacao"
                ' cdPais and cdUF are concatenated without quotes, so they are compared as
                ' numbers.
                glbSQL = glbSQL & " WHERE cdPais = " & rs("cdPais").Value

                glbSQL = glbSQL & " AND   cdUF =" & rs("cdUF").Value

                ' No recordset argument is passed here, so the result is read from glbSnapShot.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) = True Then

                    If glbSnapShot.EOF = False Then
                        locUF = glbSnapShot("sgUF").Value
                    End If

                    glbSnapShot.Close()

                Else

                    ' Query failure returns the abbreviation unassigned, i.e. Nothing.
                    Return locUF

                End If

            End If

            rs.Close()

        End If

        Return locUF

    End Function
    ''' <summary>
    ''' Rebuilds eSocial field 85000 (tpProv) and its item list, then remaps company cargos that
    ''' used item ID 85006 to 85099.
    ''' </summary>
    Private Sub VI_eSocial_tpProv()

        Dim unidadeFed As DAORecordset

        On Error GoTo Trata_Erro

        ' Marker: the field already exists with exactly this description, so the rebuild has been
        ' applied.
        glbSQL = "Select ID From eSocial_Campo Where ID = 85000 AND DS_CAMPO = 'Preencher com o tipo de provimento'"

        ' A failed lookup leaves the step silently, with no log entry and no transaction opened.
        If Not supConsultaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteODBC, glbDataBaseODBC, unidadeFed) Then
            Exit Sub
        End If

        If Not unidadeFed.EOF Then
            unidadeFed.Close()
            Exit Sub
        End If
        unidadeFed.Close()

        supBeginTrans()

        ' Items are deleted before their parent field row, and then both are inserted fresh. This
        ' avoids duplicate IDs when an older version of field 85000 exists.
        glbSQL = "DELETE FROM eSocial_CampoItem Where ID_CAMPO = 85000"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        glbSQL = "DELETE FROM eSocial_Campo Where ID = 85000"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        glbSQL = "INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (85000,'tpProv','Preencher com o tipo de provimento','Os valores [3, 4, 5, 6] só são permitidos se natureza jurídica do declarante for da Administração Pública (grupo 1).Valores Válidos: 1, 2, 3, 4, 5, 6, 99.')"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro


        ' Item IDs follow 85000 plus the item code; for example code 6 gives 85006 and code 99
        ' gives 85099.
        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (85001,85000, '1', 'Nomeação em cargo efetivo','')"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (85002,85000, '2', 'Nomeação em cargo em comissão','')"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (85003,85000, '3', 'Incorporação (militar)','')"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (85004,85000, '4', 'Matrícula (militar)','')"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (85005,85000, '5', 'Reinclusão (militar)','')"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (85006,85000, '6', 'Diplomação','')"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (85099,85000, '99', 'Outros','')"
        If zzzExecutaSqlGPG(glbSQL) = False Then GoTo Trata_Erro

        ' Runs on the company database through supExecutaSQL, not zzzExecutaSqlGPG; cargos
        ' pointing at ID 85006 end up at 85099 'Outros', while 85006 now means 'Diplomação'.
        glbSQL = "UPDATE CARGO set CdTpProvimento = 85099 Where CdTpProvimento = 85006"
        If supExecutaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteODBC, glbDatabaseEmpresaODBC) = False Then GoTo Trata_Erro

        supCommitTrans()

        Exit Sub

Trata_Erro:

        subTrataErro()

        supRollback()

    End Sub
    ''' <summary>
    ''' Runs a statement against the reference database with the ODBC execution mode and returns
    ''' True only when supExecutaSQL does.
    ''' </summary>
    Private Function zzzExecutaSqlGPG(ByVal parSQL As String) As Boolean

        zzzExecutaSqlGPG = False

        If supExecutaSQL(parSQL, eTipoExecucaoSQL.dbExecuteODBC, glbDataBaseODBC) Then

            zzzExecutaSqlGPG = True

        End If

    End Function
    ''' <summary>
    ''' Fills the missing extinction legal-act data on deactivated cargos from the matching movement
    ''' row.
    ''' </summary>
    Private Sub VI_AtualizaDadosExtincaoAtoLegal()
        On Error GoTo Trata_Erro

        ' COALESCE keeps any value already present; only NULL columns take the value of the
        ' MovimentoAtoLegalTabela row with cdTabela 1, keyed by the cargo code and starting on its
        ' deactivation date.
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
        ' Only deactivated cargos with at least one of the four fields NULL are touched. When no
        ' movement row matches, the subquery yields NULL and the column stays NULL, so the cargo
        ' is a candidate again on a rerun.
        glbSQL = glbSQL & "WHERE dtDesativacao IS NOT NULL"
        glbSQL = glbSQL & "  AND (cdTipoDocumentoLegalExtincao IS NULL"
        glbSQL = glbSQL & "   OR  dtAnoDocumentoLegalExtincao IS NULL"
        glbSQL = glbSQL & "   OR  nrDocumentoLegalExtincao IS NULL"
        glbSQL = glbSQL & "   OR  sqMovimentoAtoExtincao IS NULL)"

        If supExecutaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteODBC, glbDatabaseEmpresaODBC) = False Then
            GoTo Trata_Erro
        End If

        Exit Sub

Trata_Erro:

        Call subTrataErro()

        ' No transaction is opened in this step, yet a failure still calls supRollback.
        Call supRollback()

    End Sub

    '99 - 1 - 30) Atualizar formula 1161 (andamento de estagio) nrEtapaComplemento = 1
    Public Sub VI_AtualizaFormula1161()
        ' Failure is only logged; there is no On Error handler and no rollback here, so a runtime
        ' error propagates to AtualizaVersao5180101.
        glbSQL = "Update Formula set nrEtapaComplemento = 1 where cdFormula = 1161"
        If supExecutaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteSQL, glbDatabaseEmpresaODBC) = False Then
            Call subTrataErro()
        End If
    End Sub

    ''' <summary>
    ''' Adds the 'Tipo de Certidão' portal field definition (Pessoa.TipoCertidao) unless it is
    ''' already registered.
    ''' </summary>
    Public Sub VI_Insert_PORTAL_CAMPOBASEDADOS_CAMPO()

        On Error GoTo Trata_Erro

        ' Marker: a row with group 1, subgroup 2 and database field code 324.
        glbSQL = "          SELECT  CD_GRUPO from PORTAL_CAMPOBASEDADOS_CAMPO "
        glbSQL = glbSQL & "  WHERE CD_GRUPO =  1 "
        glbSQL = glbSQL & "    AND CD_SUBGRUPO = 2 "
        glbSQL = glbSQL & "    AND CD_CAMPO_DB = 324 "

        If supConsultaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteSQL, glbDataBaseODBC, snpWork) Then
            If snpWork.EOF Then

                Call supBeginTrans()

                glbSQL = "   INSERT INTO PORTAL_CAMPOBASEDADOS_CAMPO "
                glbSQL = glbSQL & "    (CD_GRUPO "
                glbSQL = glbSQL & "           ,CD_SUBGRUPO "
                glbSQL = glbSQL & "           ,NR_ORDEM "
                glbSQL = glbSQL & "           ,DS_CAMPO "
                glbSQL = glbSQL & "           ,NM_BANCO_DB "
                glbSQL = glbSQL & "           ,NM_TABELA_DB "
                glbSQL = glbSQL & "           ,CD_CAMPO_DB "
                glbSQL = glbSQL & "           ,NM_CAMPO_DB "
                glbSQL = glbSQL & "           ,TP_CAMPO_DB "
                glbSQL = glbSQL & "           ,NR_TAMANHO_DB "
                glbSQL = glbSQL & "           ,NR_DECIMAIS_DB"
                glbSQL = glbSQL & "           ,CD_CHAVEESTRANGEIRA_DB) "
                glbSQL = glbSQL & "     VALUES "
                glbSQL = glbSQL & "           (1 " 'CD_GRUPO
                glbSQL = glbSQL & "           ,2 " '[CD_SUBGRUPO]
                glbSQL = glbSQL & "           ,2 " '[NR_ORDEM]
                glbSQL = glbSQL & "           ,'Tipo de Certidão' " '[DS_CAMPO]
                glbSQL = glbSQL & "           ,'GP' " '[NM_BANCO_DB]
                glbSQL = glbSQL & "           ,'Pessoa' " '[NM_TABELA_DB]
                glbSQL = glbSQL & "           ,324 " '[CD_CAMPO_DB]
                glbSQL = glbSQL & "           ,'TipoCertidao' " ',[NM_CAMPO_DB]
                glbSQL = glbSQL & "           ,'D' " '[TP_CAMPO_DB]
                glbSQL = glbSQL & "           ,15  " '[NR_TAMANHO_DB]
                glbSQL = glbSQL & "           ,0   " '[NR_DECIMAIS_DB]
                glbSQL = glbSQL & "           ,0)  " '[CD_CHAVEESTRANGEIRA_DB]

                If supExecutaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteSQL, glbDataBaseODBC) = False Then
                    GoTo Trata_Erro
                End If

                Call supCommitTrans()

            End If

            ' Reached whether or not the insert ran, so the marker query's recordset is closed in
            ' both cases.
            snpWork.Close()

        Else

            GoTo Trata_Erro

        End If

        Exit Sub

Trata_Erro:

        Call subTrataErro()

        Call supRollback()

    End Sub

    ''' <summary>
    ''' Creates the portal index on PORTAL_PESSOA_ARQUIVO if no index with that name exists.
    ''' </summary>
    Public Sub VI_CriaIndice_PortalServidor()

        On Error GoTo Trata_Erro

        ' sys.indexes is searched by name only, so an index with this name on any table counts as
        ' present.
        glbSQL = "SELECT object_id from sys.indexes "
        glbSQL = glbSQL & " WHERE name = 'IXFK_PORTAL_PESSOA_ARQUIVO'"

        If supConsultaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteSQL, glbDataBaseODBC, snpWork) Then
            If snpWork.EOF Then

                Call supBeginTrans()

                ' Composite key, ordered ID_INSTANCIA then ID_PORTAL_PESSOA.
                glbSQL = "CREATE NONCLUSTERED INDEX IXFK_PORTAL_PESSOA_ARQUIVO ON PORTAL_PESSOA_ARQUIVO (ID_INSTANCIA, ID_PORTAL_PESSOA)"

                If supExecutaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteSQL, glbDataBaseODBC) = False Then
                    GoTo Trata_Erro
                End If

                Call supCommitTrans()

            End If

            snpWork.Close()

        Else

            GoTo Trata_Erro

        End If

        Exit Sub

Trata_Erro:

        Call subTrataErro()

        Call supRollback()

    End Sub
    ''' <summary>
    ''' Creates the PORTAL_LOG table when the audit call reports that it is missing.
    ''' </summary>
    Public Sub VI_Cria_Tabela_PORTAL_LOG()

        Dim locRetorno As Integer

        locRetorno = AuditaBaseDados_AuditaDB("GPG", "PORTAL_LOG", "", "", 0)
        ' Not on an Integer is bitwise: a result of -1 gives 0, and the block is skipped. A result
        ' of 0 gives -1 and a result of 1 gives -2, and both of those create the table.
        If Not locRetorno Then

            ' The handler is armed only inside this block, so errors from the audit call itself
            ' propagate to the caller.
            On Error GoTo Trata_Erro

            ' Id is an identity starting at 1 with step 1 and is the clustered primary key;
            ' Application, Logged, Level and Message are required.
            glbSQL = " CREATE TABLE PORTAL_LOG ( Id INTEGER IDENTITY ( 1 , 1 ) NOT NULL , "
            glbSQL = glbSQL & " Application nvarchar ( 50 ) NOT NULL , "
            glbSQL = glbSQL & " Logged DATETIME NOT NULL , "
            glbSQL = glbSQL & " Level nvarchar ( 50 ) NOT NULL , "
            glbSQL = glbSQL & " Message nvarchar ( max ) NOT NULL , "
            glbSQL = glbSQL & " UserName nvarchar ( 250 ) NULL , "
            glbSQL = glbSQL & " ServerName nvarchar ( max ) NULL , "
            glbSQL = glbSQL & " Port nvarchar ( max ) NULL , "
            glbSQL = glbSQL & " Url nvarchar ( max ) NULL , "
            glbSQL = glbSQL & " Https bit NULL , "
            glbSQL = glbSQL & " ServerAddress nvarchar ( 100 ) NULL , "
            glbSQL = glbSQL & " RemoteAddress nvarchar ( 100 ) NULL , "
            glbSQL = glbSQL & " Logger nvarchar ( 250 ) NULL , "
            glbSQL = glbSQL & " Callsite nvarchar ( max ) NULL , Exception nvarchar ( max ) NULL , "
            glbSQL = glbSQL & " CONSTRAINT PK_Log_portal PRIMARY KEY CLUSTERED ( ID Asc ) "
            glbSQL = glbSQL & " WITH ( PAD_INDEX = OFF , STATISTICS_NORECOMPUTE = OFF , IGNORE_DUP_KEY = OFF , ALLOW_ROW_LOCKS = ON , ALLOW_PAGE_LOCKS = ON ) ) "

            supBeginTrans()

            If supExecutaSQL(glbSQL, eTipoExecucaoSQL.dbExecuteSQL, glbDataBaseODBC) Then

                Call supCommitTrans()

            Else
                GoTo Trata_Erro
            End If

            Exit Sub
Trata_Erro:

            Call subTrataErro()

            Call supRollback()

        End If

    End Sub
    ''' <summary>
    ''' Appends the last SQL built and the current Err number and description to locFile; it does
    ''' not roll back, so callers invoke supRollback after it.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
    End Sub

End Module
