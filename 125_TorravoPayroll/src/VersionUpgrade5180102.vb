' Upgrades the schema for version 5180102. It adds DT_INICIO_PRINCIPAL to Organograma, an
' sqExameCompl column and a seven-column primary key to PPPEXAMESComplementares, and a UserAgent
' column to PORTAL_LOG. Each step first checks through AuditaBaseDados_AuditaDB whether the column
' already exists, so a rerun skips work already done. Each step calls supBeginTrans again, handles
' its own failures by logging through subTrataErro and rolling back, and does not stop the later
' steps. The version number is then recorded twice, and the outer transaction is committed only if
' both writes succeed.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Module VersionUpgrade5180102

    Public Sub AtualizaVersao5180102()
        glbDtRef = LeDataReferencia()

        On Error GoTo up_error

        supBeginTrans()

        Call VI_AlteraTabelaOrganograma()

        Call VI_Campo_ExameCpl_PPP()

        CriaColunaUserAgentPortalLog()

        ' A False from either version write falls through to up_error, the same as a runtime
        ' error, so the outer transaction is rolled back and glbRelatorioCancelado is set.
        If supAtualizaVersao(5180102, 5180102) Then
            If AtualizaVersaoEmpresa(5180102, 5180102) Then
                supCommitTrans()
                Exit Sub
            End If
        End If

up_error:
        supRollback()
        glbRelatorioCancelado = True
    End Sub
    Private Sub VI_Campo_ExameCpl_PPP()
        If Not AuditaBaseDados_AuditaDB("GP", "PPPEXAMESComplementares", "sqExameCompl", "", 0) Then
            ' The ALTER statements run only when this dependency handling for the table returns
            ' True; otherwise the code goes straight to logging and rollback.
            If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "PPPEXAMESComplementares", "", 2) Then
                supBeginTrans()
                ' NOT NULL with DEFAULT 1 fills every existing row with 1, so those rows satisfy
                ' the new key column straight away.
                glbSQL = "ALTER TABLE PPPEXAMESComplementares ADD sqExameCompl INTEGER NOT NULL DEFAULT 1"
                If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    'Inclui Antiga Primary Keys 
                    glbSQL = "ALTER TABLE PPPEXAMESComplementares "
                    ' The key ends with sqExameCompl, so two rows may share all the other six
                    ' columns as long as their sequence differs. This statement goes through
                    ' supCreateRecordset, and success means a return of -1.
                    glbSQL &= "     WITH NOCHECK ADD CONSTRAINT PK_PPPEXAMESComplementares PRIMARY KEY CLUSTERED (cdMatricula, sqContrato, InExame, DtExame, sqExame, dtExameCompl, sqExameCompl);  "
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) = -1 Then
                        supCommitTrans()
                        Exit Sub
                    End If
                End If
            End If
            ' Reached when the dependency check, the column add or the key creation fails. It logs
            ' whatever is in glbSQL at that moment.
            subTrataErro()
            supRollback()
        End If

    End Sub
    Private Sub CriaColunaUserAgentPortalLog()

        ' The first check passes no column and gates on PORTAL_LOG itself. The second skips the
        ' work if UserAgent is already there. This step targets glbDataBaseODBC, not the company
        ' database.
        If AuditaBaseDados_AuditaDB("GPG", "PORTAL_LOG", "", "", 0) Then
            If Not AuditaBaseDados_AuditaDB("GPG", "PORTAL_LOG", "UserAgent", "", 0) Then

                supBeginTrans()

                glbSQL = "ALTER TABLE PORTAL_LOG ADD UserAgent NVARCHAR(250)"
                If supExecutaSQL(glbSQL, 512, glbDataBaseODBC) Then
                    supCommitTrans()
                    Exit Sub
                Else
                    ' The failure is only logged and rolled back, and no error is raised, so
                    ' AtualizaVersao5180102 still goes on to record the version.
                    subTrataErro()

                    supRollback()
                End If
            End If
        End If

    End Sub
    Private Sub VI_AlteraTabelaOrganograma()
        ' Runtime errors jump to up_error, which logs and rolls back without raising the error
        ' again to the caller.
        On Error GoTo up_error

        If Not AuditaBaseDados_AuditaDB("GP", "Organograma", "DT_INICIO_PRINCIPAL", "", 0) Then
            supBeginTrans()

            glbSQL = "ALTER TABLE ORGANOGRAMA "
            glbSQL &= "ADD DT_INICIO_PRINCIPAL DATETIME"
            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                glbSQL = "UPDATE Organograma "
                ' Only the row whose cdOrganograma matches the one stored in Empresa gets this
                ' date; every other organogram row keeps NULL.
                glbSQL &= " SET DT_INICIO_PRINCIPAL  = #01/01/1900#"
                glbSQL &= " WHERE cdOrganograma = (SELECT CdOrganograma FROM Empresa)"
                If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                    supCommitTrans()
                    Exit Sub
                End If
            End If
        Else
            Exit Sub
        End If
