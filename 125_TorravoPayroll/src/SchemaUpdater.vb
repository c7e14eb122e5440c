' Applies schema and data upgrade 5170111 to the system database (glbDataBaseODBC) and the company
' database (glbDatabaseEmpresaODBC). AtualizaVersao5170111 is the only entry point. It calls every
' step in a fixed order, then stamps the version number. Most steps first ask
' AuditaBaseDados_AuditaDB whether a table or column already exists and only change the schema
' when it does not, so running the upgrade again changes little. Steps share the global glbSQL,
' the global snpWork recordset and the module field locID, which carries generated IDs from one
' diagnostic insert helper to the next.
Imports VBLibrary
Imports SULibrary
Module SchemaUpdater
    ''' <summary>
    ''' Next ID to hand out, shared across calls. It must be seeded from a MAX(id) query before
    ''' Insere_Diagnostico or InsereItemDiagnosticoUsuario_5170111 runs, because each of those adds
    ''' 1 and uses the result as the new row's ID.
    ''' </summary>
    Private locID As Integer

    Public Sub AtualizaVersao5170111()
        ' The reference date is loaded before any step runs, so every step sees the same glbDtRef.
        modComum.glbDtRef = LeDataReferencia()

        On Error GoTo Trata_Erro

        ' One outer transaction wraps all the steps. Some steps also open and close their own
        ' transactions with the same helpers.
        Call supBeginTrans()

        Call Atualiza_TCE()
        Call VI_Atualiza_ProporcionalidadeVerba()
        Call VI_CriaTipoDeProcesso()
        Call VI_AtualizaHistoricoMedia()
        Call VI_AtualizaTabelaMARGEM_REAL_VERBA_REJEIT_FUNC()
        Call VI_Atualiza_InstalacaoFPAS_Historico_5170111()
        Call RenomeiaTabelaLogExtrator()
        Call VIAtualiza_TipoMediaIncidencia()
        Call VI_AtualizaTabelaMovimentoFrequencia()
        Call VI_AtualizaFuncionarioPadrao()
        Call eSocial_AdicionaTabela_Diagnostico()
        Call VI_CriaCampoParametrosLoginPS()
        Call VI_AtualizaLogradouro_AbreviadoNULO()
        Call VI_CriaTabelaCAGED()
        Call VI_AtualizaHistoricoRescisao()
        Call AtualizaTabelasCont.VI_ProcessaAtualizacoesIntegracaoContabilNova()
        Call VI_AlteraTamanhoCampoNomeArquivo_ImportacaoVariavel()
        Call VI_AlteraTamanhoCampoNomeArquivo_ImportacaoFixo()
        Call CriaSequence_IdEventoEsocial()
        Call CriaColuna_CHAVE_EVENTO_5170111()
        Call CriaColuna_HASH_5170111()
        ' The version is recorded on the system side first, then on the company side. Only when
        ' both return True is the work committed and the sub left early.
        If supAtualizaVersao(5170111, 5170111) Then
            If AtualizaVersaoEmpresa(5170111, 5170111) Then
                Call supCommitTrans()
                Exit Sub
            End If
        End If

' This label is reached both when an error is raised and when either version stamp returns False.
' In both cases the work is rolled back and the run is flagged as cancelled.
Trata_Erro:
        Call supRollback()
        glbRelatorioCancelado = True

    End Sub
    ''' <summary>
    ''' Chooses a TCE trigger implementation from the company's state abbreviation and runs its
    ''' AtualizaVersao. For example, "PR" selects clsTriggerTCEPR_Versao and "SC" selects
    ''' clsTriggerFENRETEC_Versao. Any other value, including an empty result from
    ''' RetornaSiglaUFEmpresa, falls back to clsTriggerTCE_DBClass.
    ''' </summary>
    Private Sub Atualiza_TCE()
        Dim ufEmpresa As String
        Dim objTCE As clsTriggerTCE_DB
        ufEmpresa = RetornaSiglaUFEmpresa()

        If ufEmpresa = "SP" Then
            objTCE = New clsTriggerTCESP_Versao
        ElseIf ufEmpresa = "ES" Then
            objTCE = New clsTriggerTCEES_Versao
        ElseIf ufEmpresa = "PE" Then
            objTCE = New clsTriggerTCEPE_Versao
        ElseIf ufEmpresa = "PR" Then
            objTCE = New clsTriggerTCEPR_Versao
        ElseIf ufEmpresa = "SC" Then
            objTCE = New clsTriggerFENRETEC_Versao
        ElseIf ufEmpresa = "RS" Then
            objTCE = New clsTriggerTCERS_Versao
        Else
            objTCE = New clsTriggerTCE_DBClass
        End If

        objTCE.AtualizaVersao()
        objTCE = Nothing
    End Sub
    ''' <summary>
    ''' Finds the company's state abbreviation in two steps. First it reads cdPais and cdUF from the
    ''' Empresa row joined to its Filial in the company database. Then it looks up sgUF in
    ''' UnidadeFederacao in the system database. If either query fails or finds no row, the string
    ''' is returned unassigned.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim ufEmpresa As String
        Dim rst As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, rst) = True Then
            If Not rst.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & rst("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & rst("cdUF").Value
                ' The second query passes no recordset argument, so its result is read through the
                ' shared glbSnapShot, which is closed below.
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, tpSnapShot, glbPlataforma) Then Return ufEmpresa
                If Not glbSnapShot.EOF Then
                    ufEmpresa = glbSnapShot("sgUF").Value
                End If
                glbSnapShot.Close()
            End If
            rst.Close()
        End If
        Return ufEmpresa
    End Function
    ''' <summary>
    ''' Writes the last SQL text, then the current error number and description, to locFile.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)

    End Sub
    ''' <summary>
    ''' Creates CAGED_EXAME_TOXICOLOGICO only when it is absent. The unique index is created only
    ''' right after the table, so if the table already exists the index is not attempted.
    ''' </summary>
    Public Sub VI_CriaTabelaCAGED()
        If Not AuditaBaseDados_AuditaDB("GP", "CAGED_EXAME_TOXICOLOGICO", " ", " ") Then
            glbSQL = "CREATE TABLE CAGED_EXAME_TOXICOLOGICO ( ID INT IDENTITY ( 1 , 1 ) NOT NULL ,"
            glbSQL = glbSQL & "cdMatricula INT NOT NULL , "
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL , "
            glbSQL = glbSQL & "CODIGO_EXAME_TOXICOLOGICO VARCHAR(50) NOT NULL, "
            glbSQL = glbSQL & "DATA_EXAME_MEDICO DATETIME NOT NULL, "
            glbSQL = glbSQL & "CNPJ_LABORATORIO VARCHAR ( 14 ) NOT NULL, "
            glbSQL = glbSQL & "NUMERO_CRM_MEDICO VARCHAR ( 10 ) NOT NULL, "
            glbSQL = glbSQL & "UF_CRM_MEDICO VARCHAR ( 2 ) NOT NULL,  "
            glbSQL = glbSQL & "PRIMARY KEY(ID) "
            glbSQL = glbSQL & ")"

            ' On failure the SQL and error are logged and glbRelatorioCancelado is set. The index
            ' step is then skipped.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpNoConsistency, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Allows only one exam row per employee contract, exam code and exam date.
            glbSQL = "CREATE UNIQUE INDEX UX_CAGED_EXAME_TOXICOLOGICO ON CAGED_EXAME_TOXICOLOGICO (cdMatricula, sqContrato, CODIGO_EXAME_TOXICOLOGICO, DATA_EXAME_MEDICO)"
            If Not supCreateRecordset(glbSQL, tpNone, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpNoConsistency, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Adds inRecolheuINSSEmpresa13 with default 0, so existing rows get 0. The result of the ALTER
    ''' is not checked.
    ''' </summary>
    Public Sub VI_AtualizaHistoricoRescisao()

        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoRescisao", "inRecolheuINSSEmpresa13") Then
            glbSQL = "alter table HistoricoRescisao add inRecolheuINSSEmpresa13 smallint not null default 0"
            supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC)
        End If

    End Sub
    ''' <summary>
    ''' Adds IN_RECUPERAR_SENHA_EMAIL to PORTAL_PARAMETROS in the system database, then sets it to 1
    ''' on every existing row.
    ''' </summary>
    Public Sub VI_CriaCampoParametrosLoginPS()
        On Error GoTo Trata_Erro1

        If AuditaBaseDados_AuditaDB("GPG", "PORTAL_PARAMETROS", "IN_RECUPERAR_SENHA_EMAIL") = True Then Exit Sub

        Call supBeginTrans()

        ' AndAlso makes the UPDATE run only after the ALTER succeeds. If either fails, control
        ' falls through to the rollback.
        If supExecutaSQL("ALTER TABLE PORTAL_PARAMETROS ADD IN_RECUPERAR_SENHA_EMAIL smallint ", tpSemIntegridade, glbDataBaseODBC) AndAlso
           supExecutaSQL("UPDATE PORTAL_PARAMETROS SET  IN_RECUPERAR_SENHA_EMAIL = 1", tpSemIntegridade, glbDataBaseODBC) Then
            Call supCommitTrans()
            Exit Sub
        End If

