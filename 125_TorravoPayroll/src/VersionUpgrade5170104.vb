' Upgrades the database to version 5170104 in one transaction. It creates four tables linking
' cdTipoCalculo and cdVerba to cdAfastamento or cdAusencia, each with a _HIST copy keyed by
' DT_COMPETENCIA. It also adds SMALLINT columns to InstalacaoFerias, PeriodoConcessao, the
' TIPOMEDIAINCIDENCIA tables and Empresa, runs the state-specific trigger class and records the
' version. AtualizaVersao5170104 stops on a False from either table builder. The column steps are
' Subs: they log failures to locFile through subTrataErro but return nothing. glbSQL carries each
' statement so the logger can print it.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5170104

    ''' <summary>
    ''' Adds inPermiteFaltaAfastFerias to Empresa when AuditaBaseDados_AuditaDB returns False; this
    ''' check passes "N", 1 where the builders pass "", 0. The column is created nullable, so the
    ''' UPDATE sets every existing row to 0. A failure is logged and ends the Sub without telling
    ''' the caller.
    ''' </summary>
    Public Sub Atualiza_Empresa()

        'EMPRESA
        If Not AuditaBaseDados_AuditaDB("GP", "Empresa", "inPermiteFaltaAfastFerias", "N", 1) Then
            glbSQL = "ALTER TABLE Empresa ADD inPermiteFaltaAfastFerias SMALLINT"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "Update Empresa set inPermiteFaltaAfastFerias =0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If


    End Sub

    ''' <summary>
    ''' Adds inConsideraHorasMesFerias and nrDivisorMedia to both TIPOMEDIAINCIDENCIA and
    ''' TIPOMEDIAINCIDENCIA_Historico. Each ALTER is followed by an UPDATE to 0 because the columns
    ''' are nullable with no default. The first failed statement is logged and ends the Sub, so
    ''' later columns are skipped. Nothing is returned, so AtualizaVersao5170104 still goes on to
    ''' the version stamps.
    ''' </summary>
    Private Sub Atualiza_InstalacaoMedia()

        'INSTALAÇÃO - PARAMETROS MEDIA
        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA", "inConsideraHorasMesFerias", "N", 1) Then
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA ADD inConsideraHorasMesFerias SMALLINT"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA set inConsideraHorasMesFerias =0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If

        'INSTALAÇÃO - PARAMETROS MEDIA HISTÓRICO
        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA_Historico", "inConsideraHorasMesFerias", "N", 1) Then
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA_Historico ADD inConsideraHorasMesFerias SMALLINT"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA_Historico set inConsideraHorasMesFerias =0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If

        'INSTALAÇÃO - PARAMETROS MEDIA
        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA", "nrDivisorMedia", "N", 1) Then
            ' The same pattern applies to nrDivisorMedia: existing rows start at 0 once both
            ' statements succeed.
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA ADD nrDivisorMedia SMALLINT"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA set nrDivisorMedia =0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If

        'INSTALAÇÃO - PARAMETROS MEDIA HISTÓRICO
        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA_Historico", "nrDivisorMedia", "N", 1) Then
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA_Historico ADD nrDivisorMedia SMALLINT"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA_Historico set nrDivisorMedia =0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If


    End Sub

    ''' <summary>
    ''' Adds inTransitarIntegMesInicio to InstalacaoFerias and PeriodoConcessao as NOT NULL with
    ''' DEFAULT 0, so the database fills existing rows with 0 and no UPDATE is needed. If the
    ''' InstalacaoFerias ALTER fails, it is logged and ends the Sub before PeriodoConcessao is
    ''' touched.
    ''' </summary>
    Public Sub AtualizaInstalacao_e_ProgramacaoFerias()

        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoFerias", "inTransitarIntegMesInicio", "N", 0) Then
            glbSQL = "ALTER TABLE InstalacaoFerias ADD inTransitarIntegMesInicio SMALLINT not NULL Default 0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If


        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessao", "inTransitarIntegMesInicio", "N", 0) Then
            glbSQL = "ALTER TABLE PeriodoConcessao ADD inTransitarIntegMesInicio SMALLINT not NULL Default 0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If

    End Sub

    Public Sub AtualizaVersao5170104()

        ' This runs before On Error is set, so an error here reaches the caller instead of the
        ' rollback.
        glbDtRef = LeDataReferencia()

        On Error GoTo vbDBError

        ' Only the two table builders and the version stamps are checked. A failure inside the
        ' Subs that follow is logged but still reaches supCommitTrans. A builder's False or any
        ' runtime error goes to Fim and supRollback.
        supBeginTrans()

        '5170104
        If Not Criar_VerbaTipoCalculo_Afastamento() Then GoTo Fim
        If Not Criar_VerbaTipoCalculo_Ausencia() Then GoTo Fim
        AtualizaInstalacao_e_ProgramacaoFerias()
        Atualiza_InstalacaoMedia()
        Atualiza_Empresa()
        Atualiza_TCE()

        ' The version stamps come last, so they run only when both builders returned True.
        If Not supAtualizaVersao(5170104, 5170104) Then GoTo Fim
        If Not AtualizaVersaoEmpresa(5170104, 5170104) Then GoTo Fim

        supCommitTrans()
        Exit Sub

' No code under this label, so a runtime error falls through to Fim and is rolled back.
vbDBError:

Fim:
        supRollback()
    End Sub

    ''' <summary>
    ''' Creates VERBA_TIPO_CALC_AFAST and VERBA_TIPO_CALC_AFAST_HIST, each only when AuditaBaseDados
    ''' returns False for the table name; the column argument is empty. Returns True only when both
    ''' blocks are skipped or completed. An Exit Function keeps the False set at the start.
    ''' </summary>
    Private Function Criar_VerbaTipoCalculo_Afastamento() As Boolean
        Criar_VerbaTipoCalculo_Afastamento = False


        If Not AuditaBaseDados("GP", "VERBA_TIPO_CALC_AFAST", "", "", 0) Then

            glbSQL = " CREATE TABLE VERBA_TIPO_CALC_AFAST ( "
            ' ID is a SMALLINT identity starting at 1 with step 1, so generated IDs run 1, 2, 3 up
            ' to the SMALLINT limit of 32767.
            glbSQL = glbSQL & "  ID SMALLINT IDENTITY(1, 1) NOT NULL "
            glbSQL = glbSQL & " ,cdTipoCalculo SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,cdVerba SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,cdAfastamento SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,sqIntervalo SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,IN_PROPORCIONALIZA SMALLINT NOT NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_VERBA_TIPO_CALC_AFAST PRIMARY KEY (ID)) "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' The unique index allows one row per cdTipoCalculo, cdVerba, cdAfastamento and
            ' sqIntervalo. For example, a second row with 1, 100, 5, 1 is rejected even though its
            ' ID differs.
            glbSQL = "CREATE UNIQUE INDEX UX_VERBA_TIPO_CALC_AFAST ON VERBA_TIPO_CALC_AFAST (cdTipoCalculo, cdVerba, cdAfastamento, sqIntervalo)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        ' The history table repeats the columns and adds DT_COMPETENCIA. Its index leads with
        ' DT_COMPETENCIA, so the same combination may appear once per competence date.
        If Not AuditaBaseDados("GP", "VERBA_TIPO_CALC_AFAST_HIST", "", "", 0) Then


            glbSQL = " CREATE TABLE VERBA_TIPO_CALC_AFAST_HIST ( "
            glbSQL = glbSQL & "  ID SMALLINT IDENTITY(1, 1) NOT NULL "
            glbSQL = glbSQL & " ,DT_COMPETENCIA DATETIME NOT NULL "
            glbSQL = glbSQL & " ,cdTipoCalculo SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,cdVerba SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,cdAfastamento SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,sqIntervalo SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,IN_PROPORCIONALIZA SMALLINT NOT NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_VERBA_TIPO_CALC_AFAST_HIST PRIMARY KEY (ID)) "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_VERBA_TIPO_CALC_AFAST_HIST ON VERBA_TIPO_CALC_AFAST_HIST (DT_COMPETENCIA, cdTipoCalculo, cdVerba, cdAfastamento, sqIntervalo)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        Criar_VerbaTipoCalculo_Afastamento = True
    End Function

    ''' <summary>
    ''' Builds VERBA_TIPO_CALC_FALTA and VERBA_TIPO_CALC_FALTA_HIST the same way, keyed by
    ''' cdAusencia and with no sqIntervalo column. It returns False on the first failed statement.
    ''' </summary>
    Private Function Criar_VerbaTipoCalculo_Ausencia() As Boolean
        Criar_VerbaTipoCalculo_Ausencia = False

        If Not AuditaBaseDados("GP", "VERBA_TIPO_CALC_FALTA", "", "", 0) Then

            glbSQL = " CREATE TABLE VERBA_TIPO_CALC_FALTA ( "
            glbSQL = glbSQL & "  ID SMALLINT IDENTITY(1, 1) NOT NULL "
            glbSQL = glbSQL & " ,cdTipoCalculo SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,cdVerba SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,cdAusencia SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,IN_PROPORCIONALIZA SMALLINT NOT NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_VERBA_TIPO_CALC_FALTA PRIMARY KEY (ID)) "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' Allows one row per cdTipoCalculo, cdVerba and cdAusencia. The history index below
            ' puts DT_COMPETENCIA in front of the same three columns.
            glbSQL = "CREATE UNIQUE INDEX UX_VERBA_TIPO_CALC_FALTA ON VERBA_TIPO_CALC_FALTA (cdTipoCalculo, cdVerba, cdAusencia)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        If Not AuditaBaseDados("GP", "VERBA_TIPO_CALC_FALTA_HIST", "", "", 0) Then

            glbSQL = " CREATE TABLE VERBA_TIPO_CALC_FALTA_HIST ( "
            glbSQL = glbSQL & "  ID SMALLINT IDENTITY(1, 1) NOT NULL "
            glbSQL = glbSQL & " ,DT_COMPETENCIA DATETIME NOT NULL "
            glbSQL = glbSQL & " ,cdTipoCalculo SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,cdVerba SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,cdAusencia SMALLINT NOT NULL "
            glbSQL = glbSQL & " ,IN_PROPORCIONALIZA SMALLINT NOT NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_VERBA_TIPO_CALC_FALTA_HIST PRIMARY KEY (ID)) "
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_VERBA_TIPO_CALC_FALTA_HIST ON VERBA_TIPO_CALC_FALTA_HIST (DT_COMPETENCIA, cdTipoCalculo, cdVerba, cdAusencia)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        Criar_VerbaTipoCalculo_Ausencia = True
    End Function

    ''' <summary>
    ''' Maps the company's state code to a trigger class and runs its AtualizaVersao. "SP", "ES",
    ''' "PR", "SC" and "RS" have their own classes, with "SC" going to clsTriggerFENRETEC_Versao.
    ''' Anything else, including Nothing from a failed lookup, gets clsTriggerTCE_DBClass.
    ''' </summary>
    Private Sub Atualiza_TCE()
        Dim SiglaUF As String = RetornaSiglaUFEmpresa()
        Dim TriggersTCE As clsTriggerTCE_DB
        If SiglaUF = "SP" Then
            TriggersTCE = New clsTriggerTCESP_Versao()
        ElseIf SiglaUF = "ES" Then
            TriggersTCE = New clsTriggerTCEES_Versao()
        ElseIf SiglaUF = "PR" Then
            TriggersTCE = New clsTriggerTCEPR_Versao()
        ElseIf SiglaUF = "SC" Then
            TriggersTCE = New clsTriggerFENRETEC_Versao()
        ElseIf SiglaUF = "RS" Then
            TriggersTCE = New clsTriggerTCERS_Versao()
        Else
            TriggersTCE = New clsTriggerTCE_DBClass()
        End If
        TriggersTCE.AtualizaVersao()
        TriggersTCE = Nothing

    End Sub
    ''' <summary>
    ''' Returns sgUF for the first Empresa row joined to its Filial, and sets gl_cdPais, gl_cdUF and
    ''' gl_sgUF along the way. It yields Nothing when a query fails or finds no row.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String
        Dim rsTemp As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial " &
                  "WHERE Filial.cdFilial = Empresa.cdFilial "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsTemp) Then
            If Not rsTemp.EOF Then
                gl_cdPais = rsTemp!cdPais.Value
                gl_cdUF = rsTemp!cdUF.Value


                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & rsTemp!cdPais.Value
                glbSQL = glbSQL & " AND   cdUF =" & rsTemp!cdUF.Value
                ' This call passes no recordset argument, and the state row is read from
                ' glbSnapShot afterwards.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo Fim

                If Not glbSnapShot.EOF Then
                    gl_sgUF = glbSnapShot!sgUF.Value
                    Return gl_sgUF
                End If
                glbSnapShot.Close()
            End If
            rsTemp.Close()
        End If
Fim:

    End Function
    ''' <summary>
    ''' Logs glbSQL and the current Err number and message to locFile. It relies on glbSQL still
    ''' holding the failing statement.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub


End Module