' Reached by a runtime error and also by fall-through when either statement returns False.
up_error:
        subTrataErro()

        supRollback()
    End Sub

    ''' <summary>
    ''' Picks the trigger class from the company's state code, for example "PR" gives
    ''' clsTriggerTCEPR_Versao. Any unlisted or empty code falls back to clsTriggerTCE_DBClass, and
    ''' then AtualizaVersao runs once.
    ''' </summary>
    Private Sub VI_Atualiza_TCE()
        Dim locSiglaUF As String

        locSiglaUF = RetornaSiglaUFEmpresa()

        Dim locDados As clsTriggerTCE_DB

        If locSiglaUF = "SP" Then
            locDados = New clsTriggerTCESP_Versao
        ElseIf locSiglaUF = "ES" Then
            locDados = New clsTriggerTCEES_Versao
        ElseIf locSiglaUF = "PE" Then
            locDados = New clsTriggerTCEPE_Versao
        ElseIf locSiglaUF = "PR" Then
            locDados = New clsTriggerTCEPR_Versao
        ElseIf locSiglaUF = "SC" Then
            locDados = New clsTriggerFENRETEC_Versao
        ElseIf locSiglaUF = "RS" Then
            locDados = New clsTriggerTCERS_Versao
        Else
            locDados = New clsTriggerTCE_DBClass
        End If

        locDados.AtualizaVersao()
        locDados = Nothing
    End Sub
    ''' <summary>
    ''' Reads the company joined to its branch, then uses the branch's cdPais and cdUF to look up
    ''' UnidadeFederacao in the glbDatabase connection and returns sgUF. It returns Nothing when no
    ''' row is found or the second query fails.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String
        Dim locSiglaUF As String
        Dim RsEmpresa As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, RsEmpresa) = -1 Then
            If Not RsEmpresa.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL &= " WHERE cdPais = " & RsEmpresa("cdPais").Value
                glbSQL &= " AND   cdUF =" & RsEmpresa("cdUF").Value
                ' This query is given no output recordset, so its rows are read afterwards from
                ' glbSnapShot.
                If supCreateRecordset(glbSQL, 0, SULibrary.modSULIB.glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> -1 Then
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    locSiglaUF = glbSnapShot("sgUF").Value
                End If
                glbSnapShot.Close()
            End If
            RsEmpresa.Close()
        End If
TratarErro:
        RetornaSiglaUFEmpresa = locSiglaUF
    End Function
    Private Function zzzExecutaSqlGPG(ByVal parSQL As String) As Boolean
        zzzExecutaSqlGPG = False

        ' Returns True only when supExecutaSQL succeeds under dbFailOnError against
        ' glbDataBaseODBC.
        If supExecutaSQL(parSQL, dbFailOnError, glbDataBaseODBC) Then
            zzzExecutaSqlGPG = True
        End If
    End Function
    Private Sub subTrataErro()
        ' Writes two lines to locFile: the statement that failed, then the current Err number and
        ' description.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)
    End Sub
End Module