Trata_Erro1:
        Call supRollback()
    End Sub
    ''' <summary>
    ''' Adds the "Local" diagnostic entry once, then gives users who already hold type-1 diagnostics
    ''' the rows they lack. If a row with NM_CAMPO "Local" already exists, nothing happens.
    ''' </summary>
    Private Sub eSocial_AdicionaTabela_Diagnostico()
        Dim RSTUsuario As DAORecordset
        Dim comp As String
        comp = "Local"
        If supCreateRecordset("Select NM_CAMPO from ESOCIAL_DIAGNOSTICO WHERE NM_CAMPO = """ & supDuplicaAspas(comp) & """", tpNone, glbDatabase, glbDataBaseODBC, tpSnapShot, glbPlataforma, RSTUsuario) = True Then
            If RSTUsuario.EOF Then
                locID = 0

                ' COALESCE turns an empty table into 0. For example, with max(id) = 41 the new
                ' diagnostic gets ID 42, and with no rows it gets ID 1.
                If supCreateRecordset("select COALESCE(max(id), 0) as Id from ESOCIAL_DIAGNOSTICO  ", tpNone, glbDatabase, glbDataBaseODBC, tpSnapShot, glbPlataforma, RSTUsuario) = True Then
                    If Not RSTUsuario.EOF Then
                        locID = RSTUsuario("ID").Value
                    End If
                    RSTUsuario.Close()
                    ' The user-row step runs only when the diagnostic insert reports success.
                    If Insere_Diagnostico(1, 22, 0, 0, 0, 22, "Local", 0, "Local") Then
                        Call eSocial_AdicionaItemTabela_Diagnostico_Usuario(1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces the pairs of process type and number columns in INSTALACAOFPAS_HISTORICO with
    ''' integer IDs that point to ProcessoAdmJud. The whole block is skipped once ID_PROCESSO_RAT
    ''' exists.
    ''' </summary>
    Public Sub VI_Atualiza_InstalacaoFPAS_Historico_5170111()

        Dim locOwner As String
        ' ProcessoAdmJud is reached through the system database. Its database name is read from
        ' the DATABASE entry of that connection string and qualified with ".dbo." so the UPDATE,
        ' which runs on the company connection, can join across databases.
        locOwner = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo."

        On Error GoTo Trata_Erro

        Call supBeginTrans()

        If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOFPAS_HISTORICO", "ID_PROCESSO_RAT") Then

            ' zzzExecutaSqlEmpresa raises on failure, so any failed statement here jumps to
            ' Trata_Erro.
            Call zzzExecutaSqlEmpresa("ALTER TABLE INSTALACAOFPAS_HISTORICO ADD ID_PROCESSO_RAT INT")
            Call zzzExecutaSqlEmpresa("ALTER TABLE INSTALACAOFPAS_HISTORICO ADD ID_PROCESSO_FAP INT")

            ' The IDs are filled in only while the old type column still exists. Each scalar
            ' subquery gives NULL when no ProcessoAdmJud row matches both tpProcesso and
            ' nrProcesso.
            If AuditaBaseDados_AuditaDB("GP", "INSTALACAOFPAS_HISTORICO", "tpProcessoRAT") Then

                glbSQL = "UPDATE INSTALACAOFPAS_HISTORICO SET ID_PROCESSO_RAT = (SELECT ID"
                glbSQL = glbSQL & "                                      FROM " & locOwner & "ProcessoAdmJud PAJ"
                glbSQL = glbSQL & "                                     WHERE PAJ.tpProcesso = INSTALACAOFPAS_HISTORICO.tpProcessoRAT"
                glbSQL = glbSQL & "                                       AND PAJ.nrProcesso = INSTALACAOFPAS_HISTORICO.cdProcessoRAT),"
                glbSQL = glbSQL & "                 ID_PROCESSO_FAP = (SELECT ID"
                glbSQL = glbSQL & "                                      FROM " & locOwner & "ProcessoAdmJud PAJ"
                glbSQL = glbSQL & "                                     WHERE PAJ.tpProcesso = INSTALACAOFPAS_HISTORICO.tpProcessoFAP"
                glbSQL = glbSQL & "                                       AND PAJ.nrProcesso = INSTALACAOFPAS_HISTORICO.cdProcessoFAP)"

                Call zzzExecutaSqlEmpresa(glbSQL)

            End If

            ' Statistics and constraints on the table are removed before the old columns are
            ' dropped below.
            Call funRemoveStatisticsConstraintsTabela("INSTALACAOFPAS_HISTORICO", tpQualquerStatistics, "GP")

            Call ExcluiCampoComDependencias("INSTALACAOFPAS_HISTORICO", "tpProcessoRAT", "GP")
            Call ExcluiCampoComDependencias("INSTALACAOFPAS_HISTORICO", "CdProcessoRAT", "GP")
            Call ExcluiCampoComDependencias("INSTALACAOFPAS_HISTORICO", "TpProcessoFAP", "GP")
            Call ExcluiCampoComDependencias("INSTALACAOFPAS_HISTORICO", "CdProcessoFAP", "GP")

            ' The suspension ID columns are added only when they are still missing.
            If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOFPAS_HISTORICO", "ID_PROCESSO_SUSPENSAO_RAT") Then

                Call zzzExecutaSqlEmpresa("ALTER TABLE INSTALACAOFPAS_HISTORICO ADD ID_PROCESSO_SUSPENSAO_RAT INT")
                Call zzzExecutaSqlEmpresa("ALTER TABLE INSTALACAOFPAS_HISTORICO ADD ID_PROCESSO_SUSPENSAO_FAP INT")

            End If

        End If

        Call supCommitTrans()
        Exit Sub

Trata_Erro:
        ' A result of 1 from supVerificaErro retries the failing statement with Resume. A result
        ' of 2 calls supLimpaForm(Nothing).
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Nothing)

        End Select

    End Sub
    ''' <summary>
    ''' Seeds locID from the highest ESOCIAL_DIAGNOSTICO_USUARIO id. Then, for each distinct user
    ''' who already has any diagnostic of the given type, it calls
    ''' InsereItemDiagnosticoUsuario_5170111 to add that user's missing rows. Users with no
    ''' diagnostic of that type get nothing.
    ''' </summary>
    Private Function eSocial_AdicionaItemTabela_Diagnostico_Usuario(parTp_Diagnostico As Short) As Boolean
        Dim RSTBuscaUsuarioNaoCadastrado As DAORecordset
        Dim RSTUsuario As DAORecordset

        Dim strSQL As String

        strSQL = "select COALESCE(max(id), 0) as Id from ESOCIAL_DIAGNOSTICO_USUARIO  "
        locID = 0
        If supCreateRecordset(strSQL, tpNone, glbDatabase, glbDataBaseODBC, tpSnapShot, glbPlataforma, RSTUsuario) = True Then
            If Not RSTUsuario.EOF Then
                locID = RSTUsuario("ID").Value
            End If
            RSTUsuario.Close()
            strSQL = "Select Distinct(CD_USUARIO) from eSocial_Diagnostico_Usuario U " & _
                        " INNER JOIN ESOCIAL_DIAGNOSTICO D ON (D.ID = U.ID_DIAGNOSTICO) " & _
                      " Where D.TP_DIAGNOSTICO = " & parTp_Diagnostico
            If supCreateRecordset(strSQL, tpNone, glbDatabase, glbDataBaseODBC, tpSnapShot, glbPlataforma, RSTBuscaUsuarioNaoCadastrado) = True Then
                Do While Not RSTBuscaUsuarioNaoCadastrado.EOF
                    Call InsereItemDiagnosticoUsuario_5170111(parTp_Diagnostico, RSTBuscaUsuarioNaoCadastrado("CD_USUARIO").Value)
                    RSTBuscaUsuarioNaoCadastrado.MoveNext()
                Loop
                RSTBuscaUsuarioNaoCadastrado.Close()
            End If
        End If
    End Function
    ''' <summary>
    ''' Inserts one eSocial_Diagnostico_Usuario row, with VALIDA set to 0, for each diagnostic of
    ''' the given type that the user does not yet have. IDs come from locID: if locID is 100 and two
    ''' diagnostics are missing, the new rows get IDs 101 and 102. It returns True only after the
    ''' loop finishes.
    ''' </summary>
    Function InsereItemDiagnosticoUsuario_5170111(parTp_Diagnostico As Short, parId_Usuario As Integer) As Boolean
        Dim objRst As DAORecordset
        Dim strSQL As String
        Dim Goper As String

        On Error GoTo Trata_Erro

        Call supBeginTrans()
        InsereItemDiagnosticoUsuario_5170111 = False

        Goper = "Select Distinct(CD_USUARIO) from eSocial_Diagnostico_Usuario U "
        Goper = Goper & " INNER JOIN ESOCIAL_DIAGNOSTICO D ON (D.ID = U.ID_DIAGNOSTICO) "
        Goper = Goper & " Where D.TP_DIAGNOSTICO = " & parTp_Diagnostico

        ' The NOT EXISTS filter is what picks the diagnostics this user still lacks.
        Goper = " Select D.*  from ESOCIAL_DIAGNOSTICO D"
        Goper = Goper & " LEFT JOIN eSocial_Diagnostico_Usuario U ON ( U.ID_DIAGNOSTICO = 0 )"
        Goper = Goper & " Where"
        Goper = Goper & " not exists (Select D.ID from eSocial_Diagnostico_Usuario U Where U.ID_DIAGNOSTICO = D.ID AND U.CD_USUARIO = " & parId_Usuario & ")"
        Goper = Goper & " and D.TP_DIAGNOSTICO = " & parTp_Diagnostico

        If Not supCreateRecordset(Goper, tpNone, glbDatabase, glbDataBaseODBC, tpSnapShot, glbPlataforma, objRst) Then Exit Function

        Do While Not objRst.EOF

            locID = locID + 1

            strSQL = "INSERT INTO eSocial_Diagnostico_Usuario (ID,ID_DIAGNOSTICO,CD_USUARIO,VALIDA)"
            strSQL = strSQL & " VALUES(" & locID & "," & objRst("ID").Value & "," & parId_Usuario & ", 0)"

            ' A failed insert jumps to the error handler with the result left False.
            If Not supExecutaSQL(strSQL, tpNone, glbDataBaseODBC) Then
                InsereItemDiagnosticoUsuario_5170111 = False
                GoTo Trata_Erro
            End If
            objRst.MoveNext()
        Loop
        objRst.Close()
        InsereItemDiagnosticoUsuario_5170111 = True

        Call supCommitTrans()
        Exit Function

Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Nothing)

        End Select
        Exit Function

    End Function
    ''' <summary>
    ''' Adds any missing FuncionarioPadrao columns one at a time, then makes sure the table has at
    ''' least one row. Any failed statement goes to the shared error handler.
    ''' </summary>
    Public Sub VI_AtualizaFuncionarioPadrao()
        On Error GoTo Trata_Erro1

        Call supBeginTrans()

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "tpReabilitacao") Then
            glbSQL = "alter table FuncionarioPadrao add tpReabilitacao varchar(1) not null default ' '"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "ID_Cargo_Origem") Then
            glbSQL = "alter table FuncionarioPadrao add ID_Cargo_Origem int not null default ' '"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "OBS_Aposentadoria") Then
            glbSQL = "alter table FuncionarioPadrao add OBS_Aposentadoria varchar(500) not null default ' '"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "dtInicioCargo") Then
            glbSQL = "alter table FuncionarioPadrao add dtInicioCargo datetime "
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "dtInicioNivel") Then
            glbSQL = "alter table FuncionarioPadrao add dtInicioNivel datetime "
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "dtInicioFaixa") Then
            glbSQL = "alter table FuncionarioPadrao add dtInicioFaixa datetime "
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "dtInclusao") Then
            glbSQL = "alter table FuncionarioPadrao add dtInclusao datetime "
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FuncionarioPadrao", "inPagaDiaDesligamento") Then
            glbSQL = "alter table FuncionarioPadrao add inPagaDiaDesligamento varchar(1) not null default  ' '"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
            ' VerificaNulo on the table is called after this column is added and again after the
            ' row insert below.
            VerificaNulo("FuncionarioPadrao")
        End If

        glbSQL = "Select cdMatricula from FuncionarioPadrao"
        ' If the table has no rows, a row with cdMatricula 9999990 and sqContrato 1 is inserted.
        ' The other columns are left to their defaults.
        If Not supExisteSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
            glbSQL = "insert into FuncionarioPadrao (cdMatricula,sqContrato) values (9999990,1)"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro1
            End If
            VerificaNulo("FuncionarioPadrao")
        End If

        Call supCommitTrans()
        Exit Sub

Trata_Erro1:
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' Adds DsObservacoes as a nullable column and fills existing rows with a single space. The
    ''' default constraint added after that makes later inserts get a space too. Results of the
    ''' three statements are not checked.
    ''' </summary>
    Public Sub VI_AtualizaTabelaMovimentoFrequencia()

        If Not AuditaBaseDados_AuditaDB("GP", "MOVIMENTOFREQUENCIA ", "DsObservacoes") Then
            glbSQL = "alter table MOVIMENTOFREQUENCIA add DsObservacoes varchar(255) "
            supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC)
            glbSQL = "Update MOVIMENTOFREQUENCIA set DsObservacoes = ' ' "
            supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC)
            glbSQL = "Alter Table MovimentoFrequencia ADD CONSTRAINT DefaultObsMFreq DEFAULT ' ' FOR DsObservacoes"
            supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC)
        End If

    End Sub
    ''' <summary>
    ''' The same flag column is added to the current table and to its _Historico table, each checked
    ''' on its own. A run that added only one of them is completed on the next pass.
    ''' </summary>
    Public Sub VIAtualiza_TipoMediaIncidencia()

        If Not AuditaBaseDados_AuditaDB("GP", "TipoMediaIncidencia", "inDesprezaMesFerias") Then
            glbSQL = "alter table TipoMediaIncidencia add inDesprezaMesFerias int not null default 0"
            supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC)
        End If


        If Not AuditaBaseDados_AuditaDB("GP", "TipoMediaIncidencia_Historico", "inDesprezaMesFerias") Then
            glbSQL = "alter table TipoMediaIncidencia_Historico add inDesprezaMesFerias int not null default 0"
            supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC)
        End If

    End Sub

    ''' <summary>
    ''' Runs a statement on the company database with option 128. On failure it raises an error, so
    ''' the caller's On Error handler takes over.
    ''' </summary>
    Private Sub zzzExecutaSqlEmpresa(parSQL As String)
        If Not supExecutaSQL(parSQL, 128, glbDatabaseEmpresaODBC) Then
            Call zzzThrowErr()
        End If
    End Sub

    ''' <summary>
    ''' Raises with glbMensagemErroODBC as the description, so the handler sees the ODBC message.
    ''' </summary>
    Private Sub zzzThrowErr()
        Err.Raise(-2147221504, "", glbMensagemErroODBC)
    End Sub

    ''' <summary>
    ''' Removes the per-type proportionality rows for any verba that has no rows flagged for
    ''' proportionality. It then copies the last month's verba-by-calculation-type history, once per
    ''' database.
    ''' </summary>
    Public Sub VI_Atualiza_ProporcionalidadeVerba()
        Dim v_DtRef As String
        On Error GoTo TrataErro

        ' The reference month is one month before the company's dtFolha. A payroll date in month 3
        ' gives month 2 of the same year, and month 1 gives month 12 of the previous year.
        v_DtRef = VB6VariantMethods.DateAdd6("m", -1, BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "dtFolha", ""))

        Call supBeginTrans()

        ' This selects verbas for which no row has IN_PROPORCIONALIZA = -1. A verba with flags 0
        ' and 0 has all its rows deleted, while one with 0 and -1 is kept whole.
        glbSQL = "Select distinct cdVerba from VERBA_TIPO_CALC_AFAST "
        glbSQL = glbSQL & "  where (select count(*) from VERBA_TIPO_CALC_AFAST V "
        glbSQL = glbSQL & " where V.cdVerba = VERBA_TIPO_CALC_AFAST.cdVerba  "
        glbSQL = glbSQL & " and V.IN_PROPORCIONALIZA = -1) = 0 "
        If Not supConsultaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC, snpWork) Then
            GoTo TrataErro
        End If
        Do While Not snpWork.EOF

            glbSQL = "Delete * from VERBA_TIPO_CALC_AFAST"
            glbSQL = glbSQL & " where cdVerba = " & snpWork("cdVerba").Value
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo TrataErro
            End If

            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' The same cleanup is repeated for VERBA_TIPO_CALC_FALTA.
        glbSQL = "Select distinct cdVerba from VERBA_TIPO_CALC_FALTA "
        glbSQL = glbSQL & "  where (select count(*) from VERBA_TIPO_CALC_FALTA V "
        glbSQL = glbSQL & " where V.cdVerba = VERBA_TIPO_CALC_FALTA.cdVerba  "
        glbSQL = glbSQL & " and V.IN_PROPORCIONALIZA = -1) = 0 "
        If Not supConsultaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC, snpWork) Then
            GoTo TrataErro
        End If
        Do While Not snpWork.EOF

            glbSQL = "Delete * from VERBA_TIPO_CALC_FALTA"
            glbSQL = glbSQL & " where cdVerba = " & snpWork("cdVerba").Value

            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo TrataErro
            End If

            snpWork.MoveNext()
        Loop
        snpWork.Close()

        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoGeral", "inControleVersaoInterm", "N", 1) Then
            glbSQL = "ALTER TABLE InstalacaoGeral ADD inControleVersaoInterm INT NOT NULL DEFAULT 0"

            If Not supExecutaSQL(glbSQL, tpSemIntegridade, glbDatabaseEmpresaODBC) Then
                GoTo TrataErro
            End If

        End If

        glbSQL = "Select inControleVersaoInterm from InstalacaoGeral"
        If Not supConsultaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC, snpWork) Then
            GoTo TrataErro
        End If

        ' inControleVersaoInterm acts as a run-once guard. The copy runs while it is 0, and the
        ' flag is then set to 1, so later runs skip the copy.
        If snpWork("inControleVersaoInterm").Value = 0 Then

            ' The copy takes history rows from the reference month and year whose cdVerba has no
            ' VerbaTipoCalculo row and appears in neither per-type table.
            glbSQL = " Insert into VerbaTipoCalculo "
            glbSQL = glbSQL & " select cdVerba,cdTipoCalculo,inAdmissao,inAfastamento,inAusencia,inFerias,inDemissao  "
            glbSQL = glbSQL & " from VerbaTipoCalculo_Historico "
            glbSQL = glbSQL & " where not exists( "
            glbSQL = glbSQL & " select VerbaTipoCalculo.cdVerba from VerbaTipoCalculo "
            glbSQL = glbSQL & " where VerbaTipoCalculo.cdVerba = VerbaTipoCalculo_Historico.cdVerba)  "
            glbSQL = glbSQL & " and cdVerba not in(Select VERBA_TIPO_CALC_AFAST.cdVerba from VERBA_TIPO_CALC_AFAST "
            glbSQL = glbSQL & " where VERBA_TIPO_CALC_AFAST.cdVerba = VerbaTipoCalculo_Historico.cdVerba) "
            glbSQL = glbSQL & " and cdVerba not in(Select VERBA_TIPO_CALC_FALTA.cdVerba from VERBA_TIPO_CALC_FALTA "
            glbSQL = glbSQL & " where VERBA_TIPO_CALC_FALTA.cdVerba = VerbaTipoCalculo_Historico.cdVerba) "

            glbSQL = glbSQL & " and nrMes = " & Month(v_DtRef)
            glbSQL = glbSQL & " and nrAno = " & Year(v_DtRef)

            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo TrataErro
            End If

            glbSQL = "Update InstalacaoGeral set inControleVersaoInterm = 1"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo TrataErro
            End If
        End If

        snpWork.Close()
        Call supCommitTrans()

        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Nothing)
        End Select

    End Sub
    ''' <summary>
    ''' Runs only when the audit with "F" fails for nrMesesMedia. Default-constraint dependencies on
    ''' the column are handled before its type changes to float.
    ''' </summary>
    Public Sub VI_AtualizaHistoricoMedia()
        If Not AuditaBaseDados_AuditaDB("GP", "historicomedia", "nrMesesMedia", "F") Then
            Call supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "historicomedia", "nrMesesMedia", tpTrataDependenciaDEFAULT)
            glbSQL = "alter table historicomedia alter column nrMesesMedia float"
            Call supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC)
        End If
    End Sub
    ''' <summary>
    ''' Widens MARGEM_REAL_VERBA_REJEIT_FUNC.ID to bigint when the audit with "G" fails. The primary
    ''' key is dropped first, because a column in a primary key cannot be altered, and it is
    ''' recreated on the widened column afterwards.
    ''' </summary>
    Public Sub VI_AtualizaTabelaMARGEM_REAL_VERBA_REJEIT_FUNC()

        On Error GoTo Trata_Erro

        Call supBeginTrans()

        If Not AuditaBaseDados_AuditaDB("GP", "MARGEM_REAL_VERBA_REJEIT_FUNC", "ID", "G") Then

            glbSQL = "SET IDENTITY_INSERT [MARGEM_REAL_VERBA_REJEIT_FUNC] OFF"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro
            End If

            glbSQL = "Alter table MARGEM_REAL_VERBA_REJEIT_FUNC"
            glbSQL = glbSQL & " Drop PK_MAR_REAL_VERBA_REJEIT_FUNC"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro
            End If

            glbSQL = "alter table MARGEM_REAL_VERBA_REJEIT_FUNC"
            glbSQL = glbSQL & " alter column ID bigint not null"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro
            End If

            glbSQL = "ALTER TABLE MARGEM_REAL_VERBA_REJEIT_FUNC ADD constraint [PK_MAR_REAL_VERBA_REJEIT_FUNC] primary key (ID) "
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro
            End If

            glbSQL = "SET IDENTITY_INSERT [MARGEM_REAL_VERBA_REJEIT_FUNC] ON"
            If Not supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
                GoTo Trata_Erro
            End If

        End If

        Call supCommitTrans()
        Exit Sub

Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Nothing)

        End Select

    End Sub
    ''' <summary>
    ''' Inserts process type 44 into TipoProcesso in the system database when it is missing. The
    ''' insert result is not checked.
    ''' </summary>
    Public Sub VI_CriaTipoDeProcesso()

        glbSQL = "Select * from TipoProcesso"
        glbSQL = glbSQL & " where cdTipoProcesso = 44"
        Call supConsultaSQL(glbSQL, tpNone, glbDataBaseODBC, snpWork)

        If snpWork.EOF Then
            glbSQL = "INSERT INTO [dbo].[TipoProcesso]"
            glbSQL = glbSQL & "  ([cdTipoProcesso]"
            glbSQL = glbSQL & "  ,[dsTipoProcesso])"
            glbSQL = glbSQL & "  Values"
            glbSQL = glbSQL & "  (44,"
            glbSQL = glbSQL & "  'Não Gera Informações para o TB')"
            Call supExecutaSQL(glbSQL, tpNone, glbDataBaseODBC)

        End If

        snpWork.Close()
    End Sub
    ''' <summary>
    ''' Renames the DATETIME column of eSocial_Extrator_Log to DATE. This runs only while the old
    ''' column exists, so it does nothing once the rename has been done.
    ''' </summary>
    Public Sub RenomeiaTabelaLogExtrator()
        If AuditaBaseDados_AuditaDB("GPG", "eSocial_Extrator_Log", "DATETIME") Then
            glbSQL = " EXEC sp_rename 'eSocial_Extrator_Log.DATETIME', 'DATE', 'COLUMN';  "
            Call supExecutaSQL(glbSQL, tpSemIntegridade, glbDataBaseODBC)
        End If
    End Sub
    ''' <summary>
    ''' Fills a missing abbreviation with the first three letters of the name, in upper case. For
    ''' example, "Avenida" becomes "AVE". Rows that already have an abbreviation are not touched.
    ''' </summary>
    Public Sub VI_AtualizaLogradouro_AbreviadoNULO()

        On Error GoTo Trata_Erro
        Call supBeginTrans()
        glbSQL = "UPDATE TIPOLOGRADOURO SET naTipoLogradouro = UPPER(LEFT(nmTipoLogradouro,3)) WHERE naTipoLogradouro IS NULL"
        If supExecutaSQL(glbSQL, tpNone, glbDatabaseEmpresaODBC) Then
            Call supCommitTrans()
            Exit Sub
        End If
Trata_Erro:
        Call supRollback()
    End Sub


    ''' <summary>
    ''' Skips the change when ImportacaoOrigemMF does not exist, or when nmArquivo already passes
    ''' the audit with "A" and 256. Otherwise it widens the column to VARCHAR(256) inside its own
    ''' transaction.
    ''' </summary>
    Public Sub VI_AlteraTamanhoCampoNomeArquivo_ImportacaoFixo()
        On Error GoTo Trata_Erro

        If AuditaBaseDados_AuditaDB("GP", "ImportacaoOrigemMF") = False Then Exit Sub

        If AuditaBaseDados_AuditaDB("GP", "ImportacaoOrigemMF", "nmArquivo", "A", 256) = True Then Exit Sub

        Call supBeginTrans()

        glbSQL = "ALTER TABLE ImportacaoOrigemMF ALTER COLUMN nmArquivo VARCHAR(256) null"

        If supExecutaSQL(glbSQL, tpSemIntegridade, glbDatabaseEmpresaODBC) Then
            Call supCommitTrans()
            Exit Sub
        End If

Trata_Erro:
        Call supRollback()

    End Sub
    ''' <summary>
    ''' This is the same width change as the fixed-layout version, applied to ImportacaoOrigem.
    ''' </summary>
    Public Sub VI_AlteraTamanhoCampoNomeArquivo_ImportacaoVariavel()
        On Error GoTo Trata_Erro

        If AuditaBaseDados_AuditaDB("GP", "ImportacaoOrigem") = False Then Exit Sub

        If AuditaBaseDados_AuditaDB("GP", "ImportacaoOrigem", "nmArquivo", "A", 256) = True Then Exit Sub

        Call supBeginTrans()

        glbSQL = "ALTER TABLE ImportacaoOrigem ALTER COLUMN nmArquivo VARCHAR(256) null"

        If supExecutaSQL(glbSQL, tpSemIntegridade, glbDatabaseEmpresaODBC) Then
            Call supCommitTrans()
            Exit Sub
        End If

Trata_Erro:
        Call supRollback()

    End Sub
    ''' <summary>
    ''' Creates Sequence_IdEventoESocial in the system database when sys.objects has no sequence
    ''' object (type 'SO') of that name. If the lookup query itself fails, MotorGera stays False and
    ''' nothing is created.
    ''' </summary>
    Private Sub CriaSequence_IdEventoEsocial()
        Dim SQL As String
        Dim MotorGera As Boolean

        SQL = "SELECT * From sys.objects WHERE object_id = OBJECT_ID('Sequence_IdEventoESocial') AND type = 'SO'"

        MotorGera = False

        If supCreateRecordset(SQL, tpNone, Nothing, glbDataBaseODBC, tpSnapShot, glbPlataforma, snpWork) Then
            If snpWork.RecordCount = 0 Then
                MotorGera = True
            Else
                MotorGera = False
            End If
        End If

        If MotorGera Then

            ' Values run from 1 to 99999. Because of CYCLE, the value after 99999 is 1 again, so
            ' the sequence never errors on overflow but does repeat values.
            SQL = "          CREATE SEQUENCE Sequence_IdEventoESocial " &
                  "     AS [bigint] " &
                  "     START WITH 1 " &
                  "     INCREMENT BY 1 " &
                  "     MINVALUE 1 " &
                  "     MAXVALUE 99999 " &
                  "     CYCLE " &
                  "     CACHE  3 "

            Call supCreateRecordset(SQL, tpNone, Nothing, glbDataBaseODBC, tpNoConsistency, glbPlataforma)
        End If

    End Sub
    ''' <summary>
    ''' Adds the nullable CHAVE_EVENTO column to eSocial_Fila in the system database when it is
    ''' missing. Existing rows get NULL.
    ''' </summary>
    Public Sub CriaColuna_CHAVE_EVENTO_5170111()
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "CHAVE_EVENTO") Then
            glbSQL = " ALTER TABLE eSocial_Fila ADD CHAVE_EVENTO VARCHAR(MAX) NULL "
            Call supExecutaSQL(glbSQL, tpNone, glbDataBaseODBC)
        End If
    End Sub
    ''' <summary>
    ''' Adds the nullable HASH column to eSocial_Fila when it is missing, following the same
    ''' pattern.
    ''' </summary>
    Public Sub CriaColuna_HASH_5170111()
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "HASH") Then
            glbSQL = " ALTER TABLE eSocial_Fila ADD HASH VARCHAR(50) NULL "
            Call supExecutaSQL(glbSQL, tpNone, glbDataBaseODBC)
        End If
    End Sub



    ''' <summary>
    ''' Inserts one ESOCIAL_DIAGNOSTICO row, using locID after adding 1 to it as the ID. It returns
    ''' True unless the insert fails. Single quotes in the name and rule are doubled, so O'Neil is
    ''' stored through 'O''Neil'.
    ''' </summary>
    Private Function Insere_Diagnostico(parTipoDiagnostico As Short,
                                        parFuncionalidade As Short,
                                        parGrupo As Short,
                                        parSubgrupo As Short,
                                        parCampo As Short,
                                        parOrdem As Short,
                                        parNomeCampo As String,
                                        Optional parValida As Short = 0,
                                        Optional parRegra As String = "ValidaCampo") As Boolean
        On Error GoTo Trata_Erro

        Call supBeginTrans()
        locID = locID + 1

        Insere_Diagnostico = True

        glbSQL = "Insert into ESOCIAL_DIAGNOSTICO ("
        glbSQL = glbSQL & " ID,"
        glbSQL = glbSQL & " TP_DIAGNOSTICO,"
        glbSQL = glbSQL & " CD_FUNCIONALIDADE,"
        glbSQL = glbSQL & " CD_GRUPO,"
        glbSQL = glbSQL & " CD_SUBGRUPO,"
        glbSQL = glbSQL & " CD_CAMPO,"
        glbSQL = glbSQL & " NR_ORDEM,"
        glbSQL = glbSQL & " NM_CAMPO,"
        glbSQL = glbSQL & " IN_VALIDA,"
        glbSQL = glbSQL & " NM_REGRA"

        glbSQL = glbSQL & ") VALUES ("

        glbSQL = glbSQL & locID & ","
        glbSQL = glbSQL & parTipoDiagnostico & ","
        glbSQL = glbSQL & parFuncionalidade & ","
        glbSQL = glbSQL & parGrupo & ","
        glbSQL = glbSQL & parSubgrupo & ","
        glbSQL = glbSQL & parCampo & ","
        glbSQL = glbSQL & parOrdem & ","
        glbSQL = glbSQL & "'" & Replace(parNomeCampo, "'", "''") & "',"
        glbSQL = glbSQL & parValida & ","
        glbSQL = glbSQL & "'" & Replace(parRegra, "'", "''") & "'"

        glbSQL = glbSQL & ")"

        ' A failed insert sets the result to False before going to the error handler.
        If Not supExecutaSQL(glbSQL, tpNone, glbDataBaseODBC) Then
            Insere_Diagnostico = False
            GoTo Trata_Erro
        End If

        Call supCommitTrans()
        Exit Function

Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Nothing)

        End Select

    End Function

End Module
